''' <summary>
''' Holds the suite's shared folder paths and the name of a companion program; AttivaModulo starts
''' ModuloDaAttivare from the startup folder, so callers must set it first.
''' </summary>
Module OK_Geo
    ' Both folders come from App.config, relative to the working folder.
    Public CartellaOK_Geo As String = IO.Path.GetFullPath(If(Configuration.ConfigurationManager.AppSettings("CartellaOK_Geo"), "OK_Geo"))
    Public DrivePregeoProg As String = IO.Path.GetFullPath(If(Configuration.ConfigurationManager.AppSettings("DrivePregeoProg"), "."))
    Public CartellaEstratti As String
    Public ModuloDaAttivare As String

    Public Sub AttivaModulo()
        Process.Start(IO.Path.Combine(Application.StartupPath, ModuloDaAttivare))
    End Sub
End Module
