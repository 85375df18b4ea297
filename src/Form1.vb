' Main form for browsing a Pregeo archive of libretti, which is either the main Arch2.DB or a
' backup copy chosen from the toolbar combo box. Label14.Text holds the path of the active
' archive, and CartellaEstratti holds the matching extracts folder. Switching archive calls
' RicaricaPregeo, which clears the cached libretto fields and refills ListBox5 from the LIBRETTI
' table. Selecting a libretto loads its columns into the public fields and writes export files
' under the TEMP folder, and the buttons then reuse those fields and files. Button9 and Button11
' both build 9999.EMP from Elaborazione and Estratto and hand it to an external viewer.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' File name from the ESTRATTO column, looked up inside CartellaEstratti; its .EMP extension is
    ''' swapped for .PNG to find the matching image.
    ''' </summary>
    Public NomeEstrattoEMP As String
    Public Libretto As String
    ''' <summary>
    ''' Text of the ELABORAZIONE column for the selected libretto; empty until a libretto is
    ''' selected and after every reload.
    ''' </summary>
    Public Elaborazione As String
    ''' <summary>
    ''' Full text of the extract file; stays empty when the file named by NomeEstrattoEMP is not in
    ''' CartellaEstratti.
    ''' </summary>
    Public Estratto As String

    Friend WithEvents ListBox5 As System.Windows.Forms.ListBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents ToolStripComboBox1 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox

    Private Sub AzzeraTAFPregeoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AzzeraTAFPregeoToolStripMenuItem.Click
        ' When TAF.DB is absent the handler does nothing and shows no message; otherwise the file
        ' is deleted only on an explicit Yes.
        If IO.File.Exists(DrivePregeoProg & "\fiducial\dati\TAF.DB") = True Then
            Dim Risp As DialogResult
            Risp = MessageBox.Show("Eliminare definitivamente il file TAF.DB? " & vbCrLf & "Il File non sarà più recuperabile!", "Elimina TAF.DB", MessageBoxButtons.YesNo)
            If Risp <> Windows.Forms.DialogResult.Yes Then Exit Sub
            IO.File.Delete(DrivePregeoProg & "\fiducial\dati\TAF.DB")
        End If
    End Sub

    Private Sub ApriArchivioBackupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApriArchivioBackupToolStripMenuItem.Click

        ModuloDaAttivare = "OK_PregeoBackup.EXE"
        AttivaModulo()
    End Sub

    ''' <summary>
    ''' Switches back to the main archive: Label14.Text becomes the database path that LeggiArchivio
    ''' opens, and Button1 and Button3 are enabled only here, while a backup is being viewed they
    ''' are disabled.
    ''' </summary>
    Private Sub Label14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label14.Click
        ToolStripComboBox1.Text = "Archivio Backup"
        CartellaEstratti = DrivePregeoProg & "\pregeo\Estratti\"
        Label14.Text = DrivePregeoProg & "\Pregeo\Arch\Arch2.DB"
        Button1.Enabled = True
        Button3.Enabled = True
        RicaricaPregeo()
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        Dim NomeBackup As String = ToolStripComboBox1.Text
        ' "Archivio Backup" is the placeholder text set by Label14_Click, so the menu item refuses
        ' to load when no real backup folder has been picked; UCase makes the check ignore case.
        If UCase(NomeBackup) = "ARCHIVIO BACKUP" Then
            MsgBox("Selezionare un Backup!")
            Exit Sub
        End If
        Dim Cartella As String = CartellaOK_Geo & "\RISORSE\PregeoBackup\" & NomeBackup & "\arch2.db"
        ' The chosen archive path is also written to CARTELLAARCH2.TXT in the temp folder,
        ' overwriting any earlier content.
        My.Computer.FileSystem.WriteAllText(OK_Geo.CartellaOK_Geo & "\temp\CARTELLAARCH2.TXT", Cartella, False, System.Text.Encoding.ASCII)
        Label14.Text = Cartella
        CartellaEstratti = CartellaOK_Geo & "\RISORSE\PregeoBackup\" & NomeBackup & "\Estratti\"
        Button1.Enabled = False
        Button3.Enabled = False
        RicaricaPregeo()
    End Sub
    Private Sub ListBox6_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub ToolStripButton11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton11.Click
        Clipboard.Clear()
        ' "%{PRTSC}" sends Alt+Print Screen, which puts a capture of the active window on the
        ' clipboard cleared just before; the helper program is started right after.
        SendKeys.Send("%{PRTSC}")
        Dim Fileprg As String = Application.StartupPath & "\OK_SalvaIstantanea.exe"
        Process.Start(Fileprg)
    End Sub

    Private Sub ToolStripButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton12.Click
        Dim link, obj As Object
        Dim PathDelCollegamento As String = My.Computer.FileSystem.SpecialDirectories.Desktop & "\Omnia Geo.lnk"
        ' WScript.Shell is created late bound; CreateShortcut returns a shortcut object for the
        ' path, and Save writes it, replacing an existing shortcut with the same name.
        obj = CreateObject("WScript.Shell")
        link = obj.CreateShortcut(PathDelCollegamento)
        With link
            .TargetPath = Application.ExecutablePath
            .Save()
        End With
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Dim Titolare As String = TextBox1.Text
        ' One non-overlapping pass: two consecutive line breaks become one, but three become two,
        ' since only the first pair is matched.
        Titolare = Replace(Titolare, vbCrLf & vbCrLf, vbCrLf)
        If Titolare = "" Then
            MsgBox("Non ho trovato nessun Titolare da copiare!")
        Else
            Clipboard.Clear()
            Clipboard.SetText(Titolare)
            MsgBox("Titolari Copiati!")
        End If
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        'Esporta_Libretto
        If ListBox5.SelectedIndex < 0 Then
            MsgBox("Selezionare un Libretto!")
            Exit Sub
        End If
        ' ESPORTA_LIBRETTO.TXT is written by ListBox5_SelectedIndexChanged, so a selected item
        ' means the file reflects that libretto.
        Process.Start(CartellaOK_Geo & "\TEMP\ESPORTA_LIBRETTO.TXT")
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        'Visualizzatore
        If ListBox5.SelectedIndex < 0 Then
            MsgBox("Selezionare un Libretto!")
            Exit Sub
        End If
        ' Dir returns an empty string for a missing file; the file is deleted on selection when
        ' the libretto has no PUNTI_ELABORATI, so the message covers that case.
        If Dir(CartellaOK_Geo & "\TEMP\ESPORTA_PUNTI_ELABORATI.TXT") <> "" Then
            Process.Start(CartellaOK_Geo & "\TEMP\ESPORTA_PUNTI_ELABORATI.TXT")

        Else
            MsgBox("Punti Elaborati non trovati!")
        End If
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        If Elaborazione = "" Then
            MsgBox("Non ho trovato nessuna elaborazione da copiare!")
            Exit Sub
        End If
        ' Written with a trailing line break and plain ASCII, then opened in Notepad as a separate
        ' process.
        My.Computer.FileSystem.WriteAllText(CartellaOK_Geo & "\temp\elaborazione.TXT", Elaborazione & vbCrLf, False, System.Text.Encoding.ASCII)
        Process.Start("notepad", CartellaOK_Geo & "\temp\elaborazione.TXT")
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        If ListBox5.SelectedIndex < 0 Then
            MsgBox("Selezionare un Libretto!")
            Exit Sub
        End If
        ' Old 9999 files are removed first so that a PNG left by a previous libretto is not shown
        ' when the current one has no image.
        If Dir(CartellaOK_Geo & "\temp\9999.EMP") <> "" Then
            Kill(CartellaOK_Geo & "\temp\9999.EMP")
        End If
        If Dir(CartellaOK_Geo & "\temp\9999.PNG") <> "" Then
            Kill(CartellaOK_Geo & "\temp\9999.PNG")
        End If
        Dim El As String = Elaborazione
        Dim arrEl() As String = Split(El, vbCrLf)
        ' The first line of the elaboration is replaced by a fixed header; e.g. "A|x|..." followed
        ' by other lines becomes "0|AUTOALLESTITO|0|0|0|0|0|0|0|0|" followed by the same other
        ' lines.
        arrEl(0) = "0|AUTOALLESTITO|0|0|0|0|0|0|0|0|"
        El = Join(arrEl, vbCrLf)
        If Estratto <> "" Then
            arrEl = Split(Estratto, vbCrLf)
            ' Appends the last non-empty line of the extract: for "L1" CRLF "L2" CRLF, Split gives
            ' "L1", "L2", "" with UBound 2, so index 1 gives "L2", followed by a new CRLF.
            El = El & arrEl(UBound(arrEl) - 1) & vbCrLf
        End If
        arrEl = Split(El, vbCrLf)
        For i = 0 To UBound(arrEl)
            ' Lines of type 7 whose second field is not 0 get three extra fields: "7|3|" becomes
            ' "7|3|1|1|1|", while "7|0|" lines are left unchanged.
            If Strings.Left(arrEl(i), 2) = "7|" And Strings.Left(arrEl(i), 4) <> "7|0|" Then
                arrEl(i) = arrEl(i) & "1|1|1|"
            End If
        Next
        El = Join(arrEl, vbCrLf)
        My.Computer.FileSystem.WriteAllText(CartellaOK_Geo & "\temp\9999.EMP", El, False, System.Text.Encoding.ASCII)

        Dim NumEstratto As String = UCase(NomeEstrattoEMP)

        ' UCase comes first because Replace is case sensitive by default; e.g. "ab12.emp" becomes
        ' "AB12.EMP" and then "AB12.PNG".
        NumEstratto = Replace(NumEstratto, ".EMP", ".PNG")
        If IO.File.Exists(CartellaEstratti & NumEstratto) Then
            FileCopy(CartellaEstratti & NumEstratto, CartellaOK_Geo & "\temp\9999.PNG")
        End If
        Dim myProcess As System.Diagnostics.Process
        myProcess = Process.Start(Application.StartupPath & "\OK_GeoMappa.EXE", CartellaOK_Geo & "\temp\9999.EMP")
        ' WaitForExit blocks the form's UI thread until the map program closes.
        myProcess.WaitForExit()
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Same steps as Button9_Click to build 9999.EMP and 9999.PNG, but the result is opened with
    ''' OK_GeoVisualizza.EXE.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        If ListBox5.SelectedIndex < 0 Then
            MsgBox("Selezionare un Libretto!")
            Exit Sub
        End If
        If Dir(CartellaOK_Geo & "\temp\9999.EMP") <> "" Then
            Kill(CartellaOK_Geo & "\temp\9999.EMP")
        End If
        If Dir(CartellaOK_Geo & "\temp\9999.PNG") <> "" Then
            Kill(CartellaOK_Geo & "\temp\9999.PNG")
        End If
        Dim El As String = Elaborazione
        Dim arrEl() As String = Split(El, vbCrLf)
        arrEl(0) = "0|AUTOALLESTITO|0|0|0|0|0|0|0|0|"
        El = Join(arrEl, vbCrLf)
        If Estratto <> "" Then
            arrEl = Split(Estratto, vbCrLf)
            El = El & arrEl(UBound(arrEl) - 1) & vbCrLf
        End If
        arrEl = Split(El, vbCrLf)
        For i = 0 To UBound(arrEl)
            If Strings.Left(arrEl(i), 2) = "7|" And Strings.Left(arrEl(i), 4) <> "7|0|" Then
                arrEl(i) = arrEl(i) & "1|1|1|"
            End If
        Next
        El = Join(arrEl, vbCrLf)
        My.Computer.FileSystem.WriteAllText(CartellaOK_Geo & "\temp\9999.EMP", El, False, System.Text.Encoding.ASCII)

        Dim NumEstratto As String = UCase(NomeEstrattoEMP)

        NumEstratto = Replace(NumEstratto, ".EMP", ".PNG")
        If IO.File.Exists(CartellaEstratti & NumEstratto) Then
            FileCopy(CartellaEstratti & NumEstratto, CartellaOK_Geo & "\temp\9999.PNG")
        End If
        Dim myProcess As System.Diagnostics.Process
        myProcess = Process.Start(Application.StartupPath & "\OK_GeoVisualizza.EXE", CartellaOK_Geo & "\temp\9999.EMP")
        myProcess.WaitForExit()
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' On startup the form always opens on the main archive, through the same path as clicking
        ' Label14.
        Label14_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Rebuilds the combo list from the subfolder names under PregeoBackup each time the menu item
    ''' or the combo is clicked; if the folder is missing the list stays empty, but the typed text
    ''' is kept.
    ''' </summary>
    Private Sub ArchivioLibrettiElaboratiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ArchivioLibrettiElaboratiToolStripMenuItem.Click, ToolStripComboBox1.Click
        ' Clearing the items would also clear the text that ToolStripMenuItem1_Click reads.
        Dim Testo As String = ToolStripComboBox1.Text
        ToolStripComboBox1.Items.Clear()
        If IO.Directory.Exists(CartellaOK_Geo & "\RISORSE\PregeoBackup") Then
            For Each Backup As String In IO.Directory.GetDirectories(CartellaOK_Geo & "\RISORSE\PregeoBackup")
                ToolStripComboBox1.Items.Add(IO.Path.GetFileName(Backup))
            Next
        End If
        ToolStripComboBox1.Text = Testo
    End Sub

    ''' <summary>
    ''' Opens a new read-only connection to the path in Label14.Text on every call and always binds
    ''' $Nome, which queries without that parameter simply ignore. CloseConnection ties the
    ''' connection to the reader, so a caller must dispose the reader, as both callers do with
    ''' Using.
    ''' </summary>
    Private Function LeggiArchivio(ByVal Sql As String, Optional ByVal Nome As String = "") As SqliteDataReader
        ' Native SQLite sees no Mono path mapping, so it gets the platform's separator; no pool keeps
        ' the archive open between reads.
        Dim Archivio As New SqliteConnectionStringBuilder With {.DataSource = Label14.Text.Replace("\", IO.Path.DirectorySeparatorChar), .Mode = SqliteOpenMode.ReadOnly, .Pooling = False}
        Dim Conn As New SqliteConnection(Archivio.ToString())
        Conn.Open()
        Dim Cmd As SqliteCommand = Conn.CreateCommand()
        Cmd.CommandText = Sql
        Cmd.Parameters.AddWithValue("$Nome", Nome)
        Return Cmd.ExecuteReader(CommandBehavior.CloseConnection)
    End Function

    Private Sub RicaricaPregeo()
        ' The list and all cached fields are cleared before the existence check, so a missing
        ' archive leaves an empty list and no stale libretto data.
        ListBox5.Items.Clear()
        Libretto = ""
        Elaborazione = ""
        NomeEstrattoEMP = ""
        Estratto = ""
        TextBox1.Text = ""
        If Not IO.File.Exists(Label14.Text) Then Exit Sub
        Using Righe As SqliteDataReader = LeggiArchivio("SELECT NOME FROM LIBRETTI")
            While Righe.Read()
                ListBox5.Items.Add(Righe(0).ToString())
            End While
        End Using
    End Sub

    Private Sub ListBox5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox5.SelectedIndexChanged
        If ListBox5.SelectedIndex < 0 Then Exit Sub
        Dim Punti As String
        ' The name comes from the list that RicaricaPregeo filled from the same table, and it is
        ' bound as the $Nome parameter rather than pasted into the SQL.
        Using Riga As SqliteDataReader = LeggiArchivio("SELECT LIBRETTO, ELABORAZIONE, ESTRATTO, TITOLARI, PUNTI_ELABORATI FROM LIBRETTI WHERE NOME = $Nome", ListBox5.SelectedItem)
            Riga.Read()
            Libretto = Riga(0).ToString()
            Elaborazione = Riga(1).ToString()
            NomeEstrattoEMP = Riga(2).ToString()
            TextBox1.Text = Riga(3).ToString()
            Punti = Riga(4).ToString()
        End Using
        ' Reset before the lookup so that the extract of the previously selected libretto does not
        ' carry over when this one's file is absent.
        Estratto = ""
        If IO.File.Exists(CartellaEstratti & NomeEstrattoEMP) Then Estratto = IO.File.ReadAllText(CartellaEstratti & NomeEstrattoEMP)
        My.Computer.FileSystem.WriteAllText(CartellaOK_Geo & "\TEMP\ESPORTA_LIBRETTO.TXT", Libretto, False)
        ' An empty PUNTI_ELABORATI removes the export file; IO.File.Delete does not throw on a
        ' missing file. Button10_Click relies on this to report that no points are available.
        If Punti = "" Then
            IO.File.Delete(CartellaOK_Geo & "\TEMP\ESPORTA_PUNTI_ELABORATI.TXT")
        Else
            My.Computer.FileSystem.WriteAllText(CartellaOK_Geo & "\TEMP\ESPORTA_PUNTI_ELABORATI.TXT", Punti, False)
        End If
    End Sub

End Class
