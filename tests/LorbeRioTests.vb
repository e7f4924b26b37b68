<Assembly: v3.Parallelization(Mode:=Sdk.ParallelMode.None)>

Public Class LorbeRioTests
    <Fact>
    Public Sub Version_es_13()
        ' Must be updated whenever the library's Version string changes.
        Assert.Equal("13", New LorbeRio().Version)
    End Sub
End Class
