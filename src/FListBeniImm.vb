' Lists the records that CDatalayer.GetListBeniImm returns for m_curr_pt in a DataGrid, and edits
' one record at a time in the controls beside the grid, with the n_prog combo choosing the linked
' work. Selecting a grid row loads that record through FillForm, and btnNew clears the form for a
' new entry. btnMod and btnDel write through CDatalayer, call AdjournQR_TrasfImmob and then
' rebuild the grid. m_curr_bene_imm is shared by all the handlers: -1 means no record is current
' and makes the combo handler do nothing, 0 marks a new entry, and any other value is the table_id
' being edited. Load binds the combo before filling the grid, because selecting the first row sets
' the combo's value.
Option Explicit On
Imports vb = Microsoft.VisualBasic

Public Class FListBeniImm
	Inherits System.Windows.Forms.Form

	Private m_CDatalayer As CDatalayer
	''' <summary>
	''' Row count from the last refresh; it sets the description column's width and decides whether
	''' a first row is selected.
	''' </summary>
	Private n_beni_imm As Long
	''' <summary>
	''' The work id, an n_progressivo value, that is sent with each save.
	''' </summary>
	Private m_curr_int_trienn As Long
	Private m_curr_bene_imm As Long = -1

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

	Private Sub FListBeniImm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		On Error GoTo LocalErr

		'Carica la combo del n progressivo dell'intervento
		LoadComboBox()
		'Estrae dal datalayer l'elenco dei beni immobili e lo valorizza nella datagrid
		RefreshListBeniImm()

		Exit Sub
LocalErr:
		ShowErr(vb.Err.Number, "FListBeniImm.FListBeniImm_Load", vb.Err.Description)
	End Sub

	''' <summary>
	''' Rebuilds the grid from scratch on each call with a fresh DataSet and a new table style, then
	''' selects the first row so the form shows it.
	''' </summary>
	Private Sub RefreshListBeniImm()
		On Error GoTo LocalErr

		m_CDatalayer = New CDatalayer
		Dim ds As DataSet = m_CDatalayer.GetListBeniImm(m_curr_pt)
		m_CDatalayer = Nothing

		n_beni_imm = ds.Tables(0).Rows.Count

		Me.dtgBeniImm.TableStyles.Clear()
		Dim dgts As New DataGridTableStyle
		' The style applies only when this name matches the returned table's name; otherwise the
		' grid shows its default columns.
		dgts.MappingName = "Elenco_immobili"
		'ID
		Dim dgtcs As New DataGridTextBoxColumn
		' table_id and n_progressivo are kept as zero-width columns 0 and 1, because
		' dtgBeniImm_CurrentCellChanged reads them by those positions.
		dgtcs.MappingName = "table_id"
		dgtcs.HeaderText = "ID"
		dgtcs.Width = 0
		dgts.GridColumnStyles.Add(dgtcs)
		'n_progressivo
		dgtcs = New DataGridTextBoxColumn
		dgtcs.MappingName = "n_progressivo"
		dgtcs.HeaderText = "Progr. int. triennale"
		dgtcs.Width = 0
		dgts.GridColumnStyles.Add(dgtcs)
		'Codice intervento triennale
		dgtcs = New DataGridTextBoxColumn
		dgtcs.MappingName = "order_id"
		dgtcs.HeaderText = "Progr. int. triennale"
		dgtcs.Width = 100
		dgts.GridColumnStyles.Add(dgtcs)
		'desc_immobile
		dgtcs = New DataGridTextBoxColumn
		dgtcs.MappingName = "desc_immobile"
		dgtcs.HeaderText = "Descrizione"
		' The description column is 16 pixels narrower once there are 9 or more rows, e.g. 486 for
		' 8 rows and 470 for 9.
		If n_beni_imm < 9 Then
			dgtcs.Width = 486
		Else
			dgtcs.Width = 470
		End If
		dgts.GridColumnStyles.Add(dgtcs)
		'state
		dgtcs = New DataGridTextBoxColumn
		dgtcs.MappingName = "state"
		dgtcs.HeaderText = "stato"
		dgtcs.Width = 64
		dgtcs.TextBox.ForeColor = System.Drawing.Color.Red
		dgts.GridColumnStyles.Add(dgtcs)
		dgts.RowHeadersVisible = False
		Me.dtgBeniImm.TableStyles.Add(dgts)
		Me.dtgBeniImm.DataSource = ds.Tables(0)

		If n_beni_imm > 0 Then
			' No record is taken as the one being edited, so the first row is loaded even when it is
			' a bozza, whose table_id 0 is also that of a new entry just saved.
			m_curr_bene_imm = -1
			dtgBeniImm.Select(0)
			' Making a cell current raises CurrentCellChanged, and that handler does the loading.
			dtgBeniImm.CurrentCell = New DataGridCell(0, 1)
		End If

		ds = Nothing

		Exit Sub
LocalErr:
		ShowErr(vb.Err.Number, "FListBeniImm.RefreshListBeniImm", vb.Err.Description)
	End Sub

	''' <summary>
	''' Binds n_prog to the works for m_curr_pt, so it shows n_progressivo_desc and gives
	''' n_progressivo as SelectedValue; the placeholder text stays until a value is chosen.
	''' </summary>
	Private Sub LoadComboBox()
		On Error GoTo LocalErr

		m_CDatalayer = New CDatalayer
		Dim ds As DataSet = m_CDatalayer.GetIntTrienForBeniImm(m_curr_pt)
		n_prog.DataSource = ds.Tables(0)
		n_prog.DisplayMember = "n_progressivo_desc"
		n_prog.ValueMember = "n_progressivo"
		n_prog.Text = " - seleziona - "

		ds = Nothing
		m_CDatalayer = Nothing

		Exit Sub
LocalErr:
		ShowErr(vb.Err.Number, "FListBeniImm.LoadComboBox", vb.Err.Description)
	End Sub

	''' <summary>
	''' Every key is swallowed, so the combo changes only by picking from its list, never by typed
	''' text.
	''' </summary>
	Private Sub n_prog_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles n_prog.KeyPress
		e.Handled = True
	End Sub

	Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
		On Error GoTo LocalErr

		' Set to 0 rather than -1, so the combo handler stays active while EmptyForm resets the
		' selection, and InsModBeneImm receives 0 as the entry's id.
		m_curr_int_trienn = 0
		m_curr_bene_imm = 0

		EmptyForm()
		EnableForm()

		Exit Sub
LocalErr:
		ShowErr(vb.Err.Number, "FListBeniImm.btnNew_Click", vb.Err.Description)
	End Sub

	Private Sub EmptyForm()
		On Error GoTo LocalErr

		' Clearing the selection moves the list's position back to the first work, and the combo
		' follows it when another work was selected; the second call, from there, stays cleared.
		' Both come before the labels are emptied, as each selection fills them.
		n_prog.SelectedValue = 0L
		n_prog.SelectedValue = 0L
		descrizione.Text = ""
		cod_interv_amm.Text = ""
		txtDescImm.Text = ""
		tipo_prop.Checked = True
		txtValore.Text = ""
		lblAnno.Text = ""

		Exit Sub
LocalErr:
		ShowErr(vb.Err.Number, "FListBeniImm.EmptyForm", vb.Err.Description)
	End Sub

	Private Sub EnableForm()
		On Error GoTo LocalErr

		gb_oggetto.Enabled = True
		gb_imm.Enabled = True
		gb_valore.Enabled = True
		btnMod.Enabled = True
		btnDel.Enabled = True

		Exit Sub
LocalErr:
		ShowErr(vb.Err.Number, "FListBeniImm.EnableForm", vb.Err.Description)
	End Sub

	Private Sub DisableForm()
		On Error GoTo LocalErr

		gb_oggetto.Enabled = False
		gb_imm.Enabled = False
		gb_valore.Enabled = False
		btnMod.Enabled = False
		btnDel.Enabled = False

		' Back to -1, so combo changes are ignored and the next grid selection is loaded even when
		' it is the same row.
		m_curr_bene_imm = -1

		Exit Sub
LocalErr:
		ShowErr(vb.Err.Number, "FListBeniImm.DisableForm", vb.Err.Description)
	End Sub

	Private Sub btnMod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMod.Click
		On Error GoTo LocalErr

		' Nothing is written unless every check passes; VerifyForm has already shown its alerts.
		If VerifyForm() Then
			Dim rc As Int64
			Dim n As Decimal
			If txtValore.Text = "" Then
				n = 0
			Else
				n = GetMoneyFromStringToDec(txtValore.Text, m_sys_separator)
			End If

			Dim piena_prop, sup As String
			' Exactly one of the two flags is Y: piena_prop when tipo_prop is checked, sup
			' otherwise.
			If tipo_prop.Checked Then
				piena_prop = "Y"
				sup = "N"
			Else
				piena_prop = "N"
				sup = "Y"
			End If

			m_CDatalayer = New CDatalayer
			rc = m_CDatalayer.InsModBeneImm(m_curr_pt, m_curr_int_trienn, m_curr_bene_imm, txtDescImm.Text, piena_prop, sup, n, lblAnno.Text)
			' A non-zero rc from either call stops the chain, so the grid is rebuilt only after
			' both the save and AdjournQR_TrasfImmob return 0.
			If rc = 0 Then
				rc = m_CDatalayer.AdjournQR_TrasfImmob(m_curr_pt)
				If rc = 0 Then
					RefreshListBeniImm()
				End If
			End If
		End If
		m_CDatalayer = Nothing

		Exit Sub
LocalErr:
		ShowErr(vb.Err.Number, "FListBeniImm.btnMod_Click", vb.Err.Description)
	End Sub

	Private Sub dtgBeniImm_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtgBeniImm.CurrentCellChanged
		On Error GoTo LocalErr

		' CurrentCellChanged also fires when the user moves between cells of one row; comparing
		' the hidden table_id in column 0 avoids reloading the form then.
		If dtgBeniImm.Item(dtgBeniImm.CurrentRowIndex, 0) = m_curr_bene_imm Then
			'nessun cambiamento
			Exit Sub
		End If

		'Ho cliccato su un elemento diverso... mi metto in modalità modifica
		m_curr_bene_imm = dtgBeniImm.Item(dtgBeniImm.CurrentRowIndex, 0)
		' Both ids are set before FillForm: its fallback reads m_curr_int_trienn, and since
		' m_curr_bene_imm is no longer -1, the combo value that FillForm sets runs
		' n_prog_SelectedValueChanged.
		m_curr_int_trienn = dtgBeniImm.Item(dtgBeniImm.CurrentRowIndex, 1)

		FillForm()
		EnableForm()

		Exit Sub
LocalErr:
		ShowErr(vb.Err.Number, "FListBeniImm.dtgBeniImm_CurrentCellChanged", vb.Err.Description)
	End Sub

	''' <summary>
	''' Exactly one row from GetBeneImm fills every field. Any other count falls back to
	''' GetIntTrienn for the work alone, which fills or empties the work labels and clears the
	''' record's own text fields.
	''' </summary>
	Private Sub FillForm()
		On Error GoTo LocalErr

		m_CDatalayer = New CDatalayer
		Dim ds As DataSet = m_CDatalayer.GetBeneImm(m_curr_bene_imm)

		If ds.Tables(0).Rows.Count = 1 Then
			descrizione.Text = ds.Tables(0).Rows(0).Item("descrizione_interv")
			n_prog.SelectedValue = ds.Tables(0).Rows(0).Item("n_progressivo")
			cod_interv_amm.Text = ds.Tables(0).Rows(0).Item("cod_interv_amm")
			txtDescImm.Text = ds.Tables(0).Rows(0).Item("desc_immobile")
			' Any value other than Y selects tipo_sup.
			If ds.Tables(0).Rows(0).Item("piena_proprieta") = "Y" Then
				tipo_prop.Checked = True
			Else
				tipo_sup.Checked = True
			End If
			txtValore.Text = GetMoneyForUser(CDec(ds.Tables(0).Rows(0).Item("valore_stimato")))
			' The year comes from the record's annualita here, but from the work's anno_intervento
			' in the fallback and in the combo handler.
			lblAnno.Text = ds.Tables(0).Rows(0).Item("annualita")
		Else
			ds = m_CDatalayer.GetIntTrienn(m_curr_int_trienn)

			If ds.Tables(0).Rows.Count = 1 Then
				descrizione.Text = ds.Tables(0).Rows(0).Item("descrizione_interv")
				n_prog.SelectedValue = m_curr_int_trienn
				cod_interv_amm.Text = ds.Tables(0).Rows(0).Item("cod_interv_amm")
				lblAnno.Text = ds.Tables(0).Rows(0).Item("anno_intervento")
			Else
				descrizione.Text = ""
				cod_interv_amm.Text = ""
				lblAnno.Text = ""
			End If
			txtDescImm.Text = ""
			txtValore.Text = ""
		End If

		m_CDatalayer = Nothing

		Exit Sub
LocalErr:
		ShowErr(vb.Err.Number, "FListBeniImm.FillForm", vb.Err.Description)
	End Sub


	Private Sub n_prog_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles n_prog.SelectedValueChanged
		On Error GoTo LocalErr

		If m_curr_bene_imm = -1 Then
			'Elemento non ancora inizializzato... non faccio nulla
			Exit Sub
		End If

		' Reached when the combo is bound, when FillForm or EmptyForm set SelectedValue, and when
		' the user picks a work; the new work's details replace the labels.
		m_curr_int_trienn = n_prog.SelectedValue

		m_CDatalayer = New CDatalayer
		Dim ds As DataSet = m_CDatalayer.GetIntTrienn(m_curr_int_trienn)
		m_CDatalayer = Nothing

		If ds.Tables(0).Rows.Count = 1 Then
			descrizione.Text = ds.Tables(0).Rows(0).Item("descrizione_interv")
			cod_interv_amm.Text = ds.Tables(0).Rows(0).Item("cod_interv_amm")
			lblAnno.Text = ds.Tables(0).Rows(0).Item("anno_intervento")
		Else
			' When the lookup does not give exactly one row, the id goes back to 0 but the labels
			' keep their previous text.
			m_curr_int_trienn = 0
		End If

		Exit Sub
LocalErr:
		ShowErr(vb.Err.Number, "FListBeniImm.n_prog_SelectedValueChanged", vb.Err.Description)
	End Sub

	Private Function VerifyForm() As Boolean
		On Error GoTo LocalErr

		' All the checks run instead of stopping at the first failure, so the user sees one alert
		' per missing or bad field, and the result is False if any check failed.
		VerifyForm = True

		If Not (n_prog.SelectedValue > 0) Then
			ShowAlert(OBBL_INT_TRIENN)
			VerifyForm = False
		End If

		If txtDescImm.Text = "" Then
			ShowAlert(OBBL_DESC_IMM)
			VerifyForm = False
		End If

		If txtValore.Text = "" Then
			ShowAlert(OBBL_VAL_IMM)
			VerifyForm = False
		ElseIf Not IsANumber(txtValore.Text, m_sys_separator) Then
			ShowAlert(NOT_NUM_VAL_IMM)
			VerifyForm = False
		End If

		Exit Function
LocalErr:
		VerifyForm = False
		ShowErr(vb.Err.Number, "FListBeniImm.VerifyForm", vb.Err.Description)
	End Function

	Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
		On Error GoTo LocalErr

		' Only a Yes answer deletes. The record removed is whatever m_curr_bene_imm holds, and the
		' same two-step rc chain as in btnMod_Click decides whether the grid is rebuilt.
		Dim ris As Integer = MsgBox(ALERT_DEL_BENE_IMM, MsgBoxStyle.YesNo, "Richiesta di conferma...")

		If ris = vb.vbYes Then
			m_CDatalayer = New CDatalayer
			Dim rc As Int64 = m_CDatalayer.DelBeneImm(m_curr_bene_imm)
			If rc = 0 Then
				rc = m_CDatalayer.AdjournQR_TrasfImmob(m_curr_pt)
				If rc = 0 Then
					RefreshListBeniImm()
				End If
			End If
			m_CDatalayer = Nothing
		End If

		Exit Sub
LocalErr:
		ShowErr(vb.Err.Number, "FListBeniImm.btnDel_Click", vb.Err.Description)
	End Sub

	Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
		On Error GoTo LocalErr

		' Shown modally with this form as owner; the grid is not refreshed when the dialog closes.
		Dim f As New FPrintBeniImm
		f.ShowDialog(Me)
		Exit Sub
LocalErr:
		ShowErr(vb.Err.Number, "FListBeniImm.btnPrint_Click ", vb.Err.Description)
	End Sub

	Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
		On Error GoTo LocalErr

		' Modal like the print dialog, and likewise followed by no refresh.
		Dim f As New FExportBeniImm
		f.ShowDialog(Me)
		Exit Sub
LocalErr:
		ShowErr(vb.Err.Number, "FListBeniImm.btnExport_Click ", vb.Err.Description)
	End Sub

End Class
