<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests
    ''' <summary>With no argument, or a mode that is neither 1 nor 2, the program ends and writes nothing.</summary>
    <Theory>
    <InlineData(Nothing)>
    <InlineData("1<>1<>2<>doc<>PDF<>{0}/out.pdf<>3")>
    Public Sub EndsWithoutWork(argument As String)
        Dim folder As String = NewFolder()
        WriteImage(folder, "1.pc", 40, 20, Drawing.Color.Red)
        Dim before As String() = Files(folder)
        Assert.Equal(0, Run(folder, If(argument Is Nothing, Nothing, String.Format(argument, folder))))
        Assert.Equal(before, Files(folder))
    End Sub

    <Fact>
    Public Sub FewerThanSevenFieldsShowsAMessageAndEnds()
        Dim folder As String = NewFolder()
        Run(folder, "a<>b", dismiss:=True)
    End Sub
End Class
