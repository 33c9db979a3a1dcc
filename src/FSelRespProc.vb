' A Windows form that lists records from CDatalayer in a grid and lets the user pick one, or add,
' edit and delete records. The shared field m_id_rproc holds the current pick. Loading the list
' and moving the grid's current cell set it. New, Close and a delete reset it to 0. After the form
' closes, the caller calls GetNewRespProc, which looks that id up again and returns it with its
' three text fields.
Option Strict Off
Option Explicit On
Public Class FSelRespProc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Id of the current pick, where 0 means none. It is passed as is to InsModRproc, so after New
    ''' it is 0 and after a grid pick it is that row's id.
    ''' </summary>
    Private m_id_rproc As Long = 0
    ''' <summary>
    ''' Row count from the last list load. It is used only to choose the last column's width.
    ''' </summary>
    Private m_n_rproc As Long = 0
    ''' <summary>
    ''' A new CDatalayer is created for each operation and set to Nothing right after, so no
    ''' instance is kept between calls.
    ''' </summary>
    Private m_CDatalayer As CDatalayer

#Region " Codice generato da Progettazione Windows Form "

    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

#End Region

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        On Error GoTo ErrorHandler
        ' Zeroing before closing means a later GetNewRespProc looks up id 0 rather than the last
        ' highlighted row.
        m_id_rproc = 0
        Me.Close()
        Exit Sub
ErrorHandler:
        ShowErr(Err.Number, "FSelRespProc.btnClose_Click", Err.Description)
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        On Error GoTo ErrorHandler
        ' Save closes only with a pick, which leaves m_id_rproc for GetNewRespProc to use.
        If m_id_rproc > 0 Then
            Me.Close()
        Else
            ShowAlert(NOT_YET_SEL_RPROC)
        End If
        Exit Sub
ErrorHandler:
        ShowErr(Err.Number, "FSelRespProc.btnSave_Click", Err.Description)
    End Sub

    ''' <summary>
    ''' The ByRef strings are filled only when the lookup returns exactly one row. Zero rows,
    ''' several rows or an error give -1. Example: a pick of 12 with one matching row returns 12 and
    ''' fills all three strings.
    ''' </summary>
    Public Function GetNewRespProc(ByRef strCodFisc As String, ByRef strNome As String, ByRef strCognome As String) As Long
        On Error GoTo ErrorHandler
        Dim ds As DataSet
        Me.m_CDatalayer = New CDatalayer
        ds = Me.m_CDatalayer.GetRproc(m_id_rproc)
        Me.m_CDatalayer = Nothing
        If ds.Tables(0).Rows.Count = 1 Then
            strCodFisc = ds.Tables(0).Rows(0).Item("cf_rproc")
            strNome = ds.Tables(0).Rows(0).Item("nome_rproc")
            strCognome = ds.Tables(0).Rows(0).Item("cognome_rproc")
            GetNewRespProc = m_id_rproc
        Else
            GetNewRespProc = -1
        End If
        Exit Function
ErrorHandler:
        GetNewRespProc = -1
        ShowErr(Err.Number, "FSelRespProc.GetNewRespProc", Err.Description)
    End Function

    Private Sub FSelRespProc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrorHandler
        Call RefreshListRproc()
        Exit Sub
ErrorHandler:
        ShowErr(Err.Number, "FSelRespProc.FSelRespProc_Load", Err.Description)
    End Sub

    Private Sub RefreshListRproc()
        On Error GoTo ErrorHandler
        Dim ds As DataSet
        Me.m_CDatalayer = New CDatalayer
        ds = Me.m_CDatalayer.GetListRproc()
        Me.m_CDatalayer = Nothing
        ' Kept for the width choice below.
        Me.m_n_rproc = ds.Tables(0).Rows.Count
        Me.dtgListRproc.TableStyles.Clear()
        Dim ThisTableStyle As New DataGridTableStyle
        ThisTableStyle.MappingName = "Responsabili_procedimento"
        Dim ThisCol As New DataGridTextBoxColumn
        ThisCol.MappingName = "id_rproc"
        ThisCol.HeaderText = "id_rproc"
        ' Width 0 hides the id, but it stays column 0, which is where Item(row, 0) reads it from.
        ThisCol.Width = 0
        ThisTableStyle.GridColumnStyles.Add(ThisCol)
        ThisCol = New DataGridTextBoxColumn
        ThisCol.MappingName = "cognome_rproc"
        ThisCol.HeaderText = "Cognome"
        ThisCol.Width = 150
        ThisTableStyle.GridColumnStyles.Add(ThisCol)
        ThisCol = New DataGridTextBoxColumn
        ThisCol.MappingName = "nome_rproc"
        ThisCol.HeaderText = "Nome"
        ThisCol.Width = 150
        ThisTableStyle.GridColumnStyles.Add(ThisCol)
        ThisCol = New DataGridTextBoxColumn
        ThisCol.MappingName = "cf_rproc"
        ThisCol.HeaderText = "Codice fiscale"
        ' Example: 8 rows give a width of 150, and 9 or more rows give 134.
        If Me.m_n_rproc < 9 Then
            ThisCol.Width = 150
        Else
            ThisCol.Width = 134
        End If
        ThisTableStyle.GridColumnStyles.Add(ThisCol)
        ThisTableStyle.RowHeadersVisible = False
        Me.dtgListRproc.TableStyles.Add(ThisTableStyle)
        Me.dtgListRproc.DataSource = ds.Tables(0)
        ' On an empty list nothing is selected and m_id_rproc keeps its previous value.
        If Me.m_n_rproc > 0 Then
            Me.dtgListRproc.Select(0)
            Me.m_id_rproc = Me.dtgListRproc.Item(Me.dtgListRproc.CurrentRowIndex, 0)
            ' Column 1 is the first visible column, because column 0 has width 0.
            Me.dtgListRproc.CurrentCell = New DataGridCell(0, 1)
        End If
        ds = Nothing
        Exit Sub
ErrorHandler:
        ShowErr(Err.Number, "FSelRespProc.RefreshListRproc", Err.Description)
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        On Error GoTo ErrorHandler
        ' VerifyNewRproc shows its own alerts, so a failure here only skips the save.
        If VerifyNewRproc() Then
            Dim lngRes As Long
            Me.m_CDatalayer = New CDatalayer
            ' The fiscal code is upper-cased before it is stored, but it is validated in its typed
            ' form.
            lngRes = Me.m_CDatalayer.InsModRproc(Me.m_id_rproc, UCase(Me.txtCodFisc.Text), Me.txtNome.Text, Me.txtCognome.Text)
            Me.m_CDatalayer = Nothing
            ' The fields are cleared and the list reloaded only when the result is 0. Any other
            ' result leaves the input in place.
            If lngRes = 0 Then
                Me.txtCodFisc.Text = ""
                Me.txtNome.Text = ""
                Me.txtCognome.Text = ""
                Call RefreshListRproc()
            End If
        End If
        Exit Sub
ErrorHandler:
        ShowErr(Err.Number, "FSelRespProc.btnAdd_Click", Err.Description)
    End Sub

    Private Function VerifyNewRproc() As Boolean
        On Error GoTo ErrorHandler
        ' Every check runs instead of stopping at the first failure, so several alerts can appear
        ' in turn. IsCodFisc runs only when the field is not empty.
        VerifyNewRproc = True
        If Me.txtCognome.Text = "" Then
            ShowAlert(OBBL_COGNOME_RPROC)
            VerifyNewRproc = False
        End If
        If Me.txtNome.Text = "" Then
            ShowAlert(OBBL_NOME_RPROC)
            VerifyNewRproc = False
        End If
        If Me.txtCodFisc.Text = "" Then
            ShowAlert(OBBL_CODFISC_RPROC)
            VerifyNewRproc = False
        ElseIf Not IsCodFisc(Me.txtCodFisc.Text) Then
            ShowAlert(NOT_OK_CODFISC_RPROC)
            VerifyNewRproc = False
        End If
        Exit Function
ErrorHandler:
        VerifyNewRproc = False
        ShowErr(Err.Number, "FSelRespProc.VerifyNewRproc", Err.Description)
    End Function

    Private Sub dtgListRproc_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtgListRproc.CurrentCellChanged
        On Error GoTo ErrorHandler
        ' Every cell move, even a change of column in the same row, re-reads the id from column 0
        ' and reloads the fields.
        Me.m_id_rproc = Me.dtgListRproc.Item(Me.dtgListRproc.CurrentRowIndex, 0)
        Call RefreshRproc()
        Exit Sub
ErrorHandler:
        ShowErr(Err.Number, "FSelRespProc.dtgListRproc_CurrentCellChanged", Err.Description)
    End Sub

    Private Sub RefreshRproc()
        On Error GoTo ErrorHandler
        Dim ds As DataSet
        ' An id of 0 or less loads nothing and leaves the fields and buttons as they are.
        If Me.m_id_rproc > 0 Then
            Me.gbNew.Enabled = True
            Me.m_CDatalayer = New CDatalayer
            ds = Me.m_CDatalayer.GetRproc(Me.m_id_rproc)
            Me.m_CDatalayer = Nothing
            ' The fields are filled and btnDel is shown only on an exact single-row match.
            If ds.Tables(0).Rows.Count = 1 Then
                Me.txtCognome.Text = ds.Tables(0).Rows(0).Item("cognome_rproc")
                Me.txtNome.Text = ds.Tables(0).Rows(0).Item("nome_rproc")
                Me.txtCodFisc.Text = ds.Tables(0).Rows(0).Item("cf_rproc")
                Me.btnDel.Visible = True
            End If
        End If
        Exit Sub
ErrorHandler:
        ShowErr(Err.Number, "FSelRespProc.RefreshRproc", Err.Description)
    End Sub

    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNew.Click
        On Error GoTo ErrorHandler
        ' New clears the pick, so the next Add sends id 0 with the typed values.
        Me.m_id_rproc = 0
        Me.gbNew.Enabled = True
        Me.txtCognome.Text = ""
        Me.txtNome.Text = ""
        Me.txtCodFisc.Text = ""
        Me.btnDel.Visible = False
        Exit Sub
ErrorHandler:
        ShowErr(Err.Number, "FSelRespProc.btnNew_Click", Err.Description)
    End Sub

    Private Sub btnDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDel.Click
        On Error GoTo ErrorHandler
        ' Guards against deleting when nothing is picked, for example right after New.
        If Me.m_id_rproc = 0 Then
            ShowAlert("Nessun responsabile selezionato. Impossibile proseguire con l'eliminazione.")
            Exit Sub
        End If
        Call EliminaRproc(Me.m_id_rproc)
        ' The pick and fields are cleared and the list is reloaded even when EliminaRproc refused
        ' the delete and only showed its alert.
        Me.m_id_rproc = 0
        Me.gbNew.Enabled = False
        Me.txtCognome.Text = ""
        Me.txtNome.Text = ""
        Me.txtCodFisc.Text = ""
        Me.btnDel.Visible = False
        Call RefreshListRproc()
        Exit Sub
ErrorHandler:
        ShowErr(Err.Number, "FSelRespProc.btnNew_Click", Err.Description)
    End Sub

    Private Sub EliminaRproc(ByVal lngRprocID As Long)
        On Error GoTo ErrorHandler
        Dim lngRes As Long = 0
        Me.m_CDatalayer = New CDatalayer
        ' A record for which RprocHasIntAnn returns True is never passed to DelRproc. The user
        ' gets an alert instead.
        If Me.m_CDatalayer.RprocHasIntAnn(lngRprocID) Then
            ShowAlert("Impossibile eliminare il responsabile del procedimento in quanto è associato a uno o più interventi dell'elenco annuale di una o più programmazioni triennali.")
        Else
            lngRes = Me.m_CDatalayer.DelRproc(lngRprocID)
        End If
        Me.m_CDatalayer = Nothing
        Exit Sub

ErrorHandler:
        ShowErr(Err.Number, "FSelRespProc.btnNew_Click", Err.Description)
    End Sub

End Class
