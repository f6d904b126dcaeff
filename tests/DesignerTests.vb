Imports System.IO
Imports RetrieveLinks.RetrieveLinks
Imports RetrieveLinks.RetrieveLinks.RetrieveLinks

Public Class DesignerTests

    ''' <summary>Answers each Yes/No prompt that opens over the given form, and closes each message after it.</summary>
    Private Shared Function AnswerPrompts(ByVal owner As Form) As Timer
        ' The timer ticks on the UI thread, so it fires while a modal dialog's message loop runs
        ' inside the click; setting DialogResult on such a form closes it.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   ' Takes a snapshot, since closing forms can change
                                   ' Application.OpenForms while it is walked.
                                   For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If form IsNot owner AndAlso form.Modal Then form.DialogResult = DialogResult.Yes
                                   Next
                               End Sub
        timer.Start()
        ' The caller disposes it once the prompting call returns, which stops the ticks.
        Return timer
    End Function

    <Fact>
    Public Sub PaneListsTheBrowsablePropertiesAndSaveKeepsEntryAndOptions()
        Dim workflow As String = Path.GetTempFileName()
        ' GetTempFileName creates an empty file; deleting it sends LoadProxy down its missing-file
        ' path to a default proxy, and Save creates the file again later.
        File.Delete(workflow)
        Dim proxy As RetrieveLinksActivityProxy = Host.Host.LoadProxy(workflow)
        proxy.RetrievalOptions = New RetrievalOptions With {.LinkRelationShip = "Amendment", .ReverseRelationship = True}
        Using pane As New Host.DesignPane(proxy, workflow)
            ' Showing the pane loads its child controls, so OptionControl reads the options set
            ' above from the proxy.
            pane.Show()
            Assert.Equal("Retrieve Links", pane.Text)
            ' The table is the pane's single child; its index 1 is the entry text box, and 3 and 5
            ' are the custom editors of the next two rows.
            Dim rows As Control = pane.Controls(0)
            Assert.Equal({"Retrieve Links From", "Retrieval Options", "License Dialog"}, rows.Controls.OfType(Of Label)().Select(Function(label) label.Text))
            Assert.IsType(Of OptionControl)(rows.Controls(3))
            Assert.IsType(Of LicenseControl)(rows.Controls(5))
            ' Setting the text fires TextChanged, which stores an entry with Id 7 on the proxy
            ' before the click saves it.
            rows.Controls(1).Text = "7"
            rows.Controls.OfType(Of Button)().Single().PerformClick()
        End Using

        Dim reloaded As RetrieveLinksActivityProxy = Host.Host.LoadProxy(workflow)
        Assert.Equal(7, reloaded.EntryInformation.Id)
        Assert.Equal("Amendment", reloaded.RetrievalOptions.LinkRelationShip)
        Assert.True(reloaded.RetrievalOptions.ReverseRelationship)
        File.Delete(workflow)
    End Sub

    <Fact>
    Public Sub OptionControlShowsAndSetsTheProxysOptions()
        Dim proxy As New RetrieveLinksActivityProxy()
        ' Tag is set in the initializer, before Show triggers OnLoad, which reads the proxy from
        ' it.
        Using form As New Form(), control As New OptionControl With {.Tag = proxy}
            form.Controls.Add(control)
            form.Show()
            Dim relationship As ComboBox = control.Controls.OfType(Of ComboBox)().Single()
            Dim reverse As CheckBox = control.Controls.OfType(Of CheckBox)().Single()
            Assert.Equal("<any relationship>", relationship.Text)
            Assert.Contains("<any relationship>", relationship.Items.Cast(Of String)())
            Assert.False(reverse.Checked)

            ' Each change replaces the proxy's RetrievalOptions with a new object built from both
            ' controls, so the checkbox change keeps the relationship text.
            relationship.Text = "Supports"
            reverse.Checked = True
            Assert.Equal("Supports", proxy.RetrievalOptions.LinkRelationShip)
            Assert.True(proxy.RetrievalOptions.ReverseRelationship)
        End Using
    End Sub

    <Fact>
    Public Sub LicenseDialogShowsStatusAndApplyStoresTheTypedCode()
        ' Removing the licence file both before and after the test means the dialog starts from
        ' NotFound and no stored code is left for other tests.
        ActivityLicense.CreateLicense().Remove()
        ' Global. is needed because the Imports bring a nested namespace that is also named
        ' RetrieveLinks into scope.
        Using dialog As New Global.RetrieveLinks.LicenseDialog()
            dialog.Show()
            ' Searches nested controls by name; Single fails the test if the name is missing or
            ' repeated.
            Dim find As Func(Of String, Control) = Function(name) dialog.Controls.Find(name, True).Single()
            Dim apply As Control = find("btnApply")
            Assert.Equal("NotFound", find("txtType").Text)
            Assert.False(apply.Enabled)
            Assert.False(find("btnRemove").Visible)
            CType(find("TabControl1"), TabControl).SelectedIndex = 1
            find("txtCode").Text = "CODE-1"
            Assert.True(apply.Enabled)

            ' Apply opens a prompt that would otherwise block PerformClick; the timer answers it
            ' with Yes.
            Using timer As Timer = AnswerPrompts(dialog)
                CType(apply, Button).PerformClick()
            End Using
            ' A fresh licence reads the file, which shows that Apply saved the code; the dialog
            ' then shows Unverified because the stub cannot verify any code.
            Assert.Equal("CODE-1", ActivityLicense.CreateLicense().LicenseCode)
            Assert.Equal("Unverified", find("txtType").Text)
            find("txtCode").Text = ""
            Assert.False(apply.Enabled)
        End Using
        ActivityLicense.CreateLicense().Remove()
    End Sub

End Class
