' Helpers shared by the tests: a fresh user folder and access to M3's private shared fields.
' The tests share M3's shared fields, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
Public Module Host
    Public Function GetShared(ByVal name As String) As Object
        Return GetType(M3.M3).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
    End Function

    Public Sub SetShared(ByVal name As String, ByVal value As Object)
        GetType(M3.M3).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, value)
    End Sub

    Public Function NewUserdir() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "m3test-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        SetShared("Userdir", dir & "\")
        Return dir
    End Function
End Module
