' Shows the workflow activity's current license and lets the user remove it or apply a new license
' code. A shared constructor hooks assembly resolution when the class is first used, so the
' licensing library can be loaded from a resource embedded in this assembly. One license object is
' created per dialog. The form's load, Remove and Apply all call UpdateControls to refresh the
' type and status boxes from that object. The license object is disposed when the form closes, and
' Apply saves the typed code to a file in this assembly's folder.
Imports System.IO
Imports System.Reflection

Public Class LicenseDialog

#Region "Licensing Code"

    'NOTE: Resolves LogicNP.CryptoLicensing.dll from the resources embedded
    'in this assembly when the runtime cannot find it on its own.
    Shared Sub New()
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf CurrentDomain_AssemblyResolve
    End Sub

    ''' <summary>
    ''' Returns an assembly loaded from the first manifest resource whose name ends with the
    ''' library's file name. It returns Nothing for any other requested name, or when no resource
    ''' matches, so the runtime carries on with its usual failure.
    ''' </summary>
    Public Shared Function CurrentDomain_AssemblyResolve( _
            ByVal sender As Object, ByVal args As ResolveEventArgs) _
            As Assembly
        If args.Name.Contains("LogicNP.CryptoLicensing") Then
            Dim dllName As String
            For Each dllName In Assembly.GetExecutingAssembly().GetManifestResourceNames()
                If dllName.EndsWith("LogicNP.CryptoLicensing.dll") Then
                    Dim s As Stream
                    s = Assembly.GetExecutingAssembly().GetManifestResourceStream( _
                                dllName)
                    Dim block As Byte() = New Byte(Convert.ToInt32(s.Length)) {}
                    s.Read(block, 0, block.Length)
                    Return Assembly.Load(block)
                End If
            Next
        End If
        Return Nothing
    End Function

#End Region

#Region "Local Members"

    ''' <summary>
    ''' Every handler and UpdateControls reads and changes this same instance.
    ''' </summary>
    Private ReadOnly license As LogicNP.CryptoLicensing.CryptoLicense = ActivityLicense.CreateLicense()

#End Region

#Region "Form Methods"

    Private Sub LicenseDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UpdateControls()
    End Sub

    ''' <summary>
    ''' The check skips Dispose when CreateLicense gave back Nothing.
    ''' </summary>
    Private Sub LicenseDialog_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If Not IsNothing(license) Then
            license.Dispose()
        End If
    End Sub

    Private Sub Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub RemoveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Try
            Dim msg As String = "Caution:  Removing the current license code will render the workflow activity inoperable until a new license code is applied.  " & _
                "Are you sure you want to remove the current license code?"
            ' Remove runs only on an explicit Yes; any other answer leaves the license untouched.
            If Laserfiche.UI.LfMessageBox.Show(msg, "Remove Current License Code", Laserfiche.UI.LfMessageBoxConfiguration.YesNo) = Windows.Forms.DialogResult.Yes Then
                license.Remove()
                UpdateControls()
            End If
        Catch ex As Exception
            Laserfiche.UI.LfMessageBox.Show(ex.Message, "Error", Laserfiche.UI.LfMessageBoxConfiguration.OK)
        End Try
    End Sub

    Private Sub Apply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Try
            Dim msg As String = "Do you want to apply the new license code over the current code?  " & _
                "Once applied this action cannot be undone."
            If Laserfiche.UI.LfMessageBox.Show(msg, "Apply New License Code", Laserfiche.UI.LfMessageBoxConfiguration.YesNo) = Windows.Forms.DialogResult.Yes Then
                ' CodeBase is a URI, so its AbsolutePath is converted to a folder path, and
                ' activity.license is placed beside this assembly.
                Dim path As String = IO.Path.GetDirectoryName(New Uri(Assembly.GetExecutingAssembly().CodeBase).AbsolutePath) & "\activity.license"

                license.LicenseCode = txtCode.Text
                license.FileStoragePath = path
                license.StorageMode = LogicNP.CryptoLicensing.LicenseStorageMode.ToFile

                ' Save reports failure by returning False, which gets its own message; exceptions
                ' fall to the handler below, and the controls are refreshed in both outcomes.
                If license.Save() Then
                    Laserfiche.UI.LfMessageBox.Show("The new license code has been stored.", "", Laserfiche.UI.LfMessageBoxConfiguration.OK)
                Else
                    Laserfiche.UI.LfMessageBox.Show("Unable to apply the new license code.  Please contact technical support.", "Error Applying License Code", Laserfiche.UI.LfMessageBoxConfiguration.OK)
                End If
                UpdateControls()
            End If
        Catch ex As Exception
            Laserfiche.UI.LfMessageBox.Show(ex.Message, "Error", Laserfiche.UI.LfMessageBoxConfiguration.OK)
        End Try
    End Sub

    Private Sub Code_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged
        ' Apply is enabled only while the code box holds text.
        btnApply.Enabled = Not String.IsNullOrEmpty((DirectCast(sender, TextBox)).Text)
    End Sub

    Private Sub UpdateControls()
        Try
            ' Status is cleared first because the lines below build it by appending.
            txtStatus.Text = ""
            txtType.Text = license.Status.ToString()
            If Not String.IsNullOrEmpty(license.UserData) Then
                txtStatus.Text = license.UserData & Environment.NewLine
            End If
            If license.IsEvaluationLicense() Then
                ' Select Case True takes the first case that is true, so a license with both an
                ' execution and a day limit shows only executions, for example "3 of 10 executions
                ' remaining in evaluation period."
                Select Case True
                    Case license.HasMaxExecutions
                        txtStatus.Text &= license.RemainingExecutions.ToString() & " of " & license.MaxExecutions.ToString() & " executions remaining in evaluation period."
                    Case license.HasMaxUsageDays
                        txtStatus.Text &= license.RemainingUsageDays.ToString() & " of " & license.MaxUsageDays.ToString() & " usage days remaining in evaluation period."
                    Case Else
                        txtStatus.Text &= ""
                End Select
            End If
        Catch ex As Exception
            ' Errors are shown rather than thrown, because this runs from the load event and both
            ' button handlers.
            Laserfiche.UI.LfMessageBox.Show(ex.Message, "Error", Laserfiche.UI.LfMessageBoxConfiguration.OK)
        End Try
    End Sub
#End Region

End Class
