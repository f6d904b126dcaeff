' Stand-in for the repository access library (Laserfiche.RepositoryAccess): a small in-memory repository,
' loaded from a plain text file, that answers the calls the activity makes from its data.
Imports System.IO

Namespace Laserfiche.RepositoryAccess

    ''' <summary>
    ''' Host-facing: Load reads a file of "|"-separated lines: repository|NAME|SERVER, entry|ID|PATH,
    ''' linktype|ID|SOURCE LABEL|TARGET LABEL|DESCRIPTION and link|LINK TYPE ID|SOURCE ID|TARGET ID.
    ''' Blank lines and lines that start with # are skipped.
    ''' </summary>
    Public Class Repository
        Public Property Name As String
        Public Property ServerName As String
        Friend ReadOnly Entries As New Dictionary(Of Integer, Tuple(Of String, Guid))
        Friend ReadOnly LinkTypes As New List(Of EntryLinkTypeInfo)
        Friend ReadOnly Links As New List(Of EntryLinkInfo)

        Public Shared Function Load(path As String) As Repository
            Dim repository As New Repository With {.Name = IO.Path.GetFileNameWithoutExtension(path), .ServerName = "localhost"}
            For Each line As String In File.ReadAllLines(path)
                If line.Trim() = "" OrElse line.StartsWith("#") Then Continue For
                Dim fields As String() = line.Split("|"c)
                Select Case fields(0)
                    Case "repository"
                        repository.Name = fields(1)
                        repository.ServerName = fields(2)
                    Case "entry"
                        ' Each entry gets a new Guid from Guid.NewGuid() every time the file is
                        ' loaded, so the same entry line gives a different Uuid on each Load. In a
                        ' real repository, an entry keeps its UUID.
                        repository.Entries.Add(CInt(fields(1)), Tuple.Create(fields(2), Guid.NewGuid()))
                    Case "linktype"
                        repository.LinkTypes.Add(New EntryLinkTypeInfo(CInt(fields(1)), fields(2), fields(3), fields(4)))
                    Case "link"
                        repository.Links.Add(New EntryLinkInfo(CInt(fields(1)), CInt(fields(2)), CInt(fields(3))))
                    Case Else
                        Throw New InvalidDataException("Unknown line in " & path & ": " & line)
                End Select
            Next
            Return repository
        End Function

        Friend Function FindEntry(id As Integer) As Tuple(Of String, Guid)
            If Not Entries.ContainsKey(id) Then Throw New Exception("Entry " & id & " does not exist in repository " & Name & ".")
            Return Entries(id)
        End Function
    End Class

    Public Class Session
        Private _repository As Repository

        Friend Sub New(repository As Repository)
            _repository = repository
        End Sub

        Public ReadOnly Property Repository As Repository
            Get
                If _repository Is Nothing Then Throw New InvalidOperationException("The session is closed.")
                Return _repository
            End Get
        End Property

        Public Sub Close()
            _repository = Nothing
        End Sub
    End Class

    Public NotInheritable Class Entry
        Public Shared Function GetEntryInfo(entryId As Integer, session As Session) As EntryInfo
            Dim entry As Tuple(Of String, Guid) = session.Repository.FindEntry(entryId)
            Return New EntryInfo(entryId, entry.Item1, entry.Item2, session)
        End Function
    End Class

    Public Class EntryInfo
        Implements IDisposable

        Public ReadOnly Property Id As Integer
        Public ReadOnly Property Path As String
        Public ReadOnly Property Uuid As Guid
        Public ReadOnly Property Session As Session

        Friend Sub New(id As Integer, path As String, uuid As Guid, session As Session)
            Me.Id = id
            Me.Path = path
            Me.Uuid = uuid
            Me.Session = session
        End Sub

        Public Function GetEntryLinks() As List(Of EntryLinkInfo)
            Return Session.Repository.Links.FindAll(Function(link) link.SourceId = Id OrElse link.TargetId = Id)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class EntryLinkInfo
        Public ReadOnly Property EntryLinkTypeId As Integer
        Public ReadOnly Property SourceId As Integer
        Public ReadOnly Property TargetId As Integer

        Friend Sub New(entryLinkTypeId As Integer, sourceId As Integer, targetId As Integer)
            Me.EntryLinkTypeId = entryLinkTypeId
            Me.SourceId = sourceId
            Me.TargetId = targetId
        End Sub
    End Class

    Public NotInheritable Class EntryLinkType
        Public Shared Function EnumAll(session As Session) As List(Of EntryLinkTypeInfo)
            Return session.Repository.LinkTypes
        End Function
    End Class

    Public Class EntryLinkTypeInfo
        Public ReadOnly Property Id As Integer
        Public ReadOnly Property SourceLabel As String
        Public ReadOnly Property TargetLabel As String
        Public ReadOnly Property Description As String

        Friend Sub New(id As Integer, sourceLabel As String, targetLabel As String, description As String)
            Me.Id = id
            Me.SourceLabel = sourceLabel
            Me.TargetLabel = targetLabel
            Me.Description = description
        End Sub
    End Class

End Namespace
