<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportExport
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.SchliessenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportierenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblDokumenttypen = New System.Windows.Forms.Label()
        Me.lbDokumenttypen = New System.Windows.Forms.ListBox()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SchliessenToolStripMenuItem, Me.ExportierenToolStripMenuItem, Me.ImportierenToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(424, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'SchliessenToolStripMenuItem
        '
        Me.SchliessenToolStripMenuItem.Name = "SchliessenToolStripMenuItem"
        Me.SchliessenToolStripMenuItem.Size = New System.Drawing.Size(73, 20)
        Me.SchliessenToolStripMenuItem.Text = "Schliessen"
        '
        'ExportierenToolStripMenuItem
        '
        Me.ExportierenToolStripMenuItem.Name = "ExportierenToolStripMenuItem"
        Me.ExportierenToolStripMenuItem.Size = New System.Drawing.Size(81, 20)
        Me.ExportierenToolStripMenuItem.Text = "Exportieren"
        '
        'ImportierenToolStripMenuItem
        '
        Me.ImportierenToolStripMenuItem.Name = "ImportierenToolStripMenuItem"
        Me.ImportierenToolStripMenuItem.Size = New System.Drawing.Size(81, 20)
        Me.ImportierenToolStripMenuItem.Text = "Importieren"
        '
        'lblDokumenttypen
        '
        Me.lblDokumenttypen.Location = New System.Drawing.Point(12, 32)
        Me.lblDokumenttypen.Name = "lblDokumenttypen"
        Me.lblDokumenttypen.Size = New System.Drawing.Size(300, 16)
        Me.lblDokumenttypen.TabIndex = 1
        Me.lblDokumenttypen.Text = "Aktive Dokumenttypen"
        '
        'lbDokumenttypen
        '
        Me.lbDokumenttypen.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbDokumenttypen.Location = New System.Drawing.Point(12, 50)
        Me.lbDokumenttypen.Name = "lbDokumenttypen"
        Me.lbDokumenttypen.Size = New System.Drawing.Size(400, 394)
        Me.lbDokumenttypen.TabIndex = 2
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "xml"
        Me.SaveFileDialog1.Filter = "XML-Dateien (*.xml)|*.xml|Alle Dateien (*.*)|*.*"
        Me.SaveFileDialog1.Title = "Dokumenttyp exportieren"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "xml"
        Me.OpenFileDialog1.Filter = "XML-Dateien (*.xml)|*.xml|Alle Dateien (*.*)|*.*"
        Me.OpenFileDialog1.Title = "Dokumenttyp importieren"
        '
        'frmImportExport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(424, 456)
        Me.Controls.Add(Me.lbDokumenttypen)
        Me.Controls.Add(Me.lblDokumenttypen)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmImportExport"
        Me.Text = "Dokumenttyp Export / Import"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents SchliessenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblDokumenttypen As System.Windows.Forms.Label
    Friend WithEvents lbDokumenttypen As System.Windows.Forms.ListBox
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
