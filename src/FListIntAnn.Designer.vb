Partial Public Class FListIntAnn
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents gb_oggetto As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents descrizione As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents n_prog As System.Windows.Forms.Label
    Friend WithEvents cod_interv_amm As System.Windows.Forms.Label
    Friend WithEvents gb_resp_proc As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtCodFisc As System.Windows.Forms.Label
    Friend WithEvents txtNome As System.Windows.Forms.Label
    Friend WithEvents txtCognome As System.Windows.Forms.Label
    Friend WithEvents gb_importo As System.Windows.Forms.GroupBox
    Friend WithEvents lblImporto As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents finalita As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents gb_conformita As System.Windows.Forms.GroupBox
    Friend WithEvents radio_urb_no As System.Windows.Forms.RadioButton
    Friend WithEvents radio_urb_si As System.Windows.Forms.RadioButton
    Friend WithEvents radio_amb_no As System.Windows.Forms.RadioButton
    Friend WithEvents radio_amb_si As System.Windows.Forms.RadioButton
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents gb_priorita As System.Windows.Forms.GroupBox
    Friend WithEvents priorita As System.Windows.Forms.ComboBox
    Friend WithEvents gb_stato_prog As System.Windows.Forms.GroupBox
    Friend WithEvents gb_tempi As System.Windows.Forms.GroupBox
    Friend WithEvents anno_inizio As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents trim_inizio As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents anno_fine As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents trim_fine As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents btnMod As System.Windows.Forms.Button
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents stati_prog As System.Windows.Forms.ComboBox
    Friend WithEvents gb_finalita As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents dtgIntAnn As System.Windows.Forms.DataGrid
    Friend WithEvents btnRespProc As System.Windows.Forms.Button
    Friend WithEvents txtIdRproc As System.Windows.Forms.Label
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnExport As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FListIntAnn))
        Me.Label1 = New System.Windows.Forms.Label
        Me.gb_oggetto = New System.Windows.Forms.GroupBox
        Me.n_prog = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.descrizione = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cod_interv_amm = New System.Windows.Forms.Label
        Me.gb_resp_proc = New System.Windows.Forms.GroupBox
        Me.txtIdRproc = New System.Windows.Forms.Label
        Me.txtCognome = New System.Windows.Forms.Label
        Me.txtCodFisc = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtNome = New System.Windows.Forms.Label
        Me.btnRespProc = New System.Windows.Forms.Button
        Me.gb_importo = New System.Windows.Forms.GroupBox
        Me.lblImporto = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.gb_finalita = New System.Windows.Forms.GroupBox
        Me.finalita = New System.Windows.Forms.ComboBox
        Me.gb_conformita = New System.Windows.Forms.GroupBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.radio_amb_no = New System.Windows.Forms.RadioButton
        Me.radio_amb_si = New System.Windows.Forms.RadioButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.radio_urb_no = New System.Windows.Forms.RadioButton
        Me.radio_urb_si = New System.Windows.Forms.RadioButton
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.gb_priorita = New System.Windows.Forms.GroupBox
        Me.priorita = New System.Windows.Forms.ComboBox
        Me.gb_stato_prog = New System.Windows.Forms.GroupBox
        Me.stati_prog = New System.Windows.Forms.ComboBox
        Me.gb_tempi = New System.Windows.Forms.GroupBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.anno_fine = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.trim_fine = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.anno_inizio = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.trim_inizio = New System.Windows.Forms.ComboBox
        Me.btnMod = New System.Windows.Forms.Button
        Me.Label17 = New System.Windows.Forms.Label
        Me.dtgIntAnn = New System.Windows.Forms.DataGrid
        Me.btnPrint = New System.Windows.Forms.Button
        Me.btnExport = New System.Windows.Forms.Button
        Me.gb_oggetto.SuspendLayout()
        Me.gb_resp_proc.SuspendLayout()
        Me.gb_importo.SuspendLayout()
        Me.gb_finalita.SuspendLayout()
        Me.gb_conformita.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.gb_priorita.SuspendLayout()
        Me.gb_stato_prog.SuspendLayout()
        Me.gb_tempi.SuspendLayout()
        CType(Me.dtgIntAnn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(152, 23)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Scheda 3 - Elenco Annuale"
        '
        'gb_oggetto
        '
        Me.gb_oggetto.Controls.Add(Me.n_prog)
        Me.gb_oggetto.Controls.Add(Me.Label4)
        Me.gb_oggetto.Controls.Add(Me.descrizione)
        Me.gb_oggetto.Controls.Add(Me.Label3)
        Me.gb_oggetto.Controls.Add(Me.Label2)
        Me.gb_oggetto.Controls.Add(Me.cod_interv_amm)
        Me.gb_oggetto.Enabled = False
        Me.gb_oggetto.Location = New System.Drawing.Point(16, 36)
        Me.gb_oggetto.Name = "gb_oggetto"
        Me.gb_oggetto.Size = New System.Drawing.Size(656, 76)
        Me.gb_oggetto.TabIndex = 2
        Me.gb_oggetto.TabStop = False
        Me.gb_oggetto.Text = "Oggetto intervento"
        '
        'n_prog
        '
        Me.n_prog.Location = New System.Drawing.Point(120, 54)
        Me.n_prog.Name = "n_prog"
        Me.n_prog.Size = New System.Drawing.Size(80, 16)
        Me.n_prog.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 54)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 16)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "progressivo intervento:"
        '
        'descrizione
        '
        Me.descrizione.Location = New System.Drawing.Point(147, 21)
        Me.descrizione.Name = "descrizione"
        Me.descrizione.Size = New System.Drawing.Size(492, 28)
        Me.descrizione.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(200, 54)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(168, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "cod. intervento amministrazione:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(144, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "descrizione dell'intervento:"
        '
        'cod_interv_amm
        '
        Me.cod_interv_amm.Location = New System.Drawing.Point(376, 54)
        Me.cod_interv_amm.Name = "cod_interv_amm"
        Me.cod_interv_amm.Size = New System.Drawing.Size(272, 16)
        Me.cod_interv_amm.TabIndex = 9
        '
        'gb_resp_proc
        '
        Me.gb_resp_proc.Controls.Add(Me.txtIdRproc)
        Me.gb_resp_proc.Controls.Add(Me.txtCognome)
        Me.gb_resp_proc.Controls.Add(Me.txtCodFisc)
        Me.gb_resp_proc.Controls.Add(Me.Label7)
        Me.gb_resp_proc.Controls.Add(Me.Label5)
        Me.gb_resp_proc.Controls.Add(Me.Label6)
        Me.gb_resp_proc.Controls.Add(Me.txtNome)
        Me.gb_resp_proc.Controls.Add(Me.btnRespProc)
        Me.gb_resp_proc.Enabled = False
        Me.gb_resp_proc.Location = New System.Drawing.Point(16, 120)
        Me.gb_resp_proc.Name = "gb_resp_proc"
        Me.gb_resp_proc.Size = New System.Drawing.Size(320, 94)
        Me.gb_resp_proc.TabIndex = 3
        Me.gb_resp_proc.TabStop = False
        Me.gb_resp_proc.Text = "Responsabile del procedimento"
        '
        'txtIdRproc
        '
        Me.txtIdRproc.Location = New System.Drawing.Point(232, 71)
        Me.txtIdRproc.Name = "txtIdRproc"
        Me.txtIdRproc.Size = New System.Drawing.Size(12, 9)
        Me.txtIdRproc.TabIndex = 23
        Me.txtIdRproc.Visible = False
        '
        'txtCognome
        '
        Me.txtCognome.Location = New System.Drawing.Point(79, 21)
        Me.txtCognome.Name = "txtCognome"
        Me.txtCognome.Size = New System.Drawing.Size(232, 17)
        Me.txtCognome.TabIndex = 1
        '
        'txtCodFisc
        '
        Me.txtCodFisc.Location = New System.Drawing.Point(79, 65)
        Me.txtCodFisc.Name = "txtCodFisc"
        Me.txtCodFisc.Size = New System.Drawing.Size(139, 17)
        Me.txtCodFisc.TabIndex = 3
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(15, 65)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 16)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "cod. fiscale"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(15, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 16)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "cognome"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(15, 42)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 16)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "nome"
        '
        'txtNome
        '
        Me.txtNome.Location = New System.Drawing.Point(79, 42)
        Me.txtNome.Name = "txtNome"
        Me.txtNome.Size = New System.Drawing.Size(232, 16)
        Me.txtNome.TabIndex = 2
        '
        'btnRespProc
        '
        Me.btnRespProc.Location = New System.Drawing.Point(248, 65)
        Me.btnRespProc.Name = "btnRespProc"
        Me.btnRespProc.Size = New System.Drawing.Size(63, 22)
        Me.btnRespProc.TabIndex = 2
        Me.btnRespProc.Text = "Seleziona"
        '
        'gb_importo
        '
        Me.gb_importo.Controls.Add(Me.lblImporto)
        Me.gb_importo.Controls.Add(Me.Label9)
        Me.gb_importo.Enabled = False
        Me.gb_importo.Location = New System.Drawing.Point(16, 224)
        Me.gb_importo.Name = "gb_importo"
        Me.gb_importo.Size = New System.Drawing.Size(320, 40)
        Me.gb_importo.TabIndex = 4
        Me.gb_importo.TabStop = False
        Me.gb_importo.Text = "Importo intervento"
        '
        'lblImporto
        '
        Me.lblImporto.Location = New System.Drawing.Point(56, 16)
        Me.lblImporto.Name = "lblImporto"
        Me.lblImporto.Size = New System.Drawing.Size(144, 16)
        Me.lblImporto.TabIndex = 8
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(32, 16)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "Euro"
        '
        'gb_finalita
        '
        Me.gb_finalita.Controls.Add(Me.finalita)
        Me.gb_finalita.Enabled = False
        Me.gb_finalita.Location = New System.Drawing.Point(16, 271)
        Me.gb_finalita.Name = "gb_finalita"
        Me.gb_finalita.Size = New System.Drawing.Size(320, 44)
        Me.gb_finalita.TabIndex = 5
        Me.gb_finalita.TabStop = False
        Me.gb_finalita.Text = "Finalità"
        '
        'finalita
        '
        Me.finalita.Location = New System.Drawing.Point(8, 16)
        Me.finalita.Name = "finalita"
        Me.finalita.Size = New System.Drawing.Size(304, 21)
        Me.finalita.TabIndex = 3
        '
        'gb_conformita
        '
        Me.gb_conformita.Controls.Add(Me.Panel2)
        Me.gb_conformita.Controls.Add(Me.Panel1)
        Me.gb_conformita.Controls.Add(Me.Label8)
        Me.gb_conformita.Controls.Add(Me.Label10)
        Me.gb_conformita.Enabled = False
        Me.gb_conformita.Location = New System.Drawing.Point(352, 120)
        Me.gb_conformita.Name = "gb_conformita"
        Me.gb_conformita.Size = New System.Drawing.Size(320, 40)
        Me.gb_conformita.TabIndex = 6
        Me.gb_conformita.TabStop = False
        Me.gb_conformita.Text = "Conformità"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.radio_amb_no)
        Me.Panel2.Controls.Add(Me.radio_amb_si)
        Me.Panel2.Location = New System.Drawing.Point(224, 8)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(88, 24)
        Me.Panel2.TabIndex = 16
        '
        'radio_amb_no
        '
        Me.radio_amb_no.Location = New System.Drawing.Point(39, 8)
        Me.radio_amb_no.Name = "radio_amb_no"
        Me.radio_amb_no.Size = New System.Drawing.Size(40, 16)
        Me.radio_amb_no.TabIndex = 5
        Me.radio_amb_no.Tag = "amb"
        Me.radio_amb_no.Text = "NO"
        '
        'radio_amb_si
        '
        Me.radio_amb_si.Checked = True
        Me.radio_amb_si.Location = New System.Drawing.Point(6, 8)
        Me.radio_amb_si.Name = "radio_amb_si"
        Me.radio_amb_si.Size = New System.Drawing.Size(48, 16)
        Me.radio_amb_si.TabIndex = 5
        Me.radio_amb_si.TabStop = True
        Me.radio_amb_si.Tag = "amb"
        Me.radio_amb_si.Text = "SI"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.radio_urb_no)
        Me.Panel1.Controls.Add(Me.radio_urb_si)
        Me.Panel1.Location = New System.Drawing.Point(80, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(80, 24)
        Me.Panel1.TabIndex = 15
        '
        'radio_urb_no
        '
        Me.radio_urb_no.Location = New System.Drawing.Point(34, 8)
        Me.radio_urb_no.Name = "radio_urb_no"
        Me.radio_urb_no.Size = New System.Drawing.Size(40, 16)
        Me.radio_urb_no.TabIndex = 4
        Me.radio_urb_no.Tag = "urb"
        Me.radio_urb_no.Text = "NO"
        '
        'radio_urb_si
        '
        Me.radio_urb_si.Checked = True
        Me.radio_urb_si.Location = New System.Drawing.Point(0, 8)
        Me.radio_urb_si.Name = "radio_urb_si"
        Me.radio_urb_si.Size = New System.Drawing.Size(48, 16)
        Me.radio_urb_si.TabIndex = 4
        Me.radio_urb_si.TabStop = True
        Me.radio_urb_si.Tag = "urb"
        Me.radio_urb_si.Text = "SI"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 16)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Urbanistica"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(168, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(64, 16)
        Me.Label10.TabIndex = 14
        Me.Label10.Text = "Ambientale"
        '
        'gb_priorita
        '
        Me.gb_priorita.Controls.Add(Me.priorita)
        Me.gb_priorita.Enabled = False
        Me.gb_priorita.Location = New System.Drawing.Point(352, 164)
        Me.gb_priorita.Name = "gb_priorita"
        Me.gb_priorita.Size = New System.Drawing.Size(114, 48)
        Me.gb_priorita.TabIndex = 7
        Me.gb_priorita.TabStop = False
        Me.gb_priorita.Text = "Priorità"
        '
        'priorita
        '
        Me.priorita.Location = New System.Drawing.Point(16, 16)
        Me.priorita.Name = "priorita"
        Me.priorita.Size = New System.Drawing.Size(84, 21)
        Me.priorita.TabIndex = 6
        '
        'gb_stato_prog
        '
        Me.gb_stato_prog.Controls.Add(Me.stati_prog)
        Me.gb_stato_prog.Enabled = False
        Me.gb_stato_prog.Location = New System.Drawing.Point(479, 164)
        Me.gb_stato_prog.Name = "gb_stato_prog"
        Me.gb_stato_prog.Size = New System.Drawing.Size(192, 48)
        Me.gb_stato_prog.TabIndex = 8
        Me.gb_stato_prog.TabStop = False
        Me.gb_stato_prog.Text = "Stato progettazione"
        '
        'stati_prog
        '
        Me.stati_prog.Location = New System.Drawing.Point(16, 16)
        Me.stati_prog.Name = "stati_prog"
        Me.stati_prog.Size = New System.Drawing.Size(167, 21)
        Me.stati_prog.TabIndex = 7
        '
        'gb_tempi
        '
        Me.gb_tempi.Controls.Add(Me.Label16)
        Me.gb_tempi.Controls.Add(Me.anno_fine)
        Me.gb_tempi.Controls.Add(Me.Label14)
        Me.gb_tempi.Controls.Add(Me.Label15)
        Me.gb_tempi.Controls.Add(Me.trim_fine)
        Me.gb_tempi.Controls.Add(Me.Label13)
        Me.gb_tempi.Controls.Add(Me.anno_inizio)
        Me.gb_tempi.Controls.Add(Me.Label11)
        Me.gb_tempi.Controls.Add(Me.Label12)
        Me.gb_tempi.Controls.Add(Me.trim_inizio)
        Me.gb_tempi.Enabled = False
        Me.gb_tempi.Location = New System.Drawing.Point(352, 224)
        Me.gb_tempi.Name = "gb_tempi"
        Me.gb_tempi.Size = New System.Drawing.Size(320, 68)
        Me.gb_tempi.TabIndex = 9
        Me.gb_tempi.TabStop = False
        Me.gb_tempi.Text = "Tempi di esecuzione"
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(8, 40)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(64, 16)
        Me.Label16.TabIndex = 16
        Me.Label16.Text = "fine lavori"
        '
        'anno_fine
        '
        Me.anno_fine.Location = New System.Drawing.Point(120, 40)
        Me.anno_fine.MaxLength = 4
        Me.anno_fine.Name = "anno_fine"
        Me.anno_fine.Size = New System.Drawing.Size(56, 20)
        Me.anno_fine.TabIndex = 10
        Me.anno_fine.Text = ""
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(184, 40)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(48, 16)
        Me.Label14.TabIndex = 13
        Me.Label14.Text = "trimestre"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(88, 40)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(32, 16)
        Me.Label15.TabIndex = 12
        Me.Label15.Text = "anno"
        '
        'trim_fine
        '
        Me.trim_fine.Location = New System.Drawing.Point(232, 40)
        Me.trim_fine.Name = "trim_fine"
        Me.trim_fine.Size = New System.Drawing.Size(80, 21)
        Me.trim_fine.TabIndex = 11
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(8, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(72, 16)
        Me.Label13.TabIndex = 11
        Me.Label13.Text = "inizio lavori"
        '
        'anno_inizio
        '
        Me.anno_inizio.Location = New System.Drawing.Point(120, 16)
        Me.anno_inizio.MaxLength = 4
        Me.anno_inizio.Name = "anno_inizio"
        Me.anno_inizio.Size = New System.Drawing.Size(56, 20)
        Me.anno_inizio.TabIndex = 8
        Me.anno_inizio.Text = ""
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(184, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(48, 16)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "trimestre"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(88, 16)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(32, 16)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "anno"
        '
        'trim_inizio
        '
        Me.trim_inizio.Location = New System.Drawing.Point(232, 16)
        Me.trim_inizio.Name = "trim_inizio"
        Me.trim_inizio.Size = New System.Drawing.Size(80, 21)
        Me.trim_inizio.TabIndex = 9
        '
        'btnMod
        '
        Me.btnMod.Enabled = False
        Me.btnMod.Location = New System.Drawing.Point(603, 298)
        Me.btnMod.Name = "btnMod"
        Me.btnMod.Size = New System.Drawing.Size(70, 23)
        Me.btnMod.TabIndex = 12
        Me.btnMod.Text = "Salva"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(16, 328)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(206, 16)
        Me.Label17.TabIndex = 20
        Me.Label17.Text = "Elenco degli interventi inseriti"
        '
        'dtgIntAnn
        '
        Me.dtgIntAnn.BackgroundColor = System.Drawing.Color.White
        Me.dtgIntAnn.CaptionVisible = False
        Me.dtgIntAnn.DataMember = ""
        Me.dtgIntAnn.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dtgIntAnn.Location = New System.Drawing.Point(16, 344)
        Me.dtgIntAnn.Name = "dtgIntAnn"
        Me.dtgIntAnn.ReadOnly = True
        Me.dtgIntAnn.Size = New System.Drawing.Size(656, 173)
        Me.dtgIntAnn.TabIndex = 13
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(585, 13)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(88, 24)
        Me.btnPrint.TabIndex = 1
        Me.btnPrint.Text = "Stampa"
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(488, 13)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(88, 23)
        Me.btnExport.TabIndex = 21
        Me.btnExport.Text = "Esporta"
        '
        'FListIntAnn
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(687, 559)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.dtgIntAnn)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.btnMod)
        Me.Controls.Add(Me.gb_tempi)
        Me.Controls.Add(Me.gb_stato_prog)
        Me.Controls.Add(Me.gb_priorita)
        Me.Controls.Add(Me.gb_conformita)
        Me.Controls.Add(Me.gb_finalita)
        Me.Controls.Add(Me.gb_importo)
        Me.Controls.Add(Me.gb_resp_proc)
        Me.Controls.Add(Me.gb_oggetto)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FListIntAnn"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.gb_oggetto.ResumeLayout(False)
        Me.gb_resp_proc.ResumeLayout(False)
        Me.gb_importo.ResumeLayout(False)
        Me.gb_finalita.ResumeLayout(False)
        Me.gb_conformita.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.gb_priorita.ResumeLayout(False)
        Me.gb_stato_prog.ResumeLayout(False)
        Me.gb_tempi.ResumeLayout(False)
        CType(Me.dtgIntAnn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
