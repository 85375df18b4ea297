Public Class Form1Tests
    Private ReadOnly Finestra As Form1

    Private Shared ReadOnly Lavoro As String = IO.Path.Combine(IO.Path.GetTempPath(), "OKOmniaGeoTests")

    ' Each test works in a new working folder, made as the README's example makes it.
    Public Sub New()
        Environment.CurrentDirectory = IO.Path.GetTempPath()
        If IO.Directory.Exists(Lavoro) Then IO.Directory.Delete(Lavoro, True)
        Environment.CurrentDirectory = IO.Directory.CreateDirectory(Lavoro).FullName
        IO.Directory.CreateDirectory("OK_Geo/TEMP")
        IO.Directory.CreateDirectory("Pregeo/Estratti")
        Process.Start("ln", "-s TEMP OK_Geo/temp").WaitForExit()
        Process.Start("ln", "-s Pregeo pregeo").WaitForExit()
        CreaArchivio("Pregeo/Arch/Arch2.DB")
        Finestra = New Form1()
        Finestra.Show()
    End Sub

    Private Shared Sub CreaArchivio(ByVal Percorso As String)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Percorso))
        Using Conn As New Microsoft.Data.Sqlite.SqliteConnection("Data Source=" & Percorso & ";Pooling=False"), Cmd = Conn.CreateCommand()
            Conn.Open()
            Cmd.CommandText = IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Arch2.sql"))
            Cmd.ExecuteNonQuery()
        End Using
    End Sub

    ' Clicks a control that has no PerformClick, as the mouse would.
    Private Shared Sub Clicca(ByVal Controllo As Object)
        Controllo.GetType().GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Controllo, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub ApreLArchivioPregeo()
        Assert.Equal(Lavoro & "\Pregeo\Arch\Arch2.DB", Finestra.Label14.Text)
        Assert.Equal({"Libretto 1", "Libretto 2"}, Finestra.ListBox5.Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub Label14RicaricaLArchivioELasciaVuotoSeManca()
        Finestra.ListBox5.SelectedIndex = 0
        IO.File.Delete("Pregeo/Arch/Arch2.DB")
        Clicca(Finestra.Label14)
        Assert.Empty(Finestra.ListBox5.Items)
        Assert.Equal("", Finestra.TextBox1.Text & Finestra.Elaborazione)
    End Sub
End Class
