<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FSelCodIstat
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnAnnull As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents regioni As System.Windows.Forms.ComboBox
    Friend WithEvents province As System.Windows.Forms.ComboBox
    Friend WithEvents comuni As System.Windows.Forms.ComboBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnAnnull = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.regioni = New System.Windows.Forms.ComboBox
        Me.province = New System.Windows.Forms.ComboBox
        Me.comuni = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(240, 192)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "Inserisci"
        '
        'btnAnnull
        '
        Me.btnAnnull.Location = New System.Drawing.Point(328, 192)
        Me.btnAnnull.Name = "btnAnnull"
        Me.btnAnnull.TabIndex = 2
        Me.btnAnnull.Text = "Annulla"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Seleziona la regione"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(128, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Seleziona la provincia"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 128)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(128, 16)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Seleziona il comune"
        '
        'regioni
        '
        Me.regioni.Location = New System.Drawing.Point(8, 32)
        Me.regioni.Name = "regioni"
        Me.regioni.Size = New System.Drawing.Size(392, 21)
        Me.regioni.TabIndex = 6
        Me.regioni.Text = "- seleziona -"
        '
        'province
        '
        Me.province.Enabled = False
        Me.province.Location = New System.Drawing.Point(8, 88)
        Me.province.Name = "province"
        Me.province.Size = New System.Drawing.Size(392, 21)
        Me.province.TabIndex = 7
        Me.province.Text = "- seleziona -"
        '
        'comuni
        '
        Me.comuni.Enabled = False
        Me.comuni.Location = New System.Drawing.Point(8, 144)
        Me.comuni.Name = "comuni"
        Me.comuni.Size = New System.Drawing.Size(392, 21)
        Me.comuni.TabIndex = 8
        Me.comuni.Text = "- seleziona -"
        '
        'FSelCodIstat
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(416, 253)
        Me.ControlBox = False
        Me.Controls.Add(Me.comuni)
        Me.Controls.Add(Me.province)
        Me.Controls.Add(Me.regioni)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnAnnull)
        Me.Controls.Add(Me.btnSave)
        Me.Name = "FSelCodIstat"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Selezione Codice Istat"
        Me.ResumeLayout(False)

    End Sub

End Class
