' The host's part, standing in for the workflow designer and the workflow server so the plug-in can be tried:
'   Host.exe design WORKFLOW.xml             the designer's property pane for the activity's proxy
'   Host.exe run WORKFLOW.xml REPOSITORY.txt  publishes the saved proxy onto a new activity and executes it
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Workflow.ComponentModel
Imports System.Xml
Imports Laserfiche.Custom.Activities
Imports Laserfiche.Custom.Activities.Design
Imports Laserfiche.RepositoryAccess
Imports Laserfiche.Workflow.Activities
Imports RetrieveLinks.RetrieveLinks
Imports RetrieveLinks.RetrieveLinks.RetrieveLinks

Public Module Host

    ''' <summary>
    ''' Returns 0 after either command and 2 for any other argument shape, such as "design" with a
    ''' third argument; exceptions from loading or running are not caught here and propagate out of
    ''' Main.
    ''' </summary>
    Public Function Main(ByVal args As String()) As Integer
        If args.Length = 2 AndAlso args(0) = "design" Then
            ' Application.Run blocks until the pane is closed; the same path is passed on so that
            ' Save writes back to the file that was loaded.
            Application.Run(New DesignPane(LoadProxy(args(1)), args(1)))
            Return 0
        ElseIf args.Length = 3 AndAlso args(0) = "run" Then
            ' The proxy is loaded before the repository file is read, and a missing workflow file
            ' still runs, with a default proxy.
            Run(LoadProxy(args(1)), Repository.Load(args(2)))
            Return 0
        End If
        Console.Error.WriteLine("Usage: Host.exe design WORKFLOW.xml | Host.exe run WORKFLOW.xml REPOSITORY.txt")
        Return 2
    End Function

    Public Function LoadProxy(ByVal path As String) As RetrieveLinksActivityProxy
        Dim proxy As New RetrieveLinksActivityProxy()
        If File.Exists(path) Then
            ' IgnoreWhitespace drops the indentation that SaveProxy writes, so after the Workflow
            ' start tag the reader sits on the first property element.
            Using reader As XmlReader = XmlReader.Create(path, New XmlReaderSettings With {.IgnoreWhitespace = True})
                ' Throws XmlException unless the root is a Workflow element; the closing tag is
                ' left unread because the reader is disposed right after.
                reader.ReadStartElement("Workflow")
                proxy.Load(reader)
            End Using
        End If
        Return proxy
    End Function

    ''' <summary>
    ''' Writes the same Workflow wrapper that LoadProxy expects and replaces any existing file; it
    ''' takes the base proxy type, so it can save any proxy.
    ''' </summary>
    Public Sub SaveProxy(ByVal proxy As CustomSingleEntryActivityProxy, ByVal path As String)
        Using writer As XmlWriter = XmlWriter.Create(path, New XmlWriterSettings With {.Indent = True})
            writer.WriteStartElement("Workflow")
            proxy.Save(writer)
            writer.WriteEndElement()
        End Using
    End Sub

    ''' <summary>Publishes the proxy onto a new activity of the type it names, executes it and prints the result.</summary>
    Private Sub Run(ByVal proxy As CustomSingleEntryActivityProxy, ByVal repository As Repository)
        ' The activity class comes from the ActivityTypeAttribute on the proxy's class; a proxy
        ' class without one makes this line throw NullReferenceException.
        Dim publisher As New ActivityPublisher(proxy.GetType().GetCustomAttribute(Of ActivityTypeAttribute)().ActivityType)
        ' Publish calls back the publisher's AssignToProperty for each value it publishes, which
        ' copies that value onto the new activity.
        proxy.Publish(publisher)
        ' Activity is typed Object, so this conversion fails at run time if the attribute names
        ' any type other than RetrieveLinksActivity.
        Dim activity As RetrieveLinksActivity = publisher.Activity
        ' The repository is the context's only service; the activity finds it through GetService
        ' when it opens its connection.
        Dim status As ActivityExecutionStatus = New ActivityExecutionContext(repository).ExecuteActivity(activity)
        ' Tracked messages come first, then the status and the outputs, in the order that
        ' ActivityTests matches as one block of lines.
        activity.TrackedMessages.ForEach(AddressOf Console.WriteLine)
        Console.WriteLine("Status: " & status.ToString())
        Console.WriteLine("HasLinks: " & activity.HasLinks)
        Console.WriteLine("LinkCount: " & activity.LinkCount)
        ' EntryList can be left unset, for instance when the activity stops on a tracked error,
        ' and then prints as none.
        Console.WriteLine("EntryList: " & If(activity.EntryList Is Nothing, "none", activity.EntryList.Count & " entries"))
        ' Joining an empty list gives an empty string, so an activity without links prints the
        ' label alone.
        Console.WriteLine("LinkEntryIdList: " & String.Join(", ", activity.LinkEntryIdList))
        Console.WriteLine("LinkRelationshipList: " & String.Join(", ", activity.LinkRelationshipList))
        Console.WriteLine("LinkReverseRelationshipList: " & String.Join(", ", activity.LinkReverseRelationshipList))
        Console.WriteLine("LinkDescriptionList: " & String.Join(", ", activity.LinkDescriptionList))
    End Sub

    ''' <summary>Sets each property that the proxy publishes on the activity of the same name.</summary>
    Private Class ActivityPublisher
        Implements IWorkflowProxyPublisher

        ''' <summary>
        ''' Typed Object because the activity class is known only from the attribute, at run time.
        ''' </summary>
        Public ReadOnly Activity As Object

        Public Sub New(ByVal activityType As Type)
            ' Activator.CreateInstance needs a public parameterless constructor on that type.
            Activity = Activator.CreateInstance(activityType)
        End Sub

        Public Sub AssignToProperty(ByVal proxy As CustomSingleEntryActivityProxy, ByVal propertyName As String, ByVal value As Object) Implements IWorkflowProxyPublisher.AssignToProperty
            ' Matches the activity's public property by exact name and sets the value without
            ' conversion; if the activity has no property of that name, GetProperty returns
            ' Nothing and this line throws.
            Activity.GetType().GetProperty(propertyName).SetValue(Activity, value)
        End Sub
    End Class

End Module

''' <summary>
''' The designer's property pane: a row for each browsable property in SortIndex order, with the default entry
''' selection (an entry id) or the custom edit control that the property names, which is handed the proxy in Tag.
''' </summary>
Public Class DesignPane
    Inherits Form

    ''' <summary>
    ''' Title and icon come from attributes on the proxy's class, and the rows come from the names
    ''' the proxy lists; the proxy is edited in place and is written to path only by Save.
    ''' </summary>
    Public Sub New(ByVal proxy As CustomSingleEntryActivityProxy, ByVal path As String)
        Dim proxyType As Type = proxy.GetType()
        Dim title As String = proxyType.GetCustomAttribute(Of DisplayNameAttribute)().DisplayName
        Dim imageName As String = proxyType.GetCustomAttribute(Of DynamicActivityImageAttribute)().ImageName
        Text = title
        ' Embedded resource names carry a namespace prefix, so the first one ending with ImageName
        ' is taken; if none does, Array.Find yields Nothing and the stream lookup throws.
        Icon = New Icon(proxyType.Assembly.GetManifestResourceStream(Array.Find(proxyType.Assembly.GetManifestResourceNames(), Function(name) name.EndsWith(imageName))))
        ' Two columns put each label and its editor on one row, so the children alternate label,
        ' editor, and the Save button ends up alone after the last pair.
        Dim rows As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2}
        ' Properties without a BrowsableAttribute are shown; a shown property without a
        ' SortIndexAttribute makes the ordering throw.
        Dim properties As IEnumerable(Of PropertyInfo) =
            From name In proxy.GetPropertyNames() Let p = proxyType.GetProperty(name)
            Where If(p.GetCustomAttribute(Of BrowsableAttribute)()?.Browsable, True)
            Order By p.GetCustomAttribute(Of SortIndexAttribute)().SortIndex Select p
        For Each p As PropertyInfo In properties
            rows.Controls.Add(New Label With {.Text = p.GetCustomAttribute(Of DisplayNameAttribute)().DisplayName, .AutoSize = True})
            Dim editor As Control
            If p.IsDefined(GetType(UseDefaultEntrySelectionEditControlAttribute)) Then
                Dim entry As EntryInformation82 = CType(proxy.GetProperty(p.Name), EntryInformation82)
                editor = New TextBox With {.Text = If(entry Is Nothing, "", entry.Id.ToString())}
                ' Any numeric text replaces the entry with a new one that holds only that Id, so
                ' "7" gives Id 7 and CInt rounds "7.5" to 8; empty or non-numeric text sets
                ' Nothing.
                AddHandler editor.TextChanged, Sub() proxy.SetProperty(p.Name, If(IsNumeric(editor.Text), New EntryInformation82 With {.Id = CInt(editor.Text)}, Nothing))
            Else
                ' Every other shown property must name a control type in
                ' CustomEditControlAttribute, or this line throws; the control finds the proxy
                ' through Tag, which OptionControl reads only when it loads, after this
                ' constructor.
                editor = CType(Activator.CreateInstance(p.GetCustomAttribute(Of CustomEditControlAttribute)().ControlType), Control)
                editor.Tag = proxy
            End If
            editor.Width = 250
            rows.Controls.Add(editor)
        Next
        Dim save As New Button With {.Text = "Save"}
        ' Saving writes the whole proxy and removes the unsaved marker from the title.
        AddHandler save.Click, Sub()
                                   Host.SaveProxy(proxy, path)
                                   Text = title
                               End Sub
        ' Any change the proxy reports marks the title with an asterisk until the next save.
        AddHandler proxy.PropertyChanged, Sub() Text = title & " *"
        rows.Controls.Add(save)
        Controls.Add(rows)
        ClientSize = New Size(400, 160)
    End Sub

End Class
