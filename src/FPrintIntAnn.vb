' Builds the printable SCHEDA 3 annual list of works for the current three-year programme, saves
' it as print.htm beside the executable and shows it in the embedded web browser. Load asks
' GetHtmlFile for the page. GetHtmlFile gathers the year, administration and notes through
' CDatalayer and embeds the fourteen-column table that GetList assembles from the annual-list
' dataset. The path stays in m_curr_file_path between Load and Closed, so the file written on open
' is the one deleted on close. Each routine reports its own errors through ShowErr instead of
' raising them.
Option Strict Off
Option Explicit On 

Imports System.Data.SqlClient

Public Class FPrintIntAnn
    Inherits System.Windows.Forms.Form

    '-------------------------------------------------------------
    '   Variables declarations
    ' Web browser files path
    Private m_curr_file_path As String

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Private Sub FPrintIntAnn_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        Dim strFileHtml As String
        Dim fs As System.IO.StreamWriter

        On Error GoTo ERR_FPrintIntAnn_Load

        ' Set files path
        m_curr_file_path = System.Windows.Forms.Application.StartupPath & "\print.htm"

        ' Get file html da pubblicare nel web browser
        strFileHtml = GetHtmlFile(m_curr_pt)

        ' Crea il file delle stampa (sovrascrive eventuale), in the iso-8859-1 charset that the page
        ' declares.
        fs = New System.IO.StreamWriter(m_curr_file_path, False, System.Text.Encoding.GetEncoding("iso-8859-1"))

        ' To write a string to a file.
        fs.WriteLine(strFileHtml)
        ' Close flushes and releases the file before Navigate, so the browser reads the complete
        ' page.
        fs.Close()

        ' Pubblica il file di stampa nel web browser
        AxWebBrowser1.Navigate(m_curr_file_path)

        Exit Sub
' Any runtime error in Load lands here and skips the remaining steps, including Navigate.
ERR_FPrintIntAnn_Load:
        ShowErr(Err.Number, "FPrintIntAnn.CrystalReportViewer1_Load", Err.Description)
    End Sub

    '*------------------------------------------------
    '*	Name:	GetHtmlFile()
    '*------------------------------------------------
    Friend Function GetHtmlFile(ByVal lngPtId As Long) As String
        ' Builds the whole page as one string. The year, notes and table come from m_curr_pt, and
        ' the heading and signature come from m_curr_amm.
        Dim strHtml As String
        Dim strNoteAmm As String
        Dim strDenominazAmm As String, strNomeRProg As String, strCognomeRProg As String
        Dim dstNoteSchede As DataSet
        Dim lngCurrAnno As Long
        Dim objData As CDatalayer

        On Error GoTo ERR_GetHtmlFile

        objData = New CDatalayer

        ' Get current anno
        lngCurrAnno = objData.GetAnnoByPTId(m_curr_pt)

        ' These start empty so that the title and signature print no name when m_curr_amm is not
        ' positive or the lookup returns anything but exactly one row.
        strDenominazAmm = ""
        strNomeRProg = ""
        strCognomeRProg = ""
        If m_curr_amm > 0 Then
            Dim dstAmm As DataSet

            dstAmm = objData.GetAmministrazione(m_curr_amm)
            If dstAmm.Tables(0).Rows.Count = 1 Then
                strDenominazAmm = dstAmm.Tables(0).Rows(0).Item("denominazione")
                strNomeRProg = dstAmm.Tables(0).Rows(0).Item("rprog_nome")
                strCognomeRProg = dstAmm.Tables(0).Rows(0).Item("rprog_cognome")
            End If
            dstAmm = Nothing
        End If

        ' Get note del programma
        dstNoteSchede = objData.GetNoteSchede(m_curr_pt)
        ' With anything but exactly one notes row, strNoteAmm stays Nothing, which & treats as an
        ' empty string, so the Note line prints no text.
        If dstNoteSchede.Tables(0).Rows.Count = 1 Then
            ' This page takes note_scheda3 from the notes record. Only the notes pass through
            ' GetStringForHTML; the administration and manager names go in as read.
            strNoteAmm = GetStringForHTML(dstNoteSchede.Tables(0).Rows(0).Item("note_scheda3"))
        End If
        objData = Nothing

        ' The heading prints a year value N as N/N+2. Footnotes (1) to (5) match the numbered
        ' column headings built in GetList, so adding, removing or reordering a column means
        ' renumbering both. The print-media style hides the noprint block, so the self.print()
        ' link shows only on screen.
        strHtml = "<html><head><title>print_interventi</title>" & _
                "<meta http-equiv=""Content-Type"" content=""text/html; charset=iso-8859-1"" >" & _
                "<meta http-equiv=""Content-Language"" content=""it"" >" & _
                "<style media=""all"" type=""text/css"">body {font-family: Verdana, Arial, Helvetica, sans-serif;" & _
                "TEXT-ALIGN:center;font-size:7pt;} table {width : 96%;background : white;border: 1px solid #000;" & _
                "border-collapse: collapse;border-spacing: 1px} td {width:40%;font-size:7pt;border: 1px solid #000;" & _
                "border-collapse: collapse;border-spacing: 0px} .resp {text-align:right; background : white; " & _
                "font-weight:bold;} .resp P {text-align:center; width: 250px; background : white; font-weight:bold;}" & _
                "</style><style media=""print"" type=""text/css""> #noprint {display:none;}</style></head>" & _
                "<body><div align=""center""><strong><h3>SCHEDA 3: PROGRAMMA TRIENNALE DELLE OPERE PUBBLICHE " & lngCurrAnno & "/" & lngCurrAnno + 2 & "<br/>DELL'AMMINISTRAZIONE " & strDenominazAmm & "<br><br>ELENCO ANNUALE</h3></strong></div>" & _
                "<font size=""2.0em"">" & _
                GetList(m_curr_pt) & _
                "</font><br><p align=""left""><strong>Note: </strong>" & strNoteAmm & "</p><br><br>" & _
                "<div class=""resp""><p>Il responsabile del programma<br />(" & strNomeRProg & " " & strCognomeRProg & ")</strong></p></div>" & _
                "<br><br><br><br><br><div id=fondo align=""left""><p><br>" & _
                "(1) Eventuale codice indentificativo dell'intervento attribuito dall'Amministrazione (pu&ograve; essere vuoto) <br><br>" & _
                "(2) La codifica dell'intervento CUI (C.F. + ANNO + n. progressivo) verr&agrave; composta e confermata, al momento della pubblicazione, dal sistema informativo di gestione.<br><br>" & _
                "(3) Indicare le finalit&agrave; utilizzando la tabella 5.<br><br>" & _
                "(4) Vedi art. 14 comma 3 Legge 109/94 e s.m.i. e secondo le priorit&agrave; indicate dall'Amministrazione con una scala espressa in tre livelli (1=massima priorit&agrave;; 3=minima priorit&agrave;).<br><br>" & _
                "(5) Indicare la fase della progettazione approvata dell'opera come da Tabella 4." & _
                "</p><br /><br /></div><div id=""noprint""><a href=""javascript:self.print();"">stampa questa pagina</a></div></body></html>"

        GetHtmlFile = strHtml
        Exit Function

' After reporting, the function ends without assigning GetHtmlFile, so Load writes a file holding
' only a line break.
ERR_GetHtmlFile:
        ShowErr(Err.Number, "FPrintIntAnn.GetHtmlFile", Err.Description)
    End Function

    '*------------------------------------------------
    '*	Name:	GetList()
    '*------------------------------------------------
    Private Function GetList(ByVal lngPtId As Long) As String
        ' Returns the annual-list table queried with lngPtId, which GetHtmlFile supplies from
        ' m_curr_pt, or GetStringForHTML applied to an empty string when the dataset has no rows.
        Dim strList As String
        Dim dstList As DataSet
        Dim lngCurrAnno As Long, lngCountRow As Long
        Dim curAnnoN As Decimal
        Dim objData As CDatalayer

        On Error GoTo ERR_GetList

        objData = New CDatalayer

        ' Get current anno
        lngCurrAnno = objData.GetAnnoByPTId(m_curr_pt)

        ' Get dataset
        dstList = objData.GetPrintedListIntAnn(lngPtId)
        objData = Nothing

        strList = ""
        ' An empty dataset skips the whole table, leaving only the heading, notes and footnotes on
        ' the page.
        If dstList.Tables(0).Rows.Count > 0 Then
            ' There are two header rows. The rowspan=2 cells span both, and each colspan=2 group
            ' (procedure manager, conformity, execution times) splits into the second row's
            ' sub-headings, giving fourteen columns. Every data row and the totals row must also
            ' add up to fourteen cells.
            strList = "<table align=""center"" width=""100%"" border=""1"" border-color=""#000000"">" & _
                    "<tr><td rowspan=""2"">Cod. Int. Amm.ne (1)</td><td rowspan=""2"">CODICE UNICO INTERVENTO - CUI (2)</td>" & _
                    "<td rowspan=""2"">DESCRIZIONE INTERVENTO</td><td colspan=""2"">RESPONSABILE DEL PROCEDIMENTO</td>" & _
                    "<td rowspan=""2"">Importo annualit&agrave;</td><td rowspan=""2"">Importo totale intervento</td>" & _
                    "<td rowspan=""2"">FINALITA' <br> (3)</td><td colspan=""2"">Conformit&agrave;" & _
                    "</td><td rowspan=""2"">Priorit&agrave; (4)</td><td rowspan=""2"">STATO PROGETTAZIONE approvata (5)</td><td colspan=""2"">Tempi di esecuzione</td></tr>" & _
                    "<tr><td>Nome</td><td>Cognome</td><td>Urb (S/N)</td><td>Amb (S/N)</td>" & _
                    "<td>TRIM/ANNO INIZIO LAVORI</td><td>TRIM/ANNO FINE LAVORI</td></tr>"

            lngCountRow = 0
            ' curAnnoN sums only costo_stimato_1, the Importo annualità column; costo_stimato_tot
            ' is shown per row but never totalled.
            curAnnoN = 0
            While lngCountRow < dstList.Tables(0).Rows.Count
                ' The CUI cell is always a dash, since no dataset field fills it. Option Strict
                ' Off lets the Object values from Item be concatenated and added without casts.
                strList = strList & "<tr><td>" & dstList.Tables(0).Rows(lngCountRow).Item("cod_interv_amm") & "</td>" & _
                                    "<td>&nbsp;-&nbsp;</td>" & _
                                    "<td align=""left"">" & dstList.Tables(0).Rows(lngCountRow).Item("descrizione_interv") & "</td>" & _
                                    "<td align=""left"">"
                ' Each optional field follows one pattern: DBNull prints &nbsp; so the cell is not
                ' left empty, and any other value is appended as read.
                If dstList.Tables(0).Rows(lngCountRow).Item("nome_rproc") Is System.DBNull.Value Then
                    strList = strList & "&nbsp;"
                Else
                    strList = strList & dstList.Tables(0).Rows(lngCountRow).Item("nome_rproc")
                End If
                strList = strList & "</td><td align=""left"">"
                If dstList.Tables(0).Rows(lngCountRow).Item("cognome_rproc") Is System.DBNull.Value Then
                    strList = strList & "&nbsp;"
                Else
                    strList = strList & dstList.Tables(0).Rows(lngCountRow).Item("cognome_rproc")
                End If
                strList = strList & "</td><td align=""right"">"
                ' Only non-null annual amounts are formatted and added. Rows holding 1000, DBNull
                ' and 250 print 1000, a blank cell and 250, and curAnnoN ends at 1250.
                If dstList.Tables(0).Rows(lngCountRow).Item("costo_stimato_1") Is System.DBNull.Value Then
                    strList = strList & "&nbsp;"
                Else
                    strList = strList & GetMoneyForUser(dstList.Tables(0).Rows(lngCountRow).Item("costo_stimato_1"))
                    curAnnoN = curAnnoN + dstList.Tables(0).Rows(lngCountRow).Item("costo_stimato_1")
                End If
                strList = strList & "</td><td align=""right"">"
                If dstList.Tables(0).Rows(lngCountRow).Item("costo_stimato_tot") Is System.DBNull.Value Then
                    strList = strList & "&nbsp;"
                Else
                    strList = strList & GetMoneyForUser(dstList.Tables(0).Rows(lngCountRow).Item("costo_stimato_tot"))
                End If
                strList = strList & "</td><td>"
                ' cod_finalita is printed as a code; footnote (3) on the page points to table 5
                ' for its meaning.
                If dstList.Tables(0).Rows(lngCountRow).Item("cod_finalita") Is System.DBNull.Value Then
                    strList = strList & "&nbsp;"
                Else
                    strList = strList & dstList.Tables(0).Rows(lngCountRow).Item("cod_finalita")
                End If
                ' Both conformity cells print N for DBNull. The DBNull test comes first, so only
                ' real values reach the "Y" comparison, and only "Y" prints S.
                strList = strList & "</td>"
                ' Conformità urbanistica
                If dstList.Tables(0).Rows(lngCountRow).Item("conf_urbanistica") Is System.DBNull.Value Then
                    strList = strList & "<td>" & "N" & "</td>"
                Else
                    If dstList.Tables(0).Rows(lngCountRow).Item("conf_urbanistica") = "Y" Then
                        strList = strList & "<td>" & "S" & "</td>"
                    Else
                        strList = strList & "<td>" & "N" & "</td>"
                    End If
                End If
                ' Conformità ambientale
                If dstList.Tables(0).Rows(lngCountRow).Item("conf_ambientale") Is System.DBNull.Value Then
                    strList = strList & "<td>" & "N" & "</td>"
                Else
                    If dstList.Tables(0).Rows(lngCountRow).Item("conf_ambientale") = "Y" Then
                        strList = strList & "<td>" & "S" & "</td>"
                    Else
                        strList = strList & "<td>" & "N" & "</td>"
                    End If
                End If
                strList = strList & "<td>"
                ' priorita is printed as stored; footnote (4) on the page reads 1 as highest and 3
                ' as lowest priority.
                If dstList.Tables(0).Rows(lngCountRow).Item("priorita") Is System.DBNull.Value Then
                    strList = strList & "&nbsp;"
                Else
                    strList = strList & dstList.Tables(0).Rows(lngCountRow).Item("priorita")
                End If
                strList = strList & "</td><td>"
                If dstList.Tables(0).Rows(lngCountRow).Item("cod_stato_prog") Is System.DBNull.Value Then
                    strList = strList & "&nbsp;"
                Else
                    strList = strList & dstList.Tables(0).Rows(lngCountRow).Item("cod_stato_prog")
                End If
                strList = strList & "</td><td>"
                ' Or evaluates both tests, and the cell stays blank unless quarter and year are
                ' both present.
                If dstList.Tables(0).Rows(lngCountRow).Item("trim_inizio_lav") Is System.DBNull.Value Or dstList.Tables(0).Rows(lngCountRow).Item("anno_inizio_lav") Is System.DBNull.Value Then
                    strList = strList & "&nbsp;"
                Else
                    ' The degree sign in the quarter becomes an entity before the year is
                    ' appended. Example: "2°" with year N prints 2&deg;/N.
                    strList = strList & Replace(dstList.Tables(0).Rows(lngCountRow).Item("trim_inizio_lav"), "°", "&deg;") & "/" & dstList.Tables(0).Rows(lngCountRow).Item("anno_inizio_lav")
                End If
                strList = strList & "</td><td>"
                If dstList.Tables(0).Rows(lngCountRow).Item("trim_fine_lav") Is System.DBNull.Value Or dstList.Tables(0).Rows(lngCountRow).Item("anno_fine_lav") Is System.DBNull.Value Then
                    strList = strList & "&nbsp;"
                Else
                    ' The end cell applies the same rule and degree-sign replacement to
                    ' trim_fine_lav and anno_fine_lav.
                    strList = strList & Replace(dstList.Tables(0).Rows(lngCountRow).Item("trim_fine_lav"), "°", "&deg;") & "/" & dstList.Tables(0).Rows(lngCountRow).Item("anno_fine_lav")
                End If
                strList = strList & "</td></tr>"

                lngCountRow = lngCountRow + 1
            End While

            ' Four blank columns span the two codes, the description and the manager's first name.
            ' TOTALE therefore falls under Cognome and curAnnoN under Importo annualità, and
            ' colspan=8 fills the remaining columns up to fourteen.
            strList = strList & "<tr><td colspan=""4"">&nbsp;</td>" & _
                                "<td align=""right"">TOTALE</td><td align=""right"">" & GetMoneyForUser(curAnnoN) & "</td>" & _
                                "<td colspan=""8"">&nbsp;</td></tr></table>"
        End If

        ' Replace simbols
        GetList = GetStringForHTML(strList)

        Exit Function

' On error the rows built so far are returned without the GetStringForHTML pass, so the page still
' shows them.
ERR_GetList:
        ShowErr(Err.Number, "FPrintIntAnn.GetList", Err.Description)
        GetList = strList
    End Function

    ''' <summary>
    ''' Removes the print file this form wrote. File.Delete does not raise for a missing file, and
    ''' other failures go to ShowErr.
    ''' </summary>
    Private Sub FPrintIntAnn_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        On Error GoTo ERR_FPrintIntAnn_Closed

        ' Delete print file
        System.IO.File.Delete(m_curr_file_path)

        Exit Sub

ERR_FPrintIntAnn_Closed:
        ShowErr(Err.Number, "FPrintIntAnn.FPrintIntAnn_Closed", Err.Description)
    End Sub
End Class
