''' <summary>
''' Builds an HTML preview of the resources table for the current program record, writes it to a
''' file in the application folder and shows it in an embedded browser. When the form closes, the
''' file is deleted. On load, GetHtmlFile reads the start year, the resource amounts, the
''' administration details and the notes through CDatalayer, keyed by the shared m_curr_pt and
''' m_curr_amm values, and returns the whole page as one string. The path field ties Load, which
''' writes the file and navigates to it, to Closed, which removes it. Errors in every routine are
''' reported through ShowErr rather than raised to the caller.
''' </summary>
Public Class FPrintQuadroRisorse
    Private m_curr_file_path As String

    Private Sub FPrintQuadroRisorse_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo errh

        ' The file name is fixed in the startup folder, so every preview opened from this
        ' application reuses the same file.
        m_curr_file_path = Application.StartupPath & "\print.htm"

        ' An empty result, after an error or with no resources row (the form is then closing), is
        ' neither written nor shown.
        Dim curr_html_str As String = GetHtmlFile(m_curr_pt)
        If curr_html_str = "" Then Exit Sub

        ' False means overwrite rather than append, so content from an earlier preview never
        ' remains. The file is written in the iso-8859-1 charset that the page declares.
        Dim sw As New System.IO.StreamWriter(m_curr_file_path, False, System.Text.Encoding.GetEncoding("iso-8859-1"))

        sw.WriteLine(curr_html_str)

        ' Closing flushes the buffered text and releases the file, so the browser can read the
        ' complete page and Closed can later delete it.
        sw.Close()

        ' The page is loaded from disk, so the charset declared in its meta tag must match the
        ' encoding used to write the file.
        Me.AxWebBrowser1.Navigate(m_curr_file_path)

        Exit Sub
' Any failure while building, writing or navigating ends here and is only reported; the preview
' then stays blank.
errh:
        ShowErr(Err.Number, "FRepIntTrienn.CrystalReportViewer1_Load", Err.Description)
    End Sub

    Friend Function GetHtmlFile(ByVal lngPtId As Long) As String
        On Error GoTo errh
        Dim dtr As DataSet
        Dim dtr_descr As DataSet
        Dim mydc As New CDatalayer
        Dim lngAnno1 As Long
        Dim dtr_note As DataSet
        Dim note_scheda1 As String

        ' The start year drives the heading, which shows the three-year span of the program.
        lngAnno1 = mydc.GetAnnoByPTId(m_curr_pt)

        dtr = mydc.GetPrintedQuadroRisorse(m_curr_pt)
        Dim strNomeBreveAmm As String = ""
        Dim strNomeResponsabile As String = ""
        Dim strCognomeResponsabile As String = ""

        'recupera le informazioni dell'amministrazione
        If m_curr_amm > 0 Then
            dtr_descr = mydc.GetAmministrazione(m_curr_amm)
            If dtr_descr.Tables(0).Rows.Count = 1 Then
                strNomeBreveAmm = dtr_descr.Tables(0).Rows(0).Item("denominazione")
                strNomeResponsabile = dtr_descr.Tables(0).Rows(0).Item("rprog_nome")
                strCognomeResponsabile = dtr_descr.Tables(0).Rows(0).Item("rprog_cognome")
            End If
            dtr_descr = Nothing
        End If
        dtr_note = mydc.GetNoteSchede(m_curr_pt)
        ' With no notes row, or more than one, note_scheda1 stays Nothing, and concatenating it
        ' adds no text to the Note paragraph.
        If dtr_note.Tables(0).Rows.Count = 1 Then
            note_scheda1 = GetStringForHTML(dtr_note.Tables(0).Rows(0).Item("note_scheda1"))
        End If
        mydc = Nothing

        ' Only a single resources row produces a page; zero or several rows take the alert path
        ' instead.
        If dtr.Tables(0).Rows.Count = 1 Then


            ' In the heading, + binds tighter than &, so lngAnno1 + 2 is added as a number before
            ' concatenation: a year of 100 prints "100/102". Each row shows three yearly amounts
            ' and then the row total stored in the data. The last cell of the Totali row is the
            ' only value computed here, as the sum of the three yearly totals. The second style
            ' block applies only to print media and hides the noprint div, so the link that calls
            ' self.print() appears on screen but not on paper.
            Return "<html>" & _
"<head>" & _
"<title>print_interventi</title>" & _
"<meta http-equiv=""Content-Type"" content=""text/html; charset=iso-8859-1"" >" & _
"<meta http-equiv=""Content-Language"" content=""it"" >" & _
"<style media=""all"" type=""text/css"">" & _
"body {font-family: Verdana, Arial, Helvetica, sans-serif;" & _
"TEXT-ALIGN:center;font-size:7pt;} table {width : 96%;background : white;border: 1px solid #000;border-collapse: collapse;border-spacing: 1px} td {width:40%;font-size:7pt;border: 1px solid #000;border-collapse: collapse;border-spacing: 0px} .resp {text-align:right; background : white; font-weight:bold;} .resp P {text-align:center; width: 250px; background : white; font-weight:bold;}" & _
"</style>" & _
"<style media=""print"" type=""text/css""> #noprint {display:none;}" & _
			"</style>" & _
"</head>" & _
"<body>" & _
"<div align=""center""><strong><h3>Scheda 1: PROGRAMMA TRIENNALE DELLE OPERE PUBBLICHE " & lngAnno1 & "/" & lngAnno1 + 2 & "<br/>DELL'AMMINISTRAZIONE " & strNomeBreveAmm & "<br><br>QUADRO DELLE RISORSE DISPONIBILI</h3></strong></div><font size=""2.0em"">" & _
"<table align=""center"" width=""100%"" border=""1"" border-color=""#000000"">" & _
	"<tr>" & _
		"<td rowspan=""2"">TIPOLOGIE RISORSE</td>" & _
		"<td colspan=""4"">Arco temporale di validit&agrave; del programma</td>" & _
	"</tr>" & _
	"<tr>" & _
		"<td>Disponibilit&agrave; Finanziaria Primo anno</td>" & _
		"<td>Disponibilit&agrave; Finanziaria Secondo anno</td>" & _
		"<td>Disponibilit&agrave; Finanziaria Terzo anno</td>" & _
		"<td>Importo Totale</td>" & _
	"</tr>" & _
	"<tr>" & _
		"<td align=""left"">Entrate aventi destinazione vincolata per legge</td>" & _
		"<td align=""right"">" & GetMoneyForUser(dtr.Tables(0).Rows(0).Item("imp_vincolato_1")) & "</td>" & _
		"<td align=""right"">" & GetMoneyForUser(dtr.Tables(0).Rows(0).Item("imp_vincolato_2")) & "</td>" & _
		"<td align=""right"">" & GetMoneyForUser(dtr.Tables(0).Rows(0).Item("imp_vincolato_3")) & "</td>" & _
		"<td align=""right"">" & GetMoneyForUser(dtr.Tables(0).Rows(0).Item("imp_vincolato_totale")) & "</td>" & _
	"</tr>" & _
	"<tr>" & _
		"<td align=""left"" nowrap >Entrate acquisite mediante contrazione di mutuo</td>" & _
		"<td align=""right"">" & GetMoneyForUser(dtr.Tables(0).Rows(0).Item("imp_mutuo_1")) & "</td>" & _
		"<td align=""right"">" & GetMoneyForUser(dtr.Tables(0).Rows(0).Item("imp_mutuo_2")) & "</td>" & _
		"<td align=""right"">" & GetMoneyForUser(dtr.Tables(0).Rows(0).Item("imp_mutuo_3")) & "</td>" & _
		"<td align=""right"">" & GetMoneyForUser(dtr.Tables(0).Rows(0).Item("imp_mutuo_totale")) & "</td>" & _
	"</tr>" & _
	"<tr>" & _
		"<td align=""left"">Entrate acquisite mediante apporti di capitali privati</td>" & _
		"<td align=""right"">" & GetMoneyForUser(dtr.Tables(0).Rows(0).Item("imp_capitali_privati_1")) & "</td>" & _
		"<td align=""right"">" & GetMoneyForUser(dtr.Tables(0).Rows(0).Item("imp_capitali_privati_2")) & "</td>" & _
		"<td align=""right"">" & GetMoneyForUser(dtr.Tables(0).Rows(0).Item("imp_capitali_privati_3")) & "</td>" & _
		"<td align=""right"">" & GetMoneyForUser(dtr.Tables(0).Rows(0).Item("imp_capitali_privati_totale")) & "</td>" & _
	"</tr>" & _
	"<tr>" & _
		"<td align=""left"" >Trasferimento di immobili ex art. 19, c. 5-ter L. n. 109/94</td>" & _
		"<td align=""right"">" & GetMoneyForUser(dtr.Tables(0).Rows(0).Item("imp_trasf_immob_1")) & "</td>" & _
		"<td align=""right"">" & GetMoneyForUser(dtr.Tables(0).Rows(0).Item("imp_trasf_immob_2")) & "</td>" & _
		"<td align=""right"">" & GetMoneyForUser(dtr.Tables(0).Rows(0).Item("imp_trasf_immob_3")) & "</td>" & _
		"<td align=""right"">" & GetMoneyForUser(dtr.Tables(0).Rows(0).Item("imp_trasf_immob_totale")) & "</td>" & _
	"</tr>" & _
	"<tr>" & _
		"<td align=""left"">Stanziamenti di bilancio</td>" & _
		"<td align=""right"">" & GetMoneyForUser(dtr.Tables(0).Rows(0).Item("imp_stanz_bilancio_1")) & "</td>" & _
		"<td align=""right"">" & GetMoneyForUser(dtr.Tables(0).Rows(0).Item("imp_stanz_bilancio_2")) & "</td>" & _
		"<td align=""right"">" & GetMoneyForUser(dtr.Tables(0).Rows(0).Item("imp_stanz_bilancio_3")) & "</td>" & _
		"<td align=""right"">" & GetMoneyForUser(dtr.Tables(0).Rows(0).Item("imp_stanz_bilancio_totale")) & "</td>" & _
	"</tr>" & _
	"<tr>" & _
		"<td align=""left"">Altro (<font size=""2"">1</font>)</td>" & _
		"<td align=""right"">" & GetMoneyForUser(dtr.Tables(0).Rows(0).Item("imp_altro_1")) & "</td>" & _
		"<td align=""right"">" & GetMoneyForUser(dtr.Tables(0).Rows(0).Item("imp_altro_2")) & "</td>" & _
		"<td align=""right"">" & GetMoneyForUser(dtr.Tables(0).Rows(0).Item("imp_altro_3")) & "</td>" & _
		"<td align=""right"">" & GetMoneyForUser(dtr.Tables(0).Rows(0).Item("imp_altro_totale")) & "</td>" & _
	"</tr>" & _
	"<tr>" & _
		"<td align=""left"">Totali</td>" & _
		"<td align=""right"">" & GetMoneyForUser(dtr.Tables(0).Rows(0).Item("imp_1_totale")) & "</td>" & _
		"<td align=""right"">" & GetMoneyForUser(dtr.Tables(0).Rows(0).Item("imp_2_totale")) & "</td>" & _
		"<td align=""right"">" & GetMoneyForUser(dtr.Tables(0).Rows(0).Item("imp_3_totale")) & "</td>" & _
		"<td align=""right"">" & GetMoneyForUser(dtr.Tables(0).Rows(0).Item("imp_1_totale") + dtr.Tables(0).Rows(0).Item("imp_2_totale") + dtr.Tables(0).Rows(0).Item("imp_3_totale")) & "</td>" & _
	"</tr>" & _
"</table></font>" & _
			"<br><p align=""left""><strong>Note: </strong>" & note_scheda1 & "</p>" & _
			"<br><br>" & _
"<div class=""resp""><p>Il responsabile del programma<br />(" & strNomeResponsabile & " " & strCognomeResponsabile & ")</p></div>" & _
            "<br><br><br><br><br>" & _
"<div id=fondo align=""left""><p>" & vbTab & "(1) compresa la cessione di immobili" & vbTab & "</p></div></form><br ><br >" & _
"<div id=""noprint""><a href=""javascript:self.print();"">stampa questa pagina</a></div>" & _
"</body>" & _
"</html>"
        Else
            ' The empty return tells Load to skip writing and showing the file.
            GetHtmlFile = ""
            ShowAlert(NOT_EXIST_QUADRO_RISORSE_FOR_PRINT)
            ' Closing the form from here ends the preview. When Closed runs, it deletes a file
            ' this call never wrote; File.Delete does not fail when the file is missing.
            Me.Close()
        End If

        ' Reached only from the Else branch, since Return leaves the function directly. It keeps
        ' execution from falling into the error handler.
        Exit Function
errh:
        ' After an error the function returns Nothing, which Load's comparison with "" treats as
        ' empty, so nothing is written.
        ShowErr(Err.Number, "FPrintIntTrienn.GetHtmlFile", Err.Description)
    End Function

    Private Sub FPrintQuadroRisorse_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        On Error GoTo errh

        ' Removing the file keeps the preview page from lingering, and the next load writes it
        ' afresh.
        System.IO.File.Delete(m_curr_file_path)

        Exit Sub
errh:
        ShowErr(Err.Number, "FPrintQuadroRisorse.FPrintQuadroRisorse_Closed", Err.Description)
    End Sub
End Class
