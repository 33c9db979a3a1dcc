''' <summary>
''' A Windows Forms screen that lists the three-year interventions (Interventi_triennali) belonging
''' to m_curr_pt, loads the selected one into an edit panel, and lets the user create, save, delete,
''' reorder, print and export them. On load the lookup combos are filled first, then the grid;
''' choosing a grid row stores its hidden progressive number in m_curr_int_trienn, and FillForm and
''' EnableForm then show that record. Saving runs VerifyForm, then CanInsModIntTrienn, then
''' CDatalayer.InsModIntTrienn, and refreshes the grid only when every data call returns 0. A
''' progressive of 0 means a record that has not been saved yet. Each method that touches data
''' creates its own CDatalayer in the shared field m_CDatalayer and clears it afterwards, and errors
''' go to ShowErr through On Error handlers.
''' </summary>
Public Class FListIntTrienn

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region " Dichiarazioni "
    ''' <summary>
    ''' Shared by every data-access method: each one assigns a fresh CDatalayer here and sets it to
    ''' Nothing when done, so a method that calls RefreshListIntTrienn or FillForm in the middle of
    ''' its work will find the field cleared afterwards.
    ''' </summary>
    Private m_CDatalayer As CDatalayer
    ''' <summary>
    ''' Row count from the last RefreshListIntTrienn; it is used only to size the description
    ''' column.
    ''' </summary>
    Private n_int_trienn As Long
    ''' <summary>
    ''' Progressive number (n_progressivo, the second grid column) of the intervention shown in the
    ''' panel; 0 means a new record, which CanInsModIntTrienn lets through without checks and
    ''' InsModIntTrienn receives as the key to save under.
    ''' </summary>
    Private m_curr_int_trienn As Long
    ''' <summary>
    ''' Holds the ISTAT-code picker only while btnCodIstat_Click is running.
    ''' </summary>
    Friend sel_cod_istat As FSelCodIstat
    Public m_curr_cod_istat As String
#End Region


    ''' <summary>
    ''' LoadComboBox must run first: the refresh selects the first grid row, and that triggers
    ''' FillForm, which sets combo SelectedValues and reads anno.Items(0) to anno.Items(3); those
    ''' items exist only after LoadComboBox has run.
    ''' </summary>
    Private Sub FListIntTrienn_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo errHandler

        Call LoadComboBox()
        Call RefreshListIntTrienn()

        Exit Sub
errHandler:
        Call ShowErr(Err.Number, "FListIntTrienn.FListIntTrienn_Load", Err.Description)
    End Sub

    ''' <summary>
    ''' Resetting the progressive to 0 makes the next save an insert. The grid row stays
    ''' highlighted, but because 0 no longer matches it, clicking that row again reloads it into the
    ''' panel.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        On Error GoTo errHandler

        m_curr_int_trienn = 0
        Call EmptyForm()
        Call EnableForm()

        Exit Sub
errHandler:
        Call ShowErr(Err.Number, "FListIntTrienn.btnNew_Click", Err.Description)
    End Sub

    ''' <summary>
    ''' Unlocks the edit groups and the save and delete buttons. It then asks the data layer whether
    ''' the current intervention can move up or down, and shows btnUp and btnDown only when it can.
    ''' </summary>
    Private Sub EnableForm()
        On Error GoTo errHandler

        gb_oggetto.Enabled = True
        gb_anno.Enabled = True
        gb_codistat.Enabled = True
        gb_costi.Enabled = True
        gb_immobili.Enabled = True
        gb_cap_priv.Enabled = True

        btnMod.Enabled = True
        btnDel.Enabled = True

        m_CDatalayer = New CDatalayer
        Dim nIntTriennID As Long
        ' The move checks work on the record ID, so the plan and progressive pair is first turned
        ' into an ID.
        nIntTriennID = m_CDatalayer.GetIntTriennID(m_curr_pt, m_curr_int_trienn)
        If m_CDatalayer.CanMoveDownIntTrienn(nIntTriennID) Then
            btnDown.Visible = True
        Else
            ' Hides the button only when it is currently visible; the end state is the same as
            ' assigning False.
            If btnDown.Visible = True Then
                btnDown.Visible = False
            End If
        End If
        If m_CDatalayer.CanMoveUpIntTrienn(nIntTriennID) Then
            btnUp.Visible = True
        Else
            If btnUp.Visible = True Then
                btnUp.Visible = False
            End If
        End If
        m_CDatalayer = Nothing

        Exit Sub
errHandler:
        Call ShowErr(Err.Number, "FListIntTrienn.EnableForm", Err.Description)
    End Sub

    ''' <summary>
    ''' Locks the panel and clears the current progressive. The next grid selection therefore always
    ''' differs from 0 and reloads the form.
    ''' </summary>
    Private Sub DisableForm()
        On Error GoTo errHandler

        gb_oggetto.Enabled = False
        gb_anno.Enabled = False
        gb_codistat.Enabled = False
        gb_costi.Enabled = False
        gb_immobili.Enabled = False
        gb_cap_priv.Enabled = False

        btnMod.Enabled = False
        btnDel.Enabled = False

        m_curr_int_trienn = 0

        Exit Sub
errHandler:
        Call ShowErr(Err.Number, "FListIntTrienn.DisableForm", Err.Description)
    End Sub

#Region " Combobox "
    ''' <summary>
    ''' Each lookup table gets an extra "- seleziona -" row before it is bound, and that row is then
    ''' selected. VerifyForm treats the row's value ("00" for tipologia, 0 for categoria and
    ''' tipologia_cap_priv) as "nothing chosen".
    ''' </summary>
    Private Sub LoadComboBox()
        On Error GoTo errHandler

        Dim RsTemp As DataSet
        Dim RsTemp2 As DataSet
        Dim RsTemp3 As DataSet
        Dim nCurrAnno As Long
        ' Rows.Add(Object()) fills columns in table order, so the two-slot row assumes an (id,
        ' description) layout and the three-slot row an (id, code, label) layout. The same array
        ' can be reused because Rows.Add copies the values into a new row.
        Dim objPlaceholderRow As Object() = New Object(1) {}
        Dim objPlaceholderTipoRow As Object() = New Object(2) {}

        m_CDatalayer = New CDatalayer

        objPlaceholderRow(0) = 0
        objPlaceholderRow(1) = "- seleziona -"
        objPlaceholderTipoRow(0) = 0
        objPlaceholderTipoRow(1) = "00"
        objPlaceholderTipoRow(2) = "- seleziona -"

        'Tipo intervento
        RsTemp3 = m_CDatalayer.GetTipoInterventi()
        RsTemp3.Tables(0).Rows.Add(objPlaceholderTipoRow)
        tipologia.DataSource = RsTemp3.Tables(0)
        tipologia.DisplayMember = "tipo_intervento"
        tipologia.ValueMember = "cod_intervento"
        ' "00" matches cod_intervento of the placeholder row, so the list opens on "- seleziona
        ' -".
        tipologia.SelectedValue = "00"
        RsTemp3 = Nothing

        'Categoria intervento
        RsTemp = m_CDatalayer.GetCategorieInterv()
        RsTemp.Tables(0).Rows.Add(objPlaceholderRow)
        categoria.DataSource = RsTemp.Tables(0)
        categoria.DisplayMember = "descr_cat_interv"
        categoria.ValueMember = "id_cat_interv"
        ' 0L matches id_cat_interv of the placeholder row added just above.
        categoria.SelectedValue = 0L
        RsTemp = Nothing

        'Annualità
        nCurrAnno = m_CDatalayer.GetAnnoByPTId(m_curr_pt)
        anno.Items.Insert(0, "- seleziona -")
        anno.Items.Insert(1, nCurrAnno)
        anno.Items.Insert(2, nCurrAnno + 1)
        anno.Items.Insert(3, nCurrAnno + 2)
        anno.SelectedIndex = 0

        'Tipo cap. priv
        RsTemp2 = m_CDatalayer.GetTipoCapPriv()
        RsTemp2.Tables(0).Rows.Add(objPlaceholderRow)
        tipologia_cap_priv.DataSource = RsTemp2.Tables(0)
        tipologia_cap_priv.DisplayMember = "nome_tipo_apporto"
        tipologia_cap_priv.ValueMember = "id_tipo_apporto"
        tipologia_cap_priv.SelectedValue = 0L
        RsTemp2 = Nothing

        m_CDatalayer = Nothing

        Exit Sub
errHandler:
        Call ShowErr(Err.Number, "FListIntTrienn.LoadComboBox", Err.Description)
    End Sub

    Private Sub tipologia_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tipologia.KeyPress
        ' Swallowing every key stops typing into the combo, so the value can only come from a list
        ' row and SelectedValue always stays a bound value.
        e.Handled = True
    End Sub

    Private Sub categoria_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles categoria.KeyPress
        ' Same as tipologia: the category can only be picked from the list.
        e.Handled = True
    End Sub

    Private Sub anno_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles anno.KeyPress
        ' Typing is blocked so SelectedIndex always points at the placeholder or one of the three
        ' years.
        e.Handled = True
    End Sub

    Private Sub tipologia_cap_priv_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tipologia_cap_priv.KeyPress
        ' Typing is blocked so the value is either a bound contribution type or the placeholder 0.
        e.Handled = True
    End Sub
#End Region

#Region " Inserimento "
    ''' <summary>
    ''' Save path: validate, turn blank amounts into 0, build the Y/N flags, let CanInsModIntTrienn
    ''' confirm and remove linked data that the change would break, then insert or update and
    ''' refresh the private-capital summary.
    ''' </summary>
    Private Sub btnMod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMod.Click
        On Error GoTo errHandler

        If VerifyForm() Then

            Dim nCostoStimato1 As Decimal
            Dim nCostoStimato2 As Decimal
            Dim nCostoStimato3 As Decimal
            Dim nImpCapPriv As Decimal

            ' An empty box is saved as 0; otherwise the text is parsed with the system decimal
            ' separator. A disabled cost box still contributes whatever text it holds.
            If costi_1.Text = "" Then
                nCostoStimato1 = 0
            Else
                nCostoStimato1 = GetMoneyFromStringToDec(costi_1.Text, m_sys_separator)
            End If
            If costi_2.Text = "" Then
                nCostoStimato2 = 0
            Else
                nCostoStimato2 = GetMoneyFromStringToDec(costi_2.Text, m_sys_separator)
            End If
            If costi_3.Text = "" Then
                nCostoStimato3 = 0
            Else
                nCostoStimato3 = GetMoneyFromStringToDec(costi_3.Text, m_sys_separator)
            End If
            If imp_cap_priv.Text = "" Then
                nImpCapPriv = 0
            Else
                nImpCapPriv = GetMoneyFromStringToDec(imp_cap_priv.Text, m_sys_separator)
            End If

            Dim strTrasfBeniImm As String
            Dim strHasAnnuale As String
            Dim strPiuAnnualita As String

            If radio_imm_si.Checked = True Then
                strTrasfBeniImm = "Y"
            Else
                strTrasfBeniImm = "N"
            End If
            ' The annual flag can be Y only for the first year (index 1), the only case where
            ' gbHasAnnuale is shown; for later years it is forced to N whatever the hidden radio
            ' says.
            If anno.SelectedIndex = 1 Then
                If radio_annuale_si.Checked = True Then
                    strHasAnnuale = "Y"
                Else
                    strHasAnnuale = "N"
                End If
            Else
                strHasAnnuale = "N"
            End If
            If radio_piu_anni_si.Checked = True Then
                strPiuAnnualita = "Y"
            Else
                strPiuAnnualita = "N"
            End If
            ' If the user refuses a confirmation inside CanInsModIntTrienn, or the existing record
            ' can no longer be read, nothing is saved and the form keeps its edits.
            If CanInsModIntTrienn(m_curr_int_trienn, anno.SelectedItem, strTrasfBeniImm) Then
                Dim nOutValue As Long

                m_CDatalayer = New CDatalayer
                nOutValue = m_CDatalayer.InsModIntTrienn(m_curr_pt, m_curr_int_trienn, cod_interv_amm.Text, anno.SelectedItem, cod_istat.Text, descrizione.Text, tipologia.SelectedValue, categoria.SelectedValue, strPiuAnnualita, nCostoStimato1, nCostoStimato2, nCostoStimato3, strTrasfBeniImm, tipologia_cap_priv.SelectedValue, nImpCapPriv, strHasAnnuale)
                ' Each step runs only when the previous one returned 0. On a non-zero result the
                ' grid is not refreshed and no message is shown here.
                If nOutValue = 0 Then
                    'aggiorna MD QR scheda apporti capitale privato
                    nOutValue = m_CDatalayer.AdjournQR_CapPriv(m_curr_pt)
                    If nOutValue = 0 Then
                        ' The refresh puts the current cell on the first row, so afterwards the
                        ' panel shows that row unless it is already the current intervention.
                        Call RefreshListIntTrienn()
                    End If
                End If
            End If
        End If

        m_CDatalayer = Nothing
        Exit Sub
errHandler:
        Call ShowErr(Err.Number, "FListIntTrienn.btnMod_Click", Err.Description)
    End Sub

    ''' <summary>
    ''' Opens the picker modally, preset with the current code, and reads the choice from it before
    ''' closing it. GetCodIstat also receives strDescIstat, which supplies the label text.
    ''' </summary>
    Private Sub btnCodIstat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCodIstat.Click
        On Error GoTo errHandler

        Dim strDescIstat As String
        Dim strIstat As String

        sel_cod_istat = New FSelCodIstat(cod_istat.Text)
        sel_cod_istat.ShowDialog(Me)
        strIstat = sel_cod_istat.GetCodIstat(strDescIstat)
        sel_cod_istat.Close()
        sel_cod_istat = Nothing

        ' An empty code leaves the current code and description unchanged.
        If strIstat <> "" Then
            cod_istat.Text = strIstat
            lblDescCodIstat.Text = strDescIstat
        End If

        Exit Sub
errHandler:
        Call ShowErr(Err.Number, "FListIntTrienn.btnCodIstat_Click", Err.Description)
    End Sub

    ''' <summary>
    ''' Reloads the intervention list and rebuilds the grid style from scratch each time; clearing
    ''' TableStyles first stops two styles with the same MappingName from being added. The style
    ''' applies only if the returned table is named "Interventi_triennali".
    ''' </summary>
    Private Sub RefreshListIntTrienn()
        On Error GoTo errHandler

        m_CDatalayer = New CDatalayer
        Dim rsTmp As DataSet

        rsTmp = m_CDatalayer.GetListIntTrienn(m_curr_pt)
        m_CDatalayer = Nothing
        n_int_trienn = rsTmp.Tables(0).Rows.Count

        dtgIntTrienn.TableStyles.Clear()

        Dim ComponentTableStyle As New DataGridTableStyle
        ComponentTableStyle.MappingName = "Interventi_triennali"

        Dim TextCol As New DataGridTextBoxColumn
        TextCol.MappingName = "order_id"
        TextCol.HeaderText = "Progr."
        TextCol.Width = 44
        ComponentTableStyle.GridColumnStyles.Add(TextCol)

        ' Width 0 hides n_progressivo, but it stays the second grid column, which is why
        ' CurrentCellChanged reads column index 1.
        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "n_progressivo"
        TextCol.HeaderText = "Progr."
        TextCol.Width = 0
        ComponentTableStyle.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "cod_interv_amm"
        TextCol.HeaderText = "Codice Intervento"
        TextCol.Width = 156
        ComponentTableStyle.GridColumnStyles.Add(TextCol)

        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "descrizione_interv"
        TextCol.HeaderText = "Descrizione"
        ' With 8 rows the description is 500 wide; from 9 rows on it is 484.
        If n_int_trienn < 9 Then
            TextCol.Width = 500
        Else
            TextCol.Width = 484
        End If
        ComponentTableStyle.GridColumnStyles.Add(TextCol)

        ComponentTableStyle.RowHeadersVisible = False

        dtgIntTrienn.TableStyles.Add(ComponentTableStyle)
        dtgIntTrienn.DataSource = rsTmp.Tables(0)

        ' Moving the current cell to row 0 raises CurrentCellChanged, which loads the first
        ' intervention into the panel. An empty list leaves the panel as it was.
        If n_int_trienn > 0 Then
            dtgIntTrienn.Select(0)
            dtgIntTrienn.CurrentCell = New DataGridCell(0, 1)
        End If

        Exit Sub
errHandler:
        Call ShowErr(Err.Number, "FListIntTrienn.RefreshListIntTrienn", Err.Description)
    End Sub

    ''' <summary>
    ''' Reads the hidden progressive of the current row. Moving between cells of the same row exits
    ''' early, so edits already typed into the panel are not overwritten by a reload.
    ''' </summary>
    Private Sub dtgIntTrienn_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtgIntTrienn.CurrentCellChanged
        On Error GoTo errHandler

        If dtgIntTrienn.Item(dtgIntTrienn.CurrentRowIndex, 1) = m_curr_int_trienn Then
            Exit Sub
        End If

        m_curr_int_trienn = dtgIntTrienn.Item(dtgIntTrienn.CurrentRowIndex, 1)

        Call FillForm()
        Call EnableForm()

        Exit Sub
errHandler:
        Call ShowErr(Err.Number, "FListIntTrienn.dtgIntTrienn_CurrentCellChanged", Err.Description)
    End Sub

    ''' <summary>
    ''' Copies the stored intervention into the panel; nothing changes unless the lookup returns
    ''' exactly one row. Setting the cost boxes fires their TextChanged handlers, and CalCostiTot
    ''' runs once more at the end, when all three are filled.
    ''' </summary>
    Private Sub FillForm()
        On Error GoTo errHandler

        m_CDatalayer = New CDatalayer
        Dim rsIntTrienn As DataSet
        Dim nCount As Long

        rsIntTrienn = m_CDatalayer.GetIntTrienn(m_curr_int_trienn)
        If rsIntTrienn.Tables(0).Rows.Count = 1 Then
            descrizione.Text = rsIntTrienn.Tables(0).Rows(0).Item("descrizione_interv")
            cod_interv_amm.Text = rsIntTrienn.Tables(0).Rows(0).Item("cod_interv_amm")
            ' Stored codes one character long are left-padded to match the two-character
            ' cod_intervento values; for example "5" becomes "05".
            If Len(Trim(rsIntTrienn.Tables(0).Rows(0).Item("tipo_opera"))) = 1 Then
                tipologia.SelectedValue = "0" & rsIntTrienn.Tables(0).Rows(0).Item("tipo_opera")
            Else
                tipologia.SelectedValue = rsIntTrienn.Tables(0).Rows(0).Item("tipo_opera")
            End If
            categoria.SelectedValue = rsIntTrienn.Tables(0).Rows(0).Item("id_categoria")
            If rsIntTrienn.Tables(0).Rows(0).Item("trasf_immob_flag") = "Y" Then
                radio_imm_si.Checked = True
                radio_imm_no.Checked = False
            Else
                radio_imm_si.Checked = False
                radio_imm_no.Checked = True
            End If
            ' Compares every list entry, the placeholder included, with the stored year. If none
            ' matches, the previous selection stays.
            For nCount = 0 To 3
                If anno.Items(nCount) = rsIntTrienn.Tables(0).Rows(0).Item("anno_intervento") Then
                    anno.SelectedIndex = nCount
                End If
            Next
            ' The annual-list group is shown only for the first year, and a NULL has_int_annuale
            ' is shown as No.
            If anno.SelectedIndex = 1 Then
                gbHasAnnuale.Visible = True
                If rsIntTrienn.Tables(0).Rows(0).Item("has_int_annuale") Is DBNull.Value Then
                    radio_annuale_no.Checked = True
                Else
                    If rsIntTrienn.Tables(0).Rows(0).Item("has_int_annuale") = "Y" Then
                        radio_annuale_si.Checked = True
                    Else
                        radio_annuale_no.Checked = True
                    End If
                End If
            Else
                gbHasAnnuale.Visible = False
            End If
            cod_istat.Text = rsIntTrienn.Tables(0).Rows(0).Item("localizzazione_cod_istat")
            lblDescCodIstat.Text = m_CDatalayer.GetDescComune(cod_istat.Text)

            ' With piu_annualita = "Y" all three cost boxes are enabled; otherwise only the box
            ' for the selected year is.
            If rsIntTrienn.Tables(0).Rows(0).Item("piu_annualita") = "Y" Then
                Call ShowCosti(True)
                radio_piu_anni_si.Checked = True
                radio_piu_anni_no.Checked = False
            Else
                Call ShowCosti(False)
                radio_piu_anni_si.Checked = False
                radio_piu_anni_no.Checked = True
            End If

            costi_1.Text = GetMoneyForUser(rsIntTrienn.Tables(0).Rows(0).Item("costo_stimato_1"))

            ' Costs 2 and 3 may be NULL in the record and are then shown as a formatted zero.
            If Not rsIntTrienn.Tables(0).Rows(0).Item("costo_stimato_2") Is DBNull.Value Then
                costi_2.Text = GetMoneyForUser(rsIntTrienn.Tables(0).Rows(0).Item("costo_stimato_2"))
            Else
                costi_2.Text = GetMoneyForUser(0)
            End If

            If Not rsIntTrienn.Tables(0).Rows(0).Item("costo_stimato_3") Is DBNull.Value Then
                costi_3.Text = GetMoneyForUser(rsIntTrienn.Tables(0).Rows(0).Item("costo_stimato_3"))
            Else
                costi_3.Text = GetMoneyForUser(0)
            End If


            imp_cap_priv.Text = GetMoneyForUser(rsIntTrienn.Tables(0).Rows(0).Item("imp_capitale_privato"))

            tipologia_cap_priv.SelectedValue = rsIntTrienn.Tables(0).Rows(0).Item("tipo_apporto_capitale")

            Call CalCostiTot()
        End If
        m_CDatalayer = Nothing

        Exit Sub
errHandler:
        Call ShowErr(Err.Number, "FListIntTrienn.FillForm", Err.Description)
    End Sub

    ''' <summary>
    ''' Returns every field to the placeholder state set up by LoadComboBox. Setting anno to index 0
    ''' raises anno_SelectedValueChanged, which hides the annual group.
    ''' </summary>
    Private Sub EmptyForm()
        On Error GoTo errHandler

        'Azzera oggetto
        descrizione.Text = ""
        cod_interv_amm.Text = ""
        tipologia.SelectedValue = "00"
        categoria.SelectedValue = 0L

        'Azzera cessione
        radio_imm_si.Checked = False
        radio_imm_no.Checked = True

        'Azzera anno
        anno.SelectedIndex = 0

        'Azzera codIstat
        cod_istat.Text = ""
        lblDescCodIstat.Text = ""

        'Azzera costi
        costi_1.Text = ""
        costi_2.Text = ""
        costi_3.Text = ""
        ' Clearing the three cost boxes raised TextChanged and wrote a zero total, so the total is
        ' cleared last to leave it blank.
        costi_tot.Text = ""

        'Azzera cap priv
        imp_cap_priv.Text = ""
        tipologia_cap_priv.SelectedValue = 0L

        Exit Sub
errHandler:
        Call ShowErr(Err.Number, "FListIntTrienn.EmptyForm", Err.Description)
    End Sub

    ''' <summary>
    ''' Runs every check instead of stopping at the first one, showing one alert per failure, and
    ''' returns False if any check failed or an error was raised.
    ''' </summary>
    Private Function VerifyForm() As Boolean
        On Error GoTo errHandler

        VerifyForm = True

        If descrizione.Text = "" Then
            ShowAlert(OBBL_DESC_INT)
            VerifyForm = False
        End If

        ' "00" is the tipologia placeholder value, so it counts as no choice.
        If Not tipologia.SelectedValue = "00" Then
        Else
            ShowAlert(OBBL_TIPOLOGIA)
            VerifyForm = False
        End If

        If categoria.SelectedValue > 0 Then
        Else
            ShowAlert(OBBL_CATEGORIA)
            VerifyForm = False
        End If

        If anno.SelectedIndex > 0 Then
        Else
            ShowAlert(OBBL_ANNO)
            VerifyForm = False
        End If

        If cod_istat.Text = "" Then
            ShowAlert(OBBL_COD_ISTAT)
            VerifyForm = False
        End If

        ' At least one of the three yearly costs must be filled in; any non-empty cost must also
        ' be numeric.
        If costi_1.Text = "" And costi_2.Text = "" And costi_3.Text = "" Then
            ShowAlert(OBBL_COSTI)
            VerifyForm = False
        End If

        If costi_1.Text <> "" Then
            If Not IsANumber(costi_1.Text, m_sys_separator) Then
                ShowAlert(NOT_NUM_COSTI_1)
                VerifyForm = False
            End If
        End If

        If costi_2.Text <> "" Then
            If Not IsANumber(costi_2.Text, m_sys_separator) Then
                ShowAlert(NOT_NUM_COSTI_2)
                VerifyForm = False
            End If
        End If

        If costi_3.Text <> "" Then
            If Not IsANumber(costi_3.Text, m_sys_separator) Then
                ShowAlert(NOT_NUM_COSTI_3)
                VerifyForm = False
            End If
        End If

        ' The private-capital amount and its type must agree. For example, 1000 with type 0 fails
        ' with OBBL_TIP_CAP_PRIV, and 0 with a type selected fails with OBBL_IMP_CAP_PRIV.
        If imp_cap_priv.Text <> "" Then
            If Not IsANumber(imp_cap_priv.Text, m_sys_separator) Then
                ShowAlert(NOT_NUM_IMP_CAP_PRIV)
                VerifyForm = False
            Else
                If GetMoneyFromStringToDec(imp_cap_priv.Text, m_sys_separator) > 0 Then
                    If tipologia_cap_priv.SelectedValue = 0 Then
                        ShowAlert(OBBL_TIP_CAP_PRIV)
                        VerifyForm = False
                    End If
                Else
                    If Not tipologia_cap_priv.SelectedValue = 0 Then
                        ShowAlert(OBBL_IMP_CAP_PRIV)
                        VerifyForm = False
                    End If
                End If
            End If
        End If

        ' Handles the case the block above cannot see: a type is chosen but the amount box is
        ' empty.
        If Not tipologia_cap_priv.SelectedValue = 0 And imp_cap_priv.Text = "" Then
            ShowAlert(OBBL_IMP_CAP_PRIV)
            VerifyForm = False
        End If

        Exit Function
errHandler:
        VerifyForm = False
        Call ShowErr(Err.Number, "FListIntTrienn.VerifyForm", Err.Description)
    End Function
#End Region

#Region " Cancellazione "
    ''' <summary>
    ''' After the user confirms, the intervention is deleted and then the private-capital and
    ''' property-transfer summaries are updated. The list is refreshed only when all three calls
    ''' return 0.
    ''' </summary>
    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
        On Error GoTo errHandler

        Dim nOutValue As Long

        'mette un messaggio di richiesta di conferma
        If MsgBox(ALERT_DEL_INT_TRIENN, MsgBoxStyle.YesNo, "Richiesta di conferma...") = MsgBoxResult.Yes Then
            m_CDatalayer = New CDatalayer

            'lo cancella
            nOutValue = m_CDatalayer.DelIntTrienn(m_curr_pt, m_curr_int_trienn)

            If nOutValue = 0 Then
                'aggiorna MD QR scheda apporti capitale privato
                nOutValue = m_CDatalayer.AdjournQR_CapPriv(m_curr_pt)
                If nOutValue = 0 Then
                    nOutValue = m_CDatalayer.AdjournQR_TrasfImmob(m_curr_pt)
                    If nOutValue = 0 Then
                        Call RefreshListIntTrienn()
                    End If
                End If
            End If
            m_CDatalayer = Nothing
        End If

        Exit Sub
errHandler:
        Call ShowErr(Err.Number, "FListIntTrienn.btnDel_Click", Err.Description)
    End Sub
#End Region

    ''' <summary>
    ''' A progressive of 0 (new record) is always allowed. For an existing record the stored values
    ''' are compared with the new ones; if a change would leave linked data inconsistent, the user
    ''' is asked to confirm, and on Yes that linked data is deleted here, before the record itself
    ''' is saved. If the record cannot be found, or an error occurs, the function returns False.
    ''' </summary>
    Private Function CanInsModIntTrienn(ByVal lngIntTriennProg As Long, ByVal strNewAnno As String, ByVal strNewTrasfBeniImm As String) As Boolean
        On Error GoTo errHandler

        'funzione che consente o meno
        'l'inserimento o meno di un eventuale nuovo intervento

        'VALORI DI RITORNO
        'True=l'inserimento è consentito, le modifiche effettuate non comportano incoerenza dei dati (o assodato che lo sono e l'utente ha dato conferma a procedere)
        'False =vedi sopra

        Dim blnCanInsUpdate As Boolean
        Dim rsTmp As DataSet
        blnCanInsUpdate = True

        m_CDatalayer = New CDatalayer
        If lngIntTriennProg > 0 Then
            rsTmp = m_CDatalayer.GetIntTrienn(lngIntTriennProg)
            If rsTmp.Tables(0).Rows.Count = 1 Then
                ' A changed year matters only when the intervention is linked to an annual-list
                ' entry, i.e. GetIntAnn returns a row whose table_id is not NULL.
                If strNewAnno <> rsTmp.Tables(0).Rows(0).Item("anno_intervento") Then
                    'è stato modificato l'anno di riferimento dell'intervento:
                    'DEVO VERIFICARE CHE NON SIA STATA INVECE MODIFICATO PER UN INTERVENTO CHE è STATO INSERITO NELLA LISTA ANNUALE...
                    Dim rsTmpAnn As DataSet
                    rsTmpAnn = m_CDatalayer.GetIntAnn(lngIntTriennProg)
                    If rsTmpAnn.Tables(0).Rows.Count = 1 Then
                        If Not rsTmpAnn.Tables(0).Rows(0).Item("table_id") Is DBNull.Value Then
                            If MsgBox(WARNING_DEL_INT_ANN, MsgBoxStyle.YesNo, "Attenzione...") = MsgBoxResult.No Then
                                blnCanInsUpdate = False
                            End If
                            If blnCanInsUpdate Then
                                'deve cancellare l'associazione con la sua scheda uno interv. annuale e la scheda 3 ad essa associata
                                m_CDatalayer.DelIntAnnByIntTrienn(m_curr_pt, lngIntTriennProg)
                            End If
                        End If
                    End If
                End If
                ' Skipped when the user already refused the year change, so at most one refusal is
                ' asked for.
                If blnCanInsUpdate Then
                    ' Only a change from Y to N removes the transfer sheets; changing N to Y needs
                    ' no cleanup.
                    If strNewTrasfBeniImm = "N" And rsTmp.Tables(0).Rows(0).Item("trasf_immob_flag") = "Y" Then
                        'è stato cancellato il trasferimento beni immobili: DEVO cancellare le
                        'eventuali schede di trasferimento associate
                        If MsgBox(WARNING_DEL_BENI_IMM, MsgBoxStyle.YesNo, "Attenzione...") = MsgBoxResult.No Then
                            blnCanInsUpdate = False
                        End If
                        If blnCanInsUpdate Then
                            'deve cancellare le scheda di trasferimento beni immobili
                            m_CDatalayer.DelBeniImmByIntTrienn(m_curr_pt, lngIntTriennProg)
                            'aggiorna MD QR scheda trasf beni immobili
                            Dim nOutValue As Long
                            nOutValue = m_CDatalayer.AdjournQR_TrasfImmob(m_curr_pt)
                        End If
                    End If
                End If
            Else
                blnCanInsUpdate = False
            End If
        Else
            blnCanInsUpdate = True
        End If
        m_CDatalayer = Nothing

        CanInsModIntTrienn = blnCanInsUpdate

        Exit Function
errHandler:
        CanInsModIntTrienn = False
        Call ShowErr(Err.Number, "FListIntTrienn.CanInsModIntTrienn ", Err.Description)
    End Function

    ''' <summary>
    ''' Opens the print form modally, owned by this form.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        On Error GoTo errHandler

        Dim ofPrintIntTrienn As FPrintIntTrienn

        ofPrintIntTrienn = New FPrintIntTrienn
        ofPrintIntTrienn.ShowDialog(Me)

        Exit Sub
errHandler:
        Call ShowErr(Err.Number, "FListIntTrienn.btnPrint_Click ", Err.Description)
    End Sub

    ''' <summary>
    ''' Keeps the annual group and cost boxes in step with the year. If "more years" is not chosen,
    ''' the No radio is forced on and only that year's box stays enabled; for example, index 2
    ''' enables only costi_2.
    ''' </summary>
    Private Sub anno_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles anno.SelectedValueChanged
        If anno.SelectedIndex = 1 Then
            gbHasAnnuale.Visible = True
        Else
            gbHasAnnuale.Visible = False
        End If

        Dim blnPiuAnnualita As Boolean

        If radio_piu_anni_si.Checked = True Then
            blnPiuAnnualita = True
        Else
            radio_piu_anni_no.Checked = True
            blnPiuAnnualita = False
        End If

        ShowCosti(blnPiuAnnualita)
    End Sub

    ''' <summary>
    ''' The move is checked again against a freshly resolved ID before it runs. After the refresh
    ''' the highlight is taken off row 0, and the current cell is placed on the returned row minus
    ''' one; setting it reloads the moved record through CurrentCellChanged.
    ''' </summary>
    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        On Error GoTo errHandler

        Dim lngIntTriennID As Long
        Dim lngOldRow As Long

        m_CDatalayer = New CDatalayer
        lngIntTriennID = m_CDatalayer.GetIntTriennID(m_curr_pt, m_curr_int_trienn)
        If m_CDatalayer.CanMoveUpIntTrienn(lngIntTriennID) Then
            lngOldRow = m_CDatalayer.MoveUpIntTrienn(lngIntTriennID)
            Call RefreshListIntTrienn()
            dtgIntTrienn.UnSelect(0)
            dtgIntTrienn.CurrentCell = New DataGridCell((lngOldRow - 1), 2)
            ' The refresh, and the FillForm and EnableForm it sets off, leave m_CDatalayer as
            ' Nothing, so a new instance is needed for the button checks.
            m_CDatalayer = Nothing
            m_CDatalayer = New CDatalayer
            If m_CDatalayer.CanMoveDownIntTrienn(lngIntTriennID) Then
                btnDown.Visible = True
            Else
                If btnDown.Visible = True Then
                    btnDown.Visible = False
                End If
            End If
            If m_CDatalayer.CanMoveUpIntTrienn(lngIntTriennID) Then
                btnUp.Visible = True
            Else
                If btnUp.Visible = True Then
                    btnUp.Visible = False
                End If
            End If
        End If
        m_CDatalayer = Nothing

        Exit Sub
errHandler:
        Call ShowErr(Err.Number, "FListIntTrienn.btnUp_Click ", Err.Description)
    End Sub

    ''' <summary>
    ''' Mirror of btnUp_Click: it moves the record one place down, reselects it, and updates which
    ''' move buttons are visible.
    ''' </summary>
    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        On Error GoTo errHandler

        Dim lngIntTriennID As Long
        Dim lngOldRow As Long

        m_CDatalayer = New CDatalayer
        lngIntTriennID = m_CDatalayer.GetIntTriennID(m_curr_pt, m_curr_int_trienn)
        If m_CDatalayer.CanMoveDownIntTrienn(lngIntTriennID) Then
            lngOldRow = m_CDatalayer.MoveDownIntTrienn(lngIntTriennID)
            Call RefreshListIntTrienn()
            dtgIntTrienn.UnSelect(0)
            dtgIntTrienn.CurrentCell = New DataGridCell((lngOldRow - 1), 2)
            m_CDatalayer = Nothing
            m_CDatalayer = New CDatalayer
            If m_CDatalayer.CanMoveDownIntTrienn(lngIntTriennID) Then
                btnDown.Visible = True
            Else
                If btnDown.Visible = True Then
                    btnDown.Visible = False
                End If
            End If
            If m_CDatalayer.CanMoveUpIntTrienn(lngIntTriennID) Then
                btnUp.Visible = True
            Else
                If btnUp.Visible = True Then
                    btnUp.Visible = False
                End If
            End If
        End If
        m_CDatalayer = Nothing

        Exit Sub
errHandler:
        Call ShowErr(Err.Number, "FListIntTrienn.btnDown_Click ", Err.Description)
    End Sub

    ''' <summary>
    ''' Only the Yes radio is handled; when the user picks No, this radio is unchecked and this
    ''' handler still runs with Checked = False.
    ''' </summary>
    Private Sub radio_piu_anni_si_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radio_piu_anni_si.CheckedChanged
        On Error GoTo errHandler

        ShowCosti(radio_piu_anni_si.Checked)

        Exit Sub
errHandler:
        Call ShowErr(Err.Number, "FListIntTrienn.radio_piu_anni_si_CheckedChanged ", Err.Description)
    End Sub

    ''' <summary>
    ''' True enables all three cost boxes. False enables only the box that matches the selected
    ''' year, and the placeholder (index 0) leaves the current states unchanged. Disabled boxes keep
    ''' their text.
    ''' </summary>
    Private Sub ShowCosti(ByVal blnPiuAnnualita As Boolean)
        On Error GoTo errHandler

        If blnPiuAnnualita = True Then
            lb_costi_1.Enabled = True
            costi_1.Enabled = True
            lb_costi_2.Enabled = True
            costi_2.Enabled = True
            lb_costi_3.Enabled = True
            costi_3.Enabled = True
        Else
            If anno.SelectedIndex > 0 Then
                Select Case anno.SelectedIndex
                    Case 1
                        lb_costi_1.Enabled = True
                        costi_1.Enabled = True
                        lb_costi_2.Enabled = False
                        costi_2.Enabled = False
                        lb_costi_3.Enabled = False
                        costi_3.Enabled = False
                    Case 2
                        lb_costi_1.Enabled = False
                        costi_1.Enabled = False
                        lb_costi_2.Enabled = True
                        costi_2.Enabled = True
                        lb_costi_3.Enabled = False
                        costi_3.Enabled = False
                    Case 3
                        lb_costi_1.Enabled = False
                        costi_1.Enabled = False
                        lb_costi_2.Enabled = False
                        costi_2.Enabled = False
                        lb_costi_3.Enabled = True
                        costi_3.Enabled = True
                    Case Else
                End Select
            End If
        End If

        Exit Sub
errHandler:
        Call ShowErr(Err.Number, "FListIntTrienn.ShowCosti ", Err.Description)
    End Sub

    ''' <summary>
    ''' Blank boxes count as zero; for example, "100", "" and "50" give a total of 150, shown in the
    ''' user money format.
    ''' </summary>
    Private Sub CalCostiTot()
        On Error GoTo errHandler

        Dim nCosti1 As Decimal = 0
        Dim nCosti2 As Decimal = 0
        Dim nCosti3 As Decimal = 0

        If Not costi_1.Text = "" Then
            nCosti1 = GetMoneyFromStringToDec(costi_1.Text, m_sys_separator)
        End If
        If Not costi_2.Text = "" Then
            nCosti2 = GetMoneyFromStringToDec(costi_2.Text, m_sys_separator)
        End If
        If Not costi_3.Text = "" Then
            nCosti3 = GetMoneyFromStringToDec(costi_3.Text, m_sys_separator)
        End If

        costi_tot.Text = GetMoneyForUser(nCosti1 + nCosti2 + nCosti3)

        Exit Sub
errHandler:
        Call ShowErr(Err.Number, "FListIntTrienn.CalCostiTot ", Err.Description)
    End Sub

    ''' <summary>
    ''' Each edit of a cost box recalculates the total; the same applies to costi_2 and costi_3
    ''' below.
    ''' </summary>
    Private Sub costi_1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles costi_1.TextChanged
        On Error GoTo errHandler

        Call CalCostiTot()

        Exit Sub
errHandler:
        Call ShowErr(Err.Number, "FListIntTrienn.costi_1_GotFocus ", Err.Description)
    End Sub

    Private Sub costi_2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles costi_2.TextChanged
        On Error GoTo errHandler

        Call CalCostiTot()

        Exit Sub
errHandler:
        Call ShowErr(Err.Number, "FListIntTrienn.costi_2_GotFocus ", Err.Description)
    End Sub

    Private Sub costi_3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles costi_3.TextChanged
        On Error GoTo errHandler

        Call CalCostiTot()

        Exit Sub
errHandler:
        Call ShowErr(Err.Number, "FListIntTrienn.costi_3_GotFocus ", Err.Description)
    End Sub

    ''' <summary>
    ''' Opens the export form modally, owned by this form.
    ''' </summary>
    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        On Error GoTo errHandler

        Dim ofExportIntTrienn As FExportIntTrienn

        ofExportIntTrienn = New FExportIntTrienn
        ofExportIntTrienn.ShowDialog(Me)

        Exit Sub
errHandler:
        Call ShowErr(Err.Number, "FListIntTrienn.btnExport_Click ", Err.Description)
    End Sub
End Class
