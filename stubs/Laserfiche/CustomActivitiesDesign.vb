' Stand-in for the workflow SDK's Laserfiche.Custom.Activities.Design: the attributes by which a proxy tells the
' designer how to list and edit its properties. The designer reads ActivityType, SortIndex and ControlType.
Namespace Laserfiche.Custom.Activities.Design

    Public Class ActivityTypeAttribute
        Inherits Attribute
        Public ReadOnly Property ActivityType As Type
        Public Sub New(activityType As Type)
            Me.ActivityType = activityType
        End Sub
    End Class

    Public Class SortIndexAttribute
        Inherits Attribute
        Public ReadOnly Property SortIndex As Integer
        Public Sub New(sortIndex As Integer)
            Me.SortIndex = sortIndex
        End Sub
    End Class

    Public Class CustomEditControlAttribute
        Inherits Attribute
        Public ReadOnly Property ControlType As Type
        Public Sub New(controlType As Type)
            Me.ControlType = controlType
        End Sub
    End Class

    Public Class UseDefaultEntrySelectionEditControlAttribute
        Inherits Attribute
    End Class

    Public Class ActivityKeywordsAttribute
        Inherits Attribute
        Public Sub New(keywords As String())
        End Sub
    End Class

    Public Class AllowBindingAttribute
        Inherits Attribute
        Public Sub New(allow As Boolean)
        End Sub
    End Class

    Public Class AdvertiseBindingAttribute
        Inherits Attribute
        Public Sub New(advertise As Boolean)
        End Sub
    End Class

    Public Class AdvertiseTokenAttribute
        Inherits Attribute
        Public Sub New(tokenName As String)
        End Sub
    End Class

    Public Class CheckboxAttribute
        Inherits Attribute
        Public Sub New(text As String)
        End Sub
    End Class

    Public Class NumericUpDownAttribute
        Inherits Attribute
        Public Sub New(valueType As Type, minimum As Object, maximum As Object, increment As ULong)
        End Sub
    End Class

End Namespace
