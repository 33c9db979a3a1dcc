Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Public Class CDatalayer


  'Inizializzazione della connessione
  Public Function InitCnn() As Long
    ' Returns ERR_NO_DB when the database file is missing, without creating m_cnn. Otherwise it
    ' creates m_cnn and returns whatever TestCnn reports, 0 when an open succeeds. This is the one
    ' place in the class that creates the connection all other methods open.
    Dim strDBName As String

    On Error GoTo LocalError

    ' Application.StartupPath is the folder of the running executable, so the database file named
    ' DB_NAME must sit beside it.
    strDBName = Application.StartupPath & "\" & DB_NAME

    If ExistFile(strDBName) Then
      m_cnn = New OleDbConnection
      ' DB_STRING is used as a prefix and the full file path is appended straight after it, so the
      ' prefix has to end exactly where the data-source value begins.
      m_cnn.ConnectionString = DB_STRING & strDBName
      InitCnn = TestCnn()
    Else
      InitCnn = ERR_NO_DB
    End If

    Exit Function

    'Gestione degli errori
LocalError:
    ' A failure anywhere above, such as a connection string the provider cannot parse, comes back
    ' as the raw error number, while the message passed to ShowErr is tagged with
    ' ERR_OLEDB_DRIVER_NOT_FOUND.
    InitCnn = VB.Err.Number
    ShowErr(ERR_OLEDB_DRIVER_NOT_FOUND, "CDatalayer.InitCnn", VB.Err.Description)
  End Function

  'Test della connessione
  Public Function TestCnn() As Long

    ' Makes one open-and-close attempt on m_cnn to prove that the provider and file are usable.
    ' Any open failure maps to ERR_OLEDB_DRIVER_NOT_FOUND and success maps to 0. Resume Next keeps
    ' the Close below running even after a failed open; closing a connection that never opened
    ' does nothing.
    On Error Resume Next

    m_cnn.Open()

    'Controlla la disponibilita' della connessione
    If Err.Number <> 0 Then
      TestCnn = ERR_OLEDB_DRIVER_NOT_FOUND
    Else
      TestCnn = 0
    End If

    m_cnn.Close()

  End Function

  'Gestione della programmazione triennale
  '***************************************

  Public Function CreatePT(ByVal lngAnno As Long, ByVal lngAAID As Long, ByRef lngPtId As Long) As Long

    ' Inserts a programme for a year and administration unless one already exists. It returns 0
    ' after an insert, with lngPtId set to the new row's table_id. Otherwise it returns the
    ' nonzero result of ExistPTByAnnoByAmm, which is ERR_ALREADY_EXIST_PT or an error number, and
    ' inserts nothing.
    Dim lngLocalPTId As Long
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand

    On Error GoTo LocalError

    ' Cleared first so the caller sees 0 whenever no new row was made, both on the
    ' existing-programme path and on errors.
    lngPtId = 0

    ' Runs before m_cnn.Open because the check opens and closes the connection itself.
    lngLocalPTId = ExistPTByAnnoByAmm(lngAnno, lngAAID)
    If lngLocalPTId = 0 Then

      strSQL = "INSERT INTO Programmazioni_Triennali (anno_elenco_annuale, aa_id) VALUES " & _
               "(" & lngAnno & ", " & lngAAID & ")"
      m_cnn.Open()

      cmdLocal = New OleDbCommand(strSQL, m_cnn)
      cmdLocal.ExecuteNonQuery()

      m_cnn.Close()

      cmdLocal = Nothing

      ' The INSERT does not hand back table_id, so the new id is read back by year and
      ' administration after the connection is closed again. That lookup yields 0 unless exactly
      ' one row matches.
      lngPtId = GetPTIdByAnnoByAmm(lngAnno, lngAAID)

      CreatePT = 0
    Else
      CreatePT = lngLocalPTId
    End If

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    CreatePT = VB.Err.Number
    ShowErr(VB.Err.Number, "CDatalayer.CreatePT", VB.Err.Description)
  End Function

  'Dato anno ed amministrazione, verifica se la programmazione esiste gia'
  Public Function ExistPTByAnnoByAmm(ByVal lngAnno As Long, ByVal lngAmmID As Long) As Long
    ' Returns ERR_ALREADY_EXIST_PT when at least one programme has this year and administration, 0
    ' when none does, and the error number if the query fails. Any nonzero result therefore means
    ' "do not insert" to CreatePT.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dstLocal As DataSet

    On Error GoTo LocalError

    ' The year is compared as quoted text while aa_id is a bare number. GetPTIdByAnnoByAmm builds
    ' the same WHERE clause, so both find the same rows.
    strSQL = "SELECT anno_elenco_annuale FROM Programmazioni_Triennali " & _
             "WHERE anno_elenco_annuale = '" & lngAnno & "' AND aa_id=" & lngAmmID

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dstLocal = New DataSet
    adpLocal.Fill(dstLocal)

    If dstLocal.Tables(0).Rows.Count > 0 Then
      ExistPTByAnnoByAmm = ERR_ALREADY_EXIST_PT
    Else
      ExistPTByAnnoByAmm = 0
    End If

    cmdLocal = Nothing
    adpLocal = Nothing
    dstLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ExistPTByAnnoByAmm = VB.Err.Number
    ShowErr(VB.Err.Number, "CDatalayer.ExistPTByAnnoByAmm", VB.Err.Description)
  End Function

  'Restituisce l'elenco delle programmazioni effettuate da una stessa amministrazione
  Public Function GetListPT(ByVal lngAaID As Long) As DataSet
    ' Lists one administration's programmes, oldest year first, with table_id returned under the
    ' name pt_id. The result is Nothing when the query fails.
    Dim strSql As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dtsLocal As DataSet

    On Error GoTo LocalError

    strSql = "SELECT anno_elenco_annuale, table_id AS pt_id FROM Programmazioni_Triennali PT WHERE aa_id = " & lngAaID & " " & _
             "ORDER BY anno_elenco_annuale ASC"
    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSql
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dtsLocal = New DataSet
    adpLocal.Fill(dtsLocal)

    ' Fill names its first table Table by default. Renaming it gives callers a fixed name to bind
    ' or look up by.
    dtsLocal.Tables(0).TableName = "Programmazioni_Triennali"

    GetListPT = dtsLocal

    cmdLocal = Nothing
    adpLocal = Nothing
    dtsLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetListPT", VB.Err.Description)
  End Function

  'Restituisce l'ID di una PT
  Public Function GetPTIdByAnnoByAmm(ByVal lngAnno As Long, ByVal lngAmmID As Long) As Long
    ' Returns the programme's table_id only when exactly one row matches year and administration;
    ' no match and duplicates both give 0. A failed query gives the error number, which a caller
    ' cannot tell apart from an id by type alone.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dstLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT table_id FROM Programmazioni_Triennali " & _
             "WHERE anno_elenco_annuale = '" & lngAnno & "' AND aa_id=" & lngAmmID

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dstLocal = New DataSet
    adpLocal.Fill(dstLocal)

    ' Requiring exactly one row means a duplicated year and administration pair reads as "not
    ' found" here, while ExistPTByAnnoByAmm reports it as existing.
    If dstLocal.Tables(0).Rows.Count = 1 Then
      GetPTIdByAnnoByAmm = CLng(dstLocal.Tables(0).Rows(0).Item("table_id"))
    Else
      GetPTIdByAnnoByAmm = 0
    End If

    cmdLocal = Nothing
    adpLocal = Nothing
    dstLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    GetPTIdByAnnoByAmm = VB.Err.Number
    ShowErr(VB.Err.Number, "CDatalayer.GetPTIdByAnnoByAmm", VB.Err.Description)
  End Function


  'Gestione del quadro delle risorse
  '*********************************

  'Restituisce l'elenco degli elementi del quadro delle risorse
  Public Function GetQuadroRisorse(ByVal lngPtID As Long) As DataSet
    ' Returns every column of the programme's resource-table rows. The table keeps the default
    ' name Fill gives it, and the result is Nothing on error.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dtsLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT * FROM Quadro_risorse WHERE pt_id=" & lngPtID

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dtsLocal = New DataSet
    adpLocal.Fill(dtsLocal)

    GetQuadroRisorse = dtsLocal

    cmdLocal = Nothing
    adpLocal = Nothing
    dtsLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetQuadroRisorse", VB.Err.Description)
  End Function


  'Aggiornamento dei dati relativi al quadro delle risorse
  Public Function InsModQuadroRisorse(ByVal lngPtId As Long, _
                                      ByVal imp_vincolato_1 As Decimal, ByVal imp_vincolato_2 As Decimal, ByVal imp_vincolato_3 As Decimal, ByVal imp_vincolato_totale As Decimal, _
                                      ByVal imp_mutuo_1 As Decimal, ByVal imp_mutuo_2 As Decimal, ByVal imp_mutuo_3 As Decimal, ByVal imp_mutuo_totale As Decimal, _
                                      ByVal imp_capitali_privati_1 As Decimal, ByVal imp_capitali_privati_2 As Decimal, ByVal imp_capitali_privati_3 As Decimal, ByVal imp_capitali_privati_totale As Decimal, _
                                      ByVal imp_trasf_immob_1 As Decimal, ByVal imp_trasf_immob_2 As Decimal, ByVal imp_trasf_immob_3 As Decimal, ByVal imp_trasf_immob_totale As Decimal, _
                                      ByVal imp_stanz_bilancio_1 As Decimal, ByVal imp_stanz_bilancio_2 As Decimal, ByVal imp_stanz_bilancio_3 As Decimal, ByVal imp_stanz_bilancio_totale As Decimal, _
                                      ByVal imp_altro_1 As Decimal, ByVal imp_altro_2 As Decimal, ByVal imp_altro_3 As Decimal, ByVal imp_altro_totale As Decimal, _
                                      ByVal imp_1_totale As Decimal, ByVal imp_2_totale As Decimal, ByVal imp_3_totale As Decimal) As Long

    ' Writes a programme's whole resource table. Six funding lines each carry three yearly amounts
    ' and a total, plus three yearly grand totals. All of these are stored as given by the caller,
    ' not summed here. The programme's year is looked up and stored with its three-year label.
    Dim lngAnno As Long
    Dim cmdLocal As OleDbCommand
    Dim strPtTriennio As String
    Dim strSQL As String

    On Error GoTo LocalError

    ' Both lookups run before the connection is opened because each opens and closes m_cnn itself.
    ' A programme id with no row gives year 0.
    lngAnno = GetAnnoByPTId(lngPtId)
    ' Because & binds more loosely than +, the year plus two is computed before joining: year 2024
    ' gives 2024/2026, and an unknown programme gives 0/2.
    strPtTriennio = lngAnno & "/" & lngAnno + 2

    ' Any nonzero result leads to the UPDATE branch. That covers both 1 for an existing row and an
    ' error number from the check.
    If ExistQuadroByPtId(lngPtId) = 0 Then

      ' Each amount passes through GetMoneyForDB with m_db_separator and m_sys_separator before
      ' being spliced into the text. The thirty column names and the thirty values must stay in
      ' matching order.
      strSQL = "INSERT INTO Quadro_risorse (pt_id, anno_inserim, pt_triennio, imp_vincolato_1, imp_vincolato_2, imp_vincolato_3, imp_vincolato_totale, imp_mutuo_1, imp_mutuo_2, imp_mutuo_3, " & _
               "imp_mutuo_totale, imp_capitali_privati_1, imp_capitali_privati_2, imp_capitali_privati_3, imp_capitali_privati_totale, imp_trasf_immob_1, imp_trasf_immob_2, " & _
               "imp_trasf_immob_3, imp_trasf_immob_totale, imp_stanz_bilancio_1, imp_stanz_bilancio_2, imp_stanz_bilancio_3, imp_stanz_bilancio_totale, imp_altro_1, imp_altro_2, " & _
               "imp_altro_3, imp_altro_totale, imp_1_totale, imp_2_totale, imp_3_totale) " & _
               "VALUES (" & lngPtId & ", " & lngAnno & ", '" & strPtTriennio & "', " & _
                            GetMoneyForDB(imp_vincolato_1, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_vincolato_2, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_vincolato_3, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_vincolato_totale, m_db_separator, m_sys_separator) & ", " & _
               "" & GetMoneyForDB(imp_mutuo_1, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_mutuo_2, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_mutuo_3, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_mutuo_totale, m_db_separator, m_sys_separator) & ", " & _
               "" & GetMoneyForDB(imp_capitali_privati_1, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_capitali_privati_2, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_capitali_privati_3, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_capitali_privati_totale, m_db_separator, m_sys_separator) & ", " & _
               "" & GetMoneyForDB(imp_trasf_immob_1, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_trasf_immob_2, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_trasf_immob_3, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_trasf_immob_totale, m_db_separator, m_sys_separator) & ", " & _
               "" & GetMoneyForDB(imp_stanz_bilancio_1, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_stanz_bilancio_2, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_stanz_bilancio_3, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_stanz_bilancio_totale, m_db_separator, m_sys_separator) & ", " & _
               "" & GetMoneyForDB(imp_altro_1, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_altro_2, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_altro_3, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_altro_totale, m_db_separator, m_sys_separator) & ", " & _
               "" & GetMoneyForDB(imp_1_totale, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_2_totale, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_3_totale, m_db_separator, m_sys_separator) & ")"

    Else

      ' The row is found by m_curr_pt, not lngPtId, while pt_id is overwritten with lngPtId. The
      ' existence check used lngPtId, so the two must be the same programme for the checked row to
      ' be the one updated.
      strSQL = "UPDATE Quadro_risorse SET pt_id=" & lngPtId & ", " & _
                                         "anno_inserim=" & lngAnno & ", pt_triennio='" & strPtTriennio & "', " & _
                                         "imp_vincolato_1=" & GetMoneyForDB(imp_vincolato_1, m_db_separator, m_sys_separator) & ", " & _
                                         "imp_vincolato_2=" & GetMoneyForDB(imp_vincolato_2, m_db_separator, m_sys_separator) & ", " & _
                                         "imp_vincolato_3=" & GetMoneyForDB(imp_vincolato_3, m_db_separator, m_sys_separator) & ", " & _
                                         "imp_vincolato_totale=" & GetMoneyForDB(imp_vincolato_totale, m_db_separator, m_sys_separator) & ", " & _
                                         "imp_mutuo_1=" & GetMoneyForDB(imp_mutuo_1, m_db_separator, m_sys_separator) & ", " & _
                                         "imp_mutuo_2=" & GetMoneyForDB(imp_mutuo_2, m_db_separator, m_sys_separator) & ", " & _
                                         "imp_mutuo_3=" & GetMoneyForDB(imp_mutuo_3, m_db_separator, m_sys_separator) & ", " & _
                                         "imp_mutuo_totale=" & GetMoneyForDB(imp_mutuo_totale, m_db_separator, m_sys_separator) & ", " & _
                                         "imp_capitali_privati_1=" & GetMoneyForDB(imp_capitali_privati_1, m_db_separator, m_sys_separator) & ", " & _
                                         "imp_capitali_privati_2=" & GetMoneyForDB(imp_capitali_privati_2, m_db_separator, m_sys_separator) & ", " & _
                                         "imp_capitali_privati_3=" & GetMoneyForDB(imp_capitali_privati_3, m_db_separator, m_sys_separator) & ", " & _
                                         "imp_capitali_privati_totale=" & GetMoneyForDB(imp_capitali_privati_totale, m_db_separator, m_sys_separator) & ", " & _
                                         "imp_trasf_immob_1=" & GetMoneyForDB(imp_trasf_immob_1, m_db_separator, m_sys_separator) & ", " & _
                                         "imp_trasf_immob_2=" & GetMoneyForDB(imp_trasf_immob_2, m_db_separator, m_sys_separator) & ", " & _
                                         "imp_trasf_immob_3=" & GetMoneyForDB(imp_trasf_immob_3, m_db_separator, m_sys_separator) & ", " & _
                                         "imp_trasf_immob_totale=" & GetMoneyForDB(imp_trasf_immob_totale, m_db_separator, m_sys_separator) & ", " & _
                                         "imp_stanz_bilancio_1=" & GetMoneyForDB(imp_stanz_bilancio_1, m_db_separator, m_sys_separator) & ", " & _
                                         "imp_stanz_bilancio_2=" & GetMoneyForDB(imp_stanz_bilancio_2, m_db_separator, m_sys_separator) & ", " & _
                                         "imp_stanz_bilancio_3=" & GetMoneyForDB(imp_stanz_bilancio_3, m_db_separator, m_sys_separator) & ", " & _
                                         "imp_stanz_bilancio_totale=" & GetMoneyForDB(imp_stanz_bilancio_totale, m_db_separator, m_sys_separator) & ", " & _
                                         "imp_altro_1=" & GetMoneyForDB(imp_altro_1, m_db_separator, m_sys_separator) & ", " & _
                                         "imp_altro_2=" & GetMoneyForDB(imp_altro_2, m_db_separator, m_sys_separator) & ", " & _
                                         "imp_altro_3=" & GetMoneyForDB(imp_altro_3, m_db_separator, m_sys_separator) & ", " & _
                                         "imp_altro_totale=" & GetMoneyForDB(imp_altro_totale, m_db_separator, m_sys_separator) & ", " & _
                                         "imp_1_totale=" & GetMoneyForDB(imp_1_totale, m_db_separator, m_sys_separator) & ", " & _
                                         "imp_2_totale=" & GetMoneyForDB(imp_2_totale, m_db_separator, m_sys_separator) & ", " & _
                                         "imp_3_totale=" & GetMoneyForDB(imp_3_totale, m_db_separator, m_sys_separator) & " " & _
                                         "WHERE pt_id=" & m_curr_pt

    End If

    m_cnn.Open()

    cmdLocal = New OleDbCommand(strSQL, m_cnn)
    cmdLocal.ExecuteNonQuery()

    m_cnn.Close()

    cmdLocal = Nothing

    InsModQuadroRisorse = 0

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    InsModQuadroRisorse = VB.Err.Number
    ShowErr(VB.Err.Number, "CDatalayer.InsertQuadroRisorse", VB.Err.Description)
  End Function

  'Dato l'ID della PT, restituisce l'anno di riferimento della programmazione
  Public Function GetAnnoByPTId(ByVal lngPtId As Long) As Long
    ' Returns the programme's reference year: 0 when no row or more than one row has that
    ' table_id, and the error number on failure. InsModQuadroRisorse and both AdjournQR methods
    ' base their three-year window on this value.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dstLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT anno_elenco_annuale FROM Programmazioni_Triennali " & _
             "WHERE table_id=" & lngPtId

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dstLocal = New DataSet
    adpLocal.Fill(dstLocal)

    If dstLocal.Tables(0).Rows.Count = 1 Then
      GetAnnoByPTId = CLng(dstLocal.Tables(0).Rows(0).Item("anno_elenco_annuale"))
    Else
      GetAnnoByPTId = 0
    End If

    cmdLocal = Nothing
    adpLocal = Nothing
    dstLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    GetAnnoByPTId = VB.Err.Number
    ShowErr(VB.Err.Number, "CDatalayer.GetAnnoByPTId", VB.Err.Description)
  End Function

  'Verifica che per la PT considerata sia stato creato il quadro delle risorse
  Private Function ExistQuadroByPtId(ByVal lngPtId As Long) As Long
    ' Returns 1 when the programme has one or more resource rows and 0 when it has none. On
    ' failure it returns the error number. Callers comparing with 0 therefore read a failure as
    ' "exists", and callers comparing with 1 read it as "missing".
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dstLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT table_id FROM Quadro_risorse " & _
             "WHERE pt_id=" & lngPtId

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dstLocal = New DataSet
    adpLocal.Fill(dstLocal)

    If dstLocal.Tables(0).Rows.Count > 0 Then
      ExistQuadroByPtId = 1
    Else
      ExistQuadroByPtId = 0
    End If

    cmdLocal = Nothing
    adpLocal = Nothing
    dstLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ExistQuadroByPtId = VB.Err.Number
    ShowErr(VB.Err.Number, "CDatalayer.ExistQuadroByPtId", VB.Err.Description)
  End Function


  'Gestione degli interventi triennali
  '***********************************
  'Restituisce l'elenco degli interventi triennali considerati
  Public Function GetListIntTrienn(ByVal lngPtId As Long) As DataSet
    ' Returns all columns of a programme's interventions in display order, in a table renamed
    ' Interventi_triennali, or Nothing on error.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dtsLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT * FROM Interventi_triennali WHERE pt_id=" & lngPtId & " ORDER BY order_id ASC"

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dtsLocal = New DataSet
    adpLocal.Fill(dtsLocal)

    dtsLocal.Tables(0).TableName = "Interventi_triennali"

    GetListIntTrienn = dtsLocal

    cmdLocal = Nothing
    adpLocal = Nothing
    dtsLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetListIntTrienn", VB.Err.Description)
  End Function

  'Prende in ingresso i dati relativi all'intervento triennale restituisce se l'inserimento e' andato a buon fine
  Public Function InsModIntTrienn(ByVal lngPtId As Long, _
                                  ByVal n_progressivo As Long, ByVal cod_interv_amm As String, ByVal anno_intervento As String, ByVal localizzazione_cod_istat As String, _
                                  ByVal descrizione_interv As String, ByVal tipo_opera As Long, ByVal id_categoria As Long, ByVal piu_annualita As String, _
                                  ByVal costo_stimato_1 As Decimal, ByVal costo_stimato_2 As Decimal, ByVal costo_stimato_3 As Decimal, _
                                  ByVal trasf_immob_flag As String, ByVal tipo_apporto_capitale As Long, ByVal imp_capitale_privato As Decimal, _
                                  ByVal strHasIntAnnuale As String) As Long

    ' Inserts a new intervention or updates one numbered within the m_curr_pt programme. Amounts
    ' are spliced through GetMoneyForDB and the description through Apici, while six short text
    ' fields go as positional parameters. After an update it deletes annual or property rows that
    ' the new flags no longer call for. Returns 0 or the error number.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim costo_stimato_tot As Decimal
    Dim bln_update As Boolean

    On Error GoTo LocalError

    ' The stored total is always recomputed from the three yearly estimates: 100 + 250 + 0 gives
    ' 350, whatever total the caller has shown.
    costo_stimato_tot = costo_stimato_1 + costo_stimato_2 + costo_stimato_3

    ' A number of 0 marks a new intervention. Any other value is taken as the n_progressivo of an
    ' existing one.
    If n_progressivo = 0 Then

      bln_update = False
      ' The new intervention takes the next number after the highest in the PT, or 1 for an empty
      ' PT. Its order_id is the position after the last one, the PT's count of interventions plus
      ' one: after a deletion the positions are renumbered, while n_progressivo keeps its gap.
      n_progressivo = GetMaxProgressivo(lngPtId) + 1

      ' The six ? markers are bound by position, not by name, in this order: cod_interv_amm,
      ' anno_intervento, localizzazione_cod_istat, piu_annualita, trasf_immob_flag,
      ' has_int_annuale. The UPDATE below keeps the same order, so one set of AddWithValue calls
      ' serves both; the INSERT's seventh, the PT whose interventions are counted, comes last.
      strSQL = "INSERT INTO Interventi_triennali " & _
               "(n_progressivo, cod_interv_amm, anno_intervento, localizzazione_cod_istat, descrizione_interv, tipo_opera, id_categoria, piu_annualita, " & _
               "costo_stimato_1, costo_stimato_2, costo_stimato_3, costo_stimato_tot, trasf_immob_flag, tipo_apporto_capitale, imp_capitale_privato, pt_id, has_int_annuale, order_id) " & _
               "VALUES (" & n_progressivo & ", ?, ?, ?, " & _
                        "'" & Apici(descrizione_interv) & "', " & tipo_opera & ", " & id_categoria & ", " & _
                        "?, " & GetMoneyForDB(costo_stimato_1, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(costo_stimato_2, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(costo_stimato_3, m_db_separator, m_sys_separator) & ", " & _
                        "" & GetMoneyForDB(costo_stimato_tot, m_db_separator, m_sys_separator) & ", ?, " & tipo_apporto_capitale & ", " & _
                        "" & GetMoneyForDB(imp_capitale_privato, m_db_separator, m_sys_separator) & ", " & lngPtId & ", ?, " & _
                        "(SELECT COUNT(*) + 1 FROM Interventi_triennali WHERE pt_id=?))"
    Else
      ' The update finds its row by m_curr_pt and n_progressivo, while the cleanup below uses
      ' lngPtId, so both must name the same programme. The position in order_id is not touched by
      ' an update.
      bln_update = True

      strSQL = "UPDATE Interventi_triennali SET cod_interv_amm=?, anno_intervento=?, " & _
               "localizzazione_cod_istat=?, " & _
               "descrizione_interv='" & Apici(descrizione_interv) & "', tipo_opera=" & tipo_opera & ", id_categoria=" & id_categoria & ", piu_annualita=?, " & _
               "costo_stimato_1=" & GetMoneyForDB(costo_stimato_1, m_db_separator, m_sys_separator) & ", costo_stimato_2=" & GetMoneyForDB(costo_stimato_2, m_db_separator, m_sys_separator) & ", " & _
               "costo_stimato_3=" & GetMoneyForDB(costo_stimato_3, m_db_separator, m_sys_separator) & ", costo_stimato_tot=" & GetMoneyForDB(costo_stimato_tot, m_db_separator, m_sys_separator) & ", " & _
               "trasf_immob_flag=?, tipo_apporto_capitale=" & tipo_apporto_capitale & ", " & _
               "imp_capitale_privato=" & GetMoneyForDB(imp_capitale_privato, m_db_separator, m_sys_separator) & ", " & _
               "has_int_annuale=? " & _
               "WHERE pt_id=" & m_curr_pt & " AND n_progressivo=" & n_progressivo

    End If

    m_cnn.Open()

    cmdLocal = New OleDbCommand(strSQL, m_cnn)
    ' Nothing is replaced by an empty string so that every marker receives a string value.
    cmdLocal.Parameters.AddWithValue("?", If(cod_interv_amm, ""))
    cmdLocal.Parameters.AddWithValue("?", If(anno_intervento, ""))
    cmdLocal.Parameters.AddWithValue("?", If(localizzazione_cod_istat, ""))
    cmdLocal.Parameters.AddWithValue("?", If(piu_annualita, ""))
    cmdLocal.Parameters.AddWithValue("?", If(trasf_immob_flag, ""))
    cmdLocal.Parameters.AddWithValue("?", If(strHasIntAnnuale, ""))
    If Not bln_update Then cmdLocal.Parameters.AddWithValue("?", lngPtId)
    cmdLocal.ExecuteNonQuery()

    m_cnn.Close()

    cmdLocal = Nothing

    'In caso aggiornamento cancella, se non necessarie le tabelle collegate
    If bln_update Then

      ' The exact value N means the intervention no longer has an annual record, so any stored one
      ' is deleted. These helpers open the connection themselves, which is why they run only after
      ' Close.
      If strHasIntAnnuale = "N" Then
        DelIntAnnByIntTrienn(lngPtId, n_progressivo)
      End If

      ' N on the property flag likewise deletes every property row linked to the intervention.
      ' Errors inside either helper are reported there and do not reach this method, which still
      ' returns 0.
      If trasf_immob_flag = "N" Then
        DelBeniImmByIntTrienn(lngPtId, n_progressivo)
      End If

    End If

    InsModIntTrienn = 0

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    InsModIntTrienn = VB.Err.Number
    ShowErr(VB.Err.Number, "CDatalayer.InsModIntTrienn", VB.Err.Description)
  End Function

  'Restituisce il tipo di interventi
  Public Function GetTipoInterventi() As DataSet
    ' Lookup list of intervention types sorted by code, or Nothing on error.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dtsLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT id_intervento, cod_intervento, tipo_intervento " & _
             "FROM supp_tipo_interventi ORDER BY cod_intervento ASC"

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dtsLocal = New DataSet
    adpLocal.Fill(dtsLocal)

    GetTipoInterventi = dtsLocal

    cmdLocal = Nothing
    adpLocal = Nothing
    dtsLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetTipoInterventi", VB.Err.Description)
  End Function

  'Restituisce la categoria degli interventi
  Public Function GetCategorieInterv() As DataSet
    ' Lookup list of intervention categories, sorted by cat_interv although only the id and
    ' description columns are returned.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dtsLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT id_cat_interv, descr_cat_interv " & _
             "FROM supp_categorie_intervento ORDER BY cat_interv ASC"

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dtsLocal = New DataSet
    adpLocal.Fill(dtsLocal)

    GetCategorieInterv = dtsLocal

    cmdLocal = Nothing
    adpLocal = Nothing
    dtsLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetCategorieInterv", VB.Err.Description)
  End Function

  'Restituisce la tipologia di capitale privato
  Public Function GetTipoCapPriv() As DataSet
    ' Lookup list of private-capital contribution types in id order.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dtsLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT id_tipo_apporto, nome_tipo_apporto " & _
             "FROM supp_tipo_apporto_cap_priv ORDER BY id_tipo_apporto ASC"

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dtsLocal = New DataSet
    adpLocal.Fill(dtsLocal)

    GetTipoCapPriv = dtsLocal

    cmdLocal = Nothing
    adpLocal = Nothing
    dtsLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetTipoCapPriv", VB.Err.Description)
  End Function

  'Restituisce il massimo progressivo per una PT
  Public Function GetMaxProgressivo(ByVal lngPtId As Long) As Long
    ' Returns the highest n_progressivo in the programme, or 0 when it has no interventions,
    ' because MAX over no rows is NULL. Numbers 1, 2 and 5 give 5, so InsModIntTrienn assigns 6;
    ' gaps below the maximum are not filled. On failure it returns the error number.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dstLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT MAX (n_progressivo) AS prog_max FROM Interventi_triennali " & _
             "WHERE pt_id=" & lngPtId

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dstLocal = New DataSet
    adpLocal.Fill(dstLocal)

    ' An aggregate always yields one row, so the NULL test is the branch that handles an empty
    ' programme.
    If dstLocal.Tables(0).Rows.Count = 1 Then
      If (dstLocal.Tables(0).Rows(0).Item("prog_max") Is System.DBNull.Value) Then
        GetMaxProgressivo = 0
      Else
        GetMaxProgressivo = CLng(dstLocal.Tables(0).Rows(0).Item("prog_max"))
      End If
    Else
      GetMaxProgressivo = 0
    End If

    cmdLocal = Nothing
    adpLocal = Nothing
    dstLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    GetMaxProgressivo = VB.Err.Number
    ShowErr(VB.Err.Number, "CDatalayer.GetMaxProgressivo", VB.Err.Description)
  End Function

  'Gestione delle regioni
  'Restituisce le regioni
  Public Function GetRegioni() As DataSet
    ' Regions are the rows whose province and municipality codes are both '000' and whose region
    ' code is not. The name is aliased denominazione, so regions, provinces and municipalities
    ' share one display column.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dtsLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT cod_istat, den_regione AS denominazione FROM supp_codici_istat " & _
             "WHERE cod_regione <> '000' AND cod_prov = '000' AND " & _
                   "cod_comune = '000' " & _
             "ORDER BY den_regione ASC"

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dtsLocal = New DataSet
    adpLocal.Fill(dtsLocal)

    GetRegioni = dtsLocal

    cmdLocal = Nothing
    adpLocal = Nothing
    dtsLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetRegioni", VB.Err.Description)
  End Function

  'Restituisce le province di una regione
  Public Function GetProvince(ByVal strCodRegione As String) As DataSet
    ' Provinces of one region: the region code is bound as the single parameter, the province code
    ' must not be '000' and the municipality code must be '000'.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dtsLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT cod_istat, den_prov AS denominazione FROM supp_codici_istat " & _
             "WHERE cod_regione=? AND cod_prov <> '000' AND " & _
                   "cod_comune = '000' " & _
             "ORDER BY den_prov ASC"

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    ' A Nothing region code is bound as an empty string, which matches no region row unless one
    ' has an empty code.
    cmdLocal.Parameters.AddWithValue("?", If(strCodRegione, ""))
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dtsLocal = New DataSet
    adpLocal.Fill(dtsLocal)

    GetProvince = dtsLocal

    cmdLocal = Nothing
    adpLocal = Nothing
    dtsLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetProvince", VB.Err.Description)
  End Function

  'Restituisce i comuni di una provincia
  Public Function GetComuni(ByVal strCodRegione As String, ByVal strCodProvincia As String) As DataSet
    ' Municipalities of one province are the rows with that province and region and a municipality
    ' code other than '000'.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dtsLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT cod_istat, den_comune AS denominazione FROM supp_codici_istat " & _
             "WHERE  cod_prov=? AND cod_regione=? AND " & _
                    "cod_comune <> '000' " & _
             "ORDER BY den_comune ASC"

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    ' Markers are bound by position, so the province comes first and the region second, following
    ' their order in the WHERE text rather than the argument order.
    cmdLocal.Parameters.AddWithValue("?", If(strCodProvincia, ""))
    cmdLocal.Parameters.AddWithValue("?", If(strCodRegione, ""))
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dtsLocal = New DataSet
    adpLocal.Fill(dtsLocal)

    GetComuni = dtsLocal

    cmdLocal = Nothing
    adpLocal = Nothing
    dtsLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetComuni", VB.Err.Description)
  End Function


  'Gestione degli interventi triennali
  '***********************************
  'Restituisce le informazioni di un interventi
  Public Function GetIntTrienn(ByVal lngIntTrienn As Long) As DataSet
    ' Fetches one intervention whose n_progressivo equals the argument, within the programme in
    ' m_curr_pt, not by table_id.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dtsLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT * FROM Interventi_triennali " & _
             "WHERE n_progressivo=" & lngIntTrienn & " AND pt_id = " & m_curr_pt

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dtsLocal = New DataSet
    adpLocal.Fill(dtsLocal)

    GetIntTrienn = dtsLocal

    cmdLocal = Nothing
    adpLocal = Nothing
    dtsLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetIntTrienn", VB.Err.Description)
  End Function

  'Gestione degli interventi annuali
  '*********************************
  'Restituisce l'elenco degli interventi annuali associati
  Public Function GetListIntAnn(ByVal lngPtId As Long) As DataSet
    ' Lists interventions of the programme whose anno_intervento equals the programme's own year
    ' and whose has_int_annuale is Y. The first SELECT tags those that already have an annual
    ' record 'definitivo'; the second tags the rest 'bozza' by excluding that same id set with NOT
    ' IN. UNION drops duplicate rows, so an intervention with two annual records appears once, and
    ' the whole list is sorted by display position.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dtsLocal As DataSet

    On Error GoTo LocalError

    'Modificata per le bozze
    strSQL = "SELECT IT.cod_interv_amm, IT.n_progressivo, IT.descrizione_interv, 'definitivo' AS state, IT.order_id " & _
             "FROM ((Interventi_triennali IT " & _
             "INNER JOIN Programmazioni_Triennali PT ON PT.table_id=IT.pt_id AND PT.anno_elenco_annuale=IT.anno_intervento) " & _
             "INNER JOIN Interventi_annuali IA ON IA.interv_triennale_id=IT.table_id) " & _
             "WHERE(pt_id = " & lngPtId & " AND IT.has_int_annuale='Y') " & _
             "UNION " & _
             "SELECT IT.cod_interv_amm, IT.n_progressivo, IT.descrizione_interv, 'bozza' AS state, IT.order_id " & _
             "FROM Interventi_triennali IT " & _
             "INNER JOIN Programmazioni_Triennali PT ON PT.table_id=IT.pt_id AND PT.anno_elenco_annuale=IT.anno_intervento " & _
             "WHERE IT.pt_id=" & lngPtId & " AND " & _
             "IT.table_id NOT IN (" & _
             "SELECT IT.table_id " & _
             "FROM ((Interventi_triennali IT " & _
             "INNER JOIN Programmazioni_Triennali PT ON PT.table_id=IT.pt_id AND PT.anno_elenco_annuale=IT.anno_intervento) " & _
             "INNER JOIN Interventi_annuali IA ON IA.interv_triennale_id=IT.table_id) " & _
             "WHERE pt_id=" & lngPtId & " AND IT.has_int_annuale='Y') " & _
             "AND IT.has_int_annuale='Y' ORDER BY order_id"

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dtsLocal = New DataSet
    adpLocal.Fill(dtsLocal)

    dtsLocal.Tables(0).TableName = "Interventi_triennali"

    GetListIntAnn = dtsLocal

    cmdLocal = Nothing
    adpLocal = Nothing
    dtsLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetListIntAnn", VB.Err.Description)
  End Function

  'Restituisce la lista delle finalita'
  Public Function GetFinalita() As DataSet
    ' Lookup list of purposes in id order.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dtsLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT id_finalita, nome_finalita FROM supp_finalita " & _
             "ORDER BY id_finalita ASC"

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dtsLocal = New DataSet
    adpLocal.Fill(dtsLocal)

    GetFinalita = dtsLocal

    cmdLocal = Nothing
    adpLocal = Nothing
    dtsLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetFinalita", VB.Err.Description)
  End Function

  'Restituisce la lista degli stati di progettazione
  Public Function GetStatiProg() As DataSet
    ' Lookup list of project states in id order.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dtsLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT id_stato_prog, nome_stato_prog FROM supp_stati_progettazione " & _
             "ORDER BY id_stato_prog ASC"

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dtsLocal = New DataSet
    adpLocal.Fill(dtsLocal)

    GetStatiProg = dtsLocal

    cmdLocal = Nothing
    adpLocal = Nothing
    dtsLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetStatiProg", VB.Err.Description)
  End Function

  'Gestione degli interventi annuali
  '*********************************
  'Restituisce le informazioni associate ad un'intervento triennale
  Public Function GetIntAnn(ByVal lngIntTrienn As Long) As DataSet
    ' The RIGHT JOIN keeps the intervention row even when it has no annual record; all
    ' Interventi_annuali columns, the purpose name and the official's fields are then NULL.
    ' costo_stimato_tot is summed in SQL, so a NULL yearly cost makes the total NULL. The row is
    ' chosen by n_progressivo within m_curr_pt.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dtsLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT [Interventi_annuali].*, [supp_finalita].nome_finalita, [Interventi_triennali].descrizione_interv, " & _
                    "[Interventi_triennali].cod_interv_amm, [Interventi_triennali].n_progressivo, [Interventi_triennali].costo_stimato_1, " & _
                    "([Interventi_triennali].costo_stimato_1 + [Interventi_triennali].costo_stimato_2 + [Interventi_triennali].costo_stimato_3) AS costo_stimato_tot, " & _
                    "[Interventi_triennali].order_id , [resp_proc].[nome_rproc], [resp_proc].[cognome_rproc], [resp_proc].[cf_rproc] " & _
             "FROM ((Interventi_annuali RIGHT JOIN Interventi_triennali ON [Interventi_annuali].[interv_triennale_id] = [Interventi_triennali].[table_id]) LEFT JOIN supp_finalita ON supp_finalita.id_finalita = Interventi_annuali.finalita) " & _
                   "LEFT JOIN resp_proc ON [resp_proc].[id_rproc]=[Interventi_annuali].[id_rproc] " & _
             "WHERE n_progressivo=" & lngIntTrienn & " AND pt_id = " & m_curr_pt

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dtsLocal = New DataSet
    adpLocal.Fill(dtsLocal)

    GetIntAnn = dtsLocal

    cmdLocal = Nothing
    adpLocal = Nothing
    dtsLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetIntAnn", VB.Err.Description)
  End Function

  'Prende in ingresso i dati relativi all'intervento annuale restituisce se l'inserimento e' andato a buon fine
  Public Function InsModIntAnn(ByVal lngPtId As Long, ByVal n_progressivo As Long, _
                               ByVal conf_urbanistica As String, ByVal conf_ambientale As String, ByVal stato_progettazione As Long, ByVal finalita As Long, _
                               ByVal priorita As Long, ByVal trim_inizio_lav As String, ByVal anno_inizio_lav As String, _
                               ByVal trim_fine_lav As String, ByVal anno_fine_lav As String, _
                               ByVal id_rproc As Long) As Long

    ' Saves the annual record of one intervention, found by programme and number: it inserts when
    ' none is stored and updates otherwise. The six text fields are bound in the same order for
    ' both statements, and numeric ids are spliced in as text. Returns 0 or the error number.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim lngIntTriennID As Long

    On Error GoTo LocalError

    ' Runs before Open since it opens the connection itself. If the pair matches no intervention
    ' it yields 0, and that 0 is then written, or searched for, as interv_triennale_id.
    lngIntTriennID = GetIntTriennID(lngPtId, n_progressivo)

    ' Only exactly one stored record counts as existing; two or more lead to another INSERT.
    If Not ExistIntAnnByIntTrienn(lngIntTriennID) Then
      strSQL = "INSERT INTO Interventi_annuali " & _
               "(conf_urbanistica, conf_ambientale, stato_progettazione, finalita, " & _
                "priorita, trim_inizio_lav, anno_inizio_lav, trim_fine_lav, anno_fine_lav, id_rproc, interv_triennale_id) " & _
               "VALUES (?, ?, " & stato_progettazione & ", " & finalita & ", " & _
                       "" & priorita & ", ?, ?, ?, ?, " & id_rproc & ", " & lngIntTriennID & ")"
    Else
      strSQL = "UPDATE Interventi_annuali SET conf_urbanistica=?, conf_ambientale=?, stato_progettazione=" & stato_progettazione & ", finalita=" & finalita & ", " & _
                                             "priorita=" & priorita & ", trim_inizio_lav=?, anno_inizio_lav=?, trim_fine_lav=?, anno_fine_lav=?, id_rproc=" & id_rproc & " " & _
               "WHERE interv_triennale_id=" & lngIntTriennID
    End If

    m_cnn.Open()

    cmdLocal = New OleDbCommand(strSQL, m_cnn)
    ' The binding order, the two conformity texts and then start quarter, start year, end quarter,
    ' end year, matches the marker order in both the INSERT and the UPDATE text.
    cmdLocal.Parameters.AddWithValue("?", If(conf_urbanistica, ""))
    cmdLocal.Parameters.AddWithValue("?", If(conf_ambientale, ""))
    cmdLocal.Parameters.AddWithValue("?", If(trim_inizio_lav, ""))
    cmdLocal.Parameters.AddWithValue("?", If(anno_inizio_lav, ""))
    cmdLocal.Parameters.AddWithValue("?", If(trim_fine_lav, ""))
    cmdLocal.Parameters.AddWithValue("?", If(anno_fine_lav, ""))
    cmdLocal.ExecuteNonQuery()

    m_cnn.Close()

    cmdLocal = Nothing

    InsModIntAnn = 0

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    InsModIntAnn = VB.Err.Number
    ShowErr(VB.Err.Number, "CDatalayer.InsModIntAnn", VB.Err.Description)
  End Function

  'Dato il numero di progressivo intervento triennale e l'ID della PT
  'restituisce l'ID dell'intervento triennale su DB
  Public Function GetIntTriennID(ByVal lngPtId As Long, ByVal lngNProg As Long) As Long
    ' Translates programme id plus n_progressivo into the intervention's table_id, the key that
    ' annual and property rows point to. No match, several matches or a NULL id give 0, and a
    ' failure gives the error number.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dstLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT table_id FROM Interventi_triennali " & _
             "WHERE pt_id=" & lngPtId & " AND n_progressivo=" & lngNProg

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dstLocal = New DataSet
    adpLocal.Fill(dstLocal)

    If dstLocal.Tables(0).Rows.Count = 1 Then
      If (dstLocal.Tables(0).Rows(0).Item("table_id") Is System.DBNull.Value) Then
        GetIntTriennID = 0
      Else
        GetIntTriennID = CLng(dstLocal.Tables(0).Rows(0).Item("table_id"))
      End If
    Else
      GetIntTriennID = 0
    End If

    cmdLocal = Nothing
    adpLocal = Nothing
    dstLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    GetIntTriennID = VB.Err.Number
    ShowErr(VB.Err.Number, "CDatalayer.GetIntTriennID", VB.Err.Description)
  End Function

  'Verifica se l'intervento annuale e' stato gia' memorizzato sul DB
  Private Function ExistIntAnnByIntTrienn(ByVal lngPIntTriennID As Long) As Boolean
    ' True only when exactly one annual record points at the intervention. Two or more records,
    ' none, or a failure all give False.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dstLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT table_id FROM Interventi_annuali " & _
             "WHERE interv_triennale_id=" & lngPIntTriennID

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dstLocal = New DataSet
    adpLocal.Fill(dstLocal)

    If dstLocal.Tables(0).Rows.Count = 1 Then
      If (dstLocal.Tables(0).Rows(0).Item("table_id") Is System.DBNull.Value) Then
        ExistIntAnnByIntTrienn = False
      Else
        ExistIntAnnByIntTrienn = True
      End If
    Else
      ExistIntAnnByIntTrienn = False
    End If

    cmdLocal = Nothing
    adpLocal = Nothing
    dstLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ExistIntAnnByIntTrienn = False
    ShowErr(VB.Err.Number, "CDatalayer.ExistIntAnnByIntTrienn", VB.Err.Description)
  End Function

  'Gestione dell'elenco degli immobili
  '***********************************
  'Restituisce la lista degli immobili
  Public Function GetListBeniImm(ByVal lngPtId As Long) As DataSet

    ' Lists the programme's properties plus one placeholder per intervention that has
    ' trasf_immob_flag Y but no property yet. Real rows carry their table_id and 'definitivo'.
    ' Placeholders carry table_id 0, an empty description and 'bozza', and InsModBeneImm treats 0
    ' as "insert". Exclusion is by n_progressivo, which is only unique within a programme, hence
    ' the pt_id filter inside the subquery as well.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dtsLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT EI.table_id, IT.n_progressivo, EI.desc_immobile, 'definitivo' AS state, IT.order_id " & _
             "FROM Elenco_immobili EI " & _
             "INNER JOIN Interventi_triennali IT ON IT.table_id=EI.interv_triennale_id " & _
             "WHERE IT.pt_id=" & lngPtId & " " & _
             "UNION " & _
             "SELECT 0 AS table_id, n_progressivo, '' AS desc_immobile, 'bozza' AS state, IT.order_id " & _
             "FROM Interventi_triennali IT " & _
             "WHERE trasf_immob_flag='Y' AND pt_id =" & lngPtId & " " & _
             "AND n_progressivo NOT IN " & _
             "(SELECT IT.n_progressivo " & _
             "FROM Elenco_immobili EI " & _
             "INNER JOIN Interventi_triennali IT ON IT.table_id=EI.interv_triennale_id " & _
             "WHERE IT.pt_id=" & lngPtId & ") " & _
             "ORDER BY order_id ASC"

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dtsLocal = New DataSet
    adpLocal.Fill(dtsLocal)

    ' Renamed so callers bind by Elenco_immobili even though the rows mix real properties and
    ' placeholders.
    dtsLocal.Tables(0).TableName = "Elenco_immobili"

    GetListBeniImm = dtsLocal

    cmdLocal = Nothing
    adpLocal = Nothing
    dtsLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetListBeniImm", VB.Err.Description)
  End Function

  'Restituisce la lista degli interventi triennali associabili al bene immobile
  Public Function GetIntTrienForBeniImm(ByVal lngPtId As Long) As DataSet

    ' Returns the interventions that may receive properties, those flagged Y. n_progressivo is the
    ' key, and order_id comes back as n_progressivo_desc, the position to display; rows are sorted
    ' by number, not by position.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dtsLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT n_progressivo, order_id AS n_progressivo_desc FROM Interventi_triennali " & _
             "WHERE pt_id=" & lngPtId & " AND trasf_immob_flag='Y' " & _
             "ORDER BY n_progressivo ASC"

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dtsLocal = New DataSet
    adpLocal.Fill(dtsLocal)

    GetIntTrienForBeniImm = dtsLocal

    cmdLocal = Nothing
    adpLocal = Nothing
    dtsLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetIntTrienForBeniImm", VB.Err.Description)
  End Function

  'Prende in ingresso i dati relativo al bene immobile 
  'restituisce se l'inserimento e' andato a buon fine
  Public Function InsModBeneImm(ByVal lngPtId As Long, ByVal n_progressivo As Long, ByVal lngBeneImmID As Long, _
                                ByVal desc_immobile As String, ByVal piena_proprieta As String, ByVal solo_superficie As String, _
                                ByVal valore_stimato As Decimal, ByVal annualita As String) As Long

    ' Inserts a property when lngBeneImmID is 0, otherwise updates that row by table_id. Either
    ' way the row is linked to the intervention found from programme and number, so an update can
    ' move a property to another intervention. The description goes through Apici, the value
    ' through GetMoneyForDB, and three flags are bound as parameters.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim lngIntTriennID As Long

    On Error GoTo LocalError

    lngIntTriennID = GetIntTriennID(lngPtId, n_progressivo)

    ' The id 0 is also what GetListBeniImm gives its placeholder rows, so choosing a placeholder
    ' leads to an INSERT.
    If lngBeneImmID = 0 Then
      strSQL = "INSERT INTO Elenco_immobili " & _
               "(desc_immobile, piena_proprieta, solo_superficie, " & _
                "valore_stimato, annualita, interv_triennale_id) " & _
               "VALUES ('" & Apici(desc_immobile) & "', ?, ?, " & _
                       "" & GetMoneyForDB(valore_stimato, m_db_separator, m_sys_separator) & ", ?, " & lngIntTriennID & ")"
    Else
      strSQL = "UPDATE Elenco_immobili SET desc_immobile='" & Apici(desc_immobile) & "', piena_proprieta=?, solo_superficie=?, " & _
                                           "valore_stimato=" & GetMoneyForDB(valore_stimato, m_db_separator, m_sys_separator) & ", annualita=?, interv_triennale_id=" & lngIntTriennID & " " & _
               "WHERE table_id=" & lngBeneImmID
    End If

    m_cnn.Open()

    cmdLocal = New OleDbCommand(strSQL, m_cnn)
    cmdLocal.Parameters.AddWithValue("?", If(piena_proprieta, ""))
    cmdLocal.Parameters.AddWithValue("?", If(solo_superficie, ""))
    cmdLocal.Parameters.AddWithValue("?", If(annualita, ""))
    cmdLocal.ExecuteNonQuery()

    m_cnn.Close()

    cmdLocal = Nothing

    InsModBeneImm = 0

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    InsModBeneImm = VB.Err.Number
    ShowErr(VB.Err.Number, "CDatalayer.InsModBeneImm", VB.Err.Description)
  End Function

  'Restituisce un singolo bene immobile
  Public Function GetBeneImm(ByVal lngBeneImmID As Long) As DataSet
    ' Returns one property together with its intervention's description, code, number and
    ' first-year estimate. The INNER JOIN returns nothing for a property whose intervention row no
    ' longer exists.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dtsLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT EI.*, IT.descrizione_interv, IT.cod_interv_amm, " & _
                    "IT.n_progressivo, IT.costo_stimato_1 " & _
             "FROM Elenco_immobili EI " & _
             "INNER JOIN Interventi_triennali IT ON EI.interv_triennale_id=IT.table_id " & _
             "WHERE EI.table_id=" & lngBeneImmID

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dtsLocal = New DataSet
    adpLocal.Fill(dtsLocal)

    GetBeneImm = dtsLocal

    cmdLocal = Nothing
    adpLocal = Nothing
    dtsLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetBeneImm", VB.Err.Description)
  End Function

  'Aggiornamento del quadro delle risorse: "Capitali privati"
  Public Function AdjournQR_CapPriv(ByVal lngPtID As Long) As Long
    ' Recomputes the private-capital line of the resource table from the interventions. It sums
    ' imp_capitale_privato by intervention year over the programme's three years, then updates
    ' only those four columns, or inserts a resource row holding just them. Years are matched
    ' against anno_intervento as quoted text: programme year, year + 1 and year + 2.
    Dim lngAnno As Long
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dstLocal As DataSet
    Dim i As Integer
    Dim imp_capitali_privati_1 As Decimal
    Dim imp_capitali_privati_2 As Decimal
    Dim imp_capitali_privati_3 As Decimal
    Dim imp_capitali_privati_totale As Decimal
    Dim anno As Object
    Dim strPtTriennio As String

    On Error GoTo LocalError

    ' An unknown programme gives year 0, so the three buckets become years 0, 1 and 2.
    lngAnno = GetAnnoByPTId(lngPtID)

    'Elaborazione dati
    strSQL = "SELECT SUM(imp_capitale_privato) AS imp_capitali_privati, " & lngAnno + 2 & " AS anno " & _
             "FROM Interventi_triennali " & _
             "WHERE pt_id=" & lngPtID & " AND anno_intervento='" & lngAnno + 2 & "' " & _
             "UNION " & _
             "SELECT SUM(imp_capitale_privato), " & lngAnno + 1 & " " & _
             "FROM Interventi_triennali " & _
             "WHERE pt_id=" & lngPtID & " AND anno_intervento='" & lngAnno + 1 & "' " & _
             "UNION " & _
             "SELECT SUM(imp_capitale_privato), " & lngAnno & " " & _
             "FROM Interventi_triennali " & _
             "WHERE pt_id=" & lngPtID & " AND anno_intervento='" & lngAnno & "'"

    ' Each branch is an aggregate without GROUP BY, so it returns one row even when no
    ' intervention matches, with a NULL sum. The literal year column keeps the three rows distinct
    ' under UNION, so a successful query yields exactly three rows.
    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dstLocal = New DataSet
    adpLocal.Fill(dstLocal)

    ' UNION gives no order guarantee, so each row is routed by its anno value, not by its
    ' position. Example for 2024: interventions of 2024 with 1000 and 500 and one of 2026 with 300
    ' give 1500, 0 and 300, total 1800.
    If dstLocal.Tables(0).Rows.Count = 3 Then
      'Elaborazione "Capitali privati"
      For i = 0 To 2
        anno = dstLocal.Tables(0).Rows(i).Item("anno")

        'Anno PT
        Select Case anno
          ' anno is an Object from the data row; with Option Strict Off each Case compares it with
          ' the Long value late-bound.
          Case lngAnno
            If (dstLocal.Tables(0).Rows(i).Item("imp_capitali_privati") Is System.DBNull.Value) Then
              imp_capitali_privati_1 = 0
            Else
              imp_capitali_privati_1 = CDec(dstLocal.Tables(0).Rows(i).Item("imp_capitali_privati"))
            End If
          Case lngAnno + 1
            If (dstLocal.Tables(0).Rows(i).Item("imp_capitali_privati") Is System.DBNull.Value) Then
              imp_capitali_privati_2 = 0
            Else
              imp_capitali_privati_2 = CDec(dstLocal.Tables(0).Rows(i).Item("imp_capitali_privati"))
            End If
          Case lngAnno + 2
            If (dstLocal.Tables(0).Rows(i).Item("imp_capitali_privati") Is System.DBNull.Value) Then
              imp_capitali_privati_3 = 0
            Else
              imp_capitali_privati_3 = CDec(dstLocal.Tables(0).Rows(i).Item("imp_capitali_privati"))
            End If
        End Select
      Next i

      imp_capitali_privati_totale = imp_capitali_privati_1 + imp_capitali_privati_2 + imp_capitali_privati_3
    Else
      ' Raising here jumps to LocalError with the connection still open; that block closes it and
      ' returns this code.
      Err.Raise(ERR_CALC_TOT_IMP_CAP_PRIV, "CDatalayer.AdjournQR_CapPriv", DESC_ERR_CALC_TOT_IMP_CAP_PRIV)
    End If

    cmdLocal = Nothing
    adpLocal = Nothing
    dstLocal = Nothing

    m_cnn.Close()

    'Update quadro risorse
    If ExistQuadroByPtId(lngPtID) = 1 Then
      ' Only a result of exactly 1 means an existing row. A 0 or an error number falls through to
      ' the INSERT, which sets no other amount column.
      strSQL = "UPDATE Quadro_risorse SET " & _
                                  "imp_capitali_privati_1=" & GetMoneyForDB(imp_capitali_privati_1, m_db_separator, m_sys_separator) & ", " & _
                                  "imp_capitali_privati_2=" & GetMoneyForDB(imp_capitali_privati_2, m_db_separator, m_sys_separator) & ", " & _
                                  "imp_capitali_privati_3=" & GetMoneyForDB(imp_capitali_privati_3, m_db_separator, m_sys_separator) & ", " & _
                                  "imp_capitali_privati_totale=" & GetMoneyForDB(imp_capitali_privati_totale, m_db_separator, m_sys_separator) & " " & _
                                  "WHERE pt_id=" & lngPtID
    Else
      ' Same label rule as in InsModQuadroRisorse: year 2024 gives 2024/2026.
      strPtTriennio = lngAnno & "/" & lngAnno + 2
      strSQL = "INSERT INTO Quadro_risorse (pt_id, anno_inserim, pt_triennio, imp_capitali_privati_1, imp_capitali_privati_2, imp_capitali_privati_3, imp_capitali_privati_totale) " & _
               "VALUES (" & lngPtID & ", " & lngAnno & ", '" & strPtTriennio & "', " & _
                            GetMoneyForDB(imp_capitali_privati_1, m_db_separator, m_sys_separator) & ", " & _
                            GetMoneyForDB(imp_capitali_privati_2, m_db_separator, m_sys_separator) & ", " & _
                            GetMoneyForDB(imp_capitali_privati_3, m_db_separator, m_sys_separator) & ", " & _
                            GetMoneyForDB(imp_capitali_privati_totale, m_db_separator, m_sys_separator) & ")"
    End If

    m_cnn.Open()

    cmdLocal = New OleDbCommand(strSQL, m_cnn)
    cmdLocal.ExecuteNonQuery()

    m_cnn.Close()

    cmdLocal = Nothing

    AdjournQR_CapPriv = 0

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    AdjournQR_CapPriv = VB.Err.Number
    ShowErr(VB.Err.Number, "CDatalayer.AdjournQR_CapPriv", VB.Err.Description)
  End Function

  'Aggiornamento del quadro delle risorse: "Trasf. immobili"
  Public Function AdjournQR_TrasfImmob(ByVal lngPtID As Long) As Long
    ' Performs the same recomputation for the property-transfer line. It sums valore_stimato of
    ' the properties of each intervention, bucketed by the intervention's year, and writes only
    ' the four imp_trasf_immob columns. A row count other than three raises the same
    ' ERR_CALC_TOT_IMP_CAP_PRIV code as the private-capital method.
    Dim lngAnno As Long
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dstLocal As DataSet
    Dim i As Integer
    Dim imp_trasf_immob_1 As Decimal
    Dim imp_trasf_immob_2 As Decimal
    Dim imp_trasf_immob_3 As Decimal
    Dim imp_trasf_immob_totale As Decimal
    Dim anno As Object
    Dim strPtTriennio As String

    On Error GoTo LocalError

    lngAnno = GetAnnoByPTId(lngPtID)

    'Elaborazione dati
    strSQL = "SELECT SUM(EI.valore_stimato) AS imp_trasf_immob, " & lngAnno + 2 & " AS anno " & _
             "FROM Elenco_immobili EI INNER JOIN Interventi_triennali IT ON EI.interv_triennale_id=IT.table_id " & _
             "WHERE IT.pt_id=" & lngPtID & " AND IT.anno_intervento='" & lngAnno + 2 & "' " & _
             "UNION " & _
             "SELECT SUM(EI.valore_stimato) AS imp_trasf_immob, " & lngAnno + 1 & " AS anno " & _
             "FROM Elenco_immobili EI INNER JOIN Interventi_triennali IT ON EI.interv_triennale_id=IT.table_id " & _
             "WHERE IT.pt_id=" & lngPtID & " AND IT.anno_intervento='" & lngAnno + 1 & "' " & _
             "UNION " & _
             "SELECT SUM(EI.valore_stimato) AS imp_trasf_immob, " & lngAnno & " AS anno " & _
             "FROM Elenco_immobili EI INNER JOIN Interventi_triennali IT ON EI.interv_triennale_id=IT.table_id " & _
             "WHERE IT.pt_id=" & lngPtID & " AND IT.anno_intervento='" & lngAnno & "'"

    ' Each branch joins properties to interventions, so an intervention without properties adds
    ' nothing. A year with no properties still yields one row, with a NULL sum.
    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dstLocal = New DataSet
    adpLocal.Fill(dstLocal)

    ' Rows are routed by anno as in AdjournQR_CapPriv: for 2024, properties worth 200 on a 2025
    ' intervention give 0, 200 and 0, total 200.
    If dstLocal.Tables(0).Rows.Count = 3 Then
      'Elaborazione "Trasf_immob"
      For i = 0 To 2
        anno = dstLocal.Tables(0).Rows(i).Item("anno")

        'Anno PT
        Select Case anno
          Case lngAnno
            If (dstLocal.Tables(0).Rows(i).Item("imp_trasf_immob") Is System.DBNull.Value) Then
              imp_trasf_immob_1 = 0
            Else
              imp_trasf_immob_1 = CDec(dstLocal.Tables(0).Rows(i).Item("imp_trasf_immob"))
            End If
          Case lngAnno + 1
            If (dstLocal.Tables(0).Rows(i).Item("imp_trasf_immob") Is System.DBNull.Value) Then
              imp_trasf_immob_2 = 0
            Else
              imp_trasf_immob_2 = CDec(dstLocal.Tables(0).Rows(i).Item("imp_trasf_immob"))
            End If
          Case lngAnno + 2
            If (dstLocal.Tables(0).Rows(i).Item("imp_trasf_immob") Is System.DBNull.Value) Then
              imp_trasf_immob_3 = 0
            Else
              imp_trasf_immob_3 = CDec(dstLocal.Tables(0).Rows(i).Item("imp_trasf_immob"))
            End If
        End Select
      Next i

      imp_trasf_immob_totale = imp_trasf_immob_1 + imp_trasf_immob_2 + imp_trasf_immob_3
    Else
      Err.Raise(ERR_CALC_TOT_IMP_CAP_PRIV, "CDatalayer.AdjournQR_TrasfImmob", DESC_ERR_CALC_TOT_IMP_CAP_PRIV)
    End If

    cmdLocal = Nothing
    adpLocal = Nothing
    dstLocal = Nothing

    m_cnn.Close()

    'Update quadro risorse
    If ExistQuadroByPtId(lngPtID) = 1 Then
      ' As before, any result other than 1 leads to an INSERT carrying only these four amounts.
      strSQL = "UPDATE Quadro_risorse SET " & _
                                  "imp_trasf_immob_1=" & GetMoneyForDB(imp_trasf_immob_1, m_db_separator, m_sys_separator) & ", " & _
                                  "imp_trasf_immob_2=" & GetMoneyForDB(imp_trasf_immob_2, m_db_separator, m_sys_separator) & ", " & _
                                  "imp_trasf_immob_3=" & GetMoneyForDB(imp_trasf_immob_3, m_db_separator, m_sys_separator) & ", " & _
                                  "imp_trasf_immob_totale=" & GetMoneyForDB(imp_trasf_immob_totale, m_db_separator, m_sys_separator) & " " & _
                                  "WHERE pt_id=" & lngPtID
    Else
      strPtTriennio = lngAnno & "/" & lngAnno + 2
      strSQL = "INSERT INTO Quadro_risorse (pt_id, anno_inserim, pt_triennio, imp_trasf_immob_1, imp_trasf_immob_2, imp_trasf_immob_3, imp_trasf_immob_totale) " & _
               "VALUES (" & lngPtID & ", " & lngAnno & ", '" & strPtTriennio & "', " & _
                            GetMoneyForDB(imp_trasf_immob_1, m_db_separator, m_sys_separator) & ", " & _
                            GetMoneyForDB(imp_trasf_immob_2, m_db_separator, m_sys_separator) & ", " & _
                            GetMoneyForDB(imp_trasf_immob_3, m_db_separator, m_sys_separator) & ", " & _
                            GetMoneyForDB(imp_trasf_immob_totale, m_db_separator, m_sys_separator) & ")"
    End If

    m_cnn.Open()

    cmdLocal = New OleDbCommand(strSQL, m_cnn)
    cmdLocal.ExecuteNonQuery()

    m_cnn.Close()

    cmdLocal = Nothing

    AdjournQR_TrasfImmob = 0

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    AdjournQR_TrasfImmob = VB.Err.Number
    ShowErr(VB.Err.Number, "CDatalayer.AdjournQR_TrasfImmob", VB.Err.Description)
  End Function

  'Rimuove il bene immobiliare
  Public Function DelBeneImm(ByVal lngBeneImmID As Long) As Long

    ' Deletes one property by table_id. An id that matches no row deletes nothing and still
    ' returns 0.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand

    On Error GoTo LocalError

    strSQL = "DELETE FROM Elenco_immobili WHERE table_id=" & lngBeneImmID

    m_cnn.Open()

    cmdLocal = New OleDbCommand(strSQL, m_cnn)
    cmdLocal.ExecuteNonQuery()

    m_cnn.Close()

    cmdLocal = Nothing

    DelBeneImm = 0

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    DelBeneImm = VB.Err.Number
    ShowErr(VB.Err.Number, "CDatalayer.DelBeneImm", VB.Err.Description)
  End Function

  'Rimuove l'intervento triennale
  Public Function DelIntTrienn(ByVal lngPtId As Long, ByVal lngNProgIntTrienn As Long) As Long

    ' Deletes an intervention with its annual record and properties, then closes the gap the
    ' intervention leaves in the display order.
    Dim lngIntTriennID As Long
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim lngOrderId As Long

    On Error GoTo LocalError

    ' The table_id and the position are both read while the intervention row still exists; the
    ' position is needed afterwards to shift the later interventions.
    lngIntTriennID = GetIntTriennID(lngPtId, lngNProgIntTrienn)
    lngOrderId = GetIntTriennOrderID(lngIntTriennID)

    'Dipendenze
    '*********
    DelIntAnnByIntTrienn(lngPtId, lngNProgIntTrienn)
    ' Both dependant deletions run before the intervention is deleted, because each helper finds
    ' the intervention again by programme and number; after its deletion the lookup would give 0
    ' and match nothing. Their errors are reported inside them and do not stop this method.
    DelBeniImmByIntTrienn(lngPtId, lngNProgIntTrienn)

    'Cancellazione dell'intervento triennale
    strSQL = "DELETE FROM Interventi_triennali WHERE table_id=" & lngIntTriennID

    m_cnn.Open()

    cmdLocal = New OleDbCommand(strSQL, m_cnn)
    cmdLocal.ExecuteNonQuery()

    m_cnn.Close()

    cmdLocal = Nothing

    ' Example: positions 1 to 5 with 3 deleted leave 4 and 5, which become 3 and 4. An
    ' intervention that was not found gives position 0, so every position in the programme would
    ' drop by one.
    MoveUpListIntTrienn(lngPtId, lngOrderId)

    DelIntTrienn = 0

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    DelIntTrienn = VB.Err.Number
    ShowErr(VB.Err.Number, "CDatalayer.DelIntTrienn", VB.Err.Description)
  End Function

  'Rimuove l'intervento annuale
  Public Sub DelIntAnnByIntTrienn(ByVal lngPtId As Long, ByVal lngNProgIntTrienn As Long)

    ' Deletes every annual record of the intervention identified by programme and number, so it
    ' must run while that intervention still exists. As a Sub it only reports failures through
    ' ShowErr and never returns them.
    Dim lngIntTriennID As Long
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand

    On Error GoTo LocalError

    lngIntTriennID = GetIntTriennID(lngPtId, lngNProgIntTrienn)
    strSQL = "DELETE FROM Interventi_annuali WHERE interv_triennale_id=" & lngIntTriennID

    m_cnn.Open()

    cmdLocal = New OleDbCommand(strSQL, m_cnn)
    cmdLocal.ExecuteNonQuery()

    m_cnn.Close()

    cmdLocal = Nothing

    Exit Sub

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.DelIntAnnByIntTrienn", VB.Err.Description)
  End Sub

  'Rimuove i beni immobiliari associati
  Public Sub DelBeniImmByIntTrienn(ByVal lngPtId As Long, ByVal lngNProgIntTrienn As Long)

    ' Deletes every property row linked to the intervention. It follows the same lookup rule and
    ' error handling as DelIntAnnByIntTrienn.
    Dim lngIntTriennID As Long
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand

    On Error GoTo LocalError

    lngIntTriennID = GetIntTriennID(lngPtId, lngNProgIntTrienn)
    strSQL = "DELETE FROM Elenco_immobili WHERE interv_triennale_id=" & lngIntTriennID

    m_cnn.Open()

    cmdLocal = New OleDbCommand(strSQL, m_cnn)
    cmdLocal.ExecuteNonQuery()

    m_cnn.Close()

    cmdLocal = Nothing

    Exit Sub

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.DelBeniImmByIntTrienn", VB.Err.Description)
  End Sub

  'Restituisce il numero degli elementi inseriti in una programmazione
  Public Function GetNumElements(ByVal lngPtID As Long, ByRef lngNQuadro As Long, ByRef lngNIntTrienn As Long, ByRef lngNIntAnn As Long, ByRef lngNBeniImm As Long) As Long

    ' Fills the four ByRef counters with the programme's number of resource rows, interventions,
    ' annual records and properties, using one UNION query whose rows are labelled by a literal
    ' campo value. The labels keep the four rows distinct, so exactly four are expected. Any other
    ' count raises ERR_RIEP_PT before a counter is touched.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dstLocal As DataSet
    Dim i As Integer

    On Error GoTo LocalError

    strSQL = "SELECT COUNT(table_id) AS valore, 'quadro_risorse' AS campo " & _
             "FROM Quadro_risorse WHERE pt_id=" & lngPtID & " " & _
             "UNION " & _
             "SELECT COUNT(table_id), 'interventi_triennali' " & _
             "FROM Interventi_triennali WHERE pt_id=" & lngPtID & " " & _
             "UNION " & _
             "SELECT COUNT(IA.table_id), 'interventi_annuali' " & _
             "FROM Interventi_annuali IA INNER JOIN Interventi_triennali IT ON IA.interv_triennale_id=IT.table_id " & _
             "WHERE IT.pt_id=" & lngPtID & " " & _
             "UNION " & _
             "SELECT COUNT(EI.table_id), 'beni_immobili' " & _
             "FROM Elenco_immobili EI INNER JOIN Interventi_triennali IT ON EI.interv_triennale_id=IT.table_id " & _
             "WHERE IT.pt_id=" & lngPtID

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dstLocal = New DataSet
    adpLocal.Fill(dstLocal)

    If dstLocal.Tables(0).Rows.Count = 4 Then
      For i = 0 To 3
        ' Rows are matched by label because UNION gives no order guarantee. COUNT yields 0 rather
        ' than NULL for no rows, so the 0 assignments are reached only through an actual count.
        Select Case dstLocal.Tables(0).Rows(i).Item("campo")
          Case "quadro_risorse"
            If (dstLocal.Tables(0).Rows(i).Item("valore") Is System.DBNull.Value) Then
              lngNQuadro = 0
            Else
              lngNQuadro = CLng(dstLocal.Tables(0).Rows(i).Item("valore"))
            End If
          Case "interventi_triennali"
            If (dstLocal.Tables(0).Rows(i).Item("valore") Is System.DBNull.Value) Then
              lngNIntTrienn = 0
            Else
              lngNIntTrienn = CLng(dstLocal.Tables(0).Rows(i).Item("valore"))
            End If
          Case "interventi_annuali"
            If (dstLocal.Tables(0).Rows(i).Item("valore") Is System.DBNull.Value) Then
              lngNIntAnn = 0
            Else
              lngNIntAnn = CLng(dstLocal.Tables(0).Rows(i).Item("valore"))
            End If
          Case "beni_immobili"
            If (dstLocal.Tables(0).Rows(i).Item("valore") Is System.DBNull.Value) Then
              lngNBeniImm = 0
            Else
              lngNBeniImm = CLng(dstLocal.Tables(0).Rows(i).Item("valore"))
            End If
        End Select
      Next i
    Else
      ' Raising jumps to LocalError, which closes the still open connection and returns
      ' ERR_RIEP_PT.
      Err.Raise(ERR_RIEP_PT, "CDatalayer.GetNumElements", DESC_ERR_RIEP_PT)
    End If

    cmdLocal = Nothing
    adpLocal = Nothing
    dstLocal = Nothing

    m_cnn.Close()

    GetNumElements = 0

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    GetNumElements = VB.Err.Number
    ShowErr(VB.Err.Number, "CDatalayer.GetNumElements", VB.Err.Description)
  End Function

  'Rimuove la programmazione triennale con tutte le sue dipendenze
  Public Function DelPT(ByVal lngPtId As Long) As Long
    ' Deletes a programme and everything under it, children before parents: annual records and
    ' properties, then interventions, the resource table, notes, and finally the programme row.
    ' Each DELETE opens and closes the connection on its own, outside any transaction. A failure
    ' midway leaves the earlier deletions in place and returns the error number.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand

    On Error GoTo LocalError

    'Cancellazione interventi annuali
    strSQL = "DELETE FROM Interventi_annuali WHERE interv_triennale_id IN (" & _
             "SELECT table_id FROM Interventi_triennali WHERE pt_id=" & lngPtId & ")"

    ' The annual and property deletions must come before the intervention deletion, because their
    ' IN subqueries find rows through the interventions' pt_id.
    m_cnn.Open()

    cmdLocal = New OleDbCommand(strSQL, m_cnn)
    cmdLocal.ExecuteNonQuery()

    m_cnn.Close()

    cmdLocal = Nothing

    'Cancellazione beni immobiliari
    strSQL = "DELETE FROM Elenco_immobili WHERE interv_triennale_id IN (" & _
             "SELECT table_id FROM Interventi_triennali WHERE pt_id=" & lngPtId & ")"

    m_cnn.Open()

    cmdLocal = New OleDbCommand(strSQL, m_cnn)
    cmdLocal.ExecuteNonQuery()

    m_cnn.Close()

    cmdLocal = Nothing

    'Cancellazione interventi triennali
    strSQL = "DELETE FROM Interventi_triennali WHERE pt_id=" & lngPtId

    m_cnn.Open()

    cmdLocal = New OleDbCommand(strSQL, m_cnn)
    cmdLocal.ExecuteNonQuery()

    m_cnn.Close()

    cmdLocal = Nothing

    'Cancellazione quadro delle risorse
    strSQL = "DELETE FROM Quadro_risorse WHERE pt_id=" & lngPtId

    m_cnn.Open()

    cmdLocal = New OleDbCommand(strSQL, m_cnn)
    cmdLocal.ExecuteNonQuery()

    m_cnn.Close()

    cmdLocal = Nothing

    'Rimozione delle note associate
    strSQL = "DELETE FROM Note_schede WHERE pt_id=" & lngPtId

    m_cnn.Open()

    cmdLocal = New OleDbCommand(strSQL, m_cnn)
    cmdLocal.ExecuteNonQuery()

    m_cnn.Close()

    cmdLocal = Nothing

    'Dopo aver cancellato tutte le dipendenze si cancella 
    'la programmazione triennale.
    strSQL = "DELETE FROM Programmazioni_triennali WHERE table_id=" & lngPtId

    m_cnn.Open()

    cmdLocal = New OleDbCommand(strSQL, m_cnn)
    cmdLocal.ExecuteNonQuery()

    m_cnn.Close()

    cmdLocal = Nothing

    DelPT = 0

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    DelPT = VB.Err.Number
    ShowErr(VB.Err.Number, "CDatalayer.DelPT", VB.Err.Description)
  End Function

  'Restituisce gli interventi triennali da esportare su XML
  Public Function GetExportIntTrienn(ByVal lngPtId As Long) As DataSet
    ' Returns the same rows and order as GetListIntTrienn, but the table keeps the default name
    ' Fill gives it.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dtsLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT * FROM Interventi_triennali WHERE pt_id = " & lngPtId & " " & _
             "ORDER BY order_id ASC"

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dtsLocal = New DataSet
    adpLocal.Fill(dtsLocal)

    GetExportIntTrienn = dtsLocal

    cmdLocal = Nothing
    adpLocal = Nothing
    dtsLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetExportIntTrienn", VB.Err.Description)
  End Function

  'Dato un'intervento triennale restituisce l'intervento annuale associato
  Public Function GetExportIntAnn(ByVal lngIntTriennID As Long) As DataSet
    ' Returns the annual record of one intervention with its official's name and tax code. The
    ' INNER JOIN drops a record whose id_rproc matches no official, unlike the LEFT JOIN in
    ' GetIntAnn.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dtsLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT [Interventi_annuali].*, [Resp_proc].[nome_rproc], [Resp_proc].[cognome_rproc], [Resp_proc].[cf_rproc] " & _
             "FROM Interventi_annuali INNER JOIN Resp_proc ON [Interventi_annuali].[id_rproc]=[Resp_proc].[id_rproc] " & _
             "WHERE interv_triennale_id= " & lngIntTriennID

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dtsLocal = New DataSet
    adpLocal.Fill(dtsLocal)

    GetExportIntAnn = dtsLocal

    cmdLocal = Nothing
    adpLocal = Nothing
    dtsLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetExportIntAnn", VB.Err.Description)
  End Function

  'Dato un'intervento triennale restituisce l'elenco dei beni immobiliari
  Public Function GetExportBeniImm(ByVal lngIntTriennID As Long) As DataSet
    ' Returns all property rows linked to one intervention, by the intervention's table_id.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dtsLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT* FROM Elenco_immobili WHERE interv_triennale_id=" & lngIntTriennID

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dtsLocal = New DataSet
    adpLocal.Fill(dtsLocal)

    GetExportBeniImm = dtsLocal

    cmdLocal = Nothing
    adpLocal = Nothing
    dtsLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetExportBeniImm", VB.Err.Description)
  End Function

  '*****************************************************************************
  'Funzioni di supporto
  '*****************************************************************************
  
  'Determina se la programmazione triennale ha inserito il quadro delle risorse
  Public Function ThereIsQuadroRisorse(ByVal lngPTID As Long) As Boolean
    ' True only when exactly one resource row exists for the programme; none, two or a failure
    ' give False. ExistQuadroByPtId, by contrast, accepts any number of rows.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dstLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT table_id FROM Quadro_risorse " & _
             "WHERE pt_id=" & lngPTID

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dstLocal = New DataSet
    adpLocal.Fill(dstLocal)

    If dstLocal.Tables(0).Rows.Count = 1 Then
      ThereIsQuadroRisorse = True
    Else
      ThereIsQuadroRisorse = False
    End If

    cmdLocal = Nothing
    adpLocal = Nothing
    dstLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ThereIsQuadroRisorse = False
    ShowErr(VB.Err.Number, "CDatalayer.ThereIsQuadroRisorse", VB.Err.Description)
  End Function

  'Determina se per ogni intervento triennale presente nella PT considerata
  'esiste un'intervento annuale
  Public Function ThereIsAllIntAnn(ByVal lngPTID As Long) As Boolean
    ' Compares two counts. The first is the interventions of the programme whose year equals the
    ' programme's year and whose has_int_annuale is Y; the second is the annual records attached
    ' to any intervention of the programme. Equal counts give True: 3 and 3 is True, 3 and 2 is
    ' False, and 0 and 0 is True.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dstLocal As DataSet
    Dim lngNIntTrienn As Long
    Dim lngNIntAnn As Long

    On Error GoTo LocalError

    strSQL = "SELECT COUNT(I.table_id) AS numero FROM Interventi_Triennali I " & _
             "INNER JOIN Programmazioni_Triennali PT ON PT.anno_elenco_annuale = I.anno_intervento " & _
               "AND I.pt_id = PT.table_id WHERE I.pt_id = " & lngPTID & " AND I.has_int_annuale='Y'"

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dstLocal = New DataSet
    adpLocal.Fill(dstLocal)

    ' COUNT always yields exactly one row, so row 0 is read without a row-count check.
    lngNIntTrienn = CLng(dstLocal.Tables(0).Rows(0).Item("numero"))

    cmdLocal = Nothing
    adpLocal = Nothing
    dstLocal = Nothing

    ' The connection stays open from the first query, because Fill leaves an already open
    ' connection open; it is closed after the comparison. This count has no year or flag filter,
    ' so an annual record on any intervention of the programme counts toward equality.
    strSQL = "SELECT COUNT(IA.table_id) AS numero FROM Interventi_annuali IA " & _
             "INNER JOIN Interventi_Triennali I ON I.table_id = IA.interv_triennale_id " & _
             "WHERE I.pt_id=" & lngPTID

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dstLocal = New DataSet
    adpLocal.Fill(dstLocal)

    lngNIntAnn = CLng(dstLocal.Tables(0).Rows(0).Item("numero"))

    cmdLocal = Nothing
    adpLocal = Nothing
    dstLocal = Nothing

    If (lngNIntAnn = lngNIntTrienn) Then
      ThereIsAllIntAnn = True
    Else
      ThereIsAllIntAnn = False
    End If

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ThereIsAllIntAnn = False
    ShowErr(VB.Err.Number, "CDatalayer.ThereIsAllIntAnn", VB.Err.Description)
  End Function

  'Determina se per ogni intervento triennale, corredato 
  'della trasf_immob_flag='Y', esiste uno o piu' beni immobiliari
  Public Function ThereIsAllBeniImm(ByVal lngPTID As Long) As Boolean
    ' True when every intervention of the programme flagged Y for property transfer has at least
    ' one property row. A programme with no flagged interventions gives True. One COUNT query runs
    ' per flagged intervention, all on the connection opened once here.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dstLocal As DataSet
    Dim i As Integer
    Dim dstBeni As DataSet
    Dim bln_is_ok As Boolean

    On Error GoTo LocalError

    strSQL = "SELECT table_id FROM Interventi_Triennali " & _
             "WHERE pt_id = " & lngPTID & " AND trasf_immob_flag = 'Y'"

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dstLocal = New DataSet
    adpLocal.Fill(dstLocal)

    cmdLocal = Nothing
    adpLocal = Nothing

    i = 0
    bln_is_ok = True

    ' The loop does not stop at the first zero; it keeps counting the rest, and bln_is_ok only
    ' ever turns from True to False.
    While i < dstLocal.Tables(0).Rows.Count
      strSQL = "SELECT COUNT(table_id) AS numero FROM Elenco_immobili " & _
               "WHERE interv_triennale_id=" & dstLocal.Tables(0).Rows(i).Item("table_id")

      cmdLocal = New OleDbCommand
      cmdLocal.CommandType = CommandType.Text
      cmdLocal.CommandText = strSQL
      cmdLocal.Connection = m_cnn
      adpLocal = New OleDbDataAdapter(cmdLocal)
      dstBeni = New DataSet
      adpLocal.Fill(dstBeni)

      ' The count arrives as an Object; Option Strict Off lets it be compared with 0 late-bound.
      If (dstBeni.Tables(0).Rows(0).Item("numero") = 0) Then
        bln_is_ok = False
      End If

      cmdLocal = Nothing
      adpLocal = Nothing
      dstBeni = Nothing

      i = i + 1
    End While

    dstLocal = Nothing

    If (bln_is_ok) Then
      ThereIsAllBeniImm = True
    Else
      ThereIsAllBeniImm = False
    End If

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ThereIsAllBeniImm = False
    ShowErr(VB.Err.Number, "CDatalayer.ThereIsAllBeniImm", VB.Err.Description)
  End Function

  'Dato l'oggetto OleDbConnection, determina se il 
  'separatore decimale utilizzato dal DB e' . o ,
  Public Function GetDBDecimalSeparator() As String
    ' Finds which decimal separator the database accepts in SQL text. It stores 3/2 in the setup
    ' row named db_decimal_value, then asks for that row with the literal 1,5. The answer is a
    ' comma only when that query runs and returns exactly one row, otherwise a point. An error
    ' outside the probe gives an empty string.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dstLocal As DataSet
    Dim bln_is_ok As Boolean

    On Error GoTo LocalError

    ' Computing 3/2 inside the SQL stores the value without writing any decimal separator in the
    ' statement text.
    strSQL = "UPDATE Setup_table SET var_dec_value=(3/2) WHERE var_name='db_decimal_value'"

    m_cnn.Open()
    cmdLocal = New OleDbCommand(strSQL, m_cnn)
    cmdLocal.ExecuteNonQuery()

    ' If the engine reads 1,5 as one number equal to the stored value, one row comes back. A parse
    ' failure or an empty result both lead to a point.
    strSQL = "SELECT var_dec_value FROM Setup_table " & _
             "WHERE var_name='db_decimal_value' AND var_dec_value=1,5"

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dstLocal = New DataSet

    ' Only this Fill runs under Resume Next, so its failure becomes a flag instead of a jump to
    ' LocalError; the normal handler is restored right after it.
    On Error Resume Next
    adpLocal.Fill(dstLocal)

    If (Err.Number = 0) Then
      bln_is_ok = True
    Else
      bln_is_ok = False
    End If

    On Error GoTo LocalError

    'Se ok la query restituisce il decimale accettato dal DB
    If bln_is_ok Then
      If (dstLocal.Tables(0).Rows.Count = 1) Then
        GetDBDecimalSeparator = ","
      Else
        GetDBDecimalSeparator = "."
      End If
    Else
      GetDBDecimalSeparator = "."
    End If

    cmdLocal = Nothing
    adpLocal = Nothing
    dstLocal = Nothing

    m_cnn.Close()

    cmdLocal = Nothing

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    GetDBDecimalSeparator = ""
    ShowErr(VB.Err.Number, "CDatalayer.GetDBDecimalSeparator", VB.Err.Description)
  End Function

  'Gestione del responsabile del procedimento
  '******************************************
  'Restituisce il responsabile del procedimento
  Public Function GetRproc(ByVal lngIdRproc As Long) As DataSet
    ' Returns the name, surname and tax code of the official with this id, or Nothing on error.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dtsLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT nome_rproc, cognome_rproc, cf_rproc FROM Resp_proc WHERE id_rproc=" & lngIdRproc & " " & _
             "ORDER BY cognome_rproc ASC"

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dtsLocal = New DataSet
    adpLocal.Fill(dtsLocal)

    GetRproc = dtsLocal

    cmdLocal = Nothing
    adpLocal = Nothing
    dtsLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetRproc", VB.Err.Description)
  End Function

  'Restituisce tutti gli Rproc
  Public Function GetListRproc() As DataSet
    ' Returns all officials sorted by surname, with their ids, in a table renamed
    ' Responsabili_procedimento.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dtsLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT id_rproc, nome_rproc, cognome_rproc, cf_rproc " & _
             "FROM Resp_proc ORDER BY cognome_rproc ASC"

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dtsLocal = New DataSet
    adpLocal.Fill(dtsLocal)
    dtsLocal.Tables(0).TableName = "Responsabili_procedimento"

    GetListRproc = dtsLocal

    cmdLocal = Nothing
    adpLocal = Nothing
    dtsLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetListRproc", VB.Err.Description)
  End Function

  'Dati l'ID del Rproc, un codice fiscale, nome e cognome inserisce
  'o aggiorna il responsabile su DB
  Public Function InsModRproc(ByVal lngRprocID As Long, ByVal strCodFisc As String, ByVal strNome As String, ByVal strCognome As String) As Long

    ' Inserts an official when lngRprocID is 0, otherwise updates that row, but only after
    ' ExistOtherRprocByCodFisc finds no other official with the same tax code. Returns 0 on
    ' success. Otherwise it returns the nonzero check result, ERR_ALREADY_EXIST_RPROC or an error
    ' number, and writes nothing.
    Dim lngOtherID As Long
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand

    On Error GoTo LocalError

    'Appena prima dell'inserimento verificare l'esistenza sul db
    '**************************
    lngOtherID = ExistOtherRprocByCodFisc(strCodFisc, lngRprocID)

    'Restituisce 0 in caso di successo o il codice
    'd'errore in caso il responsabile risulti esistente.
    '****************************************
    If (lngOtherID = 0) Then

      If lngRprocID = 0 Then
        ' All three texts are positional parameters, bound below in column order: tax code, name,
        ' surname. Only the id is spliced into the text.
        strSQL = "INSERT INTO Resp_proc (cf_rproc, nome_rproc, cognome_rproc) VALUES (?, ?, ?)"
      Else
        strSQL = "UPDATE Resp_proc SET cf_rproc=?, nome_rproc=?, cognome_rproc=? WHERE id_rproc=" & lngRprocID
      End If

      m_cnn.Open()

      cmdLocal = New OleDbCommand(strSQL, m_cnn)
      cmdLocal.Parameters.AddWithValue("?", If(strCodFisc, ""))
      cmdLocal.Parameters.AddWithValue("?", If(strNome, ""))
      cmdLocal.Parameters.AddWithValue("?", If(strCognome, ""))
      cmdLocal.ExecuteNonQuery()

      m_cnn.Close()

      cmdLocal = Nothing

      InsModRproc = 0
    Else
      InsModRproc = lngOtherID
    End If

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    InsModRproc = VB.Err.Number
    ShowErr(VB.Err.Number, "CDatalayer.InsModRproc", VB.Err.Description)
  End Function

  'Dato il codice fiscale del rproc e il relativo id, determina 
  'se esiste un rproc su DB con lo stesso codice fiscale,
  'escludendo dalla ricerca lo stesso responsabile del procedimento
  Private Function ExistOtherRprocByCodFisc(ByVal strCodFisc As String, ByVal lngRprocID As Long) As Long
    ' Looks for another official with the same tax code, excluding lngRprocID itself so an update
    ' may keep its own code. An insert passes 0 and so is compared against every row whose id is
    ' not 0.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dstLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT cf_rproc FROM Resp_proc WHERE cf_rproc = ? " & _
             "AND id_rproc <> " & lngRprocID

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    cmdLocal.Parameters.AddWithValue("?", If(strCodFisc, ""))
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dstLocal = New DataSet
    adpLocal.Fill(dstLocal)

    ' A match both returns ERR_ALREADY_EXIST_RPROC and passes DESC_ERR_ALREADY_EXIST_RPROC to
    ' ShowAlert, so InsModRproc needs no message of its own.
    If dstLocal.Tables(0).Rows.Count > 0 Then
      ExistOtherRprocByCodFisc = ERR_ALREADY_EXIST_RPROC
      ShowAlert(DESC_ERR_ALREADY_EXIST_RPROC)
    Else
      ExistOtherRprocByCodFisc = 0
    End If

    cmdLocal = Nothing
    adpLocal = Nothing
    dstLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ExistOtherRprocByCodFisc = VB.Err.Number
    ShowErr(VB.Err.Number, "CDatalayer.ExistOtherRprocByCodFisc", VB.Err.Description)
  End Function

  'Dato il codice istat restituisce la descrizione del comune, della provincia o della regione
  Public Function GetDescComune(ByVal strCodIstat As String) As String
    ' Returns a display name for a code in supp_codici_istat. No match or several matches give an
    ' empty string, and an error leaves the result Nothing.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dstLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT den_comune, den_prov_sigla, den_prov, den_regione FROM supp_codici_istat " & _
             "WHERE  cod_istat=?"

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    cmdLocal.Parameters.AddWithValue("?", If(strCodIstat, ""))
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dstLocal = New DataSet
    adpLocal.Fill(dstLocal)

    cmdLocal = Nothing

    If dstLocal.Tables(0).Rows.Count = 1 Then
      'Gestione della denominazione assente
      GetDescComune = dstLocal.Tables(0).Rows(0).Item("den_comune")

      ' A '-' marks a missing name at that level, so the lookup climbs from municipality to
      ' province to region. The province abbreviation is appended only when a municipality name
      ' was found: municipality Alfa in province AB gives "Alfa (AB)".
      If GetDescComune = "-" Then
        GetDescComune = dstLocal.Tables(0).Rows(0).Item("den_prov")

        If GetDescComune = "-" Then
          GetDescComune = dstLocal.Tables(0).Rows(0).Item("den_regione")
        End If
      Else
        GetDescComune = GetDescComune & " (" & dstLocal.Tables(0).Rows(0).Item("den_prov_sigla") & ")"
      End If
    Else
      GetDescComune = ""
    End If

    adpLocal = Nothing
    dstLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetDescComune", VB.Err.Description)
  End Function

  'Restituisce l'elenco della parte delle tabelle stampate
  Public Function GetPrintedListIntTrienn(ByVal lngPtId As Long) As DataSet
    ' Returns all interventions of the programme in display order, each with its category name and
    ' code and its capital-type code. The LEFT JOINs keep interventions whose category or capital
    ' type has no lookup row.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dtsLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT I.*, SC.cat_interv, SC.cod_cat_interv, SA.cod_tipo_apporto " & _
             "FROM ((Interventi_triennali I LEFT JOIN supp_categorie_intervento SC ON SC.id_cat_interv = I.id_categoria) " & _
                    "LEFT JOIN supp_tipo_apporto_cap_priv SA ON SA.id_tipo_apporto = I.tipo_apporto_capitale) " & _
             "WHERE pt_id=" & lngPtId & " ORDER BY order_id ASC"

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dtsLocal = New DataSet
    adpLocal.Fill(dtsLocal)

    dtsLocal.Tables(0).TableName = "Interventi_triennali"

    GetPrintedListIntTrienn = dtsLocal

    cmdLocal = Nothing
    adpLocal = Nothing
    dtsLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetPrintedListIntTrienn", VB.Err.Description)
  End Function

  'Dato l'identificativo della PT restituisce l'elenco del QR
  Public Function GetPrintedQuadroRisorse(ByVal lngPTID As Long) As DataSet
    ' Runs the same query as GetQuadroRisorse: every column of the programme's resource rows.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dtsLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT * FROM Quadro_risorse WHERE pt_id=" & lngPTID

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dtsLocal = New DataSet
    adpLocal.Fill(dtsLocal)

    GetPrintedQuadroRisorse = dtsLocal

    cmdLocal = Nothing
    adpLocal = Nothing
    dtsLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetPrintedQuadroRisorse", VB.Err.Description)
  End Function


  'Dato l'identificativo della PT restituisce l'elenco degli interventi annuali
  Public Function GetPrintedListIntAnn(ByVal lngPtId As Long) As DataSet
    ' Returns only interventions of the programme whose year equals the programme's year, enforced
    ' by the INNER JOIN, and whose flag is Y. Each comes with its annual record if any, plus
    ' cod_finalita, cod_stato_prog and the official. LEFT JOINs keep interventions without an
    ' annual record, with NULL annual fields. IA.table_id is also returned as int_ann_id, giving
    ' the annual key its own name next to I.* and IA.*.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dtsLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT I.*, (I.costo_stimato_1 + I.costo_stimato_2 + I.costo_stimato_3) AS costo_stimato_tot, IA.table_id AS int_ann_id, " & _
                    "IA.*, " & _
                    "SF.cod_finalita, SS.cod_stato_prog, RP.nome_rproc, RP.cognome_rproc, RP.cf_rproc " & _
             "FROM ((((Interventi_triennali AS I LEFT JOIN Interventi_annuali AS IA ON IA.interv_triennale_id = I.table_id) " & _
                     "LEFT JOIN supp_finalita AS SF ON SF.id_finalita = IA.finalita) LEFT JOIN supp_stati_progettazione AS SS " & _
                     "ON SS.id_stato_prog = IA.stato_progettazione) INNER JOIN Programmazioni_Triennali AS P ON " & _
                     "(P.anno_elenco_annuale = I.anno_intervento) AND (P.table_id = I.pt_id)) LEFT JOIN Resp_proc AS RP " & _
                     "ON RP.id_rproc=IA.id_rproc WHERE I.pt_id = " & lngPtId & " AND I.has_int_annuale='Y' ORDER BY order_id"

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dtsLocal = New DataSet
    adpLocal.Fill(dtsLocal)

    dtsLocal.Tables(0).TableName = "Interventi_triennali"

    GetPrintedListIntAnn = dtsLocal

    cmdLocal = Nothing
    adpLocal = Nothing
    dtsLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetPrintedListIntAnn", VB.Err.Description)
  End Function

  'Dato l'identificativo della PT restituisce l'elenco dei beni immobiliari
  Public Function GetPrintedListBeniImm(ByVal lngPtId As Long) As DataSet
    ' Returns all properties of the programme with their intervention's description, sorted by the
    ' intervention's display position, which is also returned as id_int_trienn.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dtsLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT EI.*, IT.descrizione_interv, IT.order_id AS id_int_trienn " & _
             "FROM Elenco_immobili EI INNER JOIN Interventi_triennali IT ON IT.table_id=EI.interv_triennale_id " & _
             "WHERE(IT.pt_id=" & lngPtId & ") ORDER BY order_id"

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dtsLocal = New DataSet
    adpLocal.Fill(dtsLocal)

    dtsLocal.Tables(0).TableName = "Elenco_immobili"

    GetPrintedListBeniImm = dtsLocal

    cmdLocal = Nothing
    adpLocal = Nothing
    dtsLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetPrintedListBeniImm", VB.Err.Description)
  End Function

  'Gestione dell'amministrazione associata
  '***************************************
  'Restituisce l'elenco delle amministrazioni disponibili
  Public Function GetAmministrazioni() As DataSet
    ' Returns all administrations sorted by tax code, in a table renamed Amministrazioni.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dtsLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT aa_id, cod_fisc, denominazione FROM Amministrazioni " & _
             "ORDER BY cod_fisc ASC"

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dtsLocal = New DataSet
    adpLocal.Fill(dtsLocal)

    dtsLocal.Tables(0).TableName = "Amministrazioni"

    GetAmministrazioni = dtsLocal

    cmdLocal = Nothing
    adpLocal = Nothing
    dtsLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetAmministrazioni", VB.Err.Description)
  End Function

  'Dato il codice fiscale, restituisce l'id dell'amministrazione
  Public Function GetIDAmmByCodFisc(ByVal strCodFisc As String, ByVal lngIdEnte As Long) As Long
    ' Returns the aa_id of the administration with this tax code and id_ente: 0 when none or
    ' several match, and the error number on failure. InsModAmministrazione treats any value above
    ' 0 as "already exists".
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dstLocal As DataSet

    On Error GoTo LocalError

    GetIDAmmByCodFisc = 0
    strSQL = "SELECT aa_id FROM Amministrazioni " & _
             "WHERE cod_fisc = ? AND id_ente=" & lngIdEnte

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    cmdLocal.Parameters.AddWithValue("?", If(strCodFisc, ""))
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dstLocal = New DataSet
    adpLocal.Fill(dstLocal)

    GetIDAmmByCodFisc = 0
    If dstLocal.Tables(0).Rows.Count = 1 Then GetIDAmmByCodFisc = CLng(dstLocal.Tables(0).Rows(0).Item("aa_id"))

    cmdLocal = Nothing
    adpLocal = Nothing
    dstLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    GetIDAmmByCodFisc = VB.Err.Number
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetAmministrazioni", VB.Err.Description)
  End Function

  'Dato l'ID della amministrazione, restituisce i dati associati
  Public Function GetAmministrazione(ByVal lngAmmID As Long) As DataSet
    ' Returns every column of one administration by aa_id, or Nothing on error.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dtsLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT * FROM Amministrazioni WHERE aa_id=" & lngAmmID

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dtsLocal = New DataSet
    adpLocal.Fill(dtsLocal)

    GetAmministrazione = dtsLocal

    cmdLocal = Nothing
    adpLocal = Nothing
    dtsLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetAmministrazione", VB.Err.Description)
  End Function

  'Aggiorna o inserisce l'amministrazione e ne restituisce l'id
  Public Function InsModAmministrazione(ByVal lngAmmId As Long, ByVal strCodFisc As String, ByVal lngIdEnte As Long, _
                                     ByVal strDenominazione As String, ByVal strRprogNome As String, ByVal strRprogCognome As String) As Long

    ' Updates the administration when lngAmmId is above 0 and returns that id. Otherwise it
    ' inserts a new one unless the tax code and id_ente pair is already present. After an insert,
    ' the returned value is the lngAmmId passed in, not the new aa_id, so the new id has to be
    ' read back, for example with GetIDAmmByCodFisc.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand

    On Error GoTo LocalError

    'Aggiornamento
    If lngAmmId > 0 Then
      ' Only the tax code is a bound parameter; the three name texts go through Apici and id_ente
      ' is spliced in. This path runs no duplicate check; GetOtherIDAmmByCodFisc is the lookup
      ' that excludes the row being edited.
      strSQL = "UPDATE Amministrazioni " & _
                                    "SET cod_fisc=?, id_ente=" & lngIdEnte & ", denominazione='" & Apici(strDenominazione) & "', " & _
                                    "rprog_nome='" & Apici(strRprogNome) & "', rprog_cognome='" & Apici(strRprogCognome) & "' " & _
                                    "WHERE aa_id=" & lngAmmId

      m_cnn.Open()

      cmdLocal = New OleDbCommand(strSQL, m_cnn)
      cmdLocal.Parameters.AddWithValue("?", If(strCodFisc, ""))
      cmdLocal.ExecuteNonQuery()

      m_cnn.Close()

      cmdLocal = Nothing

    Else
      'Inserimento, se l'amministrazione non esiste gia'
      If GetIDAmmByCodFisc(strCodFisc, lngIdEnte) > 0 Then
        ' The duplicate code travels through the same return value as an aa_id and can only be
        ' told apart by its value.
        lngAmmId = ERR_ALREADY_EXIST_CODFISC_AMM
      Else

        strSQL = "INSERT INTO Amministrazioni (cod_fisc, id_ente, denominazione, rprog_nome, rprog_cognome) " & _
                 "VALUES (?, " & lngIdEnte & ", '" & Apici(strDenominazione) & "', '" & _
                             Apici(strRprogNome) & "', '" & Apici(strRprogCognome) & "')"

        m_cnn.Open()

        cmdLocal = New OleDbCommand(strSQL, m_cnn)
        cmdLocal.Parameters.AddWithValue("?", If(strCodFisc, ""))
        cmdLocal.ExecuteNonQuery()

        m_cnn.Close()

        cmdLocal = Nothing
      End If
    End If

    InsModAmministrazione = lngAmmId

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    InsModAmministrazione = VB.Err.Number
    ShowErr(VB.Err.Number, "CDatalayer.InsModAmministrazione", VB.Err.Description)
  End Function

  'Dato codice fiscale, amministrazione ed Id dell'amministrazione corrente, restituisce
  'l'ID della amministrazione con lo stesso codice fiscale
  Public Function GetOtherIDAmmByCodFisc(ByVal strCodFisc As String, ByVal lngIdEnte As Long, ByVal lngCurrAmmID As Long) As Long
    ' Returns the aa_id of a different administration with the same tax code and id_ente,
    ' excluding lngCurrAmmID, so an edit can detect a clash without matching itself. 0 when none
    ' or several match, and the error number on failure.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dstLocal As DataSet

    On Error GoTo LocalError

    GetOtherIDAmmByCodFisc = 0
    strSQL = "SELECT aa_id FROM Amministrazioni " & _
             "WHERE cod_fisc=? AND id_ente=" & lngIdEnte & " AND " & _
             "aa_id <> " & lngCurrAmmID

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    cmdLocal.Parameters.AddWithValue("?", If(strCodFisc, ""))
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dstLocal = New DataSet
    adpLocal.Fill(dstLocal)

    GetOtherIDAmmByCodFisc = 0
    If dstLocal.Tables(0).Rows.Count = 1 Then GetOtherIDAmmByCodFisc = CLng(dstLocal.Tables(0).Rows(0).Item("aa_id"))

    cmdLocal = Nothing
    adpLocal = Nothing
    dstLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    GetOtherIDAmmByCodFisc = VB.Err.Number

    m_cnn.Close()

    ShowErr(VB.Err.Number, "CDatalayer.GetOtherIDAmmByCodFisc", VB.Err.Description)
  End Function

  'Dato l'ID dell'amministrazione restituisce il cod_fisc di essa
  Public Function GetCodFiscAmmByID(ByVal lngAmmID As Long) As String
    ' Returns one administration's tax code, or an empty string when no row or several rows match.
    ' On error the result is never assigned and so is Nothing.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dstLocal As DataSet
    Dim strCodFiscAmm As String

    On Error GoTo LocalError

    strCodFiscAmm = ""
    strSQL = "SELECT cod_fisc FROM Amministrazioni " & _
             "WHERE aa_id = " & lngAmmID

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dstLocal = New DataSet
    adpLocal.Fill(dstLocal)

    If dstLocal.Tables(0).Rows.Count = 1 Then strCodFiscAmm = dstLocal.Tables(0).Rows(0).Item("cod_fisc")

    cmdLocal = Nothing
    adpLocal = Nothing
    dstLocal = Nothing

    m_cnn.Close()

    GetCodFiscAmmByID = strCodFiscAmm

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetCodFiscAmmByID", VB.Err.Description)
  End Function

  'Dato l'ID di un rproc determina se esso compare associato ad almeno
  'un intervento annuale
  Public Function RprocHasIntAnn(ByVal lngRprocID As Long) As Boolean
    ' True when at least one annual record names this official, False otherwise or on failure. The
    ' alias NUM is read back as num, which works because a DataTable column lookup by name falls
    ' back to ignoring case.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dstLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT COUNT(table_id) AS NUM FROM Interventi_annuali " & _
             "WHERE id_rproc = " & lngRprocID

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dstLocal = New DataSet
    adpLocal.Fill(dstLocal)

    If dstLocal.Tables(0).Rows.Count = 1 Then
      ' The count is an Object compared late-bound with 0 under Option Strict Off.
      If dstLocal.Tables(0).Rows(0).Item("num") > 0 Then
        RprocHasIntAnn = True
      Else
        RprocHasIntAnn = False
      End If
    Else
      RprocHasIntAnn = False
    End If

    cmdLocal = Nothing
    adpLocal = Nothing
    dstLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    RprocHasIntAnn = False
    ShowErr(VB.Err.Number, "CDatalayer.RprocHasIntAnn", VB.Err.Description)
  End Function

  'Cancella il Rproc fisicamente 
  'Attenzione: sempre controllare che non esistano
  'dipendenze da esso, per evitare che esso sia cancellato 
  'anche se presente
  Public Function DelRproc(ByVal lngRprocID As Long) As Long

    ' Deletes one official by id and returns 0 even when no row matched. This method itself
    ' performs no dependency check.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand

    On Error GoTo LocalError

    strSQL = "DELETE FROM Resp_proc WHERE id_rproc=" & lngRprocID

    m_cnn.Open()

    cmdLocal = New OleDbCommand(strSQL, m_cnn)
    cmdLocal.ExecuteNonQuery()

    m_cnn.Close()

    cmdLocal = Nothing

    DelRproc = 0

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    DelRproc = VB.Err.Number
    ShowErr(VB.Err.Number, "CDatalayer.DelRproc", VB.Err.Description)
  End Function

  'Dato l'id di un intervento triennale determina se è
  'possibile effettuare un movimento in alto nella graduatoria
  Public Function CanMoveUpIntTrienn(ByVal lngIntTriennID As Long) As Boolean
    ' True when the intervention's position is above 1, meaning it is not already first; an
    ' unknown id or a failure gives False. Example: order_id 1 gives False, 2 gives True.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dstLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT order_id FROM Interventi_triennali " & _
             "WHERE table_id=" & lngIntTriennID

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dstLocal = New DataSet
    adpLocal.Fill(dstLocal)

    If dstLocal.Tables(0).Rows.Count = 1 Then
      If dstLocal.Tables(0).Rows(0).Item("order_id") > 1 Then
        CanMoveUpIntTrienn = True
      Else
        CanMoveUpIntTrienn = False
      End If
    Else
      CanMoveUpIntTrienn = False
    End If

    cmdLocal = Nothing
    adpLocal = Nothing
    dstLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    CanMoveUpIntTrienn = False
    ShowErr(VB.Err.Number, "CDatalayer.CanMoveUpIntTrienn", VB.Err.Description)
  End Function

  'Dato l'id di un intervento triennale determina se è
  'possibile effettuare un movimento in basso nella graduatoria
  Public Function CanMoveDownIntTrienn(ByVal lngIntTriennID As Long) As Boolean
    ' True when the intervention is not last in its programme; an unknown id or a failure gives
    ' False.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dstLocal As DataSet

    On Error GoTo LocalError

    ' The last position is the highest order_id of the same PT. It is not the highest
    ' n_progressivo: a deletion renumbers the positions and leaves n_progressivo with its gap.
    strSQL = "SELECT order_id, pt_id, (SELECT MAX(order_id) FROM Interventi_triennali AS IT " & _
             "WHERE IT.pt_id=Interventi_triennali.pt_id) AS max_order_id FROM Interventi_triennali " & _
             "WHERE table_id=" & lngIntTriennID

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dstLocal = New DataSet
    adpLocal.Fill(dstLocal)

    ' The connection can close before the comparison because both values are already in the
    ' DataSet. The comparison itself is late-bound between two row Objects.
    m_cnn.Close()

    If dstLocal.Tables(0).Rows.Count = 1 Then
      If dstLocal.Tables(0).Rows(0).Item("order_id") < dstLocal.Tables(0).Rows(0).Item("max_order_id") Then
        CanMoveDownIntTrienn = True
      Else
        CanMoveDownIntTrienn = False
      End If
    Else
      CanMoveDownIntTrienn = False
    End If

    cmdLocal = Nothing
    adpLocal = Nothing
    dstLocal = Nothing

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    CanMoveDownIntTrienn = False
    ShowErr(VB.Err.Number, "CDatalayer.CanMoveDownIntTrienn", VB.Err.Description)
  End Function

  'Dato l'ID di un intervento triennale effettua il movimento in alto
  '(se coerente col vincolo)
  Public Function MoveUpIntTrienn(ByVal lngIntTriennID As Long) As Long
    ' Swaps the intervention with the one just above it and returns its new position, or the error
    ' number. Example: at position 4, the neighbour at 3 goes to 4 and this one to 3, returning 3.
    ' It does not check the limit itself: at position 1 no neighbour matches and the row takes
    ' position 0, so CanMoveUpIntTrienn is the check for that case.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dstLocal As DataSet
    Dim lngCurrOrderID As Long
    Dim lngPtID As Long

    On Error GoTo LocalError

    lngCurrOrderID = 0
    lngPtID = 0

    strSQL = "SELECT order_id, pt_id FROM Interventi_triennali " & _
             "WHERE table_id=" & lngIntTriennID

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dstLocal = New DataSet
    adpLocal.Fill(dstLocal)

    If dstLocal.Tables(0).Rows.Count = 1 Then
      ' An unknown id leaves both values at 0, and the method then returns -1.
      lngPtID = dstLocal.Tables(0).Rows(0).Item("pt_id")
      lngCurrOrderID = dstLocal.Tables(0).Rows(0).Item("order_id")
    End If

    m_cnn.Close()

    'Cambia l'order_id dell'intervento precedentemente posizionato
    strSQL = "UPDATE Interventi_triennali SET order_id = order_id + 1 " & _
             "WHERE pt_id=" & lngPtID & " AND order_id=" & lngCurrOrderID - 1

    ' The neighbour must move first. Its WHERE picks the position one below this one; if this
    ' intervention already held that value, both rows would match and be shifted together.
    m_cnn.Open()

    cmdLocal = New OleDbCommand(strSQL, m_cnn)
    cmdLocal.ExecuteNonQuery()

    m_cnn.Close()

    cmdLocal = Nothing

    'Cambia l'order_id dell'intervento da spostare
    strSQL = "UPDATE Interventi_triennali SET order_id=" & lngCurrOrderID - 1 & " WHERE pt_id=" & lngPtID & " AND " & _
             "table_id=" & lngIntTriennID

    m_cnn.Open()

    cmdLocal = New OleDbCommand(strSQL, m_cnn)
    cmdLocal.ExecuteNonQuery()

    m_cnn.Close()

    cmdLocal = Nothing

    MoveUpIntTrienn = lngCurrOrderID - 1

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    MoveUpIntTrienn = VB.Err.Number
    ShowErr(VB.Err.Number, "CDatalayer.MoveUpIntTrienn", VB.Err.Description)
  End Function

  'Dato l'ID di un intervento triennale effettua il movimento verso il basso
  '(se coerente col vincolo)
  Public Function MoveDownIntTrienn(ByVal lngIntTriennID As Long) As Long
    ' Works as the mirror of MoveUpIntTrienn: the neighbour below takes this position, this
    ' intervention takes the next one, and the new position is returned. Example: at 2 of 5, the
    ' row at 3 moves to 2 and this one to 3, returning 3. CanMoveDownIntTrienn covers the last
    ' position; there no neighbour matches and this row alone moves one past the end.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dstLocal As DataSet
    Dim lngCurrOrderID As Long
    Dim lngPtID As Long

    On Error GoTo LocalError

    lngCurrOrderID = 0
    lngPtID = 0

    strSQL = "SELECT order_id, pt_id FROM Interventi_triennali " & _
             "WHERE table_id=" & lngIntTriennID

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dstLocal = New DataSet
    adpLocal.Fill(dstLocal)


    If dstLocal.Tables(0).Rows.Count = 1 Then
      lngPtID = dstLocal.Tables(0).Rows(0).Item("pt_id")
      lngCurrOrderID = dstLocal.Tables(0).Rows(0).Item("order_id")
    End If

    m_cnn.Close()

    'Cambia l'order_id dell'intervento successivamente posizionato
    strSQL = "UPDATE Interventi_triennali SET order_id = " & lngCurrOrderID & " " & _
             "WHERE pt_id=" & lngPtID & " AND order_id=" & lngCurrOrderID + 1

    ' The neighbour again moves first, matched by position. The second update then targets this
    ' intervention by table_id, so the neighbour now sharing the old position is left alone.
    m_cnn.Open()

    cmdLocal = New OleDbCommand(strSQL, m_cnn)
    cmdLocal.ExecuteNonQuery()

    m_cnn.Close()

    cmdLocal = Nothing

    'Cambia l'order_id dell'intervento da spostare
    strSQL = "UPDATE Interventi_triennali SET order_id=" & lngCurrOrderID + 1 & " WHERE pt_id=" & lngPtID & " AND " & _
             "table_id=" & lngIntTriennID

    m_cnn.Open()

    cmdLocal = New OleDbCommand(strSQL, m_cnn)
    cmdLocal.ExecuteNonQuery()

    m_cnn.Close()

    cmdLocal = Nothing

    MoveDownIntTrienn = lngCurrOrderID + 1

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    MoveDownIntTrienn = VB.Err.Number
    ShowErr(VB.Err.Number, "CDatalayer.MoveDownIntTrienn", VB.Err.Description)
  End Function

  'Dato l'ID della PT restituisce le note collegate
  Public Function GetNoteSchede(ByVal lngPtId As Long) As DataSet
    ' Returns every note row of the programme. InsModNoteSchede takes a row's table_id to rewrite
    ' it, or 0 to add a new row.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dtsLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT * FROM Note_schede WHERE pt_id=" & lngPtId

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dtsLocal = New DataSet
    adpLocal.Fill(dtsLocal)

    GetNoteSchede = dtsLocal

    cmdLocal = Nothing
    adpLocal = Nothing
    dtsLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    ShowErr(VB.Err.Number, "CDatalayer.GetNoteSchede", VB.Err.Description)
  End Function

  'Inserimento o modifica delle note legate alla scheda della programmazione triennale
  Public Function InsModNoteSchede(ByVal lngNoteID As Long, ByVal strNote1 As String, _
                                   ByVal strNote2 As String, ByVal strNote3 As String, ByVal strNote2b As String, ByVal lngPTID As Long) As Long

    ' Inserts a note row for the programme when lngNoteID is 0, otherwise rewrites the row with
    ' that table_id, including its pt_id. All four texts go through Apici and are spliced in
    ' single quotes. Returns 0 or the error number.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand

    On Error GoTo LocalError

    If lngNoteID = 0 Then
      strSQL = "INSERT INTO Note_schede (pt_id, note_scheda1, note_scheda2, note_scheda3, note_scheda2b) " & _
               "VALUES (" & lngPTID & ", '" & Apici(strNote1) & "', '" & _
               Apici(strNote2) & "', '" & Apici(strNote3) & "', '" & _
               Apici(strNote2b) & "')"
    Else
      strSQL = "UPDATE Note_schede " & _
               "SET pt_id=" & lngPTID & ", " & _
               "note_scheda1='" & Apici(strNote1) & "', " & _
               "note_scheda2='" & Apici(strNote2) & "', " & _
               "note_scheda3='" & Apici(strNote3) & "', " & _
               "note_scheda2b='" & Apici(strNote2b) & "' " & _
               "WHERE table_id=" & lngNoteID
    End If

    m_cnn.Open()

    cmdLocal = New OleDbCommand(strSQL, m_cnn)
    cmdLocal.ExecuteNonQuery()

    m_cnn.Close()

    cmdLocal = Nothing

    InsModNoteSchede = 0

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    InsModNoteSchede = VB.Err.Number
    ShowErr(VB.Err.Number, "CDatalayer.InsModNoteSchede", VB.Err.Description)
  End Function

  'Dato l'ID dell'amministrazione restituisce l'ID dell'ente
  Public Function GetIdEnteByAmmID(ByVal lngAmmID As Long) As Long
    ' Returns one administration's id_ente: 0 when no row or several rows match, and the error
    ' number on failure.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dstLocal As DataSet
    Dim lngIdEnte As Long

    On Error GoTo LocalError

    lngIdEnte = 0
    strSQL = "SELECT id_ente FROM Amministrazioni " & _
             "WHERE aa_id = " & lngAmmID

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dstLocal = New DataSet
    adpLocal.Fill(dstLocal)

    If dstLocal.Tables(0).Rows.Count = 1 Then lngIdEnte = CLng(dstLocal.Tables(0).Rows(0).Item("id_ente"))

    cmdLocal = Nothing
    adpLocal = Nothing
    dstLocal = Nothing

    m_cnn.Close()

    GetIdEnteByAmmID = lngIdEnte

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    GetIdEnteByAmmID = VB.Err.Number
    ShowErr(VB.Err.Number, "CDatalayer.GetIdEnteByAmmID", VB.Err.Description)
  End Function

  'Dato l'ID di un intervento triennale restituisce l'ordine
  Public Function GetIntTriennOrderID(ByVal lngIntTriennID As Long) As Long
    ' Returns an intervention's display position by table_id, or 0 when the intervention is
    ' unknown or the position is NULL. DelIntTrienn reads it before deleting so the later
    ' positions can be shifted.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand
    Dim adpLocal As OleDbDataAdapter
    Dim dstLocal As DataSet

    On Error GoTo LocalError

    strSQL = "SELECT order_id FROM Interventi_triennali " & _
             "WHERE table_id=" & lngIntTriennID

    m_cnn.Open()

    cmdLocal = New OleDbCommand
    cmdLocal.CommandType = CommandType.Text
    cmdLocal.CommandText = strSQL
    cmdLocal.Connection = m_cnn
    adpLocal = New OleDbDataAdapter(cmdLocal)
    dstLocal = New DataSet
    adpLocal.Fill(dstLocal)

    If dstLocal.Tables(0).Rows.Count = 1 Then
      If (dstLocal.Tables(0).Rows(0).Item("order_id") Is System.DBNull.Value) Then
        GetIntTriennOrderID = 0
      Else
        GetIntTriennOrderID = CLng(dstLocal.Tables(0).Rows(0).Item("order_id"))
      End If
    Else
      GetIntTriennOrderID = 0
    End If

    cmdLocal = Nothing
    adpLocal = Nothing
    dstLocal = Nothing

    m_cnn.Close()

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    GetIntTriennOrderID = VB.Err.Number
    ShowErr(VB.Err.Number, "CDatalayer.GetIntTriennOrderID", VB.Err.Description)
  End Function

  'Dato l'ID della PT e l'order_id dell'intervento eliminato
  'esegue lo scorrimento verso l'alto degli interventi successivi
  Public Function MoveUpListIntTrienn(ByVal lngPtID As Long, ByVal lngOrderID As Long) As Long

    ' Closes the gap left by a deleted position by moving every later intervention of the
    ' programme up one. Example: with position 3 removed from 1 to 5, positions 4 and 5 become 3
    ' and 4. This keeps positions contiguous, which the count-plus-one order_id of InsModIntTrienn
    ' and the ±1 neighbour matching of the move methods rely on.
    Dim strSQL As String
    Dim cmdLocal As OleDbCommand

    On Error GoTo LocalError

    'Decrementa l'order_id degli interventi successivi
    strSQL = "UPDATE Interventi_triennali SET order_id = order_id - 1 " & _
             "WHERE pt_id=" & lngPtID & " AND order_id > " & lngOrderID

    m_cnn.Open()

    cmdLocal = New OleDbCommand(strSQL, m_cnn)
    cmdLocal.ExecuteNonQuery()

    m_cnn.Close()

    cmdLocal = Nothing

    MoveUpListIntTrienn = 0

    Exit Function

    'Gestione degli errori
LocalError:
    m_cnn.Close()
    MoveUpListIntTrienn = VB.Err.Number
    ShowErr(VB.Err.Number, "CDatalayer.MoveUpListIntTrienn", VB.Err.Description)
  End Function

End Class
