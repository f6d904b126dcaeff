' Stand-in for the workflow SDK's Laserfiche.Workflow.Activities: the entry types an activity hands on, and
' the connection to the repository that the host reaches through the execution context.
Imports System.Runtime.CompilerServices
Imports System.Workflow.ComponentModel
Imports Laserfiche.RepositoryAccess

Namespace Laserfiche.Workflow.Activities

    Public Class EntryInformation82
        Public Property Path As String
        Public Property Id As Integer
        Public Property RepositoryName As String
        Public Property ServerName As String
        Public Property Uuid As Guid

        Public Sub New()
        End Sub

        Public Sub New(path As String, id As Integer, repositoryName As String, serverName As String, uuid As Guid)
            Me.Path = path
            Me.Id = id
            Me.RepositoryName = repositoryName
            Me.ServerName = serverName
            Me.Uuid = uuid
        End Sub
    End Class

    Public Class EntryInformationCollection
        Inherits List(Of EntryInformation82)
    End Class

    Public Class ConnectionWrapper
        Implements IDisposable

        Public ReadOnly Property Connection As Session

        Friend Sub New(connection As Session)
            Me.Connection = connection
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Connection.Close()
        End Sub
    End Class

    Public Module ActivityExecutionContextExtensions
        ''' <summary>Opens a session on the Repository that the host put among the context's services.</summary>
        <Extension()>
        Public Function OpenConnectionRA92(executionContext As ActivityExecutionContext) As ConnectionWrapper
            Return New ConnectionWrapper(New Session(CType(executionContext.GetService(GetType(Repository)), Repository)))
        End Function
    End Module

End Namespace
