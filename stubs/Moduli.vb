' Stand-in for the suite's other programs (OK_PregeoBackup, OK_GeoMappa, OK_GeoVisualizza,
' OK_SalvaIstantanea): the build copies it beside OKOmniaGeo.exe under each of their names, and it
' appends the name it was started under and its arguments to Moduli.log, beside itself.
Module Moduli
    Sub Main(ByVal Args As String())
        Dim Exe As String = Reflection.Assembly.GetEntryAssembly().Location
        IO.File.AppendAllText(IO.Path.Combine(IO.Path.GetDirectoryName(Exe), "Moduli.log"), IO.Path.GetFileName(Exe) & " " & String.Join(" ", Args) & Environment.NewLine)
    End Sub
End Module
