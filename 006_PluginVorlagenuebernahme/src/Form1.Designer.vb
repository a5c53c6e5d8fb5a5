<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.lblQuellverzeichnis = New System.Windows.Forms.Label()
        Me.txtQuellverzeichnis = New System.Windows.Forms.TextBox()
        Me.lblSicherungsverzeichnis = New System.Windows.Forms.Label()
        Me.txtSicherungsverzeichnis = New System.Windows.Forms.TextBox()
        Me.lblLaeufe = New System.Windows.Forms.Label()
        Me.lbLaeufe = New System.Windows.Forms.ListBox()
        Me.lblJournal = New System.Windows.Forms.Label()
        Me.txtJournal = New System.Windows.Forms.TextBox()
        Me.lblUebernahmejournal = New System.Windows.Forms.Label()
        Me.txtUebernahmejournal = New System.Windows.Forms.TextBox()
        Me.MenuStrip1.SuspendLayout()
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
        'lblQuellverzeichnis
        '
        Me.lblQuellverzeichnis.Location = New System.Drawing.Point(12, 34)
        Me.lblQuellverzeichnis.Name = "lblQuellverzeichnis"
        Me.lblQuellverzeichnis.Size = New System.Drawing.Size(135, 16)
        Me.lblQuellverzeichnis.TabIndex = 1
        Me.lblQuellverzeichnis.Text = "Quellverzeichnis"
        '
        'txtQuellverzeichnis
        '
        Me.txtQuellverzeichnis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtQuellverzeichnis.Location = New System.Drawing.Point(150, 31)
        Me.txtQuellverzeichnis.Name = "txtQuellverzeichnis"
        Me.txtQuellverzeichnis.Size = New System.Drawing.Size(638, 20)
        Me.txtQuellverzeichnis.TabIndex = 2
        '
        'lblSicherungsverzeichnis
        '
        Me.lblSicherungsverzeichnis.Location = New System.Drawing.Point(12, 60)
        Me.lblSicherungsverzeichnis.Name = "lblSicherungsverzeichnis"
        Me.lblSicherungsverzeichnis.Size = New System.Drawing.Size(135, 16)
        Me.lblSicherungsverzeichnis.TabIndex = 3
        Me.lblSicherungsverzeichnis.Text = "Sicherungsverzeichnis"
        '
        'txtSicherungsverzeichnis
        '
        Me.txtSicherungsverzeichnis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSicherungsverzeichnis.Location = New System.Drawing.Point(150, 57)
        Me.txtSicherungsverzeichnis.Name = "txtSicherungsverzeichnis"
        Me.txtSicherungsverzeichnis.Size = New System.Drawing.Size(638, 20)
        Me.txtSicherungsverzeichnis.TabIndex = 4
        '
        'lblLaeufe
        '
        Me.lblLaeufe.Location = New System.Drawing.Point(12, 90)
        Me.lblLaeufe.Name = "lblLaeufe"
        Me.lblLaeufe.Size = New System.Drawing.Size(200, 16)
        Me.lblLaeufe.TabIndex = 5
        Me.lblLaeufe.Text = "Übernahmeläufe"
        '
        'lbLaeufe
        '
        Me.lbLaeufe.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbLaeufe.Location = New System.Drawing.Point(12, 108)
        Me.lbLaeufe.Name = "lbLaeufe"
        Me.lbLaeufe.Size = New System.Drawing.Size(250, 433)
        Me.lbLaeufe.TabIndex = 6
        '
        'lblJournal
        '
        Me.lblJournal.Location = New System.Drawing.Point(275, 90)
        Me.lblJournal.Name = "lblJournal"
        Me.lblJournal.Size = New System.Drawing.Size(200, 16)
        Me.lblJournal.TabIndex = 7
        Me.lblJournal.Text = "Journal"
        '
        'txtJournal
        '
        Me.txtJournal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtJournal.Location = New System.Drawing.Point(275, 108)
        Me.txtJournal.Multiline = True
        Me.txtJournal.Name = "txtJournal"
        Me.txtJournal.ReadOnly = True
        Me.txtJournal.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtJournal.Size = New System.Drawing.Size(513, 200)
        Me.txtJournal.TabIndex = 8
        '
        'lblUebernahmejournal
        '
        Me.lblUebernahmejournal.Location = New System.Drawing.Point(275, 320)
        Me.lblUebernahmejournal.Name = "lblUebernahmejournal"
        Me.lblUebernahmejournal.Size = New System.Drawing.Size(200, 16)
        Me.lblUebernahmejournal.TabIndex = 9
        Me.lblUebernahmejournal.Text = "Übernahmejournal"
        '
        'txtUebernahmejournal
        '
        Me.txtUebernahmejournal.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUebernahmejournal.Location = New System.Drawing.Point(275, 338)
        Me.txtUebernahmejournal.Multiline = True
        Me.txtUebernahmejournal.Name = "txtUebernahmejournal"
        Me.txtUebernahmejournal.ReadOnly = True
        Me.txtUebernahmejournal.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtUebernahmejournal.Size = New System.Drawing.Size(513, 203)
        Me.txtUebernahmejournal.TabIndex = 10
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 553)
        Me.Controls.Add(Me.txtUebernahmejournal)
        Me.Controls.Add(Me.lblUebernahmejournal)
        Me.Controls.Add(Me.txtJournal)
        Me.Controls.Add(Me.lblJournal)
        Me.Controls.Add(Me.lbLaeufe)
        Me.Controls.Add(Me.lblLaeufe)
        Me.Controls.Add(Me.txtSicherungsverzeichnis)
        Me.Controls.Add(Me.lblSicherungsverzeichnis)
        Me.Controls.Add(Me.txtQuellverzeichnis)
        Me.Controls.Add(Me.lblQuellverzeichnis)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.Text = "Vorlagenübernahme"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents SchliessenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpeichernToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblQuellverzeichnis As System.Windows.Forms.Label
    Friend WithEvents txtQuellverzeichnis As System.Windows.Forms.TextBox
    Friend WithEvents lblSicherungsverzeichnis As System.Windows.Forms.Label
    Friend WithEvents txtSicherungsverzeichnis As System.Windows.Forms.TextBox
    Friend WithEvents lblLaeufe As System.Windows.Forms.Label
    Friend WithEvents lbLaeufe As System.Windows.Forms.ListBox
    Friend WithEvents lblJournal As System.Windows.Forms.Label
    Friend WithEvents txtJournal As System.Windows.Forms.TextBox
    Friend WithEvents lblUebernahmejournal As System.Windows.Forms.Label
    Friend WithEvents txtUebernahmejournal As System.Windows.Forms.TextBox
End Class
