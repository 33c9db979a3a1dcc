' Form for creating or editing an administration record. A combo box lists the existing
' administrations plus a placeholder row with id 0, and picking an entry loads its fields into the
' text boxes. m_curr_amm_id holds the state: -1 until loading finishes, 0 for a new record,
' otherwise the selected record's id. Saving validates the fields, asks the data layer about
' duplicates, passes the current id to the save call and closes the form. Each data access creates
' a fresh CDatalayer and releases it afterwards.
Option Strict Off
Option Explicit On

Public Class FSetupAmm
    'personal classes
    Dim m_CDatalayer As CDatalayer
    'personal variables

    Dim m_curr_amm_id As Long = -1

 
    Private Sub FSetupAmm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        On Error GoTo ERR_FSetupAmm_Load

        Call LoadAmministrazioni()

        ' Set only after binding, so the selection events raised by LoadAmministrazioni are
        ' skipped and the form starts in new-record mode.
        m_curr_amm_id = 0

        Exit Sub

ERR_FSetupAmm_Load:
        ShowErr(Err.Number, "FSetupAmm.FSetupAmm_Load", Err.Description)
    End Sub
#Region "combo load"
    Private Sub LoadAmministrazioni()

        On Error GoTo ERR_LOAD
        Dim my_ds As DataSet
        Dim my_obj(2) As Object
        m_CDatalayer = New CDatalayer

        ' The placeholder row's values are matched to the table's columns by position, so the
        ' table returned by GetAmministrazioni needs at least three columns in that order.
        my_obj(0) = 0
        my_obj(1) = "- seleziona -"
        my_obj(2) = "- seleziona -"
        my_ds = m_CDatalayer.GetAmministrazioni
        my_ds.Tables(0).Rows.Add(my_obj)

        sl_codfisc.DataSource = my_ds.Tables(0)
        sl_codfisc.DisplayMember = "denominazione"
        sl_codfisc.ValueMember = "aa_id"

        ' The 0L value matches the placeholder's aa_id, so the combo opens on "- seleziona -".
        sl_codfisc.SelectedValue = 0L

        my_ds = Nothing
        m_CDatalayer = Nothing
        Exit Sub
ERR_LOAD:
        ShowErr(Err.Number, "FListIntTrienn.LoadComboBox", Err.Description)

    End Sub
#End Region

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        On Error GoTo ERR_SAVE
        Dim l_result As Long

        If VerifyForm() Then
            m_CDatalayer = New CDatalayer
            l_result = m_CDatalayer.InsModAmministrazione(m_curr_amm_id, txtcodfisc.Text, CLng(txtIdAmm.Text), txtDenominazione.Text, txtNome.Text, txtCognome.Text)

            m_CDatalayer = Nothing

            ' The data layer can still report a duplicate fiscal code after VerifyForm's check
            ' passed, and the form then stays open so the user can correct it.
            If l_result = ERR_ALREADY_EXIST_CODFISC_AMM Then
                ShowAlert(ALREADY_EXIST_AMM_CODFISC)
            Else
                Me.Close()
            End If
        End If
        Exit Sub
ERR_SAVE:
        ShowErr(Err.Number, "FSetupAmm.btnSave_Click", Err.Description)
    End Sub

    Private Sub btnAnnull_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnnull.Click
        On Error GoTo ERR_annull
        Me.Close()
        Exit Sub
ERR_annull:
        ShowErr(Err.Number, "FSetupAmm.btnAnnull_Click", Err.Description)
    End Sub

    Private Sub sl_codfisc_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles sl_codfisc.KeyPress
        ' Suppressing typed characters means an entry can only be chosen from the list.
        e.Handled = True
    End Sub

    Private Sub sl_codfisc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sl_codfisc.SelectedIndexChanged
        On Error GoTo ERR_can_sel
        Dim my_ds As DataSet
        If m_curr_amm_id <> -1 Then

            ' Choosing the placeholder clears the fields and, as btnNew does, the current id, so a
            ' save then creates a new administration.
            If sl_codfisc.SelectedValue = 0 Then
                Call EmptyForm()
                m_curr_amm_id = 0
            Else

                m_curr_amm_id = CLng(sl_codfisc.SelectedValue)

                m_CDatalayer = New CDatalayer
                my_ds = m_CDatalayer.GetAmministrazione(m_curr_amm_id)

                ' Fields are filled only when exactly one row comes back. With zero or several
                ' rows, the text boxes keep their earlier contents.
                If my_ds.Tables(0).Rows.Count = 1 Then
                    txtcodfisc.Text = CStr(my_ds.Tables(0).Rows(0).Item("cod_fisc"))
                    txtIdAmm.Text = CStr(my_ds.Tables(0).Rows(0).Item("id_ente"))
                    txtDenominazione.Text = CStr(my_ds.Tables(0).Rows(0).Item("denominazione"))
                    txtNome.Text = CStr(my_ds.Tables(0).Rows(0).Item("rprog_nome"))
                    txtCognome.Text = CStr(my_ds.Tables(0).Rows(0).Item("rprog_cognome"))
                End If

                my_ds = Nothing
                m_CDatalayer = Nothing

            End If
        End If
        Exit Sub
ERR_can_sel:
        ShowErr(Err.Number, "FSetupAmm.sl_codfisc_SelectedIndexChanged", Err.Description)
    End Sub
    Private Sub EmptyForm()
        On Error GoTo ERR_new
        txtcodfisc.Text = ""
        txtIdAmm.Text = ""
        txtDenominazione.Text = ""
        txtNome.Text = ""
        txtCognome.Text = ""
        ' When this actually changes the selection, it raises SelectedIndexChanged. That handler
        ' calls EmptyForm again, but the nested call finds the placeholder already selected, so it
        ' goes no further.
        sl_codfisc.SelectedValue = 0L

        Exit Sub
ERR_new:
        ShowErr(Err.Number, "FSetupAmm.EmptyForm", Err.Description)
    End Sub
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        On Error GoTo ERR_new
        Call EmptyForm()

        m_curr_amm_id = 0
        Exit Sub
ERR_new:
        ShowErr(Err.Number, "FSetupAmm.btnNew_Click", Err.Description)
    End Sub

#Region "Verifiche maschera"
    ''' <summary>
    ''' Every field is checked, and an alert is shown for each failure, so more than one alert can
    ''' appear. The duplicate lookup runs only when both fields passed, since it needs CLng on
    ''' txtIdAmm.
    ''' </summary>
    Private Function VerifyForm() As Boolean
        On Error GoTo ERR_VERIFY
        VerifyForm = True

        If txtcodfisc.Text = "" Then
            ShowAlert(OBBL_INSERTED_AMM)
            VerifyForm = False
        ElseIf Not IsPartitaIva(txtcodfisc.Text) Then
            ShowAlert(NOT_OK_PIVA_AMM)
            VerifyForm = False
        End If

        If txtIdAmm.Text = "" Then
            ShowAlert(OBBL_INSERTED_ID_AMM)
            VerifyForm = False
        ElseIf Not IsNumeric(txtIdAmm.Text) Then
            ShowAlert(NOT_NUM_ID_AMM)
            VerifyForm = False
        End If

        If VerifyForm Then
            m_CDatalayer = New CDatalayer
            If m_CDatalayer.GetOtherIDAmmByCodFisc(txtcodfisc.Text, CLng(txtIdAmm.Text), m_curr_amm_id) > 0 Then
                ShowAlert(ALREADY_EXIST_AMM_CODFISC)
                VerifyForm = False
            End If
            m_CDatalayer = Nothing
        End If

        Exit Function
ERR_VERIFY:
        ' Any runtime error counts as a failed check, so btnSave_Click does not attempt the save.
        VerifyForm = False
        ShowErr(Err.Number, "FSetupAmm.VerifyForm", Err.Description)
    End Function
#End Region

End Class
