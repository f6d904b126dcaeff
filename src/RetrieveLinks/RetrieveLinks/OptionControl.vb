Namespace RetrieveLinks.RetrieveLinks

''' <summary>
''' Edits the proxy's RetrievalOptions in the designer's property pane, which hands this control the proxy in
''' Tag. Every change sets a new RetrievalOptions on the proxy, so the proxy reports the change.
''' </summary>
Public Class OptionControl
    Inherits UserControl

    Private Const AnyRelationship As String = "<any relationship>"
    Private ReadOnly cboRelationship As New ComboBox With {.Dock = DockStyle.Top}
    Private ReadOnly chkReverse As New CheckBox With {.Dock = DockStyle.Top, .Text = "Match reverse relationships too"}

    Public Sub New()
        cboRelationship.Items.Add(AnyRelationship)
        Controls.Add(chkReverse)
        Controls.Add(cboRelationship)
        Height = cboRelationship.Height + chkReverse.Height
    End Sub

    Private ReadOnly Property Proxy() As RetrieveLinksActivityProxy
        Get
            Return CType(Tag, RetrieveLinksActivityProxy)
        End Get
    End Property

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        cboRelationship.Text = Proxy.RetrievalOptions.LinkRelationShip
        chkReverse.Checked = Proxy.RetrievalOptions.ReverseRelationship
        AddHandler cboRelationship.TextChanged, AddressOf Options_Changed
        AddHandler chkReverse.CheckedChanged, AddressOf Options_Changed
    End Sub

    Private Sub Options_Changed(ByVal sender As Object, ByVal e As EventArgs)
        Proxy.RetrievalOptions = New RetrievalOptions With {.LinkRelationShip = cboRelationship.Text, .ReverseRelationship = chkReverse.Checked}
    End Sub

End Class

End Namespace
