<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FSetupAmm
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDenominazione As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtNome As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtCognome As System.Windows.Forms.TextBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnAnnull As System.Windows.Forms.Button
    Friend WithEvents sl_codfisc As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtcodfisc As System.Windows.Forms.TextBox
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtIdAmm As System.Windows.Forms.TextBox

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtDenominazione = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtNome = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtCognome = New System.Windows.Forms.TextBox
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnAnnull = New System.Windows.Forms.Button
        Me.sl_codfisc = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtcodfisc = New System.Windows.Forms.TextBox
        Me.btnNew = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtIdAmm = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(320, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Selezionare l'Amministrazione Aggiudicatrice di riferimento per inserirne i dati o" & _
        " crearne una nuova"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 128)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(184, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Denominazione Amministrazione"
        '
        'txtDenominazione
        '
        Me.txtDenominazione.Location = New System.Drawing.Point(16, 144)
        Me.txtDenominazione.MaxLength = 250
        Me.txtDenominazione.Name = "txtDenominazione"
        Me.txtDenominazione.Size = New System.Drawing.Size(336, 20)
        Me.txtDenominazione.TabIndex = 3
        Me.txtDenominazione.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 240)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(136, 32)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Nome responsabile della programmazione"
        '
        'txtNome
        '
        Me.txtNome.Location = New System.Drawing.Point(16, 272)
        Me.txtNome.MaxLength = 50
        Me.txtNome.Name = "txtNome"
        Me.txtNome.Size = New System.Drawing.Size(152, 20)
        Me.txtNome.TabIndex = 6
        Me.txtNome.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(200, 240)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(136, 32)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Cognome responsabile della programmazione"
        '
        'txtCognome
        '
        Me.txtCognome.Location = New System.Drawing.Point(200, 272)
        Me.txtCognome.MaxLength = 50
        Me.txtCognome.Name = "txtCognome"
        Me.txtCognome.Size = New System.Drawing.Size(152, 20)
        Me.txtCognome.TabIndex = 7
        Me.txtCognome.Text = ""
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(224, 320)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(56, 23)
        Me.btnSave.TabIndex = 8
        Me.btnSave.Text = "Salva"
        '
        'btnAnnull
        '
        Me.btnAnnull.Location = New System.Drawing.Point(296, 320)
        Me.btnAnnull.Name = "btnAnnull"
        Me.btnAnnull.Size = New System.Drawing.Size(56, 23)
        Me.btnAnnull.TabIndex = 9
        Me.btnAnnull.Text = "Annulla"
        '
        'sl_codfisc
        '
        Me.sl_codfisc.Location = New System.Drawing.Point(16, 48)
        Me.sl_codfisc.Name = "sl_codfisc"
        Me.sl_codfisc.Size = New System.Drawing.Size(336, 21)
        Me.sl_codfisc.TabIndex = 1
        Me.sl_codfisc.Text = "- seleziona -"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 192)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(168, 16)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Codice Fiscale Amministrazione"
        '
        'txtcodfisc
        '
        Me.txtcodfisc.Location = New System.Drawing.Point(16, 208)
        Me.txtcodfisc.MaxLength = 11
        Me.txtcodfisc.Name = "txtcodfisc"
        Me.txtcodfisc.Size = New System.Drawing.Size(152, 20)
        Me.txtcodfisc.TabIndex = 4
        Me.txtcodfisc.Text = ""
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(16, 88)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(96, 24)
        Me.btnNew.TabIndex = 2
        Me.btnNew.Text = "Crea nuova"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(200, 176)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(136, 32)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "ID amministrazione (da recuperare dal sito online)"
        '
        'txtIdAmm
        '
        Me.txtIdAmm.Location = New System.Drawing.Point(200, 208)
        Me.txtIdAmm.Name = "txtIdAmm"
        Me.txtIdAmm.Size = New System.Drawing.Size(152, 20)
        Me.txtIdAmm.TabIndex = 5
        Me.txtIdAmm.Text = ""
        '
        'FSetupAmm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(368, 365)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtIdAmm)
        Me.Controls.Add(Me.txtcodfisc)
        Me.Controls.Add(Me.txtCognome)
        Me.Controls.Add(Me.txtNome)
        Me.Controls.Add(Me.txtDenominazione)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.sl_codfisc)
        Me.Controls.Add(Me.btnAnnull)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "FSetupAmm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Dati Amministrazione"
        Me.ResumeLayout(False)

    End Sub

End Class
