<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FListBeniImm
#Region " Windows Form Designer generated code "

	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FListBeniImm))
		Me.btnNew = New System.Windows.Forms.Button
		Me.Label1 = New System.Windows.Forms.Label
		Me.gb_oggetto = New System.Windows.Forms.GroupBox
		Me.n_prog = New System.Windows.Forms.ComboBox
		Me.cod_interv_amm = New System.Windows.Forms.Label
		Me.descrizione = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label7 = New System.Windows.Forms.Label
		Me.gb_valore = New System.Windows.Forms.GroupBox
		Me.Label5 = New System.Windows.Forms.Label
		Me.txtValore = New System.Windows.Forms.TextBox
		Me.lblAnno = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.tipo_sup = New System.Windows.Forms.RadioButton
		Me.tipo_prop = New System.Windows.Forms.RadioButton
		Me.Label8 = New System.Windows.Forms.Label
		Me.gb_imm = New System.Windows.Forms.GroupBox
		Me.txtDescImm = New System.Windows.Forms.TextBox
		Me.Label9 = New System.Windows.Forms.Label
		Me.btnMod = New System.Windows.Forms.Button
		Me.btnDel = New System.Windows.Forms.Button
		Me.Label12 = New System.Windows.Forms.Label
		Me.dtgBeniImm = New System.Windows.Forms.DataGrid
		Me.btnPrint = New System.Windows.Forms.Button
		Me.btnExport = New System.Windows.Forms.Button
		Me.gb_oggetto.SuspendLayout()
		Me.gb_valore.SuspendLayout()
		Me.gb_imm.SuspendLayout()
		CType(Me.dtgBeniImm, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'btnNew
		'
		Me.btnNew.Location = New System.Drawing.Point(368, 240)
		Me.btnNew.Name = "btnNew"
		Me.btnNew.Size = New System.Drawing.Size(296, 23)
		Me.btnNew.TabIndex = 6
		Me.btnNew.Text = "Inserisci nuova scheda trasferimento bene immobile"
		'
		'Label1
		'
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.Location = New System.Drawing.Point(8, 16)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(440, 16)
		Me.Label1.TabIndex = 10
		Me.Label1.Text = " Scheda 2b - Elenco dei beni immobili da trasferire ex art.19 c.5-ter L.109/94"
		'
		'gb_oggetto
		'
		Me.gb_oggetto.Controls.Add(Me.n_prog)
		Me.gb_oggetto.Controls.Add(Me.cod_interv_amm)
		Me.gb_oggetto.Controls.Add(Me.descrizione)
		Me.gb_oggetto.Controls.Add(Me.Label3)
		Me.gb_oggetto.Controls.Add(Me.Label2)
		Me.gb_oggetto.Controls.Add(Me.Label7)
		Me.gb_oggetto.Enabled = False
		Me.gb_oggetto.Location = New System.Drawing.Point(8, 48)
		Me.gb_oggetto.Name = "gb_oggetto"
		Me.gb_oggetto.Size = New System.Drawing.Size(656, 104)
		Me.gb_oggetto.TabIndex = 2
		Me.gb_oggetto.TabStop = False
		Me.gb_oggetto.Text = "Oggetto intervento"
		'
		'n_prog
		'
		Me.n_prog.Location = New System.Drawing.Point(216, 72)
		Me.n_prog.Name = "n_prog"
		Me.n_prog.Size = New System.Drawing.Size(48, 21)
		Me.n_prog.TabIndex = 2
		'
		'cod_interv_amm
		'
		Me.cod_interv_amm.Location = New System.Drawing.Point(448, 72)
		Me.cod_interv_amm.Name = "cod_interv_amm"
		Me.cod_interv_amm.Size = New System.Drawing.Size(200, 16)
		Me.cod_interv_amm.TabIndex = 9
		'
		'descrizione
		'
		Me.descrizione.Location = New System.Drawing.Point(16, 40)
		Me.descrizione.Name = "descrizione"
		Me.descrizione.Size = New System.Drawing.Size(632, 32)
		Me.descrizione.TabIndex = 6
		'
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(288, 72)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(168, 16)
		Me.Label3.TabIndex = 2
		Me.Label3.Text = "cod. intervento amministrazione:"
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(8, 24)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(144, 16)
		Me.Label2.TabIndex = 0
		Me.Label2.Text = "descrizione dell'intervento:"
		'
		'Label7
		'
		Me.Label7.Location = New System.Drawing.Point(8, 72)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(216, 16)
		Me.Label7.TabIndex = 2
		Me.Label7.Text = "n progressivo intervento di riferimento (*) "
		'
		'gb_valore
		'
		Me.gb_valore.Controls.Add(Me.Label5)
		Me.gb_valore.Controls.Add(Me.txtValore)
		Me.gb_valore.Controls.Add(Me.lblAnno)
		Me.gb_valore.Controls.Add(Me.Label6)
		Me.gb_valore.Enabled = False
		Me.gb_valore.Location = New System.Drawing.Point(368, 160)
		Me.gb_valore.Name = "gb_valore"
		Me.gb_valore.Size = New System.Drawing.Size(296, 64)
		Me.gb_valore.TabIndex = 5
		Me.gb_valore.TabStop = False
		Me.gb_valore.Text = "Valore"
		'
		'Label5
		'
		Me.Label5.Location = New System.Drawing.Point(16, 24)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(96, 16)
		Me.Label5.TabIndex = 10
		Me.Label5.Text = "valore stimato (*)"
		'
		'txtValore
		'
		Me.txtValore.Location = New System.Drawing.Point(120, 24)
		Me.txtValore.MaxLength = 20
		Me.txtValore.Name = "txtValore"
		Me.txtValore.Size = New System.Drawing.Size(128, 20)
		Me.txtValore.TabIndex = 5
		Me.txtValore.Text = ""
		'
		'lblAnno
		'
		Me.lblAnno.Location = New System.Drawing.Point(160, 72)
		Me.lblAnno.Name = "lblAnno"
		Me.lblAnno.Size = New System.Drawing.Size(104, 16)
		Me.lblAnno.TabIndex = 11
		'
		'Label6
		'
		Me.Label6.Location = New System.Drawing.Point(16, 72)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(136, 16)
		Me.Label6.TabIndex = 10
		Me.Label6.Text = "relativo all'annualità"
		'
		'tipo_sup
		'
		Me.tipo_sup.Location = New System.Drawing.Point(176, 120)
		Me.tipo_sup.Name = "tipo_sup"
		Me.tipo_sup.Size = New System.Drawing.Size(120, 16)
		Me.tipo_sup.TabIndex = 4
		Me.tipo_sup.Text = "diritto di superfice "
		'
		'tipo_prop
		'
		Me.tipo_prop.Checked = True
		Me.tipo_prop.Location = New System.Drawing.Point(72, 120)
		Me.tipo_prop.Name = "tipo_prop"
		Me.tipo_prop.Size = New System.Drawing.Size(104, 16)
		Me.tipo_prop.TabIndex = 4
		Me.tipo_prop.TabStop = True
		Me.tipo_prop.Text = "piena proprietà "
		'
		'Label8
		'
		Me.Label8.Location = New System.Drawing.Point(16, 120)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(48, 16)
		Me.Label8.TabIndex = 0
		Me.Label8.Text = "tipologia"
		'
		'gb_imm
		'
		Me.gb_imm.Controls.Add(Me.txtDescImm)
		Me.gb_imm.Controls.Add(Me.Label9)
		Me.gb_imm.Controls.Add(Me.tipo_sup)
		Me.gb_imm.Controls.Add(Me.tipo_prop)
		Me.gb_imm.Controls.Add(Me.Label8)
		Me.gb_imm.Enabled = False
		Me.gb_imm.Location = New System.Drawing.Point(8, 160)
		Me.gb_imm.Name = "gb_imm"
		Me.gb_imm.Size = New System.Drawing.Size(344, 144)
		Me.gb_imm.TabIndex = 3
		Me.gb_imm.TabStop = False
		Me.gb_imm.Text = "Dati immobile"
		'
		'txtDescImm
		'
		Me.txtDescImm.Location = New System.Drawing.Point(8, 48)
		Me.txtDescImm.MaxLength = 200
		Me.txtDescImm.Multiline = True
		Me.txtDescImm.Name = "txtDescImm"
		Me.txtDescImm.Size = New System.Drawing.Size(328, 64)
		Me.txtDescImm.TabIndex = 3
		Me.txtDescImm.Text = ""
		'
		'Label9
		'
		Me.Label9.Location = New System.Drawing.Point(8, 24)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(136, 16)
		Me.Label9.TabIndex = 0
		Me.Label9.Text = "descrizione immobile (*) "
		'
		'btnMod
		'
		Me.btnMod.Enabled = False
		Me.btnMod.Location = New System.Drawing.Point(368, 280)
		Me.btnMod.Name = "btnMod"
		Me.btnMod.Size = New System.Drawing.Size(104, 23)
		Me.btnMod.TabIndex = 7
		Me.btnMod.Text = "Salva"
		'
		'btnDel
		'
		Me.btnDel.Enabled = False
		Me.btnDel.Location = New System.Drawing.Point(560, 280)
		Me.btnDel.Name = "btnDel"
		Me.btnDel.Size = New System.Drawing.Size(104, 24)
		Me.btnDel.TabIndex = 8
		Me.btnDel.Text = "Elimina"
		'
		'Label12
		'
		Me.Label12.Location = New System.Drawing.Point(8, 320)
		Me.Label12.Name = "Label12"
		Me.Label12.Size = New System.Drawing.Size(264, 16)
		Me.Label12.TabIndex = 16
		Me.Label12.Text = "Elenco immobili da trasferire inseriti"
		'
		'dtgBeniImm
		'
		Me.dtgBeniImm.BackgroundColor = System.Drawing.Color.White
		Me.dtgBeniImm.CaptionVisible = False
		Me.dtgBeniImm.DataMember = ""
		Me.dtgBeniImm.HeaderForeColor = System.Drawing.SystemColors.ControlText
		Me.dtgBeniImm.Location = New System.Drawing.Point(8, 336)
		Me.dtgBeniImm.Name = "dtgBeniImm"
		Me.dtgBeniImm.ReadOnly = True
		Me.dtgBeniImm.Size = New System.Drawing.Size(654, 173)
		Me.dtgBeniImm.TabIndex = 9
		'
		'btnPrint
		'
		Me.btnPrint.Location = New System.Drawing.Point(576, 16)
		Me.btnPrint.Name = "btnPrint"
		Me.btnPrint.Size = New System.Drawing.Size(88, 24)
		Me.btnPrint.TabIndex = 1
		Me.btnPrint.Text = "Stampa"
		'
		'btnExport
		'
		Me.btnExport.Location = New System.Drawing.Point(480, 16)
		Me.btnExport.Name = "btnExport"
		Me.btnExport.Size = New System.Drawing.Size(88, 23)
		Me.btnExport.TabIndex = 17
		Me.btnExport.Text = "Esporta"
		'
		'FListBeniImm
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.AutoScroll = True
		Me.ClientSize = New System.Drawing.Size(680, 604)
		Me.Controls.Add(Me.btnExport)
		Me.Controls.Add(Me.btnPrint)
		Me.Controls.Add(Me.Label12)
		Me.Controls.Add(Me.dtgBeniImm)
		Me.Controls.Add(Me.btnMod)
		Me.Controls.Add(Me.btnDel)
		Me.Controls.Add(Me.gb_valore)
		Me.Controls.Add(Me.gb_imm)
		Me.Controls.Add(Me.gb_oggetto)
		Me.Controls.Add(Me.btnNew)
		Me.Controls.Add(Me.Label1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "FListBeniImm"
		Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
		Me.gb_oggetto.ResumeLayout(False)
		Me.gb_valore.ResumeLayout(False)
		Me.gb_imm.ResumeLayout(False)
		CType(Me.dtgBeniImm, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

#End Region
	Friend WithEvents btnNew As System.Windows.Forms.Button
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents gb_oggetto As System.Windows.Forms.GroupBox
	Friend WithEvents descrizione As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents cod_interv_amm As System.Windows.Forms.Label
	Friend WithEvents tipo_sup As System.Windows.Forms.RadioButton
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents tipo_prop As System.Windows.Forms.RadioButton
	Friend WithEvents btnDel As System.Windows.Forms.Button
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents txtDescImm As System.Windows.Forms.TextBox
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents txtValore As System.Windows.Forms.TextBox
	Friend WithEvents btnMod As System.Windows.Forms.Button
	Friend WithEvents lblAnno As System.Windows.Forms.Label
	Friend WithEvents Label12 As System.Windows.Forms.Label
	Friend WithEvents dtgBeniImm As System.Windows.Forms.DataGrid
	Friend WithEvents n_prog As System.Windows.Forms.ComboBox
	Friend WithEvents gb_valore As System.Windows.Forms.GroupBox
	Friend WithEvents gb_imm As System.Windows.Forms.GroupBox
	Friend WithEvents btnPrint As System.Windows.Forms.Button
	Friend WithEvents btnExport As System.Windows.Forms.Button
End Class
