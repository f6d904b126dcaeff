Imports System.IO
Imports Laserfiche.Workflow.Activities
Imports RetrieveLinks.RetrieveLinks
Imports RetrieveLinks.RetrieveLinks.RetrieveLinks

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class ActivityTests

    ''' <summary>
    ''' Captures what Main prints by swapping Console.Out, which is shared by the whole process,
    ''' hence the assembly attribute that runs tests one at a time; Finally restores it even when
    ''' Main throws or the assertion fails.
    ''' </summary>
    Private Shared Function RunHost(ParamArray args As String()) As String
        Dim output As New StringWriter()
        Dim original As TextWriter = Console.Out
        Console.SetOut(output)
        Try
            Assert.Equal(0, Host.Host.Main(args))
        Finally
            Console.SetOut(original)
        End Try
        Return output.ToString()
    End Function

    <Fact>
    Public Sub RunEndsOnTheLicenceWithOutputsUntouchedAndWithoutAnEntryInATrackedError()
        ' Entry 1 is saved, but the licence check fails first: the stub licence is never Valid, so
        ' only the licence error is tracked and every output stays unset.
        Dim workflow As String = Path.GetTempFileName()
        Dim proxy As New RetrieveLinksActivityProxy With {.EntryInformation = New EntryInformation82 With {.Id = 1}}
        Host.Host.SaveProxy(proxy, workflow)

        Dim printed As String = RunHost("run", workflow, "sample-repository.txt")

        Assert.Contains("Error: This activity is not licensed or the evaluation period is over." & Environment.NewLine & "Status: Closed" & Environment.NewLine &
                        "HasLinks: False" & Environment.NewLine & "LinkCount: 0" & Environment.NewLine & "EntryList: none" & Environment.NewLine & "LinkEntryIdList: " & Environment.NewLine, printed)

        ' A proxy with no entry also ends on a tracked error rather than an exception, since
        ' RunHost still requires Main to return 0.
        Host.Host.SaveProxy(New RetrieveLinksActivityProxy(), workflow)
        Assert.StartsWith("Error: ", RunHost("run", workflow, "sample-repository.txt"))
        File.Delete(workflow)
    End Sub

End Class
