' Exports the current three-year programme to an XML file chosen by the user. On load, the form
' puts the year range in its title and closes itself if CanExportPT finds required data missing.
' The export button reads the year, fiscal code and ente id, asks for a file name, and calls
' ExportPT. ExportPT builds the whole document as one string from CDatalayer queries and checks it
' by parsing it. The string is then written to disk unchanged. Each method creates and releases
' its own data-layer instance in the shared field, and the progress bar tracks one step per
' triennial intervention.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Threading
Imports System.Xml

Partial Public Class FExportPT

    ''' <summary>
    ''' Shared by every method, each of which assigns a new instance and sets it to Nothing when
    ''' done. The click handler releases it before calling ExportPT, so the two never use the same
    ''' instance.
    ''' </summary>
    Dim m_CDatalayer As CDatalayer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub btnAnnull_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAnnull.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Flow: read header values, ask for the target file, build the XML, re-parse it, write it,
    ''' then close the form on success. When ExportPT returns "" nothing is written and the form
    ''' stays open.
    ''' </summary>
    Private Sub btnExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExport.Click
        On Error GoTo ErrorHandler
        Dim strCodFisc As String
        Dim lngAnno As Long
        Dim lngIdEnte As Long
        Dim mySaveFileDialog As SaveFileDialog
        Dim strXml As String

        'get cod fis della PT
        m_CDatalayer = New CDatalayer
        ' All three lookups run before the dialog opens, so the suggested file name can include
        ' the fiscal code and year.
        lngAnno = m_CDatalayer.GetAnnoByPTId(m_curr_pt)
        strCodFisc = m_CDatalayer.GetCodFiscAmmByID(m_curr_amm)
        lngIdEnte = m_CDatalayer.GetIdEnteByAmmID(m_curr_amm)
        m_CDatalayer = Nothing

        'open i file dialog per salvare il file giusto
        mySaveFileDialog = New SaveFileDialog
        mySaveFileDialog.Filter = "XML file|*.xml"
        mySaveFileDialog.Title = "Salva il file XML"
        ' A fiscal code ABC and year N suggest the name pt_ABC_N.xml.
        mySaveFileDialog.FileName = "pt_" & strCodFisc & "_" & lngAnno & ".xml"
        If mySaveFileDialog.ShowDialog = DialogResult.OK Then
            ' An empty name shows an alert instead of exporting.
            If mySaveFileDialog.FileName <> "" Then
                Call ShowProgressBar()
                'get XML con export
                strXml = ExportPT(m_curr_pt, strCodFisc, lngIdEnte)
                'salvare l'xml su disco
                If strXml <> "" Then
                    Dim oXML As XmlDocument = New XmlDocument
                    oXML.XmlResolver = Nothing
                    ' LoadXml throws on malformed text, which jumps to ErrorHandler before the
                    ' output file is created.
                    oXML.LoadXml(strXml)
                    oXML.PreserveWhitespace = True

                    ' The writer's ISO-8859-1 encoding matches the declaration ExportPT puts at
                    ' the start of the string. WriteRaw copies the text as is, declaration
                    ' included.
                    Dim objWriter As XmlTextWriter = New XmlTextWriter(mySaveFileDialog.FileName, System.Text.Encoding.GetEncoding("iso-8859-1"))
                    objWriter.WriteRaw(strXml)
                    objWriter.Close()
                    oXML = Nothing
                    MsgBox("Programmazione triennale esportata con successo!", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, Nothing)
                    ' The form closes before HideProgressBar runs, so the bar is hidden only on
                    ' paths where the form stays open.
                    Me.Close()
                End If
                HideProgressBar()
            Else
                ShowAlert(OBBL_NOME_FILE)
            End If
        End If

        Exit Sub
ErrorHandler:
        Call ShowErr(Err.Number, "FExportPT.btnExport_Click", Err.Description)
    End Sub
    ''' <summary>
    ''' Pauses, then resets the bar to 0 and shows it, so the bar starts empty for ExportPT to
    ''' advance.
    ''' </summary>
    Private Sub ShowProgressBar()
        On Error GoTo ErrorHandler
        Thread.Sleep(SLEEP_TIME_PROGRESS_BAR)
        ProgressBar1.Value = 0
        ProgressBar1.Visible = True

        Exit Sub
ErrorHandler:
        Call ShowErr(Err.Number, "FExportPT.ShowProgressBar", Err.Description)
    End Sub
    Private Sub HideProgressBar()
        On Error GoTo ErrorHandler
        ProgressBar1.Visible = False

        Exit Sub
ErrorHandler:
        Call ShowErr(Err.Number, "FExportPT.HideProgressBar()", Err.Description)
    End Sub

    ''' <summary>
    ''' Concatenates the XML in a fixed order: setup_info, year, triennio, fiscal code, ente id,
    ''' notes, quadro_risorse, and then the interventions with their nested data. Most elements take
    ''' their names from the dataset columns, so the output changes with the query columns. Returns
    ''' "" if any step raises or the result does not parse.
    ''' </summary>
    Friend Function ExportPT(ByVal lngPtID As Long, ByVal strCodFisc As String, ByVal lngIdEnte As Long) As String
        On Error GoTo ErrorHandler
        Dim str As String = "<?xml version=""1.0"" encoding=""iso-8859-1"" ?><pt>"
        Dim ds_note_schede As DataSet
        Dim ds_quadro_risorse As DataSet
        Dim int_triennali As DataSet
        Dim int_ann As DataSet
        Dim bene_imm As DataSet
        Dim lngAnno As Long
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim strColName As String
        Dim lngTidInterv As Long
        Dim oXML As XmlDocument

        m_CDatalayer = New CDatalayer
        'intestazione xml file
        str = str & "<setup_info><sys_dec_separator>" & m_sys_separator & "</sys_dec_separator>"
        str = str & "<db_dec_separator>" & m_db_separator & "</db_dec_separator>"
        str = str & "<hiprog3_version>" & GetVersionId() & "</hiprog3_version></setup_info>"

        lngAnno = m_CDatalayer.GetAnnoByPTId(lngPtID)
        str = str & "<anno_elenco_annuale>" & lngAnno & "</anno_elenco_annuale>"
        ' & binds looser than +, so lngAnno + 2 is added before concatenation: year N gives
        ' "N/N+2".
        str = str & "<triennio>" & lngAnno & "/" & lngAnno + 2 & "</triennio>"
        str = str & "<amm_codfisc>" & strCodFisc & "</amm_codfisc>"
        str = str & "<id_ente>" & lngIdEnte & "</id_ente>"

        'scheda note (la presenza è già stata testata)
        ds_note_schede = m_CDatalayer.GetNoteSchede(lngPtID)
        ' Exactly one notes row gives its four values; zero or several rows give four empty
        ' elements. These values go to getStringForXML without the DBNull check used in the later
        ' sections.
        If (ds_note_schede.Tables(0).Rows.Count = 1) Then
            str = str & "<note><scheda1>"
            str = str & getStringForXML(ds_note_schede.Tables(0).Rows(0).Item("note_scheda1"))
            str = str & "</scheda1><scheda2>"
            str = str & getStringForXML(ds_note_schede.Tables(0).Rows(0).Item("note_scheda2"))
            str = str & "</scheda2><scheda3>"
            str = str & getStringForXML(ds_note_schede.Tables(0).Rows(0).Item("note_scheda3"))
            str = str & "</scheda3><scheda2b>"
            str = str & getStringForXML(ds_note_schede.Tables(0).Rows(0).Item("note_scheda2b"))
            str = str & "</scheda2b></note>"
        Else
            str = str & "<note><scheda1 /><scheda2 /><scheda3 /><scheda2b /></note>"
        End If

        'scheda quadro risorse
        str = str & "<quadro_risorse>"
        ds_quadro_risorse = m_CDatalayer.GetQuadroRisorse(lngPtID)
        ' The resource table must have exactly one row. Otherwise Err.Raise sends control to
        ' ErrorHandler and the whole export returns "".
        If (ds_quadro_risorse.Tables(0).Rows.Count = 1) Then
            For i = 0 To ds_quadro_risorse.Tables(0).Columns.Count - 1
                strColName = ds_quadro_risorse.Tables(0).Columns.Item(i).ColumnName
                Select Case strColName
                    Case "table_id", "pt_id"
                        'non esportare
                    Case Else
                        'tutti i numeric vanno in questo default case
                        str = str & "<" & strColName & ">"
                        ' A DBNull value produces an empty element, for example <col></col>.
                        If (ds_quadro_risorse.Tables(0).Rows(0).Item(i) IsNot System.DBNull.Value) Then
                            str = str & getStringForXML(ds_quadro_risorse.Tables(0).Rows(0).Item(i))
                        End If
                        str = str & "</" & strColName & ">"
                End Select
            Next
        Else
            Err.Raise(ERR_QUADRO_NOT_FOUND, "FExportPT.ExportPT", DESC_ERR_QUADRO_NOT_FOUND)
        End If
        str = str & "</quadro_risorse>"

        'interventi triennali
        str = str & "<interventi_triennali>"
        int_triennali = m_CDatalayer.GetExportIntTrienn(lngPtID)
        ' Value goes up by one per row, so it ends exactly at Maximum. With zero rows the section
        ' stays empty.
        ProgressBar1.Maximum = int_triennali.Tables(0).Rows.Count
        For i = 0 To int_triennali.Tables(0).Rows.Count - 1
            ' Reset per row so a row without a positive table_id skips the nested sections instead
            ' of reusing the previous key.
            lngTidInterv = 0
            str = str & "<intervento>"
            For j = 0 To int_triennali.Tables(0).Columns.Count - 1
                strColName = int_triennali.Tables(0).Columns.Item(j).ColumnName
                Select Case strColName
                    Case "table_id"
                        ' Option Strict Off allows this implicit conversion to Long. A DBNull
                        ' value would raise and abort the export through ErrorHandler.
                        lngTidInterv = int_triennali.Tables(0).Rows(i).Item(j)
                    Case "pt_id"
                        'skip. non esportare
                    Case Else
                        str = str & "<" & strColName & ">"
                        If (int_triennali.Tables(0).Rows(i).Item(j) IsNot System.DBNull.Value) Then
                            str = str & getStringForXML(int_triennali.Tables(0).Rows(i).Item(j))
                        End If
                        str = str & "</" & strColName & ">"
                End Select
            Next
            ' table_id stays out of the output but is used as the key for the annual data and the
            ' properties.
            If lngTidInterv > 0 Then
                'BEGIN intervento annuale scheda 3 - prendere solo i dati del primo anno
                int_ann = m_CDatalayer.GetExportIntAnn(lngTidInterv)
                ' Only a single annual row is exported. With zero or several rows,
                ' intervento_annuale is omitted entirely.
                If (int_ann.Tables(0).Rows.Count = 1) Then
                    str = str & "<intervento_annuale>"
                    For j = 0 To int_ann.Tables(0).Columns.Count - 1
                        strColName = int_ann.Tables(0).Columns.Item(j).ColumnName
                        Select Case strColName
                            Case "table_id", "interv_triennale_id"
                                'skip. non esportare
                            Case Else
                                str = str & "<" & strColName & ">"
                                If (int_ann.Tables(0).Rows(0).Item(j) IsNot System.DBNull.Value) Then
                                    str = str & getStringForXML(int_ann.Tables(0).Rows(0).Item(j))
                                End If
                                str = str & "</" & strColName & ">"
                        End Select
                    Next
                    str = str & "</intervento_annuale>"
                End If
                'END intervento annuale scheda 3
                'BEGIN beni immobili
                str = str & "<beni_immobili>"
                bene_imm = m_CDatalayer.GetExportBeniImm(lngTidInterv)
                For k = 0 To bene_imm.Tables(0).Rows.Count - 1
                    str = str & "<bene>"
                    For j = 0 To bene_imm.Tables(0).Columns.Count - 1
                        strColName = bene_imm.Tables(0).Columns.Item(j).ColumnName
                        Select Case strColName
                            Case "table_id", "interv_triennale_id"
                                'skip. non esportare
                            Case Else
                                str = str & "<" & strColName & ">"
                                If (bene_imm.Tables(0).Rows(k).Item(j) IsNot System.DBNull.Value) Then
                                    str = str & getStringForXML(bene_imm.Tables(0).Rows(k).Item(j))
                                End If
                                str = str & "</" & strColName & ">"
                        End Select
                    Next
                    str = str & "</bene>"
                Next
                str = str & "</beni_immobili>"
                'END beni immobili
            End If
            str = str & "</intervento>"
            'progress
            ProgressBar1.Value += 1
            ' Same pause as in ShowProgressBar, once per intervention.
            Thread.Sleep(SLEEP_TIME_PROGRESS_BAR)
        Next
        str = str & "</interventi_triennali>"
        str = str & "</pt>"

        int_triennali = Nothing
        m_CDatalayer = Nothing

        'verifica l'XML generato prima di restituire il tutto al chiamante
        oXML = New XmlDocument
        oXML.XmlResolver = Nothing
        ' Resume Next keeps a parse failure out of ErrorHandler, so Err.Number can be checked here
        ' to clear the result with a specific message.
        On Error Resume Next
        oXML.LoadXml(str)
        If Err.Number <> 0 Then
            str = ""
            Call ShowErr(ERR_CREATE_XML, "FExportPT.ExportPT", DESC_ERR_CREATE_XML)
        End If
        ' Restores the normal handler for the remaining lines.
        On Error GoTo ErrorHandler
        oXML = Nothing

        ExportPT = str
        Exit Function
ErrorHandler:
        ' Any error raised above, including the missing resource table, ends here with an empty
        ' result.
        ExportPT = ""
        Call ShowErr(Err.Number, "FExportPT.ExportPT", Err.Description)
    End Function

    ''' <summary>
    ''' Adds the "N/N+2" range to the title text, then closes the form if any export prerequisite is
    ''' missing.
    ''' </summary>
    Private Sub FExportPT_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrorHandler
        Dim lngAnno As Long

        m_CDatalayer = New CDatalayer
        lngAnno = m_CDatalayer.GetAnnoByPTId(m_curr_pt)
        m_CDatalayer = Nothing
        lblTitle.Text = lblTitle.Text & lngAnno & "/" & lngAnno + 2

        If Not CanExportPT(m_curr_pt) Then
            Me.Close()
        End If

        Exit Sub
ErrorHandler:
        Call ShowErr(Err.Number, "FExportPT.FExportPT_Load", Err.Description)
    End Sub

    ''' <summary>
    ''' Runs all three checks without stopping early, so the user sees an alert for each missing
    ''' prerequisite. It queries the global m_curr_pt.
    ''' </summary>
    Private Function CanExportPT(ByVal lngPtID As Long) As Boolean
        On Error GoTo ErrorHandler
        Dim fReturn As Boolean = True

        m_CDatalayer = New CDatalayer
        If (Not m_CDatalayer.ThereIsQuadroRisorse(m_curr_pt)) Then
            fReturn = False
            ShowAlert(NOT_EXIST_QUADRO_RISORSE)
        End If
        If (Not m_CDatalayer.ThereIsAllIntAnn(m_curr_pt)) Then
            fReturn = False
            ShowAlert(NOT_EXIST_ALL_INT_ANN)
        End If
        If (Not m_CDatalayer.ThereIsAllBeniImm(m_curr_pt)) Then
            fReturn = False
            ShowAlert(NOT_EXIST_ALL_BENI_IMM)
        End If
        m_CDatalayer = Nothing

        CanExportPT = fReturn
        Exit Function
ErrorHandler:
        ' A failing check returns False, so FExportPT_Load closes the form.
        CanExportPT = False
        Call ShowErr(Err.Number, "FExportPT.CanExportPT", Err.Description)
    End Function
End Class
