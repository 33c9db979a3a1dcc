Partial Class FNote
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtNote1 As System.Windows.Forms.TextBox
    Friend WithEvents txtNote2 As System.Windows.Forms.TextBox
    Friend WithEvents txtNote3 As System.Windows.Forms.TextBox
    Friend WithEvents txtNote2b As System.Windows.Forms.TextBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnAnnull As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtNote1 = New System.Windows.Forms.TextBox
        Me.txtNote2 = New System.Windows.Forms.TextBox
        Me.txtNote3 = New System.Windows.Forms.TextBox
        Me.txtNote2b = New System.Windows.Forms.TextBox
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnAnnull = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(304, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Scheda 1 - Quadro delle risorse disponibili"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 160)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(400, 23)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Scheda 2 - Elenco triennale ed articolazione della copertura finanziaria"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(16, 264)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(384, 23)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Scheda 3 - Elenco Annuale"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(16, 368)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(424, 23)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = " Scheda 2b - Elenco dei beni immobili da trasferire ex art.19 c.5-ter L.109/94"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(464, 23)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Inserisci le note per ciascuna delle schede della programmazione triennale corren" & _
        "te"
        '
        'txtNote1
        '
        Me.txtNote1.Location = New System.Drawing.Point(16, 72)
        Me.txtNote1.Multiline = True
        Me.txtNote1.Name = "txtNote1"
        Me.txtNote1.Size = New System.Drawing.Size(416, 80)
        Me.txtNote1.TabIndex = 5
        Me.txtNote1.Text = ""
        '
        'txtNote2
        '
        Me.txtNote2.Location = New System.Drawing.Point(16, 176)
        Me.txtNote2.Multiline = True
        Me.txtNote2.Name = "txtNote2"
        Me.txtNote2.Size = New System.Drawing.Size(416, 80)
        Me.txtNote2.TabIndex = 6
        Me.txtNote2.Text = ""
        '
        'txtNote3
        '
        Me.txtNote3.Location = New System.Drawing.Point(16, 280)
        Me.txtNote3.Multiline = True
        Me.txtNote3.Name = "txtNote3"
        Me.txtNote3.Size = New System.Drawing.Size(416, 80)
        Me.txtNote3.TabIndex = 7
        Me.txtNote3.Text = ""
        '
        'txtNote2b
        '
        Me.txtNote2b.Location = New System.Drawing.Point(16, 384)
        Me.txtNote2b.Multiline = True
        Me.txtNote2b.Name = "txtNote2b"
        Me.txtNote2b.Size = New System.Drawing.Size(416, 80)
        Me.txtNote2b.TabIndex = 8
        Me.txtNote2b.Text = ""
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(272, 480)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.TabIndex = 9
        Me.btnSave.Text = "Salva"
        '
        'btnAnnull
        '
        Me.btnAnnull.Location = New System.Drawing.Point(360, 480)
        Me.btnAnnull.Name = "btnAnnull"
        Me.btnAnnull.TabIndex = 10
        Me.btnAnnull.Text = "Annulla"
        '
        'FNote
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(464, 517)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnAnnull)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.txtNote2b)
        Me.Controls.Add(Me.txtNote3)
        Me.Controls.Add(Me.txtNote2)
        Me.Controls.Add(Me.txtNote1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "FNote"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Gestione Note delle schede"
        Me.ResumeLayout(False)

    End Sub
End Class
