' Collects the entries linked to one repository entry and exposes them, with per-link labels, as
' workflow outputs. Execute opens a repository session, checks the license, walks the entry's
' links, and resolves each link's type to find the entry at the other end and the labels that
' apply. It then filters links by the chosen relationship and fills the output properties. The
' four per-link lists are appended in one step, so index i in each list describes the same kept
' link. The shared constructor registers an assembly resolver so the licensing library can be
' loaded from an embedded resource.
Imports Laserfiche.RepositoryAccess
Imports Laserfiche.Custom.Activities
Imports Laserfiche.Workflow.Activities
Imports Laserfiche.Workflow.Lfso
Imports Laserfiche.Workflow.ComponentModel
Imports System.ComponentModel
Imports System.Workflow.ComponentModel
Imports System.IO
Imports LogicNP.CryptoLicensing

Namespace RetrieveLinks

Public Class RetrieveLinksActivity
    Inherits CustomSingleEntryActivity

    ''' <summary>
    ''' EntryList is stored through the workflow dependency-property mechanism via
    ''' GetValue/SetValue, unlike the other outputs, which are plain fields.
    ''' </summary>
    Public Shared ReadOnly EntryListProperty As System.Workflow.ComponentModel.DependencyProperty = System.Workflow.ComponentModel.DependencyProperty.Register(pEntryListPropertyName, GetType(EntryInformationCollection), GetType(RetrieveLinksActivity))
    Public Const pEntryListPropertyName As String = "EntryList"

    ''' <summary>
    ''' These lists receive one element per link that passes the relationship filter in Execute,
    ''' always appended together.
    ''' </summary>
    Private _descriptionList As New List(Of String)
    Private _hasLinks As Boolean = False
    ''' <summary>
    ''' Starts as an empty string here rather than Nothing.
    ''' </summary>
    Private _licenseDialog As Object = String.Empty
    Private _linkCount As Integer = 0
    Private _linkEntryIdList As New List(Of Integer)
    Private _linkRelationshipList As New List(Of String)
    Private _linkReverseRelationshipList As New List(Of String)
    Private _retrievalOptions As New RetrievalOptions

    ''' <summary>
    ''' Handles only requests whose assembly name contains the licensing library name. For those, it
    ''' searches the executing assembly's manifest resources for a name ending with that DLL's file
    ''' name and loads the assembly from the resource's bytes. Every other request, or a missing
    ''' resource, returns Nothing.
    ''' </summary>
    Public Shared Function CurrentDomain_AssemblyResolve(ByVal sender As Object, ByVal args As ResolveEventArgs) As System.Reflection.Assembly
        If args.Name.Contains("LogicNP.CryptoLicensing") Then
            For Each resourceName As String In System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceNames()
                If resourceName.EndsWith("LogicNP.CryptoLicensing.dll") Then
                    Dim stream As Stream = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(resourceName)
                    Dim block(Convert.ToInt32(stream.Length)) As Byte
                    stream.Read(block, 0, block.Length)
                    Return System.Reflection.Assembly.Load(block)
                End If
            Next
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs once, before the type is first used, so the resolver is in place before Execute touches
    ''' the licensing types.
    ''' </summary>
    Shared Sub New()
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf CurrentDomain_AssemblyResolve
    End Sub

    '''<summary>
    '''  Gets or sets the list of link entries that are connected to this entry.
    '''</summary>
    Public Property EntryList() As EntryInformationCollection
        Get
            Return CType(MyBase.GetValue(EntryListProperty), EntryInformationCollection)
        End Get
        Set(ByVal value As EntryInformationCollection)
            MyBase.SetValue(EntryListProperty, value)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets a value that indicates whether a link exists with the given parameters.
    ''' </summary>
    Public Property HasLinks() As Boolean
        Get
            Return _hasLinks
        End Get
        Set(ByVal value As Boolean)
            _hasLinks = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets a LicenseDialog object
    ''' </summary>
    Public Property LicenseDialog() As Object
        Get
            Return _licenseDialog
        End Get
        Set(ByVal value As Object)
            _licenseDialog = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the number of links
    ''' </summary>
    Public Property LinkCount() As Integer
        Get
            Return _linkCount
        End Get
        Set(ByVal value As Integer)
            _linkCount = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the list of descriptions added to a link
    ''' </summary>
    Public Property LinkDescriptionList() As List(Of String)
        Get
            Return _descriptionList
        End Get
        Set(ByVal value As List(Of String))
            _descriptionList = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the list of entry IDs connected to the entry selected in a Laserfiche repository through a link
    ''' </summary>
    Public Property LinkEntryIdList() As List(Of Integer)
        Get
            Return _linkEntryIdList
        End Get
        Set(ByVal value As List(Of Integer))
            _linkEntryIdList = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the list of relationships for links connected to the selected entry
    ''' </summary>
    Public Property LinkRelationshipList() As List(Of String)
        Get
            Return _linkRelationshipList
        End Get
        Set(ByVal value As List(Of String))
            _linkRelationshipList = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the list of reverse relationships for links connected to the selected entry
    ''' </summary>
    Public Property LinkReverseRelationshipList() As List(Of String)
        Get
            Return _linkReverseRelationshipList
        End Get
        Set(ByVal value As List(Of String))
            _linkReverseRelationshipList = value
        End Set
    End Property

    Public Property RetrievalOptions() As RetrievalOptions
        Get
            Return _retrievalOptions
        End Get
        Set(ByVal value As RetrievalOptions)
            _retrievalOptions = value
        End Set
    End Property


    Protected Overrides Function Execute(ByVal executionContext As System.Workflow.ComponentModel.ActivityExecutionContext) As System.Workflow.ComponentModel.ActivityExecutionStatus
        Using connWrapper As ConnectionWrapper = executionContext.OpenConnectionRA92()
            Dim session As Session = connWrapper.Connection
            ' The license is created before the Try so the Finally block can dispose it. The
            ' validity check sits inside the Try, so an invalid license is reported through
            ' TrackError like any other failure.
            Dim licenseObject As CryptoLicense = ActivityLicense.CreateLicense()
            Try
                Dim entryID As Integer = GetEntryInformation(executionContext).Id
                If (licenseObject.Status <> LicenseStatus.Valid) Then
                    Throw New Exception("This activity is not licensed or the evaluation period is over.")
                End If
                ' An evaluation license still runs; its status is only written to the tracking
                ' log.
                If (licenseObject.IsEvaluationLicense()) Then
                    TrackInformation("The evaluation license for this activity is: " & licenseObject.Status.ToString())
                End If

                ' All link lookups and AddEntry calls reuse this one session.
                Using entryInformation As EntryInfo = Entry.GetEntryInfo(entryID, session)
                    Dim outputList As New EntryInformationCollection
                    For Each link As EntryLinkInfo In entryInformation.GetEntryLinks()
                        ' Obtain entry information
                        Dim linkEntryID As Integer = 0
                        Dim relationship As String = String.Empty
                        Dim reverseRelationship As String = String.Empty
                        Dim description As String = String.Empty
                        Dim linkExists As Boolean = False
                        ' Every link type is enumerated again for each link until the matching
                        ' type ID is found. If none matches, linkEntryID stays 0 and the three
                        ' labels stay empty.
                        For Each linkType As EntryLinkTypeInfo In EntryLinkType.EnumAll(session)
                            If linkType.Id = link.EntryLinkTypeId Then
                                ' Picks the direction relative to the selected entry. Example: if
                                ' entry 10 is the source of a link to 25, the other entry is 25
                                ' and relationship is the source label. If 10 is the target, the
                                ' other entry is the source, and the two labels swap.
                                If link.SourceId = entryID Then
                                    linkEntryID = link.TargetId
                                    relationship = linkType.SourceLabel
                                    reverseRelationship = linkType.TargetLabel
                                Else
                                    linkEntryID = link.SourceId
                                    relationship = linkType.TargetLabel
                                    reverseRelationship = linkType.SourceLabel
                                End If
                                description = linkType.Description
                                Exit For
                            End If
                        Next

                        ' The literal "<any relationship>" keeps every link regardless of its
                        ' labels.
                        If RetrievalOptions.LinkRelationShip = "<any relationship>" Then
                            outputList.Add(AddEntry(linkEntryID, session))
                            linkExists = True
                        Else
                            'link combinations
                            'LTR only
                            If relationship = RetrievalOptions.LinkRelationShip Then
                                outputList.Add(AddEntry(linkEntryID, session))
                                linkExists = True
                            End If

                            'link LTR retrieval + reverse (and reverse name exists)
                            If RetrievalOptions.ReverseRelationship And reverseRelationship = RetrievalOptions.LinkRelationShip And Not linkExists Then
                                outputList.Add(AddEntry(linkEntryID, session))
                                linkExists = True
                            End If
                        End If

                        ' Appending all four lists only for kept links keeps them index-aligned
                        ' with outputList.
                        If linkExists Then
                            LinkDescriptionList.Add(description)
                            LinkRelationshipList.Add(relationship)
                            LinkEntryIdList.Add(linkEntryID)
                            LinkReverseRelationshipList.Add(reverseRelationship)
                        End If
                    Next
                    ' The outputs are assigned only after every link has been processed, so an
                    ' exception part way leaves EntryList, HasLinks and LinkCount unset.
                    EntryList = outputList
                    HasLinks = outputList.Count() > 0
                    LinkCount = outputList.Count()
                End Using
            Catch ex As Exception
                ' On any failure the error is tracked and the activity closes directly, without
                ' calling the base Execute.
                TrackError(ex)
                Return ActivityExecutionStatus.Closed
            Finally
                session.Close()
                licenseObject.Dispose()
            End Try
        End Using
        ' Reached only on success, after the session has been closed and the license disposed.
        Return MyBase.Execute(executionContext)
    End Function

    'Adds the entry to the list
    Private Function AddEntry(ByVal entryID As Integer, ByVal raSession As Session) As EntryInformation82
        ' The entry info is disposed once its path, ID, repository and UUID have been copied
        ' into the result.
        Using entry As EntryInfo = Laserfiche.RepositoryAccess.Entry.GetEntryInfo(entryID, raSession)
            ' Repository name and server name come from the session passed in, through the entry's
            ' Session.
            Return New EntryInformation82(entry.Path, entry.Id, entry.Session.Repository.Name, entry.Session.Repository.ServerName, entry.Uuid)
        End Using
    End Function

End Class

End Namespace
