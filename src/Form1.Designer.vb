Imports System.Drawing
Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Codice generato da Progettazione Windows Form "

    ''' <summary>
    ''' WithEvents lets handlers with a Handles clause attach whenever a control is assigned to the
    ''' field. Removing it stops those Handles clauses from compiling.
    ''' </summary>
    Friend WithEvents ToolStripButton8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button7 As System.Windows.Forms.Button
    ''' <summary>
    ''' Renaming any of these fields means renaming every Handles clause that names it, since a
    ''' Handles clause must refer to a WithEvents field of this class.
    ''' </summary>
    Friend WithEvents ApriArchivioBackupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton11 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton12 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents ArchivioLibrettiElaboratiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents AzzeraTAFPregeoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ArchivioLibrettiElaboratiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ApriArchivioBackupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AzzeraTAFPregeoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripComboBox1 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton11 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton12 = New System.Windows.Forms.ToolStripButton()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.ListBox5 = New System.Windows.Forms.ListBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ArchivioLibrettiElaboratiToolStripMenuItem})
        '
        'ArchivioLibrettiElaboratiToolStripMenuItem
        '
        Me.ArchivioLibrettiElaboratiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ApriArchivioBackupToolStripMenuItem, Me.ToolStripComboBox1, Me.ToolStripMenuItem1, Me.AzzeraTAFPregeoToolStripMenuItem})
        Me.ArchivioLibrettiElaboratiToolStripMenuItem.Text = "Archivio Libretti Elaborati"
        '
        'ApriArchivioBackupToolStripMenuItem
        '
        Me.ApriArchivioBackupToolStripMenuItem.Text = "Apri Archivio Backup"
        '
        'ToolStripComboBox1
        '
        Me.ToolStripComboBox1.Text = "Archivio Backup"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Text = "Apri il Backup Scelto"
        '
        'AzzeraTAFPregeoToolStripMenuItem
        '
        Me.AzzeraTAFPregeoToolStripMenuItem.Text = "Azzera TAF Pregeo"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton11, Me.ToolStripButton12})
        '
        'ToolStripButton11
        '
        Me.ToolStripButton11.Text = "Istantanea"
        '
        'ToolStripButton12
        '
        Me.ToolStripButton12.Text = "Collegamento sul Desktop"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(12, 56)
        '
        'ListBox5
        '
        Me.ListBox5.Location = New System.Drawing.Point(12, 78)
        Me.ListBox5.Size = New System.Drawing.Size(250, 290)
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(270, 78)
        Me.TextBox1.Multiline = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(358, 150)
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(270, 236)
        Me.Button7.Size = New System.Drawing.Size(176, 26)
        Me.Button7.Text = "Copia Elaborazione"
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(452, 236)
        Me.Button8.Size = New System.Drawing.Size(176, 26)
        Me.Button8.Text = "Copia Titolari"
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(270, 266)
        Me.Button9.Size = New System.Drawing.Size(176, 26)
        Me.Button9.Text = "Apri in Mappa"
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(452, 266)
        Me.Button11.Size = New System.Drawing.Size(176, 26)
        Me.Button11.Text = "Visualizza Libretto"
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(270, 296)
        Me.Button10.Size = New System.Drawing.Size(176, 26)
        Me.Button10.Text = "Punti Elaborati"
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(452, 296)
        Me.Button12.Size = New System.Drawing.Size(176, 26)
        Me.Button12.Text = "Esporta Libretto"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(270, 326)
        Me.Button1.Size = New System.Drawing.Size(176, 26)
        Me.Button1.Text = "Button1"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(452, 326)
        Me.Button3.Size = New System.Drawing.Size(176, 26)
        Me.Button3.Text = "Button3"
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(640, 380)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.ListBox5)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.Button12)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Text = "OK OmniaGeo"
    End Sub
#End Region

End Class
