Partial Class FListIntTrienn
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnDel As System.Windows.Forms.Button
    Friend WithEvents btnMod As System.Windows.Forms.Button
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents gb_codistat As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnCodIstat As System.Windows.Forms.Button
    Friend WithEvents cod_istat As System.Windows.Forms.Label
    Friend WithEvents gb_costi As System.Windows.Forms.GroupBox
    Friend WithEvents gb_immobili As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents radio_imm_si As System.Windows.Forms.RadioButton
    Friend WithEvents radio_imm_no As System.Windows.Forms.RadioButton
    Friend WithEvents gb_cap_priv As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents imp_cap_priv As System.Windows.Forms.TextBox
    Friend WithEvents gb_anno As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents dtgIntTrienn As System.Windows.Forms.DataGrid
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents gb_oggetto As System.Windows.Forms.GroupBox
    Friend WithEvents tipologia As System.Windows.Forms.ComboBox
    Friend WithEvents categoria As System.Windows.Forms.ComboBox
    Friend WithEvents tipologia_cap_priv As System.Windows.Forms.ComboBox
    Friend WithEvents anno As System.Windows.Forms.ComboBox
    Friend WithEvents cod_interv_amm As System.Windows.Forms.TextBox
    Friend WithEvents descrizione As System.Windows.Forms.TextBox
    Friend WithEvents lblDescCodIstat As System.Windows.Forms.Label
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents radio_annuale_si As System.Windows.Forms.RadioButton
    Friend WithEvents gbHasAnnuale As System.Windows.Forms.GroupBox
    Friend WithEvents radio_annuale_no As System.Windows.Forms.RadioButton
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents radio_piu_anni_si As System.Windows.Forms.RadioButton
    Friend WithEvents radio_piu_anni_no As System.Windows.Forms.RadioButton
    Friend WithEvents lb_costi_2 As System.Windows.Forms.Label
    Friend WithEvents lb_costi_3 As System.Windows.Forms.Label
    Friend WithEvents costi_2 As System.Windows.Forms.TextBox
    Friend WithEvents costi_3 As System.Windows.Forms.TextBox
    Friend WithEvents costi_1 As System.Windows.Forms.TextBox
    Friend WithEvents lb_costi_1 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents costi_tot As System.Windows.Forms.Label
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FListIntTrienn))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnDel = New System.Windows.Forms.Button()
        Me.btnMod = New System.Windows.Forms.Button()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.gb_oggetto = New System.Windows.Forms.GroupBox()
        Me.categoria = New System.Windows.Forms.ComboBox()
        Me.tipologia = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cod_interv_amm = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.descrizione = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.gb_codistat = New System.Windows.Forms.GroupBox()
        Me.lblDescCodIstat = New System.Windows.Forms.Label()
        Me.cod_istat = New System.Windows.Forms.Label()
        Me.btnCodIstat = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.gb_costi = New System.Windows.Forms.GroupBox()
        Me.costi_tot = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.costi_3 = New System.Windows.Forms.TextBox()
        Me.costi_2 = New System.Windows.Forms.TextBox()
        Me.lb_costi_3 = New System.Windows.Forms.Label()
        Me.lb_costi_2 = New System.Windows.Forms.Label()
        Me.radio_piu_anni_no = New System.Windows.Forms.RadioButton()
        Me.radio_piu_anni_si = New System.Windows.Forms.RadioButton()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.costi_1 = New System.Windows.Forms.TextBox()
        Me.lb_costi_1 = New System.Windows.Forms.Label()
        Me.gb_immobili = New System.Windows.Forms.GroupBox()
        Me.radio_imm_no = New System.Windows.Forms.RadioButton()
        Me.radio_imm_si = New System.Windows.Forms.RadioButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.gb_cap_priv = New System.Windows.Forms.GroupBox()
        Me.imp_cap_priv = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.tipologia_cap_priv = New System.Windows.Forms.ComboBox()
        Me.gb_anno = New System.Windows.Forms.GroupBox()
        Me.anno = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.gbHasAnnuale = New System.Windows.Forms.GroupBox()
        Me.radio_annuale_no = New System.Windows.Forms.RadioButton()
        Me.radio_annuale_si = New System.Windows.Forms.RadioButton()
        Me.dtgIntTrienn = New System.Windows.Forms.DataGrid()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnUp = New System.Windows.Forms.Button()
        Me.btnDown = New System.Windows.Forms.Button()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.gb_oggetto.SuspendLayout()
        Me.gb_codistat.SuspendLayout()
        Me.gb_costi.SuspendLayout()
        Me.gb_immobili.SuspendLayout()
        Me.gb_cap_priv.SuspendLayout()
        Me.gb_anno.SuspendLayout()
        Me.gbHasAnnuale.SuspendLayout()
        CType(Me.dtgIntTrienn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(400, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Scheda 2 - Elenco triennale ed articolazione della copertura finanziaria"
        '
        'btnDel
        '
        Me.btnDel.Enabled = False
        Me.btnDel.Location = New System.Drawing.Point(504, 416)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(104, 24)
        Me.btnDel.TabIndex = 18
        Me.btnDel.Text = "Elimina"
        '
        'btnMod
        '
        Me.btnMod.Enabled = False
        Me.btnMod.Location = New System.Drawing.Point(376, 416)
        Me.btnMod.Name = "btnMod"
        Me.btnMod.Size = New System.Drawing.Size(104, 23)
        Me.btnMod.TabIndex = 17
        Me.btnMod.Text = "Salva"
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(376, 384)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(344, 23)
        Me.btnNew.TabIndex = 16
        Me.btnNew.Text = "Inserisci nuovo intervento"
        '
        'gb_oggetto
        '
        Me.gb_oggetto.Controls.Add(Me.categoria)
        Me.gb_oggetto.Controls.Add(Me.tipologia)
        Me.gb_oggetto.Controls.Add(Me.Label5)
        Me.gb_oggetto.Controls.Add(Me.Label4)
        Me.gb_oggetto.Controls.Add(Me.cod_interv_amm)
        Me.gb_oggetto.Controls.Add(Me.Label3)
        Me.gb_oggetto.Controls.Add(Me.descrizione)
        Me.gb_oggetto.Controls.Add(Me.Label2)
        Me.gb_oggetto.Enabled = False
        Me.gb_oggetto.Location = New System.Drawing.Point(16, 48)
        Me.gb_oggetto.Name = "gb_oggetto"
        Me.gb_oggetto.Size = New System.Drawing.Size(344, 224)
        Me.gb_oggetto.TabIndex = 5
        Me.gb_oggetto.TabStop = False
        Me.gb_oggetto.Text = "Oggetto intervento"
        '
        'categoria
        '
        Me.categoria.Location = New System.Drawing.Point(8, 184)
        Me.categoria.Name = "categoria"
        Me.categoria.Size = New System.Drawing.Size(328, 21)
        Me.categoria.TabIndex = 5
        '
        'tipologia
        '
        Me.tipologia.Location = New System.Drawing.Point(80, 144)
        Me.tipologia.Name = "tipologia"
        Me.tipologia.Size = New System.Drawing.Size(256, 21)
        Me.tipologia.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 168)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 16)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "categoria"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 144)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 16)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "tipologia"
        '
        'cod_interv_amm
        '
        Me.cod_interv_amm.Location = New System.Drawing.Point(176, 112)
        Me.cod_interv_amm.MaxLength = 20
        Me.cod_interv_amm.Name = "cod_interv_amm"
        Me.cod_interv_amm.Size = New System.Drawing.Size(160, 20)
        Me.cod_interv_amm.TabIndex = 3
        Me.cod_interv_amm.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 112)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(168, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "cod. intervento amministrazione"
        '
        'descrizione
        '
        Me.descrizione.Location = New System.Drawing.Point(8, 40)
        Me.descrizione.MaxLength = 200
        Me.descrizione.Multiline = True
        Me.descrizione.Name = "descrizione"
        Me.descrizione.Size = New System.Drawing.Size(328, 64)
        Me.descrizione.TabIndex = 2
        Me.descrizione.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(240, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "descrizione dell'intervento"
        '
        'gb_codistat
        '
        Me.gb_codistat.Controls.Add(Me.lblDescCodIstat)
        Me.gb_codistat.Controls.Add(Me.cod_istat)
        Me.gb_codistat.Controls.Add(Me.btnCodIstat)
        Me.gb_codistat.Controls.Add(Me.Label6)
        Me.gb_codistat.Enabled = False
        Me.gb_codistat.Location = New System.Drawing.Point(376, 48)
        Me.gb_codistat.Name = "gb_codistat"
        Me.gb_codistat.Size = New System.Drawing.Size(344, 80)
        Me.gb_codistat.TabIndex = 8
        Me.gb_codistat.TabStop = False
        Me.gb_codistat.Text = "Luogo di esecuzione"
        '
        'lblDescCodIstat
        '
        Me.lblDescCodIstat.Location = New System.Drawing.Point(72, 48)
        Me.lblDescCodIstat.Name = "lblDescCodIstat"
        Me.lblDescCodIstat.Size = New System.Drawing.Size(256, 23)
        Me.lblDescCodIstat.TabIndex = 8
        '
        'cod_istat
        '
        Me.cod_istat.Location = New System.Drawing.Point(160, 24)
        Me.cod_istat.Name = "cod_istat"
        Me.cod_istat.Size = New System.Drawing.Size(168, 16)
        Me.cod_istat.TabIndex = 2
        '
        'btnCodIstat
        '
        Me.btnCodIstat.Location = New System.Drawing.Point(72, 16)
        Me.btnCodIstat.Name = "btnCodIstat"
        Me.btnCodIstat.TabIndex = 9
        Me.btnCodIstat.Text = "Seleziona"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 16)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "cod. istat"
        '
        'gb_costi
        '
        Me.gb_costi.Controls.Add(Me.costi_tot)
        Me.gb_costi.Controls.Add(Me.Label7)
        Me.gb_costi.Controls.Add(Me.costi_3)
        Me.gb_costi.Controls.Add(Me.costi_2)
        Me.gb_costi.Controls.Add(Me.lb_costi_3)
        Me.gb_costi.Controls.Add(Me.lb_costi_2)
        Me.gb_costi.Controls.Add(Me.radio_piu_anni_no)
        Me.gb_costi.Controls.Add(Me.radio_piu_anni_si)
        Me.gb_costi.Controls.Add(Me.Label13)
        Me.gb_costi.Controls.Add(Me.costi_1)
        Me.gb_costi.Controls.Add(Me.lb_costi_1)
        Me.gb_costi.Enabled = False
        Me.gb_costi.Location = New System.Drawing.Point(376, 136)
        Me.gb_costi.Name = "gb_costi"
        Me.gb_costi.Size = New System.Drawing.Size(344, 144)
        Me.gb_costi.TabIndex = 9
        Me.gb_costi.TabStop = False
        Me.gb_costi.Text = "Stima dei costi dell'intervento"
        '
        'costi_tot
        '
        Me.costi_tot.Location = New System.Drawing.Point(144, 116)
        Me.costi_tot.Name = "costi_tot"
        Me.costi_tot.Size = New System.Drawing.Size(128, 16)
        Me.costi_tot.TabIndex = 15
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(16, 116)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(112, 16)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Euro totale"
        '
        'costi_3
        '
        Me.costi_3.Location = New System.Drawing.Point(144, 88)
        Me.costi_3.Name = "costi_3"
        Me.costi_3.Size = New System.Drawing.Size(128, 20)
        Me.costi_3.TabIndex = 13
        Me.costi_3.Text = ""
        '
        'costi_2
        '
        Me.costi_2.Location = New System.Drawing.Point(144, 64)
        Me.costi_2.Name = "costi_2"
        Me.costi_2.Size = New System.Drawing.Size(128, 20)
        Me.costi_2.TabIndex = 12
        Me.costi_2.Text = ""
        '
        'lb_costi_3
        '
        Me.lb_costi_3.Location = New System.Drawing.Point(16, 88)
        Me.lb_costi_3.Name = "lb_costi_3"
        Me.lb_costi_3.Size = New System.Drawing.Size(112, 23)
        Me.lb_costi_3.TabIndex = 13
        Me.lb_costi_3.Text = "Euro terza annualità"
        '
        'lb_costi_2
        '
        Me.lb_costi_2.Location = New System.Drawing.Point(16, 64)
        Me.lb_costi_2.Name = "lb_costi_2"
        Me.lb_costi_2.Size = New System.Drawing.Size(128, 23)
        Me.lb_costi_2.TabIndex = 12
        Me.lb_costi_2.Text = "Euro seconda annualità"
        '
        'radio_piu_anni_no
        '
        Me.radio_piu_anni_no.Location = New System.Drawing.Point(272, 16)
        Me.radio_piu_anni_no.Name = "radio_piu_anni_no"
        Me.radio_piu_anni_no.Size = New System.Drawing.Size(40, 16)
        Me.radio_piu_anni_no.TabIndex = 10
        Me.radio_piu_anni_no.Text = "NO"
        '
        'radio_piu_anni_si
        '
        Me.radio_piu_anni_si.Location = New System.Drawing.Point(240, 16)
        Me.radio_piu_anni_si.Name = "radio_piu_anni_si"
        Me.radio_piu_anni_si.Size = New System.Drawing.Size(40, 16)
        Me.radio_piu_anni_si.TabIndex = 10
        Me.radio_piu_anni_si.Text = "SI"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(232, 16)
        Me.Label13.TabIndex = 9
        Me.Label13.Text = "Il finanziamento è ripartito su più annualità?"
        '
        'costi_1
        '
        Me.costi_1.Location = New System.Drawing.Point(144, 40)
        Me.costi_1.MaxLength = 20
        Me.costi_1.Name = "costi_1"
        Me.costi_1.Size = New System.Drawing.Size(128, 20)
        Me.costi_1.TabIndex = 11
        Me.costi_1.Text = ""
        '
        'lb_costi_1
        '
        Me.lb_costi_1.Location = New System.Drawing.Point(16, 40)
        Me.lb_costi_1.Name = "lb_costi_1"
        Me.lb_costi_1.Size = New System.Drawing.Size(112, 16)
        Me.lb_costi_1.TabIndex = 0
        Me.lb_costi_1.Text = "Euro prima annualità"
        '
        'gb_immobili
        '
        Me.gb_immobili.Controls.Add(Me.radio_imm_no)
        Me.gb_immobili.Controls.Add(Me.radio_imm_si)
        Me.gb_immobili.Controls.Add(Me.Label8)
        Me.gb_immobili.Enabled = False
        Me.gb_immobili.Location = New System.Drawing.Point(16, 280)
        Me.gb_immobili.Name = "gb_immobili"
        Me.gb_immobili.Size = New System.Drawing.Size(344, 40)
        Me.gb_immobili.TabIndex = 6
        Me.gb_immobili.TabStop = False
        Me.gb_immobili.Text = "Cessione immobili"
        '
        'radio_imm_no
        '
        Me.radio_imm_no.Location = New System.Drawing.Point(208, 16)
        Me.radio_imm_no.Name = "radio_imm_no"
        Me.radio_imm_no.Size = New System.Drawing.Size(40, 16)
        Me.radio_imm_no.TabIndex = 6
        Me.radio_imm_no.Text = "NO"
        '
        'radio_imm_si
        '
        Me.radio_imm_si.Checked = True
        Me.radio_imm_si.Location = New System.Drawing.Point(176, 16)
        Me.radio_imm_si.Name = "radio_imm_si"
        Me.radio_imm_si.Size = New System.Drawing.Size(48, 16)
        Me.radio_imm_si.TabIndex = 6
        Me.radio_imm_si.TabStop = True
        Me.radio_imm_si.Text = "SI"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(152, 16)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "trasferimento di beni immobili "
        '
        'gb_cap_priv
        '
        Me.gb_cap_priv.Controls.Add(Me.imp_cap_priv)
        Me.gb_cap_priv.Controls.Add(Me.Label10)
        Me.gb_cap_priv.Controls.Add(Me.Label9)
        Me.gb_cap_priv.Controls.Add(Me.tipologia_cap_priv)
        Me.gb_cap_priv.Enabled = False
        Me.gb_cap_priv.Location = New System.Drawing.Point(376, 296)
        Me.gb_cap_priv.Name = "gb_cap_priv"
        Me.gb_cap_priv.Size = New System.Drawing.Size(344, 72)
        Me.gb_cap_priv.TabIndex = 10
        Me.gb_cap_priv.TabStop = False
        Me.gb_cap_priv.Text = "Apporto di capitale privato"
        '
        'imp_cap_priv
        '
        Me.imp_cap_priv.Location = New System.Drawing.Point(96, 16)
        Me.imp_cap_priv.MaxLength = 20
        Me.imp_cap_priv.Name = "imp_cap_priv"
        Me.imp_cap_priv.Size = New System.Drawing.Size(128, 20)
        Me.imp_cap_priv.TabIndex = 14
        Me.imp_cap_priv.Text = ""
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 40)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(64, 16)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "tipologia"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(48, 16)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "importo"
        '
        'tipologia_cap_priv
        '
        Me.tipologia_cap_priv.Location = New System.Drawing.Point(96, 40)
        Me.tipologia_cap_priv.Name = "tipologia_cap_priv"
        Me.tipologia_cap_priv.Size = New System.Drawing.Size(240, 21)
        Me.tipologia_cap_priv.TabIndex = 15
        '
        'gb_anno
        '
        Me.gb_anno.Controls.Add(Me.anno)
        Me.gb_anno.Controls.Add(Me.Label11)
        Me.gb_anno.Controls.Add(Me.gbHasAnnuale)
        Me.gb_anno.Enabled = False
        Me.gb_anno.Location = New System.Drawing.Point(16, 336)
        Me.gb_anno.Name = "gb_anno"
        Me.gb_anno.Size = New System.Drawing.Size(344, 88)
        Me.gb_anno.TabIndex = 7
        Me.gb_anno.TabStop = False
        Me.gb_anno.Text = "Relativo all'annualità"
        '
        'anno
        '
        Me.anno.Location = New System.Drawing.Point(96, 16)
        Me.anno.Name = "anno"
        Me.anno.Size = New System.Drawing.Size(128, 21)
        Me.anno.TabIndex = 7
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(80, 16)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "seleziona anno"
        '
        'gbHasAnnuale
        '
        Me.gbHasAnnuale.Controls.Add(Me.radio_annuale_no)
        Me.gbHasAnnuale.Controls.Add(Me.radio_annuale_si)
        Me.gbHasAnnuale.Location = New System.Drawing.Point(16, 40)
        Me.gbHasAnnuale.Name = "gbHasAnnuale"
        Me.gbHasAnnuale.Size = New System.Drawing.Size(208, 40)
        Me.gbHasAnnuale.TabIndex = 16
        Me.gbHasAnnuale.TabStop = False
        Me.gbHasAnnuale.Text = "Appartiene all'elenco annuale"
        Me.gbHasAnnuale.Visible = False
        '
        'radio_annuale_no
        '
        Me.radio_annuale_no.Location = New System.Drawing.Point(80, 16)
        Me.radio_annuale_no.Name = "radio_annuale_no"
        Me.radio_annuale_no.Size = New System.Drawing.Size(48, 16)
        Me.radio_annuale_no.TabIndex = 8
        Me.radio_annuale_no.Text = "NO"
        '
        'radio_annuale_si
        '
        Me.radio_annuale_si.Checked = True
        Me.radio_annuale_si.Location = New System.Drawing.Point(40, 16)
        Me.radio_annuale_si.Name = "radio_annuale_si"
        Me.radio_annuale_si.Size = New System.Drawing.Size(48, 16)
        Me.radio_annuale_si.TabIndex = 8
        Me.radio_annuale_si.TabStop = True
        Me.radio_annuale_si.Text = "SI"
        '
        'dtgIntTrienn
        '
        Me.dtgIntTrienn.BackgroundColor = System.Drawing.Color.White
        Me.dtgIntTrienn.CaptionVisible = False
        Me.dtgIntTrienn.DataMember = ""
        Me.dtgIntTrienn.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dtgIntTrienn.Location = New System.Drawing.Point(16, 456)
        Me.dtgIntTrienn.Name = "dtgIntTrienn"
        Me.dtgIntTrienn.ReadOnly = True
        Me.dtgIntTrienn.Size = New System.Drawing.Size(704, 173)
        Me.dtgIntTrienn.TabIndex = 20
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(16, 440)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(216, 16)
        Me.Label12.TabIndex = 13
        Me.Label12.Text = "Elenco degli interventi inseriti"
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(632, 8)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(88, 24)
        Me.btnPrint.TabIndex = 1
        Me.btnPrint.Text = "Stampa"
        '
        'btnUp
        '
        Me.btnUp.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnUp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnUp.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Image)
        Me.btnUp.Location = New System.Drawing.Point(672, 432)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(18, 18)
        Me.btnUp.TabIndex = 19
        '
        'btnDown
        '
        Me.btnDown.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDown.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Image)
        Me.btnDown.Location = New System.Drawing.Point(696, 432)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(18, 18)
        Me.btnDown.TabIndex = 19
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(536, 8)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(88, 23)
        Me.btnExport.TabIndex = 22
        Me.btnExport.Text = "Esporta"
        '
        'FListIntTrienn
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(760, 725)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.btnDown)
        Me.Controls.Add(Me.btnUp)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.dtgIntTrienn)
        Me.Controls.Add(Me.gb_anno)
        Me.Controls.Add(Me.gb_cap_priv)
        Me.Controls.Add(Me.gb_immobili)
        Me.Controls.Add(Me.gb_costi)
        Me.Controls.Add(Me.gb_codistat)
        Me.Controls.Add(Me.gb_oggetto)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.btnMod)
        Me.Controls.Add(Me.btnDel)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FListIntTrienn"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.gb_oggetto.ResumeLayout(False)
        Me.gb_codistat.ResumeLayout(False)
        Me.gb_costi.ResumeLayout(False)
        Me.gb_immobili.ResumeLayout(False)
        Me.gb_cap_priv.ResumeLayout(False)
        Me.gb_anno.ResumeLayout(False)
        Me.gbHasAnnuale.ResumeLayout(False)
        CType(Me.dtgIntTrienn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
