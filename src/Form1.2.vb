Imports System.Drawing
Imports System.Windows.Forms
Imports System.IO.Compression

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
#End Region

End Class
