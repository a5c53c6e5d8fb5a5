Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form-Designer-generierter Code "

    'Das Form überschreibt den Löschvorgang der Basisklasse, um Komponenten zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ' Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    ' Das Bearbeiten der Prozedur ist mit dem Windows Form-Designer möglich.  
    ' Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDokumentid As System.Windows.Forms.TextBox
    Friend WithEvents btnSetAusgangsarchiviert As System.Windows.Forms.Button
    Friend WithEvents SetEingangsarchiviert As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtDokumentid = New System.Windows.Forms.TextBox
        Me.btnSetAusgangsarchiviert = New System.Windows.Forms.Button
        Me.SetEingangsarchiviert = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Barcode-ID"
        '
        'txtDokumentid
        '
        Me.txtDokumentid.Location = New System.Drawing.Point(72, 24)
        Me.txtDokumentid.Name = "txtDokumentid"
        Me.txtDokumentid.Size = New System.Drawing.Size(136, 20)
        Me.txtDokumentid.TabIndex = 1
        '
        'btnSetAusgangsarchiviert
        '
        Me.btnSetAusgangsarchiviert.Location = New System.Drawing.Point(8, 16)
        Me.btnSetAusgangsarchiviert.Name = "btnSetAusgangsarchiviert"
        Me.btnSetAusgangsarchiviert.Size = New System.Drawing.Size(216, 23)
        Me.btnSetAusgangsarchiviert.TabIndex = 2
        Me.btnSetAusgangsarchiviert.Text = "Dokumente ausgangsarchivieren"
        '
        'SetEingangsarchiviert
        '
        Me.SetEingangsarchiviert.Location = New System.Drawing.Point(8, 64)
        Me.SetEingangsarchiviert.Name = "SetEingangsarchiviert"
        Me.SetEingangsarchiviert.Size = New System.Drawing.Size(200, 23)
        Me.SetEingangsarchiviert.TabIndex = 3
        Me.SetEingangsarchiviert.Text = "Eingangsarchivierung setzen"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtDokumentid)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.SetEingangsarchiviert)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(216, 100)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Eingangsarchivierung"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(232, 165)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnSetAusgangsarchiviert)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.Text = "Cold-Simulator"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
