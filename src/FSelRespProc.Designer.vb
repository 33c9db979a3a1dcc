Option Strict Off
Option Explicit On
Partial Class FSelRespProc
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.gbSel = New System.Windows.Forms.GroupBox
        Me.dtgListRproc = New System.Windows.Forms.DataGrid
        Me.btnNew = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.gbNew = New System.Windows.Forms.GroupBox
        Me.btnDel = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.txtCognome = New System.Windows.Forms.TextBox
        Me.txtCodFisc = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtNome = New System.Windows.Forms.TextBox
        Me.btnSave = New System.Windows.Forms.Button
        Me.Responsabili_procedimento = New System.Windows.Forms.DataGridTableStyle
        Me.gbSel.SuspendLayout()
        CType(Me.dtgListRproc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbNew.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbSel
        '
        Me.gbSel.Controls.Add(Me.dtgListRproc)
        Me.gbSel.Location = New System.Drawing.Point(16, 16)
        Me.gbSel.Name = "gbSel"
        Me.gbSel.Size = New System.Drawing.Size(488, 208)
        Me.gbSel.TabIndex = 0
        Me.gbSel.TabStop = False
        Me.gbSel.Text = "Seleziona un responsabile del procedimento dall'elenco"
        '
        'dtgListRproc
        '
        Me.dtgListRproc.BackgroundColor = System.Drawing.Color.White
        Me.dtgListRproc.CaptionVisible = False
        Me.dtgListRproc.DataMember = ""
        Me.dtgListRproc.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dtgListRproc.Location = New System.Drawing.Point(16, 24)
        Me.dtgListRproc.Name = "dtgListRproc"
        Me.dtgListRproc.ReadOnly = True
        Me.dtgListRproc.Size = New System.Drawing.Size(456, 173)
        Me.dtgListRproc.TabIndex = 22
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(240, 360)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(88, 23)
        Me.btnNew.TabIndex = 23
        Me.btnNew.Text = "Crea nuovo"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(432, 360)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(72, 24)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "Chiudi"
        '
        'gbNew
        '
        Me.gbNew.Controls.Add(Me.btnDel)
        Me.gbNew.Controls.Add(Me.btnAdd)
        Me.gbNew.Controls.Add(Me.txtCognome)
        Me.gbNew.Controls.Add(Me.txtCodFisc)
        Me.gbNew.Controls.Add(Me.Label7)
        Me.gbNew.Controls.Add(Me.Label5)
        Me.gbNew.Controls.Add(Me.Label6)
        Me.gbNew.Controls.Add(Me.txtNome)
        Me.gbNew.Enabled = False
        Me.gbNew.Location = New System.Drawing.Point(16, 240)
        Me.gbNew.Name = "gbNew"
        Me.gbNew.Size = New System.Drawing.Size(488, 104)
        Me.gbNew.TabIndex = 1
        Me.gbNew.TabStop = False
        Me.gbNew.Text = "Inserisci un nuovo responsabile del procedimento"
        '
        'btnDel
        '
        Me.btnDel.Location = New System.Drawing.Point(392, 32)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(88, 23)
        Me.btnDel.TabIndex = 20
        Me.btnDel.Text = "Elimina"
        Me.btnDel.Visible = False
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(392, 68)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(88, 24)
        Me.btnAdd.TabIndex = 19
        Me.btnAdd.Text = "Salva dati"
        '
        'txtCognome
        '
        Me.txtCognome.Location = New System.Drawing.Point(104, 24)
        Me.txtCognome.MaxLength = 20
        Me.txtCognome.Name = "txtCognome"
        Me.txtCognome.Size = New System.Drawing.Size(232, 20)
        Me.txtCognome.TabIndex = 14
        Me.txtCognome.Text = ""
        '
        'txtCodFisc
        '
        Me.txtCodFisc.Location = New System.Drawing.Point(104, 72)
        Me.txtCodFisc.MaxLength = 16
        Me.txtCodFisc.Name = "txtCodFisc"
        Me.txtCodFisc.Size = New System.Drawing.Size(232, 20)
        Me.txtCodFisc.TabIndex = 16
        Me.txtCodFisc.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(16, 72)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 16)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "cod. fiscale"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 16)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "cognome"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 16)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "nome"
        '
        'txtNome
        '
        Me.txtNome.Location = New System.Drawing.Point(104, 48)
        Me.txtNome.MaxLength = 20
        Me.txtNome.Name = "txtNome"
        Me.txtNome.Size = New System.Drawing.Size(232, 20)
        Me.txtNome.TabIndex = 15
        Me.txtNome.Text = ""
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(344, 360)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(72, 24)
        Me.btnSave.TabIndex = 0
        Me.btnSave.Text = "Seleziona"
        '
        'Responsabili_procedimento
        '
        Me.Responsabili_procedimento.DataGrid = Me.dtgListRproc
        Me.Responsabili_procedimento.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Responsabili_procedimento.MappingName = ""
        '
        'FSelRespProc
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(520, 397)
        Me.ControlBox = False
        Me.Controls.Add(Me.gbNew)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.gbSel)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnNew)
        Me.Name = "FSelRespProc"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Selezione del responsabile del procedimento"
        Me.gbSel.ResumeLayout(False)
        CType(Me.dtgListRproc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbNew.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents gbSel As System.Windows.Forms.GroupBox
    Friend WithEvents btnDel As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtCognome As System.Windows.Forms.TextBox
    Friend WithEvents txtNome As System.Windows.Forms.TextBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents dtgListRproc As System.Windows.Forms.DataGrid
    Friend WithEvents txtCodFisc As System.Windows.Forms.TextBox
    Friend WithEvents Responsabili_procedimento As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents gbNew As System.Windows.Forms.GroupBox
#End Region
End Class
