''' <summary>
''' The program is one per process: its tests run one after another.
''' </summary>
<CollectionDefinition("Program", DisableParallelization:=True)>
Public Class ProgramCollection
End Class
