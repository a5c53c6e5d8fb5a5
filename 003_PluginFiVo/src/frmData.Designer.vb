<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmData
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmData))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.SchliessenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.C1Daten = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DokumentAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DokumentBearbeitenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Label1 = New System.Windows.Forms.Label
        Me.MenuStrip1.SuspendLayout()
        CType(Me.C1Daten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SchliessenToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(725, 24)
        Me.MenuStrip1.TabIndex = 4
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'SchliessenToolStripMenuItem
        '
        Me.SchliessenToolStripMenuItem.Name = "SchliessenToolStripMenuItem"
        Me.SchliessenToolStripMenuItem.Size = New System.Drawing.Size(73, 20)
        Me.SchliessenToolStripMenuItem.Text = "Schliessen"
        '
        'C1Daten
        '
        Me.C1Daten.AllowUpdate = False
        Me.C1Daten.AlternatingRows = True
        Me.C1Daten.ContextMenuStrip = Me.ContextMenuStrip1
        Me.C1Daten.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1Daten.FetchRowStyles = True
        Me.C1Daten.FilterBar = True
        Me.C1Daten.GroupByCaption = "Drag a column header here to group by that column"
        Me.C1Daten.Images.Add(CType(resources.GetObject("C1Daten.Images"), System.Drawing.Image))
        Me.C1Daten.Location = New System.Drawing.Point(0, 24)
        Me.C1Daten.Name = "C1Daten"
        Me.C1Daten.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.C1Daten.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.C1Daten.PreviewInfo.ZoomFactor = 75
        Me.C1Daten.PrintInfo.PageSettings = CType(resources.GetObject("C1Daten.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.C1Daten.RecordSelectorWidth = 16
        Me.C1Daten.Size = New System.Drawing.Size(725, 223)
        Me.C1Daten.TabAction = C1.Win.C1TrueDBGrid.TabActionEnum.ColumnNavigation
        Me.C1Daten.TabIndex = 17
        Me.C1Daten.Text = "C1TrueDBGrid2"
        Me.C1Daten.PropBag = resources.GetString("C1Daten.PropBag")
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DokumentAnzeigenToolStripMenuItem, Me.DokumentBearbeitenToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(190, 48)
        '
        'DokumentAnzeigenToolStripMenuItem
        '
        Me.DokumentAnzeigenToolStripMenuItem.Name = "DokumentAnzeigenToolStripMenuItem"
        Me.DokumentAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.DokumentAnzeigenToolStripMenuItem.Text = "Dokument anzeigen"
        '
        'DokumentBearbeitenToolStripMenuItem
        '
        Me.DokumentBearbeitenToolStripMenuItem.Name = "DokumentBearbeitenToolStripMenuItem"
        Me.DokumentBearbeitenToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.DokumentBearbeitenToolStripMenuItem.Text = "Dokument bearbeiten"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.OrangeRed
        Me.Label1.Location = New System.Drawing.Point(215, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 13)
        Me.Label1.TabIndex = 18
        '
        'frmData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(725, 247)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.C1Daten)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Name = "frmData"
        Me.Text = "Dokumente"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.C1Daten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents SchliessenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents C1Daten As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DokumentAnzeigenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DokumentBearbeitenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
