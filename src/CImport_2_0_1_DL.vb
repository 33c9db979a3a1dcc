''' <summary>
''' Writes imported programme data into a local OleDb database. InitCnn builds the shared connection
''' m_cnn from the application folder and tests it. ResetProgrammazione deletes the rows tied to one
''' pt_id, and the Ins methods add resource tables, three-year interventions, their yearly details,
''' properties, officers and notes. The data methods open m_cnn for their own statements and close
''' it before returning, so lookups such as GetAnnoByPTId, GetMaxProgressivo, GetIntTriennID and
''' GetOtherRprocByCodFisc are called while it is closed. Yearly details and properties find their
''' intervention's table_id from pt_id and n_progressivo, so InsIntTrienn must run for a progressivo
''' before InsIntAnnuale or InsBeneImm use it. Most methods pass errors on with Err.Raise, while
''' InitCnn, InsBeneImm, GetAmmCodFisc and GetAmmEnteID report them through ShowErr and return a
''' value instead.
''' </summary>
Public Class CImport_2_0_1_DL

    ' Vedi modifiche al database apportate alla 3.2.4

    Public Function InitCnn() As Long
        ' Any exception while building the connection lands in the handler, which returns
        ' Err.Number but always shows ERR_OLEDB_DRIVER_NOT_FOUND, whatever the actual error was.
        On Error GoTo ErrorHandler

Dim strCnn As String

        ' The database file is looked for directly in the startup folder under DB_NAME, and the
        ' same full path is checked and then appended to DB_STRING to form the connection string.
        strCnn = Application.StartupPath & "\" & DB_NAME
        ' When the file is missing, no connection object is created, m_cnn is left as it was, and
        ' ERR_NO_DB is returned.
        If ExistFile(strCnn) Then
            m_cnn = New OleDb.OleDbConnection()
            m_cnn.ConnectionString = DB_STRING & strCnn
            ' The result is whatever TestCnn reports: 0 when the file opens,
            ' ERR_OLEDB_DRIVER_NOT_FOUND otherwise, with the connection left closed in both cases.
            InitCnn = TestCnn()
        Else
            InitCnn = ERR_NO_DB
        End If

        Exit Function
ErrorHandler:
        InitCnn = Err.Number
        ShowErr(ERR_OLEDB_DRIVER_NOT_FOUND, "CImport_2_0_1_DL.InitCnn", Err.Description)
        Exit Function
    End Function

    Public Function TestCnn() As Long
        ' MODULO CHE TESTA LA CONNESSIONE AL DB
        On Error Resume Next

        ' Under Resume Next an error from Open is only inspected, never raised, and the Close
        ' below still runs; any failure of Open, whatever its cause, maps to
        ' ERR_OLEDB_DRIVER_NOT_FOUND.
        m_cnn.Open()

        If Err.Number <> 0 Then
            TestCnn = ERR_OLEDB_DRIVER_NOT_FOUND
        Else
            TestCnn = 0
        End If

        ' Leaving m_cnn closed matters because each other method calls Open itself, and an
        ' OleDbConnection that is already open cannot be opened again.
        m_cnn.Close()
    End Function

    ''' <summary>
    ''' Deletes every row tied to programme lngPtID across five tables and returns 0; on error the
    ''' connection is closed and the error is raised to the caller.
    ''' </summary>
    Public Function ResetProgrammazione(ByVal lngPtID As Long) As Long
        On Error GoTo ErrorHandler

        ' The five deletes share one open connection and run without a transaction, so if one
        ' fails, the deletes before it stay applied.
        m_cnn.Open()

Dim cmd As OleDb.OleDbCommand
Dim strSQL As String

        strSQL = "DELETE FROM Quadro_risorse " & _
                 "WHERE pt_id=" & lngPtID
        cmd = New OleDb.OleDbCommand
        cmd.CommandType = CommandType.Text
        cmd.CommandText = strSQL
        cmd.Connection = m_cnn
        cmd.ExecuteNonQuery()
        cmd = Nothing

        ' Yearly details and properties are reached only through this subquery on
        ' Interventi_triennali, so both deletes must run before the three-year rows are removed;
        ' in the reverse order the subquery would match nothing and those child rows would stay.
        strSQL = "DELETE FROM Interventi_annuali " & _
                 "WHERE interv_triennale_id IN " & _
                        "(SELECT table_id " & _
                         "FROM Interventi_triennali " & _
                         "WHERE pt_id=" & lngPtID & ")"
        cmd = New OleDb.OleDbCommand
        cmd.CommandType = CommandType.Text
        cmd.CommandText = strSQL
        cmd.Connection = m_cnn
        cmd.ExecuteNonQuery()
        cmd = Nothing

        strSQL = "DELETE FROM Elenco_immobili " & _
                 "WHERE interv_triennale_id IN " & _
                        "(SELECT table_id " & _
                         "FROM Interventi_triennali " & _
                         "WHERE pt_id=" & lngPtID & ")"
        cmd = New OleDb.OleDbCommand
        cmd.CommandType = CommandType.Text
        cmd.CommandText = strSQL
        cmd.Connection = m_cnn
        cmd.ExecuteNonQuery()
        cmd = Nothing

        strSQL = "DELETE FROM Interventi_triennali " & _
                 "WHERE pt_id=" & lngPtID
        cmd = New OleDb.OleDbCommand
        cmd.CommandType = CommandType.Text
        cmd.CommandText = strSQL
        cmd.Connection = m_cnn
        cmd.ExecuteNonQuery()
        cmd = Nothing

        ' Notes hang directly on pt_id, so their place in the sequence does not matter.
        strSQL = "DELETE FROM Note_schede " & _
                 "WHERE pt_id=" & lngPtID
        cmd = New OleDb.OleDbCommand
        cmd.CommandType = CommandType.Text
        cmd.CommandText = strSQL
        cmd.Connection = m_cnn
        cmd.ExecuteNonQuery()
        cmd = Nothing

        m_cnn.Close()

        ResetProgrammazione = 0

        Exit Function
ErrorHandler:
        ' Closing here keeps the closed-connection state the other methods rely on, even when a
        ' delete fails midway; Err.Raise then passes on the original number and description with
        ' this method as source.
        m_cnn.Close()
        ResetProgrammazione = Err.Number
        Err.Raise(Err.Number, "CImport_2_0_1_DL.ResetProgrammazione", Err.Description)
        Exit Function
    End Function

    ''' <summary>
    ''' Returns 0 when the programme is not found or not unique. An error, a NULL year included, is
    ''' raised to the caller, so that no error number is taken for a year.
    ''' </summary>
    Public Function GetAnnoByPTId(ByVal lngPtId As Long) As Long
        On Error GoTo ErrorHandler

Dim cmd As OleDb.OleDbCommand
Dim da As OleDb.OleDbDataAdapter
Dim ds As DataSet
Dim strSQL As String

        strSQL = "SELECT anno_elenco_annuale " & _
                 "FROM Programmazioni_Triennali " & _
                 "WHERE table_id=" & lngPtId
        ' The connection is opened here and closed before returning, so callers must invoke this
        ' while m_cnn is closed, as InsQuadroRisorse and InsIntTrienn do before their own Open.
        m_cnn.Open()

        cmd = New OleDb.OleDbCommand
        cmd.CommandType = CommandType.Text
        cmd.CommandText = strSQL
        cmd.Connection = m_cnn

        da = New OleDb.OleDbDataAdapter(cmd)
        ds = New DataSet
        da.Fill(ds)

        If ds.Tables(0).Rows.Count = 1 Then
            ' The field is converted to Long on assignment; a stored 2011 comes back as 2011, from
            ' which InsQuadroRisorse derives "2011/2013".
            GetAnnoByPTId = ds.Tables(0).Rows(0)("anno_elenco_annuale")
        Else
            GetAnnoByPTId = 0
        End If

        cmd = Nothing
        da = Nothing
        ds = Nothing

        m_cnn.Close()

        Exit Function
ErrorHandler:
        m_cnn.Close()
        GetAnnoByPTId = Err.Number
        Err.Raise(Err.Number, "CImport_2_0_1_DL.GetAnnoByPTId", Err.Description)
    End Function
    ''' <summary>
    ''' Writes one resource table row for the programme; all per-year amounts and all totals are
    ''' stored exactly as passed, none is recomputed here, and only anno_inserim and pt_triennio are
    ''' derived from the programme's year.
    ''' </summary>
    Public Function InsQuadroRisorse(ByVal lngPtId As Long, _
                                     ByVal imp_vincolato_1 As Decimal, ByVal imp_vincolato_2 As Decimal, _
                                     ByVal imp_vincolato_3 As Decimal, ByVal imp_vincolato_totale As Decimal, _
                                     ByVal imp_mutuo_1 As Decimal, ByVal imp_mutuo_2 As Decimal, _
                                     ByVal imp_mutuo_3 As Decimal, ByVal imp_mutuo_totale As Decimal, _
                                     ByVal imp_capitali_privati_1 As Decimal, ByVal imp_capitali_privati_2 As Decimal, _
                                     ByVal imp_capitali_privati_3 As Decimal, ByVal imp_capitali_privati_totale As Decimal, _
                                     ByVal imp_trasf_immob_1 As Decimal, ByVal imp_trasf_immob_2 As Decimal, _
                                     ByVal imp_trasf_immob_3 As Decimal, ByVal imp_trasf_immob_totale As Decimal, _
                                     ByVal imp_stanz_bilancio_1 As Decimal, ByVal imp_stanz_bilancio_2 As Decimal, _
                                     ByVal imp_stanz_bilancio_3 As Decimal, ByVal imp_stanz_bilancio_totale As Decimal, _
                                     ByVal imp_altro_1 As Decimal, ByVal imp_altro_2 As Decimal, _
                                     ByVal imp_altro_3 As Decimal, ByVal imp_altro_totale As Decimal, _
                                     ByVal imp_1_totale As Decimal, ByVal imp_2_totale As Decimal, _
                                     ByVal imp_3_totale As Decimal) As Long
        On Error GoTo ErrorHandler

Dim cmd As OleDb.OleDbCommand
Dim lngAnno As Long
Dim strTriennio As String
Dim strSQL As String

        ' This must come before m_cnn.Open below, because GetAnnoByPTId opens and closes the same
        ' connection itself.
        lngAnno = GetAnnoByPTId(lngPtId)
        ' Since + binds tighter than &, lngAnno + 2 is computed first: a year of 2011 gives
        ' "2011/2013", and an unknown programme gives year 0 and "0/2".
        strTriennio = lngAnno & "/" & lngAnno + 2

        ' Each amount passes through GetMoneyForDB with the two separator fields and is placed
        ' unquoted in the VALUES list; the 30 values must stay in the same order as the 30 listed
        ' columns.
        strSQL = "INSERT INTO Quadro_risorse " & _
                    "(pt_id, anno_inserim, pt_triennio, imp_vincolato_1, imp_vincolato_2, imp_vincolato_3, imp_vincolato_totale, " & _
                     "imp_mutuo_1, imp_mutuo_2, imp_mutuo_3, imp_mutuo_totale, imp_capitali_privati_1, imp_capitali_privati_2, imp_capitali_privati_3, imp_capitali_privati_totale, " & _
                     "imp_trasf_immob_1, imp_trasf_immob_2, imp_trasf_immob_3, imp_trasf_immob_totale, imp_stanz_bilancio_1, imp_stanz_bilancio_2, imp_stanz_bilancio_3, imp_stanz_bilancio_totale, " & _
                     "imp_altro_1, imp_altro_2, imp_altro_3, imp_altro_totale, imp_1_totale, imp_2_totale, imp_3_totale) " & _
                 "VALUES (" & lngPtId & ", " & lngAnno & ", '" & strTriennio & "', " & _
                             GetMoneyForDB(imp_vincolato_1, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_vincolato_2, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_vincolato_3, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_vincolato_totale, m_db_separator, m_sys_separator) & ", " & _
                             GetMoneyForDB(imp_mutuo_1, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_mutuo_2, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_mutuo_3, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_mutuo_totale, m_db_separator, m_sys_separator) & ", " & _
                             GetMoneyForDB(imp_capitali_privati_1, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_capitali_privati_2, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_capitali_privati_3, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_capitali_privati_totale, m_db_separator, m_sys_separator) & ", " & _
                             GetMoneyForDB(imp_trasf_immob_1, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_trasf_immob_2, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_trasf_immob_3, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_trasf_immob_totale, m_db_separator, m_sys_separator) & ", " & _
                             GetMoneyForDB(imp_stanz_bilancio_1, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_stanz_bilancio_2, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_stanz_bilancio_3, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_stanz_bilancio_totale, m_db_separator, m_sys_separator) & ", " & _
                             GetMoneyForDB(imp_altro_1, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_altro_2, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_altro_3, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_altro_totale, m_db_separator, m_sys_separator) & ", " & _
                             GetMoneyForDB(imp_1_totale, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_2_totale, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(imp_3_totale, m_db_separator, m_sys_separator) & ")"

        m_cnn.Open()

        cmd = New OleDb.OleDbCommand(strSQL, m_cnn)
        cmd.ExecuteNonQuery()

        m_cnn.Close()

        cmd = Nothing

        InsQuadroRisorse = 0

        Exit Function
ErrorHandler:
        m_cnn.Close()
        InsQuadroRisorse = Err.Number
        Err.Raise(Err.Number, "CImport_2_0_1_DL.CDatalayer.InsQuadroRisorse", Err.Description)
        Exit Function
    End Function
    ''' <summary>
    ''' Adds one three-year intervention for lngPtID under the next free progressivo, which is
    ''' handed back through the ByRef lngNProgressivo so the caller can attach yearly details and
    ''' properties to it.
    ''' </summary>
    Public Function InsIntTrienn(ByVal lngPtID As Long, ByVal lngIntTriennID As Long, ByRef lngNProgressivo As Long, _
                                  ByVal strCodIntAmm As String, ByVal strAnnoInterv As String, ByVal strCodIstat As String, _
                                  ByVal strDescInterv As String, ByVal lngTipoOpera As Long, ByVal lngIdCat As Long, _
                                  ByVal strPiuAnni As String, ByVal decCostoStim1 As Decimal, ByVal decCostoStim2 As Decimal, _
                                  ByVal decCostoStim3 As Decimal, ByVal strTrafImmob As String, ByVal lngTipoAppCap As Long, ByVal decImpCapPriv As Decimal, ByVal strHasIntAnn As String) As Long
        On Error GoTo ErrorHandler

Dim cmd As OleDb.OleDbCommand
Dim decCostoTot As Decimal
Dim lngAnno As Long
Dim strSQL As String

        ' The total is the plain sum of the three yearly estimates; for example, 100 + 250 + 0
        ' gives 350, stored next to them.
        decCostoTot = decCostoStim1 + decCostoStim2 + decCostoStim3

        lngAnno = GetAnnoByPTId(lngPtID)

        ' Numbering is per programme: with progressivi 1 to 4 already used the new row gets 5, and
        ' a programme's first row gets 1 because GetMaxProgressivo returns 0 when none exist. This
        ' is called before Open, since it uses m_cnn itself.
        lngNProgressivo = GetMaxProgressivo(lngPtID) + 1

        ' The same progressivo is written to both n_progressivo and order_id. Text fields other
        ' than the description go in as ? placeholders, the description is passed through Apici
        ' and quoted inline, and the numbers and amounts are inlined.
        strSQL = "INSERT INTO Interventi_triennali " & _
                    "(n_progressivo, cod_interv_amm, anno_intervento, localizzazione_cod_istat, descrizione_interv, " & _
                     "tipo_opera, id_categoria, piu_annualita, " & _
                     "costo_stimato_1, costo_stimato_2, costo_stimato_3, costo_stimato_tot, " & _
                     "trasf_immob_flag, tipo_apporto_capitale, imp_capitale_privato, " & _
                     "pt_id, has_int_annuale, order_id) " & _
                 "VALUES (" & lngNProgressivo & ", ?, ?, ?, '" & _
                             Apici(strDescInterv) & "', " & _
                             lngTipoOpera & ", " & lngIdCat & ", ?, " & _
                             GetMoneyForDB(decCostoStim1, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(decCostoStim2, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(decCostoStim3, m_db_separator, m_sys_separator) & ", " & GetMoneyForDB(decCostoTot, m_db_separator, m_sys_separator) & ", " & _
                             "?, " & lngTipoAppCap & ", " & GetMoneyForDB(decImpCapPriv, m_db_separator, m_sys_separator) & ", " & _
                             lngPtID & ", ?, " & lngNProgressivo & ")"


        m_cnn.Open()

        cmd = New OleDb.OleDbCommand(strSQL, m_cnn)
        ' OleDb binds ? placeholders by position, not by the @ names, so these six calls must stay
        ' in the order of the ? marks in the SQL; If(x, "") sends Nothing as an empty string.
        cmd.Parameters.AddWithValue("@cod_interv_amm", If(strCodIntAmm, ""))
        cmd.Parameters.AddWithValue("@anno_intervento", If(strAnnoInterv, ""))
        cmd.Parameters.AddWithValue("@localizzazione_cod_istat", If(strCodIstat, ""))
        cmd.Parameters.AddWithValue("@piu_annualita", If(strPiuAnni, ""))
        cmd.Parameters.AddWithValue("@trasf_immob_flag", If(strTrafImmob, ""))
        cmd.Parameters.AddWithValue("@has_int_annuale", If(strHasIntAnn, ""))
        cmd.ExecuteNonQuery()

        m_cnn.Close()

        cmd = Nothing

        InsIntTrienn = 0


        Exit Function
ErrorHandler:
        m_cnn.Close()
        InsIntTrienn = Err.Number
        Err.Raise(Err.Number, "CImport_2_0_1_DL.insIntTrienn", Err.Description)
        Exit Function
    End Function
    ''' <summary>
    ''' Returns the highest n_progressivo used by programme lngPtId, or 0 when it has none.
    ''' </summary>
    Public Function GetMaxProgressivo(ByVal lngPtId As Long) As Long
        On Error GoTo ErrorHandler

Dim cmd As OleDb.OleDbCommand
Dim da As OleDb.OleDbDataAdapter
Dim ds As DataSet
Dim strSQL As String

        strSQL = "SELECT MAX (n_progressivo) AS prog_max " & _
                 "FROM Interventi_triennali " & _
                 "WHERE pt_id=" & lngPtId
        m_cnn.Open()

        cmd = New OleDb.OleDbCommand
        cmd.CommandType = CommandType.Text
        cmd.CommandText = strSQL
        cmd.Connection = m_cnn

        da = New OleDb.OleDbDataAdapter(cmd)
        ds = New DataSet
        da.Fill(ds)

        If ds.Tables(0).Rows.Count = 1 Then
            ' MAX over no matching rows still yields one row holding NULL, so this branch is the
            ' one taken for a programme without interventions.
            If ds.Tables(0).Rows(0)("prog_max") Is DBNull.Value Then
                GetMaxProgressivo = 0
            Else
                GetMaxProgressivo = ds.Tables(0).Rows(0)("prog_max")
            End If
        Else
            GetMaxProgressivo = 0
        End If

        cmd = Nothing
        da = Nothing
        ds = Nothing

        m_cnn.Close()

        Exit Function
ErrorHandler:
        m_cnn.Close()
        GetMaxProgressivo = Err.Number
        Err.Raise(Err.Number, "CImport_2_0_1_DL.GetMaxProgressivo", Err.Description)
    End Function
    ''' <summary>
    ''' Adds the yearly detail of an existing three-year intervention, identified by programme and
    ''' progressivo rather than by table_id.
    ''' </summary>
    Public Function InsIntAnnuale(ByVal lngPtId As Long, _
                                  ByVal n_progressivo As Long, ByVal conf_urbanistica As String, _
                                  ByVal conf_ambientale As String, ByVal stato_progettazione As Long, _
                                  ByVal finalita As Long, ByVal priorita As Long, _
                                  ByVal trim_inizio_lav As String, ByVal anno_inizio_lav As String, _
                                  ByVal trim_fine_lav As String, ByVal anno_fine_lav As String, _
                                  ByVal id_rproc As Long) As Long
        On Error GoTo ErrorHandler

Dim cmd As OleDb.OleDbCommand
Dim lngITId As Long
Dim strSQL As String

        ' If no single row matches the pair, GetIntTriennID gives 0 and the detail is written with
        ' interv_triennale_id 0; like the other lookups, it runs before Open.
        lngITId = GetIntTriennID(lngPtId, n_progressivo)

        strSQL = "INSERT INTO Interventi_annuali " & _
                    "(conf_urbanistica, conf_ambientale, stato_progettazione, " & _
                     "finalita, priorita, trim_inizio_lav, " & _
                     "anno_inizio_lav, trim_fine_lav, anno_fine_lav, " & _
                     "id_rproc, interv_triennale_id) " & _
                 "VALUES (?, ?, " & stato_progettazione & ", " & _
                             finalita & ", " & priorita & ", ?, " & _
                             "?, ?, ?, " & _
                              id_rproc & ", " & lngITId & ")"

        m_cnn.Open()

        cmd = New OleDb.OleDbCommand(strSQL, m_cnn)
        ' These must match the ? marks in order: conf_urbanistica, conf_ambientale, then the four
        ' work period fields from trim_inizio_lav to anno_fine_lav. The numeric fields are inlined
        ' instead.
        cmd.Parameters.AddWithValue("@conf_urbanistica", If(conf_urbanistica, ""))
        cmd.Parameters.AddWithValue("@conf_ambientale", If(conf_ambientale, ""))
        cmd.Parameters.AddWithValue("@trim_inizio_lav", If(trim_inizio_lav, ""))
        cmd.Parameters.AddWithValue("@anno_inizio_lav", If(anno_inizio_lav, ""))
        cmd.Parameters.AddWithValue("@trim_fine_lav", If(trim_fine_lav, ""))
        cmd.Parameters.AddWithValue("@anno_fine_lav", If(anno_fine_lav, ""))
        cmd.ExecuteNonQuery()

        m_cnn.Close()

        cmd = Nothing

        InsIntAnnuale = 0

        Exit Function
ErrorHandler:
        m_cnn.Close()
        InsIntAnnuale = Err.Number
        Err.Raise(Err.Number, "CImport_2_0_1_DL.InsIntAnnuale", Err.Description)
        Exit Function
    End Function
    ''' <summary>
    ''' Maps a programme and progressivo to the table_id of its three-year intervention, returning 0
    ''' for no match, several matches or a NULL id.
    ''' </summary>
    Public Function GetIntTriennID(ByVal lngPtId As Long, ByVal lngNProg As Long) As Long
        On Error GoTo ErrorHandler

Dim cmd As OleDb.OleDbCommand
Dim da As OleDb.OleDbDataAdapter
Dim ds As DataSet
Dim strSQL As String

        strSQL = "SELECT table_id " & _
                 "FROM Interventi_triennali " & _
                 "WHERE pt_id=" & lngPtId & " AND " & _
                       "n_progressivo=" & lngNProg
        m_cnn.Open()

        cmd = New OleDb.OleDbCommand
        cmd.CommandType = CommandType.Text
        cmd.CommandText = strSQL
        cmd.Connection = m_cnn

        da = New OleDb.OleDbDataAdapter(cmd)
        ds = New DataSet
        da.Fill(ds)

        If ds.Tables(0).Rows.Count = 1 Then
            If ds.Tables(0).Rows(0)("table_id") Is DBNull.Value Then
                GetIntTriennID = 0
            Else
                GetIntTriennID = ds.Tables(0).Rows(0)("table_id")
            End If
        Else
            GetIntTriennID = 0
        End If

        cmd = Nothing
        da = Nothing
        ds = Nothing

        m_cnn.Close()

        Exit Function
ErrorHandler:
        m_cnn.Close()
        GetIntTriennID = Err.Number
        Err.Raise(Err.Number, "CImport_2_0_1_DL.GetIntTriennID", Err.Description)
    End Function
    ''' <summary>
    ''' Returns the id_rproc of the Resp_proc row whose cf_rproc equals strCodFisc, inserting a new
    ''' row only when none exists; the names of an existing row are not updated.
    ''' </summary>
    Public Function InsRproc(ByVal strCodFisc As String, ByVal strNome As String, ByVal strCognome As String) As Long
        On Error GoTo ErrorHandler

Dim cmd As OleDb.OleDbCommand
Dim strSQL As String

        ' The lookup runs with the connection closed, and the default lngRprocID of 0 excludes
        ' only a row whose id_rproc is 0.
        InsRproc = GetOtherRprocByCodFisc(strCodFisc)

        If InsRproc = 0 Then
            strSQL = "INSERT INTO Resp_proc (cf_rproc, nome_rproc, cognome_rproc) " & _
                     "VALUES (?, ?, ?)"
            m_cnn.Open()
            cmd = New OleDb.OleDbCommand(strSQL, m_cnn)
            cmd.Parameters.AddWithValue("@cf_rproc", If(strCodFisc, ""))
            cmd.Parameters.AddWithValue("@nome_rproc", If(strNome, ""))
            cmd.Parameters.AddWithValue("@cognome_rproc", If(strCognome, ""))
            cmd.ExecuteNonQuery()
            m_cnn.Close()
            cmd = Nothing
            ' The insert does not return the new id, so it is read back with the same lookup,
            ' which has to come after Close because the lookup opens m_cnn itself.
            InsRproc = GetOtherRprocByCodFisc(strCodFisc)
        Else
            ' lo lascio così
        End If

        Exit Function
ErrorHandler:
        m_cnn.Close()
        InsRproc = Err.Number
        Err.Raise(Err.Number, "CImport_2_0_1_DL.InsRproc", Err.Description)
    End Function

    ''' <summary>
    ''' Finds a Resp_proc row with the given strCodFisc other than lngRprocID; when several match,
    ''' the first row the query returns is used, and 0 means none.
    ''' </summary>
    Private Function GetOtherRprocByCodFisc(ByVal strCodFisc As String, _
                                            Optional ByVal lngRprocID As Long = 0) As Long
        On Error GoTo ErrorHandler

Dim cmd As OleDb.OleDbCommand
Dim da As OleDb.OleDbDataAdapter
Dim ds As DataSet
Dim strSQL As String

        ' The code value is bound through the ? placeholder, with Nothing sent as an empty string,
        ' while the excluded id is inlined.
        strSQL = "SELECT id_rproc " & _
                 "FROM Resp_proc " & _
                 "WHERE cf_rproc = ? AND " & _
                       "id_rproc <> " & lngRprocID
        m_cnn.Open()

        cmd = New OleDb.OleDbCommand
        cmd.CommandType = CommandType.Text
        cmd.CommandText = strSQL
        cmd.Connection = m_cnn
        cmd.Parameters.AddWithValue("@cf_rproc", If(strCodFisc, ""))

        da = New OleDb.OleDbDataAdapter(cmd)
        ds = New DataSet
        da.Fill(ds)

        If ds.Tables(0).Rows.Count > 0 Then
            GetOtherRprocByCodFisc = ds.Tables(0).Rows(0)("id_rproc")
        Else
            GetOtherRprocByCodFisc = 0
        End If

        cmd = Nothing
        da = Nothing
        ds = Nothing

        m_cnn.Close()

        Exit Function
ErrorHandler:
        m_cnn.Close()
        GetOtherRprocByCodFisc = Err.Number
        Err.Raise(Err.Number, "CImport_2_0_1_DL.GetOtherRprocByCodFisc", Err.Description)
    End Function
    ''' <summary>
    ''' Unlike most inserts here, an error is shown with ShowErr and its number is returned rather
    ''' than raised, so the caller must check for a non-zero result.
    ''' </summary>
    Public Function InsBeneImm(ByVal lngPtId As Long, ByVal n_progressivo As Long, _
                                ByVal lngBeneImmID As Long, _
                                ByVal desc_immobile As String, ByVal piena_proprieta As String, _
                                ByVal solo_superficie As String, ByVal valore_stimato As Decimal, _
                                ByVal annualita As String) As Long
        On Error GoTo ErrorHandler

Dim cmd As OleDb.OleDbCommand
Dim lngITId As Long
Dim strSQL As String

        ' A missing intervention gives 0 here, and the property row is then stored with
        ' interv_triennale_id 0.
        lngITId = GetIntTriennID(lngPtId, n_progressivo)

        strSQL = "INSERT INTO Elenco_immobili " & _
                    "(desc_immobile, piena_proprieta, solo_superficie, " & _
                     "valore_stimato, annualita, " & _
                     "interv_triennale_id) " & _
                 "VALUES ('" & Apici(desc_immobile) & "', ?, ?, " & _
                             GetMoneyForDB(valore_stimato, m_db_separator, m_sys_separator) & ", ?, " & _
                             lngITId & ")"
        m_cnn.Open()

        cmd = New OleDb.OleDbCommand(strSQL, m_cnn)
        ' The ? marks are, in order, piena_proprieta, solo_superficie and annualita; desc_immobile
        ' and valore_stimato are inlined.
        cmd.Parameters.AddWithValue("@piena_proprieta", If(piena_proprieta, ""))
        cmd.Parameters.AddWithValue("@solo_superficie", If(solo_superficie, ""))
        cmd.Parameters.AddWithValue("@annualita", If(annualita, ""))
        cmd.ExecuteNonQuery()

        m_cnn.Close()

        cmd = Nothing

        InsBeneImm = 0

        Exit Function
ErrorHandler:
        m_cnn.Close()
        InsBeneImm = Err.Number
        ShowErr(Err.Number, "CImport_2_0_1_DL.InsBeneImm", Err.Description)
    End Function
    ''' <summary>
    ''' Stores the four notes of a programme as one Note_schede row; each call adds another row, and
    ''' ResetProgrammazione removes them by pt_id.
    ''' </summary>
    Public Function InsNoteSchede(ByVal lngPtId As Long, ByVal strScheda1 As String, _
                                  ByVal strScheda2 As String, ByVal strScheda3 As String, ByVal strScheda2b As String) As Long
        On Error GoTo ErrorHandler

Dim cmd As OleDb.OleDbCommand
Dim strSQL As String

        ' Each note passes through Apici before being enclosed in single quotes, since none of
        ' them is bound as a parameter.
        strSQL = "INSERT INTO Note_schede " & _
                 "(pt_id, note_scheda1, note_scheda2, note_scheda3, note_scheda2b) " & _
                 "VALUES (" & lngPtId & ", '" & Apici(strScheda1) & "', '" & _
                         Apici(strScheda2) & "', '" & _
                         Apici(strScheda3) & "', '" & _
                         Apici(strScheda2b) & "')"
        m_cnn.Open()

        cmd = New OleDb.OleDbCommand(strSQL, m_cnn)
        cmd.ExecuteNonQuery()

        m_cnn.Close()

        cmd = Nothing

        InsNoteSchede = 0

        Exit Function
ErrorHandler:
        m_cnn.Close()
        InsNoteSchede = Err.Number
        Err.Raise(Err.Number, "CImport_2_0_1_DL.InsNoteSchede", Err.Description)
        Exit Function
    End Function
    ''' <summary>
    ''' Returns cod_fisc of the first Amministrazioni row with aa_id lngAmmID, or an empty string
    ''' when none matches; an error is shown and also yields an empty string, so the caller cannot
    ''' tell it apart from a missing row.
    ''' </summary>
    Public Function GetAmmCodFisc(ByVal lngAmmID As Long) As String
        On Error GoTo ErrorHandler

Dim cmd As OleDb.OleDbCommand
Dim da As OleDb.OleDbDataAdapter
Dim ds As DataSet
Dim strSQL As String

        strSQL = "SELECT cod_fisc " & _
                 "FROM Amministrazioni " & _
                 "WHERE aa_id=" & lngAmmID
        m_cnn.Open()

        cmd = New OleDb.OleDbCommand
        cmd.CommandType = CommandType.Text
        cmd.CommandText = strSQL
        cmd.Connection = m_cnn

        da = New OleDb.OleDbDataAdapter(cmd)
        ds = New DataSet
        da.Fill(ds)

        If ds.Tables(0).Rows.Count > 0 Then
            GetAmmCodFisc = ds.Tables(0).Rows(0)("cod_fisc")
        Else
            GetAmmCodFisc = ""
        End If

        cmd = Nothing
        da = Nothing
        ds = Nothing

        m_cnn.Close()

        Exit Function
ErrorHandler:
        m_cnn.Close()
        GetAmmCodFisc = ""
        ShowErr(Err.Number, "CImport_2_0_1_DL.GetAmmCodFisc", Err.Description)
    End Function

    ''' <summary>
    ''' Same lookup for id_ente, converted to String on return; an empty string means no row, or an
    ''' error that ShowErr has already reported.
    ''' </summary>
    Public Function GetAmmEnteID(ByVal lngAmmID As Long) As String
        On Error GoTo ErrorHandler

Dim cmd As OleDb.OleDbCommand
Dim da As OleDb.OleDbDataAdapter
Dim ds As DataSet
Dim strSQL As String

        strSQL = "SELECT id_ente " & _
                 "FROM Amministrazioni " & _
                 "WHERE aa_id=" & lngAmmID
        m_cnn.Open()

        cmd = New OleDb.OleDbCommand
        cmd.CommandType = CommandType.Text
        cmd.CommandText = strSQL
        cmd.Connection = m_cnn

        da = New OleDb.OleDbDataAdapter(cmd)
        ds = New DataSet
        da.Fill(ds)

        If ds.Tables(0).Rows.Count > 0 Then
            GetAmmEnteID = ds.Tables(0).Rows(0)("id_ente")
        Else
            GetAmmEnteID = ""
        End If

        cmd = Nothing
        da = Nothing
        ds = Nothing

        m_cnn.Close()

        Exit Function
ErrorHandler:
        m_cnn.Close()
        GetAmmEnteID = ""
        ShowErr(Err.Number, "CImport_2_0_1_DL.GetAmmEnteID", Err.Description)
    End Function

End Class    ' CImport_2_0_1_DL
