<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FQuadroRisorse
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents imp_vincolato_totale As System.Windows.Forms.Label
    Friend WithEvents imp_vincolato_3 As System.Windows.Forms.TextBox
    Friend WithEvents imp_vincolato_2 As System.Windows.Forms.TextBox
    Friend WithEvents imp_vincolato_1 As System.Windows.Forms.TextBox
    Friend WithEvents imp_mutuo_totale As System.Windows.Forms.Label
    Friend WithEvents imp_mutuo_3 As System.Windows.Forms.TextBox
    Friend WithEvents imp_mutuo_2 As System.Windows.Forms.TextBox
    Friend WithEvents imp_mutuo_1 As System.Windows.Forms.TextBox
    Friend WithEvents imp_capitali_privati_totale As System.Windows.Forms.Label
    Friend WithEvents imp_trasf_immob_totale As System.Windows.Forms.Label
    Friend WithEvents imp_capitali_privati_3 As System.Windows.Forms.Label
    Friend WithEvents imp_capitali_privati_2 As System.Windows.Forms.Label
    Friend WithEvents imp_capitali_privati_1 As System.Windows.Forms.Label
    Friend WithEvents imp_trasf_immob_2 As System.Windows.Forms.Label
    Friend WithEvents imp_trasf_immob_1 As System.Windows.Forms.Label
    Friend WithEvents imp_trasf_immob_3 As System.Windows.Forms.Label
    Friend WithEvents imp_stanz_bilancio_3 As System.Windows.Forms.TextBox
    Friend WithEvents imp_stanz_bilancio_2 As System.Windows.Forms.TextBox
    Friend WithEvents imp_stanz_bilancio_1 As System.Windows.Forms.TextBox
    Friend WithEvents imp_stanz_bilancio_totale As System.Windows.Forms.Label
    Friend WithEvents imp_altro_3 As System.Windows.Forms.TextBox
    Friend WithEvents imp_altro_2 As System.Windows.Forms.TextBox
    Friend WithEvents imp_altro_1 As System.Windows.Forms.TextBox
    Friend WithEvents imp_altro_totale As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents imp_1_totale As System.Windows.Forms.Label
    Friend WithEvents imp_3_totale As System.Windows.Forms.Label
    Friend WithEvents imp_2_totale As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnReport As System.Windows.Forms.Button
    Friend WithEvents btnExport As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FQuadroRisorse))
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.imp_vincolato_totale = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.imp_vincolato_3 = New System.Windows.Forms.TextBox
        Me.imp_vincolato_2 = New System.Windows.Forms.TextBox
        Me.imp_vincolato_1 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.imp_mutuo_totale = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.imp_mutuo_3 = New System.Windows.Forms.TextBox
        Me.imp_mutuo_2 = New System.Windows.Forms.TextBox
        Me.imp_mutuo_1 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.imp_capitali_privati_totale = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.imp_capitali_privati_3 = New System.Windows.Forms.Label
        Me.imp_capitali_privati_2 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.imp_trasf_immob_totale = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.imp_trasf_immob_2 = New System.Windows.Forms.Label
        Me.imp_trasf_immob_1 = New System.Windows.Forms.Label
        Me.imp_trasf_immob_3 = New System.Windows.Forms.Label
        Me.imp_stanz_bilancio_3 = New System.Windows.Forms.TextBox
        Me.imp_stanz_bilancio_2 = New System.Windows.Forms.TextBox
        Me.imp_stanz_bilancio_1 = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.imp_stanz_bilancio_totale = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.imp_altro_3 = New System.Windows.Forms.TextBox
        Me.imp_altro_2 = New System.Windows.Forms.TextBox
        Me.imp_altro_1 = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.imp_altro_totale = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.imp_capitali_privati_1 = New System.Windows.Forms.Label
        Me.btnSave = New System.Windows.Forms.Button
        Me.imp_1_totale = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.imp_3_totale = New System.Windows.Forms.Label
        Me.imp_2_totale = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnReport = New System.Windows.Forms.Button
        Me.btnExport = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(376, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Scheda 1 - Quadro delle risorse disponibili"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.imp_vincolato_totale)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.imp_vincolato_3)
        Me.GroupBox1.Controls.Add(Me.imp_vincolato_2)
        Me.GroupBox1.Controls.Add(Me.imp_vincolato_1)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 40)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(376, 128)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Entrate aventi destinazione vincolata per legge"
        '
        'imp_vincolato_totale
        '
        Me.imp_vincolato_totale.Location = New System.Drawing.Point(224, 104)
        Me.imp_vincolato_totale.Name = "imp_vincolato_totale"
        Me.imp_vincolato_totale.Size = New System.Drawing.Size(136, 16)
        Me.imp_vincolato_totale.TabIndex = 7
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(184, 104)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 16)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "totale:"
        '
        'imp_vincolato_3
        '
        Me.imp_vincolato_3.Location = New System.Drawing.Point(224, 72)
        Me.imp_vincolato_3.Name = "imp_vincolato_3"
        Me.imp_vincolato_3.Size = New System.Drawing.Size(136, 20)
        Me.imp_vincolato_3.TabIndex = 5
        Me.imp_vincolato_3.Text = ""
        '
        'imp_vincolato_2
        '
        Me.imp_vincolato_2.Location = New System.Drawing.Point(224, 48)
        Me.imp_vincolato_2.Name = "imp_vincolato_2"
        Me.imp_vincolato_2.Size = New System.Drawing.Size(136, 20)
        Me.imp_vincolato_2.TabIndex = 4
        Me.imp_vincolato_2.Text = ""
        '
        'imp_vincolato_1
        '
        Me.imp_vincolato_1.Location = New System.Drawing.Point(224, 24)
        Me.imp_vincolato_1.Name = "imp_vincolato_1"
        Me.imp_vincolato_1.Size = New System.Drawing.Size(136, 20)
        Me.imp_vincolato_1.TabIndex = 3
        Me.imp_vincolato_1.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(200, 32)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "disponibilità finanziaria terzo anno "
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(200, 24)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "disponibilità finanziaria secondo anno"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(200, 24)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "disponibilità finanziaria primo anno"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.imp_mutuo_totale)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Location = New System.Drawing.Point(400, 40)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(376, 128)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Entrate acquisite mediante contrazione di mutuo"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(200, 24)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "disponibilità finanziaria primo anno"
        '
        'imp_mutuo_totale
        '
        Me.imp_mutuo_totale.Location = New System.Drawing.Point(224, 104)
        Me.imp_mutuo_totale.Name = "imp_mutuo_totale"
        Me.imp_mutuo_totale.Size = New System.Drawing.Size(136, 16)
        Me.imp_mutuo_totale.TabIndex = 12
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(184, 104)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(40, 16)
        Me.Label11.TabIndex = 11
        Me.Label11.Text = "totale:"
        '
        'imp_mutuo_3
        '
        Me.imp_mutuo_3.Location = New System.Drawing.Point(624, 112)
        Me.imp_mutuo_3.Name = "imp_mutuo_3"
        Me.imp_mutuo_3.Size = New System.Drawing.Size(136, 20)
        Me.imp_mutuo_3.TabIndex = 10
        Me.imp_mutuo_3.Text = ""
        '
        'imp_mutuo_2
        '
        Me.imp_mutuo_2.Location = New System.Drawing.Point(624, 88)
        Me.imp_mutuo_2.Name = "imp_mutuo_2"
        Me.imp_mutuo_2.Size = New System.Drawing.Size(136, 20)
        Me.imp_mutuo_2.TabIndex = 9
        Me.imp_mutuo_2.Text = ""
        '
        'imp_mutuo_1
        '
        Me.imp_mutuo_1.Location = New System.Drawing.Point(624, 64)
        Me.imp_mutuo_1.Name = "imp_mutuo_1"
        Me.imp_mutuo_1.Size = New System.Drawing.Size(136, 20)
        Me.imp_mutuo_1.TabIndex = 8
        Me.imp_mutuo_1.Text = ""
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(416, 112)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(200, 32)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "disponibilità finanziaria terzo anno "
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(416, 88)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(200, 24)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "disponibilità finanziaria secondo anno"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(32, 248)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(200, 24)
        Me.Label12.TabIndex = 13
        Me.Label12.Text = "disponibilità finanziaria terzo anno "
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(32, 224)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(200, 24)
        Me.Label13.TabIndex = 12
        Me.Label13.Text = "disponibilità finanziaria secondo anno"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.imp_capitali_privati_totale)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.imp_capitali_privati_3)
        Me.GroupBox3.Controls.Add(Me.imp_capitali_privati_2)
        Me.GroupBox3.Location = New System.Drawing.Point(16, 176)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(376, 128)
        Me.GroupBox3.TabIndex = 11
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Entrate acquisite mediante apporti di capitali privati"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(16, 24)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(200, 24)
        Me.Label14.TabIndex = 3
        Me.Label14.Text = "disponibilità finanziaria primo anno"
        '
        'imp_capitali_privati_totale
        '
        Me.imp_capitali_privati_totale.Location = New System.Drawing.Point(224, 104)
        Me.imp_capitali_privati_totale.Name = "imp_capitali_privati_totale"
        Me.imp_capitali_privati_totale.Size = New System.Drawing.Size(136, 16)
        Me.imp_capitali_privati_totale.TabIndex = 12
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(184, 104)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(40, 16)
        Me.Label16.TabIndex = 11
        Me.Label16.Text = "totale:"
        '
        'imp_capitali_privati_3
        '
        Me.imp_capitali_privati_3.Location = New System.Drawing.Point(224, 72)
        Me.imp_capitali_privati_3.Name = "imp_capitali_privati_3"
        Me.imp_capitali_privati_3.Size = New System.Drawing.Size(136, 16)
        Me.imp_capitali_privati_3.TabIndex = 35
        '
        'imp_capitali_privati_2
        '
        Me.imp_capitali_privati_2.Location = New System.Drawing.Point(224, 48)
        Me.imp_capitali_privati_2.Name = "imp_capitali_privati_2"
        Me.imp_capitali_privati_2.Size = New System.Drawing.Size(136, 16)
        Me.imp_capitali_privati_2.TabIndex = 35
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(416, 248)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(200, 32)
        Me.Label17.TabIndex = 19
        Me.Label17.Text = "disponibilità finanziaria terzo anno "
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(416, 224)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(200, 24)
        Me.Label18.TabIndex = 18
        Me.Label18.Text = "disponibilità finanziaria secondo anno"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Controls.Add(Me.imp_trasf_immob_totale)
        Me.GroupBox4.Controls.Add(Me.Label21)
        Me.GroupBox4.Controls.Add(Me.imp_trasf_immob_2)
        Me.GroupBox4.Controls.Add(Me.imp_trasf_immob_1)
        Me.GroupBox4.Controls.Add(Me.imp_trasf_immob_3)
        Me.GroupBox4.Location = New System.Drawing.Point(400, 176)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(376, 128)
        Me.GroupBox4.TabIndex = 17
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Trasferimento di immobili ex art.19 c.5-ter L. 109/94"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(16, 24)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(200, 24)
        Me.Label19.TabIndex = 3
        Me.Label19.Text = "disponibilità finanziaria primo anno"
        '
        'imp_trasf_immob_totale
        '
        Me.imp_trasf_immob_totale.Location = New System.Drawing.Point(224, 104)
        Me.imp_trasf_immob_totale.Name = "imp_trasf_immob_totale"
        Me.imp_trasf_immob_totale.Size = New System.Drawing.Size(136, 16)
        Me.imp_trasf_immob_totale.TabIndex = 12
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(184, 104)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(40, 16)
        Me.Label21.TabIndex = 11
        Me.Label21.Text = "totale:"
        '
        'imp_trasf_immob_2
        '
        Me.imp_trasf_immob_2.Location = New System.Drawing.Point(224, 48)
        Me.imp_trasf_immob_2.Name = "imp_trasf_immob_2"
        Me.imp_trasf_immob_2.Size = New System.Drawing.Size(136, 16)
        Me.imp_trasf_immob_2.TabIndex = 38
        '
        'imp_trasf_immob_1
        '
        Me.imp_trasf_immob_1.Location = New System.Drawing.Point(224, 24)
        Me.imp_trasf_immob_1.Name = "imp_trasf_immob_1"
        Me.imp_trasf_immob_1.Size = New System.Drawing.Size(136, 16)
        Me.imp_trasf_immob_1.TabIndex = 37
        '
        'imp_trasf_immob_3
        '
        Me.imp_trasf_immob_3.Location = New System.Drawing.Point(224, 72)
        Me.imp_trasf_immob_3.Name = "imp_trasf_immob_3"
        Me.imp_trasf_immob_3.Size = New System.Drawing.Size(136, 16)
        Me.imp_trasf_immob_3.TabIndex = 36
        '
        'imp_stanz_bilancio_3
        '
        Me.imp_stanz_bilancio_3.Location = New System.Drawing.Point(240, 384)
        Me.imp_stanz_bilancio_3.Name = "imp_stanz_bilancio_3"
        Me.imp_stanz_bilancio_3.Size = New System.Drawing.Size(136, 20)
        Me.imp_stanz_bilancio_3.TabIndex = 28
        Me.imp_stanz_bilancio_3.Text = ""
        '
        'imp_stanz_bilancio_2
        '
        Me.imp_stanz_bilancio_2.Location = New System.Drawing.Point(240, 360)
        Me.imp_stanz_bilancio_2.Name = "imp_stanz_bilancio_2"
        Me.imp_stanz_bilancio_2.Size = New System.Drawing.Size(136, 20)
        Me.imp_stanz_bilancio_2.TabIndex = 27
        Me.imp_stanz_bilancio_2.Text = ""
        '
        'imp_stanz_bilancio_1
        '
        Me.imp_stanz_bilancio_1.Location = New System.Drawing.Point(240, 336)
        Me.imp_stanz_bilancio_1.Name = "imp_stanz_bilancio_1"
        Me.imp_stanz_bilancio_1.Size = New System.Drawing.Size(136, 20)
        Me.imp_stanz_bilancio_1.TabIndex = 26
        Me.imp_stanz_bilancio_1.Text = ""
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(32, 384)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(200, 32)
        Me.Label22.TabIndex = 25
        Me.Label22.Text = "disponibilità finanziaria terzo anno "
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(32, 360)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(200, 24)
        Me.Label23.TabIndex = 24
        Me.Label23.Text = "disponibilità finanziaria secondo anno"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label24)
        Me.GroupBox5.Controls.Add(Me.imp_stanz_bilancio_totale)
        Me.GroupBox5.Controls.Add(Me.Label26)
        Me.GroupBox5.Location = New System.Drawing.Point(16, 312)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(376, 128)
        Me.GroupBox5.TabIndex = 23
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Stanziamenti di bilancio"
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(16, 24)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(200, 24)
        Me.Label24.TabIndex = 3
        Me.Label24.Text = "disponibilità finanziaria primo anno"
        '
        'imp_stanz_bilancio_totale
        '
        Me.imp_stanz_bilancio_totale.Location = New System.Drawing.Point(224, 104)
        Me.imp_stanz_bilancio_totale.Name = "imp_stanz_bilancio_totale"
        Me.imp_stanz_bilancio_totale.Size = New System.Drawing.Size(136, 16)
        Me.imp_stanz_bilancio_totale.TabIndex = 12
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(184, 104)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(40, 16)
        Me.Label26.TabIndex = 11
        Me.Label26.Text = "totale:"
        '
        'imp_altro_3
        '
        Me.imp_altro_3.Location = New System.Drawing.Point(624, 384)
        Me.imp_altro_3.Name = "imp_altro_3"
        Me.imp_altro_3.Size = New System.Drawing.Size(136, 20)
        Me.imp_altro_3.TabIndex = 34
        Me.imp_altro_3.Text = ""
        '
        'imp_altro_2
        '
        Me.imp_altro_2.Location = New System.Drawing.Point(624, 360)
        Me.imp_altro_2.Name = "imp_altro_2"
        Me.imp_altro_2.Size = New System.Drawing.Size(136, 20)
        Me.imp_altro_2.TabIndex = 33
        Me.imp_altro_2.Text = ""
        '
        'imp_altro_1
        '
        Me.imp_altro_1.Location = New System.Drawing.Point(624, 336)
        Me.imp_altro_1.Name = "imp_altro_1"
        Me.imp_altro_1.Size = New System.Drawing.Size(136, 20)
        Me.imp_altro_1.TabIndex = 32
        Me.imp_altro_1.Text = ""
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(416, 384)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(200, 32)
        Me.Label27.TabIndex = 31
        Me.Label27.Text = "disponibilità finanziaria terzo anno "
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(416, 360)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(200, 24)
        Me.Label28.TabIndex = 30
        Me.Label28.Text = "disponibilità finanziaria secondo anno"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label29)
        Me.GroupBox6.Controls.Add(Me.imp_altro_totale)
        Me.GroupBox6.Controls.Add(Me.Label31)
        Me.GroupBox6.Location = New System.Drawing.Point(400, 312)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(376, 128)
        Me.GroupBox6.TabIndex = 29
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Altro"
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(16, 24)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(200, 24)
        Me.Label29.TabIndex = 3
        Me.Label29.Text = "disponibilità finanziaria primo anno"
        '
        'imp_altro_totale
        '
        Me.imp_altro_totale.Location = New System.Drawing.Point(224, 104)
        Me.imp_altro_totale.Name = "imp_altro_totale"
        Me.imp_altro_totale.Size = New System.Drawing.Size(136, 16)
        Me.imp_altro_totale.TabIndex = 12
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(184, 104)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(40, 16)
        Me.Label31.TabIndex = 11
        Me.Label31.Text = "totale:"
        '
        'imp_capitali_privati_1
        '
        Me.imp_capitali_privati_1.Location = New System.Drawing.Point(240, 200)
        Me.imp_capitali_privati_1.Name = "imp_capitali_privati_1"
        Me.imp_capitali_privati_1.Size = New System.Drawing.Size(136, 16)
        Me.imp_capitali_privati_1.TabIndex = 35
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(528, 520)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(112, 24)
        Me.btnSave.TabIndex = 36
        Me.btnSave.Text = "Salva"
        '
        'imp_1_totale
        '
        Me.imp_1_totale.Location = New System.Drawing.Point(224, 24)
        Me.imp_1_totale.Name = "imp_1_totale"
        Me.imp_1_totale.Size = New System.Drawing.Size(136, 16)
        Me.imp_1_totale.TabIndex = 40
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(32, 520)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(200, 16)
        Me.Label10.TabIndex = 39
        Me.Label10.Text = "disponibilità finanziaria terzo anno "
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(32, 496)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(200, 24)
        Me.Label15.TabIndex = 38
        Me.Label15.Text = "disponibilità finanziaria secondo anno"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label20)
        Me.GroupBox7.Controls.Add(Me.imp_3_totale)
        Me.GroupBox7.Controls.Add(Me.imp_1_totale)
        Me.GroupBox7.Controls.Add(Me.imp_2_totale)
        Me.GroupBox7.Location = New System.Drawing.Point(16, 448)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(376, 96)
        Me.GroupBox7.TabIndex = 37
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Totali"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(16, 24)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(200, 24)
        Me.Label20.TabIndex = 3
        Me.Label20.Text = "disponibilità finanziaria primo anno"
        '
        'imp_3_totale
        '
        Me.imp_3_totale.Location = New System.Drawing.Point(224, 72)
        Me.imp_3_totale.Name = "imp_3_totale"
        Me.imp_3_totale.Size = New System.Drawing.Size(136, 16)
        Me.imp_3_totale.TabIndex = 35
        '
        'imp_2_totale
        '
        Me.imp_2_totale.Location = New System.Drawing.Point(224, 48)
        Me.imp_2_totale.Name = "imp_2_totale"
        Me.imp_2_totale.Size = New System.Drawing.Size(136, 16)
        Me.imp_2_totale.TabIndex = 35
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(664, 521)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(112, 23)
        Me.btnClose.TabIndex = 41
        Me.btnClose.Text = "Chiudi"
        '
        'btnReport
        '
        Me.btnReport.Location = New System.Drawing.Point(688, 8)
        Me.btnReport.Name = "btnReport"
        Me.btnReport.Size = New System.Drawing.Size(88, 24)
        Me.btnReport.TabIndex = 42
        Me.btnReport.Text = "Stampa"
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(592, 8)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(88, 23)
        Me.btnExport.TabIndex = 43
        Me.btnExport.Text = "Esporta"
        '
        'FQuadroRisorse
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(832, 605)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.btnReport)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.imp_capitali_privati_1)
        Me.Controls.Add(Me.imp_altro_3)
        Me.Controls.Add(Me.imp_altro_2)
        Me.Controls.Add(Me.imp_altro_1)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.imp_stanz_bilancio_3)
        Me.Controls.Add(Me.imp_stanz_bilancio_2)
        Me.Controls.Add(Me.imp_stanz_bilancio_1)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.imp_mutuo_3)
        Me.Controls.Add(Me.imp_mutuo_2)
        Me.Controls.Add(Me.imp_mutuo_1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FQuadroRisorse"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
