<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDocmSettings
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
        Me.SpeichernToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.rbAlle = New System.Windows.Forms.RadioButton()
        Me.rbMitDocm = New System.Windows.Forms.RadioButton()
        Me.lbDokumenttypen = New System.Windows.Forms.ListBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.dgStatus = New System.Windows.Forms.DataGridView()
        Me.lblDocm = New System.Windows.Forms.Label()
        Me.dgDocm = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.dgStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgDocm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SchliessenToolStripMenuItem, Me.SpeichernToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(800, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'SchliessenToolStripMenuItem
        '
        Me.SchliessenToolStripMenuItem.Name = "SchliessenToolStripMenuItem"
        Me.SchliessenToolStripMenuItem.Size = New System.Drawing.Size(73, 20)
        Me.SchliessenToolStripMenuItem.Text = "Schliessen"
        '
        'SpeichernToolStripMenuItem
        '
        Me.SpeichernToolStripMenuItem.Name = "SpeichernToolStripMenuItem"
        Me.SpeichernToolStripMenuItem.Size = New System.Drawing.Size(71, 20)
        Me.SpeichernToolStripMenuItem.Text = "Speichern"
        '
        'rbAlle
        '
        Me.rbAlle.Checked = True
        Me.rbAlle.Location = New System.Drawing.Point(12, 30)
        Me.rbAlle.Name = "rbAlle"
        Me.rbAlle.Size = New System.Drawing.Size(150, 20)
        Me.rbAlle.TabIndex = 1
        Me.rbAlle.TabStop = True
        Me.rbAlle.Text = "Alle Dokumenttypen"
        '
        'rbMitDocm
        '
        Me.rbMitDocm.Location = New System.Drawing.Point(170, 30)
        Me.rbMitDocm.Name = "rbMitDocm"
        Me.rbMitDocm.Size = New System.Drawing.Size(250, 20)
        Me.rbMitDocm.TabIndex = 2
        Me.rbMitDocm.Text = "Nur Dokumenttypen mit DOCM-Definition"
        '
        'lbDokumenttypen
        '
        Me.lbDokumenttypen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbDokumenttypen.Location = New System.Drawing.Point(12, 56)
        Me.lbDokumenttypen.Name = "lbDokumenttypen"
        Me.lbDokumenttypen.Size = New System.Drawing.Size(250, 485)
        Me.lbDokumenttypen.TabIndex = 3
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(275, 56)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(200, 16)
        Me.lblStatus.TabIndex = 4
        Me.lblStatus.Text = "Dokumentstatus"
        '
        'dgStatus
        '
        Me.dgStatus.AllowUserToAddRows = False
        Me.dgStatus.AllowUserToDeleteRows = False
        Me.dgStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgStatus.Location = New System.Drawing.Point(275, 74)
        Me.dgStatus.MultiSelect = False
        Me.dgStatus.Name = "dgStatus"
        Me.dgStatus.ReadOnly = True
        Me.dgStatus.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgStatus.Size = New System.Drawing.Size(513, 170)
        Me.dgStatus.TabIndex = 5
        '
        'lblDocm
        '
        Me.lblDocm.Location = New System.Drawing.Point(275, 252)
        Me.lblDocm.Name = "lblDocm"
        Me.lblDocm.Size = New System.Drawing.Size(200, 16)
        Me.lblDocm.TabIndex = 6
        Me.lblDocm.Text = "DOCM-Einstellungen"
        '
        'dgDocm
        '
        Me.dgDocm.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgDocm.AllowAddNew = True
        Me.dgDocm.Location = New System.Drawing.Point(275, 270)
        Me.dgDocm.Name = "dgDocm"
        Me.dgDocm.Size = New System.Drawing.Size(513, 271)
        Me.dgDocm.TabIndex = 7
        '
        'FrmDocmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 553)
        Me.Controls.Add(Me.dgDocm)
        Me.Controls.Add(Me.lblDocm)
        Me.Controls.Add(Me.dgStatus)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lbDokumenttypen)
        Me.Controls.Add(Me.rbMitDocm)
        Me.Controls.Add(Me.rbAlle)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FrmDocmSettings"
        Me.Text = "DOCM-Einstellungen"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.dgStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgDocm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents SchliessenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpeichernToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents rbAlle As System.Windows.Forms.RadioButton
    Friend WithEvents rbMitDocm As System.Windows.Forms.RadioButton
    Friend WithEvents lbDokumenttypen As System.Windows.Forms.ListBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents dgStatus As System.Windows.Forms.DataGridView
    Friend WithEvents lblDocm As System.Windows.Forms.Label
    Friend WithEvents dgDocm As C1.Win.C1TrueDBGrid.C1TrueDBGrid
End Class
