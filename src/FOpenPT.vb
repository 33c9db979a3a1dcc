''' <summary>
''' Lets the user pick an administration in one grid and then either open one of its three-year
''' programmes from a second grid or create a new one for a given starting year. Moving the current
''' cell in the administrations grid stores the row's hidden id in m_curr_amm, and that triggers the
''' programmes grid to reload. Opening or creating a programme leaves its id in m_curr_pt and closes
''' the form. Neither m_curr_amm nor m_curr_pt is declared in this file. Each data access creates a
''' fresh CDatalayer and drops it right after one call.
''' </summary>
Public Class FOpenPT

    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        'Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent

    End Sub

    ''' <summary>
    ''' Holds a value only for the duration of a single data call; every method sets it back to
    ''' Nothing immediately afterwards.
    ''' </summary>
    Private m_CDatalayer As CDatalayer
    ''' <summary>
    ''' Row counts from the last load of each grid; n_pt gates opening, and both pick a column
    ''' width.
    ''' </summary>
    Private n_pt, n_amm As Long
    ''' <summary>
    ''' Replaced by a new instance before every ShowDialog in bt_gest_amm_Click.
    ''' </summary>
    Friend setup_amm As New FSetupAmm

    Private Sub FOpenPT_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo errHandler

        ' True builds the grid's table style; later reloads pass False so the style is not added a
        ' second time.
        LoadAmministrazioni(True)

        Exit Sub
errHandler:
        ShowErr(Err.Number, "FOpenPT.FOpenPT_Load", Err.Description)

    End Sub

    Private Sub open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles open.Click
        On Error GoTo errHandler

        ' With zero programmes there is no row to read, so the alert is shown instead.
        If n_pt > 0 Then
            ' Column 1 is the zero-width pt_id column, so the id comes from the hidden cell of the
            ' current row; the form closes only for a positive id.
            m_curr_pt = dtgPT.Item(dtgPT.CurrentRowIndex, 1)

            If m_curr_pt > 0 Then
                Me.Close()
            End If
        Else
            ShowAlert(NOT_EXIST_PT)
        End If

        Exit Sub
errHandler:
        ShowErr(Err.Number, "FOpenPT.open_Click", Err.Description)

    End Sub

    Private Sub rbOpen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOpen.CheckedChanged
        On Error GoTo errHandler

        ' rbNew_CheckedChanged applies the same two states, so whichever button raises the event,
        ' the controls end up consistent.
        If rbOpen.Checked Then
            dtgPT.Enabled = True
            open.Enabled = True

            lblAnno.Enabled = False
            txtAnno.Enabled = False
            btnCrea.Enabled = False
        Else
            lblAnno.Enabled = True
            txtAnno.Enabled = True
            btnCrea.Enabled = True

            dtgPT.Enabled = False
            open.Enabled = False
        End If

        Exit Sub
errHandler:
        ShowErr(Err.Number, "FOpenPT.rbOpen_CheckedChanged", Err.Description)

    End Sub

    Private Sub rbNew_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbNew.CheckedChanged
        On Error GoTo errHandler

        If rbNew.Checked Then
            lblAnno.Enabled = True
            txtAnno.Enabled = True
            btnCrea.Enabled = True

            dtgPT.Enabled = False
            open.Enabled = False
        Else
            dtgPT.Enabled = True
            open.Enabled = True

            lblAnno.Enabled = False
            txtAnno.Enabled = False
            btnCrea.Enabled = False
        End If

        Exit Sub
errHandler:
        ShowErr(Err.Number, "FOpenPT.rbNew_CheckedChanged", Err.Description)

    End Sub

    Private Sub btnCrea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCrea.Click
        Dim lngNewPtId As Long

        On Error GoTo errHandler

        If txtAnno.Text = "" Then
            ShowAlert(OBBL_ANNO_INIZ)
            Exit Sub
        End If

        ' IsNumeric also accepts values such as "2010.6", which CLng below rounds to 2011.
        If Not IsNumeric(txtAnno.Text) Then
            ShowAlert(NOT_NUM_ANNO_INIZ)
            Exit Sub
        End If

        ' With no administration chosen, the click does nothing and shows no message.
        If m_curr_amm <= 0 Then Exit Sub

        m_CDatalayer = New CDatalayer
        ' A result of 0 takes lngNewPtId as the current programme, and -2 means the year already
        ' exists.
        Dim lngRes As Long = m_CDatalayer.CreatePT(CLng(txtAnno.Text), m_curr_amm, lngNewPtId)
        m_CDatalayer = Nothing

        ' Any result other than the two handled here is ignored and the form stays open.
        Select Case lngRes
            Case 0
                'tutto ok
                m_curr_pt = lngNewPtId
                MsgBox("Programmazione triennale creata con successo!", MsgBoxStyle.Information)
                Me.Close()
            Case ERR_ALREADY_EXIST_PT
                ShowAlert(DESC_ERR_ALREADY_EXIST_PT)
        End Select

        Exit Sub
errHandler:
        ShowErr(Err.Number, "FOpenPT.btnCrea_Click", Err.Description)

    End Sub

    Private Sub LoadAmministrazioni(ByVal IsFirst As Boolean)
        On Error GoTo ehLoadLista

        Dim dsAmm As DataSet

        m_CDatalayer = New CDatalayer()

        dsAmm = m_CDatalayer.GetAmministrazioni()

        m_CDatalayer = Nothing

        n_amm = dsAmm.Tables(0).Rows.Count

        If IsFirst Then
            Dim tsAmm As New DataGridTableStyle

            tsAmm.MappingName = "Amministrazioni"

            Dim tcColonna As DataGridTextBoxColumn

            tcColonna = New DataGridTextBoxColumn
            tcColonna.MappingName = "cod_fisc"
            tcColonna.HeaderText = "Codice Fiscale"
            tcColonna.Width = 100
            tsAmm.GridColumnStyles.Add(tcColonna)

            tcColonna = New DataGridTextBoxColumn
            tcColonna.MappingName = "denominazione"
            tcColonna.HeaderText = "Denominazione"
            ' With 5 administrations the name column is 232 wide; with 6 or more it shrinks to
            ' 216.
            If n_amm < 6 Then
                tcColonna.Width = 232
            Else
                tcColonna.Width = 216
            End If
            tsAmm.GridColumnStyles.Add(tcColonna)

            tcColonna = New DataGridTextBoxColumn
            tcColonna.MappingName = "aa_id"
            tcColonna.HeaderText = "aa_id"
            ' Zero width hides aa_id, but it stays at column index 2, which
            ' dtgAmm_CurrentCellChanged reads.
            tcColonna.Width = 0
            tsAmm.GridColumnStyles.Add(tcColonna)

            tsAmm.RowHeadersVisible = False

            dtgAmm.TableStyles.Add(tsAmm)
        End If
        dtgAmm.DataSource = dsAmm.Tables(0)
        If n_amm > 0 Then
            ' When this changes the current cell it raises CurrentCellChanged, which loads the
            ' first administration's programmes without a click.
            dtgAmm.CurrentCell = New DataGridCell(0, 1)
        End If

        dsAmm = Nothing

        Exit Sub
ehLoadLista:
        ShowErr(Err.Number, "FListIntTrienn.LoadAmministrazioni", Err.Description)

    End Sub

    Private Sub LoadPT()
        On Error GoTo ehLoadLista

        Dim dsInt As DataSet

        If m_curr_amm <= 0 Then Exit Sub

        m_CDatalayer = New CDatalayer()

        dsInt = m_CDatalayer.GetListPT(m_curr_amm)

        m_CDatalayer = Nothing

        n_pt = dsInt.Tables(0).Rows.Count

        ' The style is looked up by mapping name because LoadPT runs again on every administration
        ' change.
        If Not dtgPT.TableStyles.Contains("Programmazioni_Triennali") Then
            Dim tsInt As New DataGridTableStyle

            tsInt.MappingName = "Programmazioni_Triennali"
            Dim tcColonna As DataGridTextBoxColumn

            tcColonna = New DataGridTextBoxColumn
            tcColonna.MappingName = "anno_elenco_annuale"
            tcColonna.HeaderText = "Anno inizio"
            If n_pt < 6 Then
                tcColonna.Width = 111
            Else
                tcColonna.Width = 95
            End If
            tsInt.GridColumnStyles.Add(tcColonna)

            tcColonna = New DataGridTextBoxColumn
            tcColonna.MappingName = "pt_id"
            tcColonna.HeaderText = ""
            tcColonna.Width = 0
            tsInt.GridColumnStyles.Add(tcColonna)

            tsInt.RowHeadersVisible = False

            dtgPT.TableStyles.Add(tsInt)
        End If

        dtgPT.DataSource = dsInt.Tables(0)
        If n_pt > 0 Then
            ' Checking a radio button raises its CheckedChanged handler, which enables the
            ' matching controls; with no programmes the user is switched to creation.
            dtgPT.Select(0)
            rbOpen.Checked = True
        Else
            rbNew.Checked = True
        End If
        dsInt = Nothing

        Exit Sub
ehLoadLista:
        ShowErr(Err.Number, "FListIntTrienn.LoadPT", Err.Description)

    End Sub

    Private Sub bt_gest_amm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_gest_amm.Click
        On Error GoTo errHandler

        setup_amm = New FSetupAmm
        ' The dialog is modal, so the list is reloaded only after it closes, with False to keep
        ' the existing style.
        setup_amm.ShowDialog(Me)

        Call LoadAmministrazioni(False)

        Exit Sub
errHandler:
        ShowErr(Err.Number, "FOpenPT.bt_gest_amm_Click", Err.Description)

    End Sub

    Private Sub dtgAmm_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtgAmm.CurrentCellChanged
        On Error GoTo errHandler

        ' Column 2 is the hidden aa_id; the programmes panel becomes usable only once an
        ' administration is chosen.
        m_curr_amm = dtgAmm.Item(dtgAmm.CurrentRowIndex, 2)
        PanelPT.Enabled = True

        Call LoadPT()

        Exit Sub
errHandler:
        ShowErr(Err.Number, "FOpenPT.dtgAmm_CurrentCellChanged", Err.Description)

    End Sub
End Class
