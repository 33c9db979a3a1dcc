' Main window of a Windows Forms MDI application: it runs the startup sequence and sends menu and
' toolbar commands to schedule child forms and modal dialogs. On load it checks for an image file
' beside the executable, shows a splash, opens the database through CDatalayer and then shows the
' programme chooser. If a positive m_curr_pt is set after that, it reopens the schedule named by
' the LAST_FORM_VISITED setting. Toolbar buttons store that name and replace every MDI child with
' the chosen schedule. The title is rebuilt from the shared m_curr_pt and m_curr_amm values
' whenever the window gets focus, is activated or changes its enabled state.
Option Explicit On 
Imports System.Threading
Partial Public Class FMain
    ''' <summary>
    ''' FMain_GotFocus replaces this with a new instance on each title refresh and sets it to
    ''' Nothing on its normal paths, so other handlers cannot rely on it staying assigned after
    ''' load.
    ''' </summary>
    Private m_CDatalayer As CDatalayer

    <STAThread()> _
    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New FMain())
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Every handler assigns a new instance to its field before calling Show or ShowDialog, so a
    ''' form that was closed earlier is not shown again.
    ''' </summary>
    Friend open_pt As New FOpenPT
    Friend q_econ As New FQuadroRisorse
    Friend list_int_trienn As New FListIntTrienn
    Friend list_int_ann As New FListIntAnn
    Friend list_beni_imm As New FListBeniImm
    Friend about_pt As New FAboutPT
    Friend del_pt As New FDelPT
    Friend export_pt As New FExportPT
    Friend guida_pt As New FIstruzioni
    Friend import_previous As New FImpPrevious
    Friend setup_amm As New FSetupAmm
    Friend sel_rproc As New FSelRespProc
    Friend gest_note As New FNote

    Friend import_xml As New FImport

    Private Sub FMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrorHandler
        ' When the image is missing, Close and Application.Exit end the program and Exit Sub keeps
        ' the database code from running.
        If Not ExistFile(Application.StartupPath & "\" & IMG_NAME) Then
            ShowErr(ERR_NO_IMG, "HiProg3", DESC_ERR_NO_IMG)
            Me.Close()
            Application.Exit()
            Exit Sub
        End If
        ' Hiding, showing the splash, then Show and Refresh paints the main window before
        ' Thread.Sleep blocks this UI thread for SLEEP_START_TIME and the connection is opened.
        Me.Hide()
        ShowSplash()
        Me.Show()
        Me.Refresh()
        Thread.Sleep(SLEEP_START_TIME)

        ' Avvia connessione al DB
        m_CDatalayer = New CDatalayer()
        ' The return code of InitCnn picks the path. Zero runs setup and the chooser. A missing
        ' driver exits. A missing database only reports, which leaves the window open with no
        ' programme. Any other code reports whatever the Err object currently holds.
        Select Case m_CDatalayer.InitCnn()
            Case ERR_OLEDB_DRIVER_NOT_FOUND
                ShowErr(ERR_OLEDB_DRIVER_NOT_FOUND, "HiProg3", DESC_ERR_OLEDB_DRIVER_NOT_FOUND)
                Application.Exit()
            Case 0
                SetSetupValue()
                open_pt = New FOpenPT()
                open_pt.ShowDialog(Me)
                ' With no positive programme id, no schedule opens, and the toolbar and guarded
                ' menu items show an alert until one is chosen through apri.
                If m_curr_pt <= 0 Then Exit Select

                ' The saved button text picks the form. The default "" and a saved "Scheda 1" both
                ' fall to Case Else, so a first run opens FQuadroRisorse.
                Dim nome_ultima_scheda As String = GetSetting(Application.ProductName, "Settings", "LAST_FORM_VISITED", "")
                Select Case nome_ultima_scheda
                    Case "Scheda 2"
                        CloseAllForms()
                        list_int_trienn = New FListIntTrienn()
                        list_int_trienn.MdiParent = Me
                        list_int_trienn.Show()
                    Case "Scheda 3"
                        CloseAllForms()
                        list_int_ann = New FListIntAnn()
                        list_int_ann.MdiParent = Me
                        list_int_ann.Show()
                    Case "Scheda 2b"
                        CloseAllForms()
                        list_beni_imm = New FListBeniImm()
                        list_beni_imm.MdiParent = Me
                        list_beni_imm.Show()
                    Case Else
                        CloseAllForms()
                        q_econ = New FQuadroRisorse()
                        q_econ.MdiParent = Me
                        q_econ.Show()
                End Select
            Case ERR_NO_DB
                ShowErr(ERR_NO_DB, "HiProg3", DESC_ERR_NO_DB)
            Case Else
                ShowErr(Err().Number, Err().Source, Err().Description)
        End Select
        Exit Sub
ErrorHandler:
        ShowErr(Err().Number, "FMain.FMain_Load", Err().Description)
    End Sub

    Private Sub esci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Finalize()
    End Sub

    Private Sub apri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles apri.Click
        On Error GoTo ErrorHandler

        CloseAllForms()
        ' The ids are copied before the chooser runs so they can be compared with the values it
        ' leaves behind.
        Dim lngOpenPt As Long = m_curr_pt, lngOpenAmm As Long = m_curr_amm
        open_pt = New FOpenPT()
        open_pt.ShowDialog(Me)
        ' Each row shown in the chooser made its administration current: closed without Apri or
        ' Crea, the administration of the programme that stays open is current again. The title,
        ' already set when this window was enabled again, is set once more.
        If m_curr_pt = lngOpenPt Then
            m_curr_amm = lngOpenAmm
            FMain_GotFocus(Me, EventArgs.Empty)
        End If

        Exit Sub
ErrorHandler:
        ShowErr(Err().Number, "FMain.apri_Click", Err().Description)
    End Sub

    Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        On Error GoTo ErrorHandler

        ' The guard comes before SaveSetting, so a click made with no programme selected does not
        ' change the remembered schedule.
        If Not m_curr_pt > 0 Then
            ShowAlert(NOT_YET_SEL_PT)
            Exit Sub
        End If
        ' The text is saved before it is matched. An unknown text is reported below but still
        ' stored, and on the next start FMain_Load sends it to Case Else and opens FQuadroRisorse.
        ' Button texts must therefore match the cases here and in FMain_Load.
        SaveSetting(Application.ProductName, "Settings", "LAST_FORM_VISITED", e.Button.Text)

        Select Case e.Button.Text
            Case "Scheda 1"
                CloseAllForms()
                q_econ = New FQuadroRisorse()
                q_econ.MdiParent = Me
                q_econ.Show()
            Case "Scheda 2"
                CloseAllForms()
                list_int_trienn = New FListIntTrienn()
                list_int_trienn.MdiParent = Me
                list_int_trienn.Show()
            Case "Scheda 3"
                CloseAllForms()
                list_int_ann = New FListIntAnn()
                list_int_ann.MdiParent = Me
                list_int_ann.Show()
            Case "Scheda 2b"
                CloseAllForms()
                list_beni_imm = New FListBeniImm()
                list_beni_imm.MdiParent = Me
                list_beni_imm.Show()
            Case Else
                ShowErr(ERR_SCHEDA_NOT_FOUND, "FMain.ToolBar1_ButtonClick", DESC_ERR_SCHEDA_NOT_FOUND)
        End Select

        Exit Sub
ErrorHandler:
        ShowErr(Err().Number, "FMain.ToolBar1_ButtonClick", Err().Description)
    End Sub

    Private Sub CloseAllForms()
        On Error GoTo ErrorHandler
        ' Index 0 is closed each time because a closed child leaves the MdiChildren array. The
        ' loop ends only once every child has closed.
        While MdiChildren.Length > 0
            MdiChildren(0).Close()
        End While
        Exit Sub
ErrorHandler:
        ShowErr(Err().Number, "FMain.CloseAllForms", Err().Description)
    End Sub

    ''' <summary>
    ''' Like the instructions, setup and responsible-person dialogs, this neither closes the MDI
    ''' children nor requires a selected programme.
    ''' </summary>
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        On Error GoTo ErrorHandler

        about_pt = New FAboutPT()
        about_pt.ShowDialog(Me)

        Exit Sub
ErrorHandler:
        ShowErr(Err().Number, "FMain.MenuItem3_Click", Err().Description)
    End Sub

    Private Sub cancella_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancella.Click
        On Error GoTo ErrorHandler

        ' Children are closed before the programme check, so they close even when the alert is
        ' then shown. The export, import, notes and XML import handlers follow the same order.
        CloseAllForms()
        If Not m_curr_pt > 0 Then
            ShowAlert(NOT_YET_SEL_PT)
            Exit Sub
        End If
        del_pt = New FDelPT()
        del_pt.ShowDialog(Me)

        Exit Sub
ErrorHandler:
        ShowErr(Err().Number, "FMain.cancella_Click", Err().Description)
    End Sub

    Private Sub esporta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles esporta.Click
        On Error GoTo ErrorHandler

        CloseAllForms()
        If Not m_curr_pt > 0 Then
            ShowAlert(NOT_YET_SEL_PT)
            Exit Sub
        End If
        export_pt = New FExportPT()
        export_pt.ShowDialog(Me)

        Exit Sub
ErrorHandler:
        ShowErr(Err().Number, "FMain.esporta_Click", Err().Description)
    End Sub

    Private Sub uscita_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uscita.Click
        On Error GoTo ErrorHandler

        ' Application.Exit closes every open form and ends the message loop started in Main.
        Application.Exit()

        Exit Sub
ErrorHandler:
        ShowErr(Err().Number, "FMain.uscita_Click", Err().Description)
    End Sub

    ''' <summary>
    ''' The title is rebuilt from ProductName on each of the three events. For example, a year of
    ''' 100 appends " - Programmazione triennale attiva: 100/102", covering the year and the two
    ''' after it.
    ''' </summary>
    Private Sub FMain_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus, MyBase.Activated, MyBase.EnabledChanged
        On Error GoTo ErrorHandler

        m_CDatalayer = New CDatalayer()

        ' Setta come default il titolo presente nelle project properties
        Me.Text = Application.ProductName
        ' The jump to ResetDatalayer makes every normal exit, with or without a programme, release
        ' the data layer created above.
        If m_curr_pt <= 0 Then
            GoTo ResetDatalayer
        End If
        ' Appende in coda il titolo della PT attiva
        Dim anno As Long
        anno = m_CDatalayer.GetAnnoByPTId(m_curr_pt)
        Me.Text = Me.Text & " - Programmazione triennale attiva: " & anno & "/" & anno + 2
        If Not m_curr_amm > 0 Then
            GoTo ResetDatalayer
        End If
        Dim rs As DataSet
        rs = m_CDatalayer.GetAmministrazione(m_curr_amm)
        ' The administration name is appended only when exactly one row comes back. Zero or
        ' several rows leave the title with the programme part only.
        If rs.Tables(0).Rows.Count = 1 Then
            Me.Text = Me.Text & " - Amministrazione: " & rs.Tables(0).Rows(0).Item("denominazione")
        End If
        rs = Nothing
ResetDatalayer:
        m_CDatalayer = Nothing

        Exit Sub
' An error jumps here past ResetDatalayer, so the data layer created above stays assigned.
ErrorHandler:
        ShowErr(Err().Number, "FMain.FMain_GotFocus", Err().Description)
    End Sub

    Private Sub Istruzioni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Istruzioni.Click
        On Error GoTo ErrorHandler

        guida_pt = New FIstruzioni()
        guida_pt.ShowDialog(Me)

        Exit Sub
ErrorHandler:
        ShowErr(Err().Number, "FMain.Istruzioni_Click", Err().Description)
    End Sub

    Private Sub importa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles importa.Click
        On Error GoTo ErrorHandler

        CloseAllForms()
        If Not m_curr_pt > 0 Then
            ShowAlert(NOT_YET_SEL_PT)
            Exit Sub
        End If
        import_previous = New FImpPrevious()
        import_previous.ShowDialog(Me)

        Exit Sub
ErrorHandler:
        ShowErr(Err().Number, "FMain.importa_Click", Err().Description)
    End Sub

    Private Sub dati_setup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dati_setup.Click
        On Error GoTo ErrorHandler

        setup_amm = New FSetupAmm()
        setup_amm.ShowDialog(Me)

        Exit Sub
ErrorHandler:
        ShowErr(Err().Number, "FMain.dati_setup_Click", Err().Description)
    End Sub

    Private Sub anagr_rproc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles anagr_rproc.Click
        On Error GoTo ErrorHandler

        sel_rproc = New FSelRespProc()
        sel_rproc.ShowDialog(Me)

        Exit Sub
ErrorHandler:
        ShowErr(Err().Number, "FMain.anagr_rproc_Click", Err().Description)
    End Sub

    Private Sub gestnote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gestnote.Click
        On Error GoTo ErrorHandler

        CloseAllForms()
        If Not m_curr_pt > 0 Then
            ShowAlert(NOT_YET_SEL_PT)
            Exit Sub
        End If
        gest_note = New FNote()
        gest_note.ShowDialog(Me)

        Exit Sub
ErrorHandler:
        ShowErr(Err().Number, "FMain.gestnote_Click", Err().Description)
    End Sub

    Private Sub importa_xml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles importa_xml.Click
        On Error GoTo ErrorHandler
        CloseAllForms()
        ' As with the other import commands, the dialog opens only after the children are closed
        ' and a programme is selected.
        If Not m_curr_pt > 0 Then
            ShowAlert(NOT_YET_SEL_PT)
            Exit Sub
        End If
        import_xml = New FImport()
        import_xml.ShowDialog(Me)

        Exit Sub
ErrorHandler:
        ShowErr(Err().Number, "FMain.importa_xml_Click", Err().Description)
    End Sub
End Class
