Partial Public Class FDelPT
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
    Friend WithEvents btnDel As System.Windows.Forms.Button
    Friend WithEvents lblElementi As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnAnnull = New System.Windows.Forms.Button()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.btnDel = New System.Windows.Forms.Button()
        Me.lblElementi = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnAnnull
        '
        Me.btnAnnull.Location = New System.Drawing.Point(161, 167)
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
        Me.lblTitle.Text = "Cancellazione della programmazione "
        '
        'btnDel
        '
        Me.btnDel.Location = New System.Drawing.Point(68, 167)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.TabIndex = 3
        Me.btnDel.Text = "Cancella"
        '
        'lblElementi
        '
        Me.lblElementi.Location = New System.Drawing.Point(10, 67)
        Me.lblElementi.Name = "lblElementi"
        Me.lblElementi.Size = New System.Drawing.Size(284, 90)
        Me.lblElementi.TabIndex = 4
        Me.lblElementi.Text = "Cliccando su ""cancella"" verranno eliminati:"
        '
        'FDelPT
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(305, 210)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblElementi)
        Me.Controls.Add(Me.btnDel)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.btnAnnull)
        Me.Name = "FDelPT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cancellazione programmazione triennale"
        Me.ResumeLayout(False)

    End Sub

End Class
