Namespace RetrieveLinks.RetrieveLinks

''' <summary>
''' The property pane's "License Dialog" row: a button that opens the LicenseDialog.
''' </summary>
Public Class LicenseControl
    Inherits UserControl

    Private WithEvents btnLicense As New Button With {.Dock = DockStyle.Top, .Text = "License..."}

    Public Sub New()
        Controls.Add(btnLicense)
        Height = btnLicense.Height
    End Sub

    Private Sub License_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLicense.Click
        Using dialog As New LicenseDialog()
            dialog.ShowDialog(Me)
        End Using
    End Sub

End Class

End Namespace
