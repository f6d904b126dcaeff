' Stand-in for Windows Workflow Foundation 3 (System.Workflow.ComponentModel), which Mono ships empty:
' only the members that the activity and the host call.
Namespace System.Workflow.ComponentModel

    Public Enum ActivityExecutionStatus
        Initialized
        Executing
        Closed
    End Enum

    Public Class DependencyProperty
        Public ReadOnly Property Name As String

        Private Sub New(name As String)
            Me.Name = name
        End Sub

        Public Shared Function Register(name As String, propertyType As Type, ownerType As Type) As DependencyProperty
            Return New DependencyProperty(name)
        End Function
    End Class

    Public Class Activity
        Private ReadOnly _values As New Dictionary(Of DependencyProperty, Object)

        Public Function GetValue(dependencyProperty As DependencyProperty) As Object
            Dim value As Object = Nothing
            _values.TryGetValue(dependencyProperty, value)
            Return value
        End Function

        Public Sub SetValue(dependencyProperty As DependencyProperty, value As Object)
            _values(dependencyProperty) = value
        End Sub

        Protected Friend Overridable Function Execute(executionContext As ActivityExecutionContext) As ActivityExecutionStatus
            Return ActivityExecutionStatus.Closed
        End Function
    End Class

    ''' <summary>Host-facing: the host builds it with the services an activity may ask for, then runs the activity through it.</summary>
    Public Class ActivityExecutionContext
        Implements IServiceProvider

        Private ReadOnly _services As Object()

        Public Sub New(ParamArray services As Object())
            _services = services
        End Sub

        Public Function GetService(serviceType As Type) As Object Implements IServiceProvider.GetService
            Return Array.Find(_services, Function(service) serviceType.IsInstanceOfType(service))
        End Function

        Public Function ExecuteActivity(activity As Activity) As ActivityExecutionStatus
            Return activity.Execute(Me)
        End Function
    End Class

End Namespace
