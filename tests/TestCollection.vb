''' <summary>
''' The program is one per process: its tests run one after another.
''' </summary>
<CollectionDefinition("Program", DisableParallelization:=True)>
Public Class ProgramCollection
End Class

''' <summary>
''' Each test starts with no program running and no data files, and leaves none behind.
''' </summary>
Public MustInherit Class ProgramTest
    Implements IDisposable

    Protected Sub New()
        Program.Reset()
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Program.Reset()
    End Sub
End Class
