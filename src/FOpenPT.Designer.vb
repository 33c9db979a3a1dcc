Partial Class FOpenPT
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

    Friend WithEvents open As System.Windows.Forms.Button
    Protected WithEvents dtgPT As System.Windows.Forms.DataGrid
    Friend WithEvents btnCrea As System.Windows.Forms.Button
    Friend WithEvents rbOpen As System.Windows.Forms.RadioButton
    Friend WithEvents rbNew As System.Windows.Forms.RadioButton
    Friend WithEvents bt_gest_amm As System.Windows.Forms.Button
    Protected WithEvents dtgAmm As System.Windows.Forms.DataGrid
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PanelPT As System.Windows.Forms.Panel
    Friend WithEvents txtAnno As System.Windows.Forms.TextBox
    Friend WithEvents lblAnno As System.Windows.Forms.Label
    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FOpenPT))
        Me.dtgPT = New System.Windows.Forms.DataGrid()
        Me.open = New System.Windows.Forms.Button()
        Me.btnCrea = New System.Windows.Forms.Button()
        Me.rbOpen = New System.Windows.Forms.RadioButton()
        Me.rbNew = New System.Windows.Forms.RadioButton()
        Me.bt_gest_amm = New System.Windows.Forms.Button()
        Me.PanelPT = New System.Windows.Forms.Panel()
        Me.lblAnno = New System.Windows.Forms.Label()
        Me.txtAnno = New System.Windows.Forms.TextBox()
        Me.dtgAmm = New System.Windows.Forms.DataGrid()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.dtgPT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelPT.SuspendLayout()
        CType(Me.dtgAmm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dtgPT
        '
        Me.dtgPT.AllowSorting = False
        Me.dtgPT.BackgroundColor = System.Drawing.Color.White
        Me.dtgPT.CaptionBackColor = System.Drawing.SystemColors.ControlDark
        Me.dtgPT.CaptionVisible = False
        Me.dtgPT.DataMember = ""
        Me.dtgPT.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dtgPT.Location = New System.Drawing.Point(32, 32)
        Me.dtgPT.Name = "dtgPT"
        Me.dtgPT.ReadOnly = True
        Me.dtgPT.RowHeadersVisible = False
        Me.dtgPT.Size = New System.Drawing.Size(115, 110)
        Me.dtgPT.TabIndex = 1
        '
        'open
        '
        Me.open.Location = New System.Drawing.Point(192, 120)
        Me.open.Name = "open"
        Me.open.Size = New System.Drawing.Size(64, 24)
        Me.open.TabIndex = 3
        Me.open.Text = "Apri"
        '
        'btnCrea
        '
        Me.btnCrea.Enabled = False
        Me.btnCrea.Location = New System.Drawing.Point(192, 216)
        Me.btnCrea.Name = "btnCrea"
        Me.btnCrea.Size = New System.Drawing.Size(64, 24)
        Me.btnCrea.TabIndex = 6
        Me.btnCrea.Text = "Crea"
        '
        'rbOpen
        '
        Me.rbOpen.Checked = True
        Me.rbOpen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbOpen.Location = New System.Drawing.Point(8, 8)
        Me.rbOpen.Name = "rbOpen"
        Me.rbOpen.Size = New System.Drawing.Size(272, 16)
        Me.rbOpen.TabIndex = 8
        Me.rbOpen.TabStop = True
        Me.rbOpen.Text = "Selezione di una programmazione esistente"
        '
        'rbNew
        '
        Me.rbNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbNew.Location = New System.Drawing.Point(8, 184)
        Me.rbNew.Name = "rbNew"
        Me.rbNew.Size = New System.Drawing.Size(304, 16)
        Me.rbNew.TabIndex = 9
        Me.rbNew.Text = "Creazione di una nuova  programmazione triennale"
        '
        'bt_gest_amm
        '
        Me.bt_gest_amm.Location = New System.Drawing.Point(224, 160)
        Me.bt_gest_amm.Name = "bt_gest_amm"
        Me.bt_gest_amm.Size = New System.Drawing.Size(144, 24)
        Me.bt_gest_amm.TabIndex = 1
        Me.bt_gest_amm.Text = "Gestione Amministrazioni"
        '
        'PanelPT
        '
        Me.PanelPT.Controls.Add(Me.lblAnno)
        Me.PanelPT.Controls.Add(Me.rbOpen)
        Me.PanelPT.Controls.Add(Me.rbNew)
        Me.PanelPT.Controls.Add(Me.dtgPT)
        Me.PanelPT.Controls.Add(Me.open)
        Me.PanelPT.Controls.Add(Me.txtAnno)
        Me.PanelPT.Controls.Add(Me.btnCrea)
        Me.PanelPT.Enabled = False
        Me.PanelPT.Location = New System.Drawing.Point(40, 200)
        Me.PanelPT.Name = "PanelPT"
        Me.PanelPT.Size = New System.Drawing.Size(328, 280)
        Me.PanelPT.TabIndex = 18
        '
        'lblAnno
        '
        Me.lblAnno.Location = New System.Drawing.Point(32, 216)
        Me.lblAnno.Name = "lblAnno"
        Me.lblAnno.Size = New System.Drawing.Size(72, 24)
        Me.lblAnno.TabIndex = 10
        Me.lblAnno.Text = "Anno iniziale"
        '
        'txtAnno
        '
        Me.txtAnno.Enabled = False
        Me.txtAnno.Location = New System.Drawing.Point(104, 216)
        Me.txtAnno.MaxLength = 4
        Me.txtAnno.Name = "txtAnno"
        Me.txtAnno.Size = New System.Drawing.Size(64, 20)
        Me.txtAnno.TabIndex = 5
        Me.txtAnno.Text = ""
        '
        'dtgAmm
        '
        Me.dtgAmm.AllowSorting = False
        Me.dtgAmm.BackgroundColor = System.Drawing.Color.White
        Me.dtgAmm.CaptionBackColor = System.Drawing.SystemColors.ControlDark
        Me.dtgAmm.CaptionVisible = False
        Me.dtgAmm.DataMember = ""
        Me.dtgAmm.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dtgAmm.Location = New System.Drawing.Point(32, 40)
        Me.dtgAmm.Name = "dtgAmm"
        Me.dtgAmm.ReadOnly = True
        Me.dtgAmm.RowHeadersVisible = False
        Me.dtgAmm.Size = New System.Drawing.Size(336, 110)
        Me.dtgAmm.TabIndex = 20
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(32, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(280, 16)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Seleziona l'Amministrazione di riferimento"
        '
        'FOpenPT
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(400, 493)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dtgAmm)
        Me.Controls.Add(Me.PanelPT)
        Me.Controls.Add(Me.bt_gest_amm)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FOpenPT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Selezione programmazione triennale"
        CType(Me.dtgPT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelPT.ResumeLayout(False)
        CType(Me.dtgAmm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
