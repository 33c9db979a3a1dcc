' Windows Forms editor for the annual interventions of the current programme `m_curr_pt`. On load,
' the lookup combo boxes are filled first and then the grid is bound. Selecting a grid row copies
' the hidden key in column 1 into `m_curr_int_trienn`, then `FillForm` loads that record into the
' detail controls and `EnableForm` unlocks them. The save button validates with `VerifyForm`,
' writes through `InsModIntAnn` and reloads the grid when the call returns 0. Each data access
' creates its own `CDatalayer`, and every handler sends run-time errors to `ShowErr`.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms

Partial Public Class FListIntAnn
    ''' <summary>
    ''' A new instance is created before each data call and set to Nothing right after, so no
    ''' instance lives beyond one method.
    ''' </summary>
    Private m_CDatalayer As CDatalayer
    ''' <summary>
    ''' Row count of the last list load; it picks the description column width and decides whether a
    ''' first row is selected.
    ''' </summary>
    Private n_int_ann As Long
    ''' <summary>
    ''' Key of the selected intervention, read from grid column 1; `FillForm` loads by it and
    ''' `btnMod_Click` saves under it.
    ''' </summary>
    Private m_curr_int_trienn As Long
    ''' <summary>
    ''' Holds the person-selection dialog only while `btnRespProc_Click` runs.
    ''' </summary>
    Friend sel_resp_proc As FSelRespProc

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Combos are bound before the grid because the refresh can select a row, and `FillForm` then
    ''' sets `SelectedValue` and `SelectedIndex` on those combos.
    ''' </summary>
    Private Sub FListIntAnn_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo errHandler
        LoadComboBox()
        RefreshListIntAnn()

        Exit Sub
errHandler:
        ShowErr(Err.Number, "FListIntAnn.FListIntAnn_Load", Err.Description)
    End Sub

    ''' <summary>
    ''' Reloads the list for `m_curr_pt` and rebuilds the column layout from scratch each time,
    ''' clearing old styles so repeated refreshes do not stack them.
    ''' </summary>
    Private Sub RefreshListIntAnn()
        On Error GoTo errHandler
        Dim rec1 As DataSet
        m_CDatalayer = New CDatalayer
        rec1 = m_CDatalayer.GetListIntAnn(m_curr_pt)
        m_CDatalayer = Nothing
        n_int_ann = rec1.Tables(0).Rows.Count

        dtgIntAnn.TableStyles.Clear()

        Dim ts As New DataGridTableStyle
        ' A `DataGrid` applies a table style only when `MappingName` equals the bound
        ' `DataTable`'s name; otherwise the grid falls back to default columns.
        ts.MappingName = "Interventi_triennali"

        Dim tc As New DataGridTextBoxColumn
        tc.MappingName = "cod_interv_amm"
        tc.HeaderText = "Cod. Intervento"
        tc.Width = 140
        ts.GridColumnStyles.Add(tc)

        tc = New DataGridTextBoxColumn
        tc.MappingName = "n_progressivo"
        tc.HeaderText = "Progressivo"
        ' Width 0 hides `n_progressivo`, but it stays at column index 1 of this style, which is
        ' where the cell-change handler reads the record key; reordering these columns changes
        ' which value is read.
        tc.Width = 0
        ts.GridColumnStyles.Add(tc)

        tc = New DataGridTextBoxColumn
        tc.MappingName = "order_id"
        tc.HeaderText = "Progressivo"
        tc.Width = 64
        ts.GridColumnStyles.Add(tc)

        tc = New DataGridTextBoxColumn
        tc.MappingName = "descrizione_interv"
        tc.HeaderText = "Descrizione"
        ' Example: 5 rows give a description width of 386, while 12 rows give 370.
        If Me.n_int_ann < 9 Then
            tc.Width = 386
        Else
            tc.Width = 370
        End If
        ts.GridColumnStyles.Add(tc)

        tc = New DataGridTextBoxColumn
        tc.MappingName = "state"
        tc.HeaderText = "stato"
        tc.Width = 60
        ts.GridColumnStyles.Add(tc)

        ts.RowHeadersVisible = False
        dtgIntAnn.TableStyles.Add(ts)

        dtgIntAnn.DataSource = rec1.Tables(0)
        ' Only with at least one row: selecting row 0 and moving the current cell to column 1
        ' loads the first intervention into the form. With an empty list nothing is selected, and
        ' the detail controls keep their previous content.
        If Me.n_int_ann > 0 Then
            dtgIntAnn.Select(0)
            dtgIntAnn.CurrentCell = New DataGridCell(0, 1)
        End If

        rec1 = Nothing
        Exit Sub
errHandler:
        ShowErr(Err.Number, "FListIntAnn.RefreshListIntAnn", Err.Description)
    End Sub

    Private Sub LoadComboBox()
        On Error GoTo errHandler
        ' `r` is a placeholder row {0, "- seleziona -"}; `Rows.Add` fills columns by position, so
        ' each lookup table must have its id first and its name second.
        Dim rec1, rec2 As DataSet
        Dim r(1) As Object


        m_CDatalayer = New CDatalayer
        r(0) = 0
        r(1) = "- seleziona -"

        rec1 = m_CDatalayer.GetFinalita
        ' The placeholder row is appended, not inserted, so it shows last in the list but carries
        ' value 0, which `VerifyForm` treats as nothing chosen.
        rec1.Tables(0).Rows.Add(r)
        Me.finalita.DataSource = rec1.Tables(0)
        Me.finalita.DisplayMember = "nome_finalita"
        Me.finalita.ValueMember = "id_finalita"
        ' Selecting value 0 shows the placeholder until a record sets a real id.
        Me.finalita.SelectedValue = 0L
        rec1 = Nothing

        ' Index 0 is the placeholder and indices 1 to 3 hold the integers 1 to 3; validation
        ' checks the index and save sends the selected item itself.
        Me.priorita.Items.Insert(0, "- seleziona -")
        Me.priorita.Items.Insert(1, 1)
        Me.priorita.Items.Insert(2, 2)
        Me.priorita.Items.Insert(3, 3)
        Me.priorita.SelectedIndex = 0

        rec2 = m_CDatalayer.GetStatiProg
        rec2.Tables(0).Rows.Add(r)
        Me.stati_prog.DataSource = rec2.Tables(0)
        Me.stati_prog.DisplayMember = "nome_stato_prog"
        Me.stati_prog.ValueMember = "id_stato_prog"
        Me.stati_prog.SelectedValue = 0L
        rec2 = Nothing

        ' Quarters are stored as the texts "1°" to "4°"; `FillForm` can show a stored quarter only
        ' if it matches one of these strings exactly.
        Me.trim_inizio.Items.Insert(0, "- seleziona -")
        Me.trim_inizio.Items.Insert(1, "1°")
        Me.trim_inizio.Items.Insert(2, "2°")
        Me.trim_inizio.Items.Insert(3, "3°")
        Me.trim_inizio.Items.Insert(4, "4°")
        Me.trim_inizio.SelectedIndex = 0
        Me.trim_fine.Items.Insert(0, "- seleziona -")
        Me.trim_fine.Items.Insert(1, "1°")
        Me.trim_fine.Items.Insert(2, "2°")
        Me.trim_fine.Items.Insert(3, "3°")
        Me.trim_fine.Items.Insert(4, "4°")
        Me.trim_fine.SelectedIndex = 0
        ' The same instance served both lookup calls and is released only here.
        m_CDatalayer = Nothing
        Exit Sub
errHandler:
        ShowErr(Err.Number, "FListIntAnn.LoadComboBox", Err.Description)
    End Sub

    ''' <summary>
    ''' Discarding every typed character lets the user change this combo, like the four below, only
    ''' by picking an item, so its text is always an item or empty.
    ''' </summary>
    Private Sub finalita_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles finalita.KeyPress
        e.Handled = True
    End Sub

    Private Sub priorita_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles priorita.KeyPress
        e.Handled = True
    End Sub

    Private Sub stati_prog_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles stati_prog.KeyPress
        e.Handled = True
    End Sub

    Private Sub trim_inizio_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles trim_inizio.KeyPress
        e.Handled = True
    End Sub

    Private Sub trim_fine_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles trim_fine.KeyPress
        e.Handled = True
    End Sub
    ''' <summary>
    ''' Loads the record for `m_curr_int_trienn` into the controls. The form is cleared first, so
    ''' null columns or a result other than exactly one row leave placeholders instead of the
    ''' previous record's values.
    ''' </summary>
    Private Sub FillForm()
        On Error GoTo errHandler
        Dim rec1 As DataSet
        m_CDatalayer = New CDatalayer
        rec1 = m_CDatalayer.GetIntAnn(m_curr_int_trienn)
        m_CDatalayer = Nothing

        EmptyForm()

        If rec1.Tables(0).Rows.Count = 1 Then
            descrizione.Text = rec1.Tables(0).Rows(0).Item("descrizione_interv")
            n_prog.Text = rec1.Tables(0).Rows(0).Item("order_id")
            cod_interv_amm.Text = rec1.Tables(0).Rows(0).Item("cod_interv_amm")


            If Not rec1.Tables(0).Rows(0).Item("id_rproc") Is System.DBNull.Value Then
                txtIdRproc.Text = rec1.Tables(0).Rows(0).Item("id_rproc")
            End If

            If Not rec1.Tables(0).Rows(0).Item("cognome_rproc") Is System.DBNull.Value Then
                txtCognome.Text = rec1.Tables(0).Rows(0).Item("cognome_rproc")
            End If

            If Not rec1.Tables(0).Rows(0).Item("nome_rproc") Is System.DBNull.Value Then
                txtNome.Text = rec1.Tables(0).Rows(0).Item("nome_rproc")
            End If

            If Not rec1.Tables(0).Rows(0).Item("cf_rproc") Is System.DBNull.Value Then
                txtCodFisc.Text = rec1.Tables(0).Rows(0).Item("cf_rproc")
            End If

            ' The stored cost is shown formatted by `GetMoneyForUser` in a label, so it cannot be
            ' edited here.
            lblImporto.Text = GetMoneyForUser(rec1.Tables(0).Rows(0).Item("costo_stimato_1"))


            ' Values of 0 or less keep the placeholder set by `EmptyForm`.
            If Not rec1.Tables(0).Rows(0).Item("finalita") Is System.DBNull.Value Then
                If rec1.Tables(0).Rows(0).Item("finalita") > 0 Then
                    Me.finalita.SelectedValue = rec1.Tables(0).Rows(0).Item("finalita")
                End If
            End If


            ' Only "Y" selects Yes and any other value selects No; a null keeps the Yes default
            ' from `EmptyForm`.
            If Not rec1.Tables(0).Rows(0).Item("conf_urbanistica") Is System.DBNull.Value Then
                If rec1.Tables(0).Rows(0).Item("conf_urbanistica") = "Y" Then
                    radio_urb_si.Checked = True
                Else
                    radio_urb_no.Checked = True
                End If
            End If

            If Not rec1.Tables(0).Rows(0).Item("conf_ambientale") Is System.DBNull.Value Then
                If rec1.Tables(0).Rows(0).Item("conf_ambientale") = "Y" Then
                    radio_amb_si.Checked = True
                Else
                    radio_amb_no.Checked = True
                End If
            End If

            Dim i As Long
            ' Example: a stored 2 becomes "2", matches the item at index 2 and selects it; a value
            ' outside 1 to 3 leaves the placeholder at index 0.
            If Not rec1.Tables(0).Rows(0).Item("priorita") Is System.DBNull.Value Then
                For i = 0 To 3
                    ' The stored priority is compared as text: the "- seleziona -" item is no number.
                    If Me.priorita.Items(i) = CStr(rec1.Tables(0).Rows(0).Item("priorita")) Then
                        priorita.SelectedIndex = i
                    End If
                Next i
            End If

            If Not rec1.Tables(0).Rows(0).Item("stato_progettazione") Is System.DBNull.Value Then
                If rec1.Tables(0).Rows(0).Item("stato_progettazione") > 0 Then
                    Me.stati_prog.SelectedValue = rec1.Tables(0).Rows(0).Item("stato_progettazione")
                End If
            End If

            If Not rec1.Tables(0).Rows(0).Item("anno_inizio_lav") Is System.DBNull.Value Then
                Me.anno_inizio.Text = rec1.Tables(0).Rows(0).Item("anno_inizio_lav")
            End If

            If Not rec1.Tables(0).Rows(0).Item("trim_inizio_lav") Is System.DBNull.Value Then
                ' Matching is on item text, so a stored "3°" selects index 3, while any other text
                ' leaves index 0.
                For i = 0 To 4
                    If Me.trim_inizio.Items(i) = rec1.Tables(0).Rows(0).Item("trim_inizio_lav") Then
                        trim_inizio.SelectedIndex = i
                    End If
                Next i
            End If

            If Not rec1.Tables(0).Rows(0).Item("anno_fine_lav") Is System.DBNull.Value Then
                Me.anno_fine.Text = rec1.Tables(0).Rows(0).Item("anno_fine_lav")
            End If

            If Not rec1.Tables(0).Rows(0).Item("trim_fine_lav") Is System.DBNull.Value Then
                For i = 0 To 4
                    If Me.trim_fine.Items(i) = rec1.Tables(0).Rows(0).Item("trim_fine_lav") Then
                        trim_fine.SelectedIndex = i
                    End If
                Next i
            End If
        End If

        rec1 = Nothing
        Exit Sub
errHandler:
        ShowErr(Err.Number, "FListIntAnn.FillForm", Err.Description)
    End Sub

    ''' <summary>
    ''' Group boxes and the save button are switched together, so the save button is available
    ''' exactly when the detail fields are editable.
    ''' </summary>
    Private Sub EnableForm()
        On Error GoTo errHandler

        Me.gb_oggetto.Enabled = True
        Me.gb_resp_proc.Enabled = True
        Me.gb_importo.Enabled = True
        Me.gb_finalita.Enabled = True
        Me.gb_conformita.Enabled = True
        Me.gb_priorita.Enabled = True
        Me.gb_stato_prog.Enabled = True
        Me.gb_tempi.Enabled = True
        Me.btnMod.Enabled = True
        Exit Sub
errHandler:
        ShowErr(Err.Number, "FListIntAnn.EnableForm", Err.Description)
    End Sub

    Private Sub DisableForm()
        On Error GoTo errHandler

        Me.gb_oggetto.Enabled = False
        Me.gb_resp_proc.Enabled = False
        Me.gb_importo.Enabled = False
        Me.gb_finalita.Enabled = False
        Me.gb_conformita.Enabled = False
        Me.gb_priorita.Enabled = False
        Me.gb_stato_prog.Enabled = False
        Me.gb_tempi.Enabled = False
        Me.btnMod.Enabled = False
        Exit Sub
errHandler:
        ShowErr(Err.Number, "FListIntAnn.DisableForm", Err.Description)
    End Sub

    ''' <summary>
    ''' Resets every detail control to its placeholder or default. Both radio pairs fall back to
    ''' Yes, so a record with a null conformity value displays as Yes.
    ''' </summary>
    Private Sub EmptyForm()
        On Error GoTo errHandler
        descrizione.Text = ""
        n_prog.Text = ""
        cod_interv_amm.Text = ""

        txtIdRproc.Text = ""
        txtCognome.Text = ""
        txtNome.Text = ""
        txtCodFisc.Text = ""
        lblImporto.Text = ""

        finalita.SelectedValue = 0L

        radio_urb_si.Checked = True
        radio_amb_si.Checked = True
        priorita.SelectedIndex = 0

        stati_prog.SelectedValue = 0L

        anno_inizio.Text = ""
        trim_inizio.SelectedIndex = 0
        anno_fine.Text = ""
        trim_fine.SelectedIndex = 0
        Exit Sub
errHandler:
        ShowErr(Err.Number, "FListIntAnn.EmptyForm", Err.Description)
    End Sub

    ''' <summary>
    ''' Saves the edited intervention only when all validations pass; nothing is written otherwise.
    ''' </summary>
    Private Sub btnMod_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMod.Click
        On Error GoTo errHandler
        If Me.VerifyForm Then
            Dim err_num As Long
            Dim sUrb, sAmb As String

            ' Radios are turned into the "Y"/"N" flags that `FillForm` reads back.
            If radio_urb_si.Checked Then
                sUrb = "Y"
            Else
                sUrb = "N"
            End If

            If radio_amb_si.Checked Then
                sAmb = "Y"
            Else
                sAmb = "N"
            End If

            m_CDatalayer = New CDatalayer
            ' Priority goes as the selected integer and the quarters as their display text, such
            ' as "2°"; the responsible person is passed only by the id in `txtIdRproc`.
            err_num = m_CDatalayer.InsModIntAnn(m_curr_pt, m_curr_int_trienn, sUrb, sAmb, stati_prog.SelectedValue, _
            finalita.SelectedValue, priorita.SelectedItem, trim_inizio.Text, anno_inizio.Text, trim_fine.Text, anno_fine.Text, txtIdRproc.Text)
            m_CDatalayer = Nothing

            ' A nonzero result skips the refresh, so the grid keeps showing the data as it was
            ' before the save.
            If err_num = 0 Then
                RefreshListIntAnn()
            End If
        End If
        Exit Sub
errHandler:
        ShowErr(Err.Number, "FListIntAnn.btnMod_Click", Err.Description)
    End Sub

    ''' <summary>
    ''' Runs every check without stopping at the first failure, so the user gets one alert per
    ''' problem; returns True only when none failed, and False if an error is raised.
    ''' </summary>
    Private Function VerifyForm() As Boolean
        On Error GoTo errHandler
        Dim bRet As Boolean
        bRet = True

        If txtIdRproc.Text = "" Then
            ShowAlert(OBBL_SEL_RPROC)
            bRet = False
        End If

        ' The placeholder carries 0 and fails this test; only a positive lookup id passes.
        If Not finalita.SelectedValue > 0 Then
            ShowAlert(OBBL_FINALITA)
            bRet = False
        End If

        ' Index 0 is the placeholder and -1 means no selection; both fail.
        If priorita.SelectedIndex <= 0 Then
            ShowAlert(OBBL_PRIORITA)
            bRet = False
        End If

        If Not stati_prog.SelectedValue > 0 Then
            ShowAlert(OBBL_STATO_PROG)
            bRet = False
        End If


        If anno_inizio.Text = "" Then
            ShowAlert(OBBL_ANNO_INIZIO)
            bRet = False
        Else
            ' Only numeric form is checked: "12a" is rejected and "12" is accepted, with no range
            ' or start-before-end comparison.
            If Not IsNumeric(anno_inizio.Text) Then
                ShowAlert(NOT_NUM_ANNO_INIZIO)
                bRet = False
            End If
        End If

        ' Testing the text covers both an empty combo and the placeholder entry.
        If trim_inizio.Text = "" Or trim_inizio.Text = "- seleziona -" Then
            ShowAlert(OBBL_TRIM_INIZIO)
            bRet = False
        End If

        If anno_fine.Text = "" Then
            ShowAlert(OBBL_ANNO_FINE)
            bRet = False
        Else
            If Not IsNumeric(anno_fine.Text) Then
                ShowAlert(NOT_NUM_ANNO_FINE)
                bRet = False
            End If
        End If

        If trim_fine.Text = "" Or trim_fine.Text = "- seleziona -" Then
            ShowAlert(OBBL_TRIM_FINE)
            bRet = False
        End If

        Return bRet
errHandler:
        ShowErr(Err.Number, "FListIntAnn.VerifyForm", Err.Description)
        Return False
    End Function

    ''' <summary>
    ''' Runs on every current-cell change, including the one caused by `RefreshListIntAnn`. It reads
    ''' the hidden `n_progressivo` column of the current row as the key, then fills and unlocks the
    ''' form.
    ''' </summary>
    Private Sub dtgIntAnn_CurrentCellChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtgIntAnn.CurrentCellChanged
        On Error GoTo errHandler
        m_curr_int_trienn = dtgIntAnn.Item(Me.dtgIntAnn.CurrentRowIndex, 1)
        FillForm()
        EnableForm()
        Exit Sub
errHandler:
        ShowErr(Err.Number, "FListIntAnn.dtgIntTrienn_CurrentCellChanged", Err.Description)
    End Sub

    ''' <summary>
    ''' Shows the selection dialog modally, then asks it for the chosen person. Only a positive id
    ''' replaces the four person fields with the id and the three strings passed to
    ''' `GetNewRespProc`; any other result leaves the current person in place.
    ''' </summary>
    Private Sub btnRespProc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRespProc.Click
        Dim n_resp_proc As Long
        Dim nome, cognome, cod_fisc As String
        On Error GoTo errHandler

        sel_resp_proc = New FSelRespProc
        sel_resp_proc.ShowDialog(Me)
        n_resp_proc = sel_resp_proc.GetNewRespProc(cod_fisc, nome, cognome)
        sel_resp_proc.Close()
        sel_resp_proc = Nothing

        If n_resp_proc > 0 Then
            txtIdRproc.Text = n_resp_proc
            txtNome.Text = nome
            txtCognome.Text = cognome
            txtCodFisc.Text = cod_fisc
        End If

        Exit Sub
errHandler:
        ShowErr(Err.Number, "FListIntAnn.btnRespProc_Click", Err.Description)
    End Sub

    ''' <summary>
    ''' Opens the print dialog modally and disposes of it once the user closes it.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        On Error GoTo errHandler

        Dim printIntAnn As FPrintIntAnn

        printIntAnn = New FPrintIntAnn
        printIntAnn.ShowDialog(Me)
        printIntAnn.Dispose()
        Exit Sub
errHandler:
        ShowErr(Err.Number, "FListIntAnn.btnPrint_Click ", Err.Description)
    End Sub

    ''' <summary>
    ''' Opens the export dialog modally; control returns only after the user closes it.
    ''' </summary>
    Private Sub btnExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExport.Click
        On Error GoTo errHandler

        Dim exportIntAnn As FExportIntAnn

        exportIntAnn = New FExportIntAnn
        exportIntAnn.ShowDialog(Me)
        Exit Sub
errHandler:
        ShowErr(Err.Number, "FListIntAnn.btnExport_Click ", Err.Description)
    End Sub

End Class
