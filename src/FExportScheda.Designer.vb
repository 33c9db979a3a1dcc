Partial Public Class FExportScheda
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

    Friend WithEvents btnAnnull As System.Windows.Forms.Button
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnAnnull = New System.Windows.Forms.Button()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnAnnull
        '
        Me.btnAnnull.Location = New System.Drawing.Point(161, 147)
        Me.btnAnnull.Name = "btnAnnull"
        Me.btnAnnull.TabIndex = 1
        Me.btnAnnull.Text = "Annulla"
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(13, 16)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(280, 43)
        Me.lblTitle.TabIndex = 2
        Me.lblTitle.Text = "Esportazione su file HTML della "
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(68, 147)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.TabIndex = 3
        Me.btnExport.Text = "Esporta"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(10, 87)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(284, 44)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Cliccare su ""esporta"" per selezionare dove salvare il file HTML."
        '
        'FExportScheda
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(305, 190)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.btnAnnull)
        Me.Name = "FExportScheda"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Esportazione scheda"
        Me.ResumeLayout(False)

    End Sub

End Class
