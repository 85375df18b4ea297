' Stand-in for the COM class "WScript.Shell", which is not here: CreateObject finds this class by
' its ProgId. Only CreateShortcut is given; Save writes the shortcut file holding its target path.
<Runtime.InteropServices.ProgId("WScript.Shell")>
Public Class WScriptShell
    Public Function CreateShortcut(ByVal Percorso As String) As Collegamento
        Return New Collegamento With {.Percorso = Percorso}
    End Function

    Public Class Collegamento
        Public Percorso As String
        Public TargetPath As String

        Public Sub Save()
            IO.File.WriteAllText(Percorso, TargetPath)
        End Sub
    End Class
End Class
