''' <summary>
''' Drives Form1 against a fresh working folder holding OK_Geo/TEMP, Pregeo/Estratti, lowercase
''' symlinks and a SQLite archive built from Arch2.sql. The constructor builds this folder and shows
''' the form before each test. Tests then change selections or call PerformClick, and check labels,
''' lists, the clipboard and the files written under OK_Geo/TEMP. Messaggio answers a modal message
''' box from a timer so a test can read its text and pick a reply.
''' </summary>
Public Class Form1Tests
    ''' <summary>
    ''' The same path serves every test; the constructor wipes it, so nothing from an earlier test
    ''' survives.
    ''' </summary>
    Private Shared ReadOnly Lavoro As String = IO.Path.Combine(IO.Path.GetTempPath(), "OKOmniaGeoTests")
    Private ReadOnly Finestra As Form1

    ' Each test works in a new working folder, made as the README's example makes it.
    Public Sub New()
        ' Steps out of Lavoro first, since a folder that is the current directory cannot be
        ' deleted on Windows.
        Environment.CurrentDirectory = IO.Path.GetTempPath()
        If IO.Directory.Exists(Lavoro) Then IO.Directory.Delete(Lavoro, True)
        ' From here on, every relative path used by the tests and the form resolves inside Lavoro.
        Environment.CurrentDirectory = IO.Directory.CreateDirectory(Lavoro).FullName
        IO.Directory.CreateDirectory("OK_Geo/TEMP")
        IO.Directory.CreateDirectory("Pregeo/Estratti")
        ' WaitForExit ensures the links exist before the form is built, so paths spelt in either
        ' case reach the same folder on a case-sensitive file system.
        Process.Start("ln", "-s TEMP OK_Geo/temp").WaitForExit()
        Process.Start("ln", "-s Pregeo pregeo").WaitForExit()
        CreaArchivio("Pregeo/Arch/Arch2.DB")
        Finestra = New Form1()
        Finestra.Show()
    End Sub

    Private Shared Sub CreaArchivio(ByVal Percorso As String)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Percorso))
        ' Pooling=False releases the file on close, so tests can delete or replace the archive
        ' afterwards.
        Using Conn As New Microsoft.Data.Sqlite.SqliteConnection("Data Source=" & Percorso & ";Pooling=False"), Cmd = Conn.CreateCommand()
            Conn.Open()
            Cmd.CommandText = IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Arch2.sql"))
            Cmd.ExecuteNonQuery()
        End Using
    End Sub

    ' Runs Azione, answers the message box it shows with Risposta and gives back its text.
    Private Shared Function Messaggio(ByVal Azione As Action, Optional ByVal Risposta As DialogResult = DialogResult.OK) As String
        Dim Testo As String = Nothing
        ' The timer ticks on the UI message loop, which keeps running inside the modal box. It is
        ' enabled before Azione so the first tick can land while the box is open.
        Using Orologio As New Timer With {.Interval = 100, .Enabled = True}
            ' The last open form is taken as the box. Testo is a captured local, so Rispondi's
            ' ByRef write reaches the value returned below.
            AddHandler Orologio.Tick, Sub() Rispondi(Application.OpenForms(Application.OpenForms.Count - 1), Risposta, Testo)
            ' Azione returns only once the box closes. If no box appears, Testo stays Nothing.
            Azione()
        End Using
        Return Testo
    End Function

    Private Shared Sub Rispondi(ByVal Scatola As Form, ByVal Risposta As DialogResult, ByRef Testo As String)
        ' Reads a private field of the box's own class; on any other form type GetField gives
        ' Nothing.
        Testo = Scatola.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Scatola)
        ' Setting DialogResult closes a modal form and hands Risposta to the code that showed it.
        Scatola.DialogResult = Risposta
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
        ' Label has no PerformClick, so the protected OnClick is invoked to raise Click. With the
        ' archive gone, the reload finds nothing.
        GetType(Label).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Finestra.Label14, {EventArgs.Empty})
        Assert.Empty(Finestra.ListBox5.Items)
        ' Concatenating both values checks that each is empty in one assertion.
        Assert.Equal("", Finestra.TextBox1.Text & Finestra.Elaborazione)
    End Sub

    <Fact>
    Public Sub SceltoUnLibrettoNeCaricaIDati()
        IO.File.WriteAllText("Pregeo/Estratti/101.EMP", "ESTRATTO")
        Finestra.ListBox5.SelectedIndex = 0
        Assert.Equal("0|ELABORAZIONE 1|" & vbCrLf & "7|12|A|" & vbCrLf & "7|0|B|" & vbCrLf, Finestra.Elaborazione)
        Assert.Equal("ESTRATTO", Finestra.Estratto)
        Assert.Equal("0|LIBRETTO 1|" & vbCrLf & "1|PF01|", IO.File.ReadAllText("OK_Geo/TEMP/ESPORTA_LIBRETTO.TXT"))
        Assert.Equal("PF01|100.00|200.00|", IO.File.ReadAllText("OK_Geo/TEMP/ESPORTA_PUNTI_ELABORATI.TXT"))
        ' A second choice must clear the previous extract and remove the stale points export.
        Finestra.ListBox5.SelectedIndex = 1
        Assert.Equal("", Finestra.Estratto)
        Assert.False(IO.File.Exists("OK_Geo/TEMP/ESPORTA_PUNTI_ELABORATI.TXT"))
    End Sub

    <Fact>
    Public Sub IlMenuElencaIBackup()
        Finestra.ArchivioLibrettiElaboratiToolStripMenuItem.PerformClick()
        Assert.Empty(Finestra.ToolStripComboBox1.Items)
        IO.Directory.CreateDirectory("OK_Geo/RISORSE/PregeoBackup/Backup1")
        ' Clicking the combo re-reads the backup folders, picking up Backup1, and resets its text.
        Finestra.ToolStripComboBox1.PerformClick()
        Assert.Equal({"Backup1"}, Finestra.ToolStripComboBox1.Items.Cast(Of String)())
        Assert.Equal("Archivio Backup", Finestra.ToolStripComboBox1.Text)
    End Sub

    <Fact>
    Public Sub ApreIlBackupScelto()
        Assert.Equal("Selezionare un Backup!", Messaggio(AddressOf Finestra.ToolStripMenuItem1.PerformClick))
        ' With the main archive deleted, two items can only come from the backup's arch2.db.
        IO.File.Delete("Pregeo/Arch/Arch2.DB")
        CreaArchivio("OK_Geo/RISORSE/PregeoBackup/Backup1/arch2.db")
        Finestra.ToolStripComboBox1.Text = "Backup1"
        Finestra.ToolStripMenuItem1.PerformClick()
        Assert.Equal(2, Finestra.ListBox5.Items.Count)
        Assert.Equal(Finestra.Label14.Text, IO.File.ReadAllText("OK_Geo/TEMP/CARTELLAARCH2.TXT"))
        Assert.False(Finestra.Button1.Enabled Or Finestra.Button3.Enabled)
    End Sub

    <Fact>
    Public Sub Button8CopiaITitolari()
        Finestra.ListBox5.SelectedIndex = 0
        Assert.Equal("Titolari Copiati!", Messaggio(AddressOf Finestra.Button8.PerformClick))
        Assert.Equal("ROSSI MARIO" & vbCrLf & "BIANCHI ANNA", Clipboard.GetText())
    End Sub

    ' In a test, Application.StartupPath is the test host's folder: a job that starts a module from
    ' there gets as far as Process.Start, which finds nothing.
    <Fact>
    Public Sub Button9EButton11PreparanoIlLibretto()
        IO.File.WriteAllText("Pregeo/Estratti/101.EMP", "X|1|" & vbCrLf & "Y|2|" & vbCrLf)
        IO.File.WriteAllText("Pregeo/Estratti/101.PNG", "PNG")
        Finestra.ListBox5.SelectedIndex = 0
        Assert.Throws(Of ComponentModel.Win32Exception)(AddressOf Finestra.Button9.PerformClick)
        ' Expected file: a fixed header, then the elaboration rows with 1|1|1| added to 7|12|A|
        ' only, then the extract minus its first line X|1|.
        Assert.Equal("0|AUTOALLESTITO|0|0|0|0|0|0|0|0|" & vbCrLf & "7|12|A|1|1|1|" & vbCrLf & "7|0|B|" & vbCrLf & "Y|2|" & vbCrLf, IO.File.ReadAllText("OK_Geo/TEMP/9999.EMP"))
        ' Removing Button9's PNG lets the check below prove that Button11 copies 101.PNG by
        ' itself.
        IO.File.Delete("OK_Geo/TEMP/9999.PNG")
        Assert.Throws(Of ComponentModel.Win32Exception)(AddressOf Finestra.Button11.PerformClick)
        Assert.True(IO.File.Exists("OK_Geo/TEMP/9999.PNG"))
    End Sub

    <Fact>
    Public Sub Button7ApreLElaborazioneInNotepad()
        Finestra.ListBox5.SelectedIndex = 0
        Finestra.Button7.PerformClick()
        Assert.Equal(Finestra.Elaborazione & vbCrLf, IO.File.ReadAllText("OK_Geo/TEMP/elaborazione.TXT"))
        ' The started process is not waited on, so the test polls up to 5000 ms for notepad.log.
        Assert.True(Threading.SpinWait.SpinUntil(Function() IO.File.Exists("notepad.log"), 5000))
    End Sub

    <Fact>
    Public Sub Button10EButton12VoglionoIlLibrettoEISuoiPunti()
        Assert.Equal("Selezionare un Libretto!", Messaggio(AddressOf Finestra.Button12.PerformClick))
        Finestra.ListBox5.SelectedIndex = 1
        ' The second libretto has no points export, so Button10 reports instead of proceeding.
        Assert.Equal("Punti Elaborati non trovati!", Messaggio(AddressOf Finestra.Button10.PerformClick))
    End Sub

    <Fact>
    Public Sub AzzeraTAFEliminaIlFileSoloSeConfermato()
        IO.Directory.CreateDirectory("fiducial/dati")
        IO.File.WriteAllText("fiducial/dati/TAF.DB", "")
        Messaggio(AddressOf Finestra.AzzeraTAFPregeoToolStripMenuItem.PerformClick, DialogResult.No)
        Assert.True(IO.File.Exists("fiducial/dati/TAF.DB"))
        Messaggio(AddressOf Finestra.AzzeraTAFPregeoToolStripMenuItem.PerformClick, DialogResult.Yes)
        Assert.False(IO.File.Exists("fiducial/dati/TAF.DB"))
    End Sub

    <Fact>
    Public Sub IstantaneaEArchivioBackupAvvianoIModuli()
        ' The old text is set first so the clearing, done before the module start fails, is
        ' visible.
        Clipboard.SetText("VECCHIO")
        Assert.Throws(Of ComponentModel.Win32Exception)(AddressOf Finestra.ToolStripButton11.PerformClick)
        Assert.False(Clipboard.ContainsText())
        Assert.Throws(Of ComponentModel.Win32Exception)(AddressOf Finestra.ApriArchivioBackupToolStripMenuItem.PerformClick)
    End Sub

    <Fact>
    Public Sub ToolStripButton12CreaIlCollegamento()
        ' The desktop folder may be missing on a test machine; the shortcut is written there.
        IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
        Finestra.ToolStripButton12.PerformClick()
        ' Save writes TargetPath as the file's text, so the file holds the executable path.
        Assert.Equal(Application.ExecutablePath, IO.File.ReadAllText(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "Omnia Geo.lnk")))
    End Sub
End Class
