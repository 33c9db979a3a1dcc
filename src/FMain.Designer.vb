Partial Public Class FMain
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
    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents gestione As System.Windows.Forms.MenuItem
    Friend WithEvents apri As System.Windows.Forms.MenuItem
    Friend WithEvents corrente As System.Windows.Forms.MenuItem
    Friend WithEvents esporta As System.Windows.Forms.MenuItem
    Friend WithEvents cancella As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents scheda_1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents scheda_2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents scheda_3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents scheda_2b As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents uscita As System.Windows.Forms.MenuItem
    Friend WithEvents Istruzioni As System.Windows.Forms.MenuItem
    Friend WithEvents importa As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents dati_setup As System.Windows.Forms.MenuItem
    Friend WithEvents anagr_rproc As System.Windows.Forms.MenuItem
    Friend WithEvents gestnote As System.Windows.Forms.MenuItem
    Friend WithEvents importa_xml As System.Windows.Forms.MenuItem
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FMain))
        Me.MainMenu = New System.Windows.Forms.MainMenu
        Me.gestione = New System.Windows.Forms.MenuItem
        Me.apri = New System.Windows.Forms.MenuItem
        Me.corrente = New System.Windows.Forms.MenuItem
        Me.esporta = New System.Windows.Forms.MenuItem
        Me.importa = New System.Windows.Forms.MenuItem
        Me.importa_xml = New System.Windows.Forms.MenuItem
        Me.cancella = New System.Windows.Forms.MenuItem
        Me.gestnote = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.dati_setup = New System.Windows.Forms.MenuItem
        Me.anagr_rproc = New System.Windows.Forms.MenuItem
        Me.uscita = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.Istruzioni = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.ToolBar1 = New System.Windows.Forms.ToolBar
        Me.scheda_1 = New System.Windows.Forms.ToolBarButton
        Me.scheda_2 = New System.Windows.Forms.ToolBarButton
        Me.scheda_3 = New System.Windows.Forms.ToolBarButton
        Me.scheda_2b = New System.Windows.Forms.ToolBarButton
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.gestione, Me.MenuItem2, Me.uscita, Me.MenuItem1})
        '
        'gestione
        '
        Me.gestione.Index = 0
        Me.gestione.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.apri, Me.corrente})
        Me.gestione.Text = "Gestione Programmazioni"
        '
        'apri
        '
        Me.apri.Index = 0
        Me.apri.Text = "Seleziona programmazione"
        '
        'corrente
        '
        Me.corrente.Index = 1
        Me.corrente.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.esporta, Me.importa, Me.importa_xml, Me.gestnote, Me.cancella})
        Me.corrente.Text = "Programmazione corrente"
        '
        'esporta
        '
        Me.esporta.Index = 0
        Me.esporta.Text = "Esporta"
        '
        'importa
        '
        Me.importa.Index = 1
        Me.importa.Text = "Importa da programmazione precedente"
        '
        'importa_xml
        '
        Me.importa_xml.Index = 2
        Me.importa_xml.Text = "Importa da file XML"
        '
        'cancella
        '
        Me.cancella.Index = 4
        Me.cancella.Text = "Cancella"
        '
        'gestnote
        '
        Me.gestnote.Index = 3
        Me.gestnote.Text = "Gestione note schede"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.dati_setup, Me.anagr_rproc})
        Me.MenuItem2.Text = "Gestione Anagrafiche"
        '
        'dati_setup
        '
        Me.dati_setup.Index = 0
        Me.dati_setup.Text = "Amministrazioni"
        '
        'anagr_rproc
        '
        Me.anagr_rproc.Index = 1
        Me.anagr_rproc.Text = "Responsabili procedimento"
        '
        'uscita
        '
        Me.uscita.Index = 2
        Me.uscita.Text = "Exit"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 3
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Istruzioni, Me.MenuItem4, Me.MenuItem3})
        Me.MenuItem1.Text = "?"
        '
        'Istruzioni
        '
        Me.Istruzioni.Index = 0
        Me.Istruzioni.Text = "Istruzioni"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 1
        Me.MenuItem4.Text = "-"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        Me.MenuItem3.Text = "About HiProg3"
        '
        'ToolBar1
        '
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.scheda_1, Me.scheda_2, Me.scheda_3, Me.scheda_2b})
        Me.ToolBar1.ButtonSize = New System.Drawing.Size(59, 36)
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(560, 42)
        Me.ToolBar1.TabIndex = 1
        '
        'scheda_1
        '
        Me.scheda_1.Text = "Scheda 1"
        Me.scheda_1.ToolTipText = "Quadro delle risorse disponibili"
        '
        'scheda_2
        '
        Me.scheda_2.Text = "Scheda 2"
        Me.scheda_2.ToolTipText = "Elenco triennale ed articolazione della copertura finanziaria"
        '
        'scheda_3
        '
        Me.scheda_3.Text = "Scheda 3"
        Me.scheda_3.ToolTipText = "Elenco annuale"
        '
        'scheda_2b
        '
        Me.scheda_2b.Text = "Scheda 2b"
        Me.scheda_2b.ToolTipText = "Elenco dei beni immobili da trasferire ex art. 19 c. 5-ter L. 109/94"
        '
        'FMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(560, 437)
        Me.Controls.Add(Me.ToolBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Menu = Me.MainMenu
        Me.Name = "FMain"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub

End Class
