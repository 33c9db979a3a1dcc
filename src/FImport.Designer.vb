Partial Class FImport
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnAnnull As System.Windows.Forms.Button
    Friend WithEvents btnSel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnAnnull = New System.Windows.Forms.Button
        Me.btnSel = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnAnnull
        '
        Me.btnAnnull.Location = New System.Drawing.Point(152, 104)
        Me.btnAnnull.Name = "btnAnnull"
        Me.btnAnnull.TabIndex = 0
        Me.btnAnnull.Text = "Annulla"
        '
        'btnSel
        '
        Me.btnSel.Location = New System.Drawing.Point(64, 104)
        Me.btnSel.Name = "btnSel"
        Me.btnSel.TabIndex = 1
        Me.btnSel.Text = "Seleziona"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(288, 32)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Selezionare il file XML da cui importare i dati della programmazione triennale co" & _
        "rrente."
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(288, 40)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "N.B.: il file XML d'origine deve contenere dati congruenti, altrimenti verrà rite" & _
        "nuto non corretto, verrà scartato e i suoi dati non saranno importati."
        '
        'FImport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(296, 149)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnSel)
        Me.Controls.Add(Me.btnAnnull)
        Me.Name = "FImport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Importazione da file XML"
        Me.ResumeLayout(False)

    End Sub

End Class
