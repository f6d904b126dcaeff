' Stand-in for the host's UI library (Laserfiche.UI): its message box, shown through Windows Forms' MessageBox.
Imports System.Windows.Forms

Namespace Laserfiche.UI

    Public Enum LfMessageBoxConfiguration
        OK = MessageBoxButtons.OK
        YesNo = MessageBoxButtons.YesNo
    End Enum

    Public NotInheritable Class LfMessageBox
        Public Shared Function Show(text As String, caption As String, configuration As LfMessageBoxConfiguration) As DialogResult
            Return MessageBox.Show(text, caption, CType(configuration, MessageBoxButtons))
        End Function
    End Class

End Namespace
