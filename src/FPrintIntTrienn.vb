' Builds a printable HTML page for the record identified by m_curr_pt and shows it in an embedded
' browser control. On load, the form asks GetHtmlFile for the page text. GetHtmlFile reads the
' year, the administration details and a note through CDatalayer, and calls GetList for the table
' of works. The text is written to print.htm in the startup folder, and the browser navigates to
' that file; the path is kept in a field so the Closed handler deletes the same file. Each routine
' sends a failure to ShowErr with its own location label and then ends.
Option Strict Off
Option Explicit On 
Imports System
Imports System.IO

Public Class FPrintIntTrienn
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Full path of the generated page, set in Load before the file is written and read again in
    ''' Closed to delete that file.
    ''' </summary>
    Dim m_curr_file_path As String

    Private Sub FPrintIntTrienn_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A failure while building or writing the page jumps straight to err_adapter, so the
        ' browser is never pointed at a file that was not written.
        On Error GoTo err_adapter
        Dim sw As StreamWriter
        Dim strHTML As String

        ' The page always uses the same fixed name in the startup folder and is overwritten on
        ' each load.
        m_curr_file_path = Application.StartupPath & "\print.htm"
        strHTML = GetHtmlFile(m_curr_pt)
        ' False overwrites the file instead of appending to it. It is written in the iso-8859-1
        ' charset that the page declares.
        sw = New StreamWriter(m_curr_file_path, False, System.Text.Encoding.GetEncoding("iso-8859-1"))
        sw.WriteLine(strHTML)
        sw.Close()

        ' Navigation comes only after Close has flushed the writer, so the control reads the
        ' complete page from disk.
        AxWebBrowser1.Navigate(m_curr_file_path)

        Exit Sub
err_adapter:
        ShowErr(Err.Number, "FRepIntTrienn.CrystalReportViewer1_Load", Err.Description)
    End Sub


    Friend Function GetHtmlFile(ByVal lngPtId As Long) As String
        ' On error the function reports through ShowErr and returns Nothing, because its result is
        ' assigned only in the final statement.
        On Error GoTo err_adapter
        Dim dstAmm As DataSet
        Dim lngAnno As Long
        Dim d As CDatalayer = New CDatalayer()
        Dim strUtente As String
        ' The year in the heading comes from GetAnnoByPTId for m_curr_pt.
        lngAnno = d.GetAnnoByPTId(m_curr_pt)
        Dim nome As String = ""
        Dim cogn As String = ""
        Dim nomeAmm As String = ""
        Dim note As String
        ' Administration details are looked up only for a positive m_curr_amm and are taken only
        ' when exactly one row comes back. Otherwise nomeAmm, nome and cogn stay empty, and the
        ' heading and the signature print blanks.
        If m_curr_amm > 0 Then
            dstAmm = d.GetAmministrazione(m_curr_amm)
            If dstAmm.Tables(0).Rows.Count = 1 Then
                nomeAmm = dstAmm.Tables(0).Rows(0).Item("denominazione")
                nome = dstAmm.Tables(0).Rows(0).Item("rprog_nome")
                cogn = dstAmm.Tables(0).Rows(0).Item("rprog_cognome")

            End If
            dstAmm = Nothing
        End If

        Dim dst As DataSet

        ' The note is taken only when exactly one row is returned. Otherwise note stays Nothing,
        ' which VB concatenation treats as an empty string, so the Note paragraph prints with no
        ' text. Unlike the names, the note passes through GetStringForHTML.
        dst = d.GetNoteSchede(m_curr_pt)
        If dst.Tables(0).Rows.Count = 1 Then
            note = GetStringForHTML(dst.Tables(0).Rows(0).Item("note_scheda2"))
        End If

        d = Nothing
        ' Because + binds tighter than &, lngAnno + 2 is computed before the joins, so a year n
        ' yields the heading range "n/n+2", three years in all. The print-only style hides the
        ' #noprint block, so the link calling self.print() appears on screen but not on paper.
        ' Footnotes (1) to (5) belong to the numbered headers that GetList builds.
        GetHtmlFile = "<html><head><title>print_interventi</title>" + _
            "<meta http-equiv=""Content-Type"" content=""text/html; charset=iso-8859-1"" >" + _
            "<meta http-equiv=""Content-Language"" content=""it"" >" + _
            "<style media=""all"" type=""text/css"">" + _
            "body {font-family: Verdana, Arial, Helvetica, sans-serif;TEXT-ALIGN:center;font-size:7pt;}" + _
            " table {width : 96%;background : white;border: 1px solid #000;border-collapse: collapse;border-spacing: 1px}" + _
            " td {width:40%;font-size:7pt;border: 1px solid #000;border-collapse: collapse;border-spacing: 0px}" + _
            " .resp {text-align:right; background : white; font-weight:bold;}" + _
            " .resp P {text-align:center; width: 250px; background : white; font-weight:bold;}" + _
            "</style>" + _
            "<style media=""print"" type=""text/css""> #noprint {display:none;}</style>" + _
            "</head>" + _
            "<body>" + _
            "<div align=""center""><strong><h3>SCHEDA 2: PROGRAMMA TRIENNALE DELLE OPERE PUBBLICHE " _
            & lngAnno & "/" & lngAnno + 2 & "<br/>DELL'AMMINISTRAZIONE " & nomeAmm & "<br><br>ARTICOLAZIONE DELLA COPERTURA FINANZIARIA</h3></strong></div>" _
            & "<font size=""2.0em"">" _
            & GetList(m_curr_pt) _
            & "</font>" _
            & "<br><p align=""left""><strong>Note: </strong>" & note _
            & "</p>" _
            & "<br><br><div class=""resp""><p>Il responsabile del programma<br />(" _
            & nome & " " & cogn & ")</strong></p></div>" _
            & "<br><br><br><br><br>" _
            & "<div id=fondo align=""left""><p>	(1) Numero progressivo da 1 a N. a partire dalle opere del primo anno.<br><br>(2) Eventuale codice indentificativo dell'intervento eventualmente attribuito dall'Amministrazione	(pu&ograve; essere vuoto). <br><br>(3) Vedi Tabella 1 e Tabella 2.<br><br>(4) Da compilarsi solo nell'ipotesi di cui all'art. 19 comma 5-ter della Legge 109/94 e s.m.i. quando si tratta d'intervento che si realizza a seguito di specifica alienazione a favore dell'appaltatore. In caso affermativo compilare la scheda 2B.<br><br>(5) Vedi Tabella 3.</p></form><br /><br /></div>" _
            & "<div id=""noprint""><a href=""javascript:self.print();"">stampa questa pagina</a></div>" _
            & "</body></html>"
        Exit Function
err_adapter:
        ShowErr(Err.Number, "FPrintIntTrienn.GetHtmlFile", Err.Description)
    End Function

    ''' <summary>
    ''' Builds the works table from GetPrintedListIntTrienn(lngPtId): two header rows, one row per
    ''' record and a closing row of sums. The finished table string passes through GetStringForHTML
    ''' before it is returned.
    ''' </summary>
    Private Function GetList(ByVal lngPtId As Long) As String
        On Error GoTo err_adapter
        Dim i As Long
        Dim dst As DataSet
        Dim strRows As String
        ' tot1 to tot4 start at zero. They accumulate, across all rows, the first-, second- and
        ' third-year costs and the private capital amount.
        Dim tot1 As Decimal
        Dim tot2 As Decimal
        Dim tot3 As Decimal
        Dim tot4 As Decimal
        Dim idanno As Long

        Dim d As CDatalayer = New CDatalayer()
        idanno = d.GetAnnoByPTId(m_curr_pt)
        dst = d.GetPrintedListIntTrienn(lngPtId)
        d = Nothing

        ' With no rows, no table is built and strRows reaches GetStringForHTML unassigned.
        If dst.Tables(0).Rows.Count > 0 Then
            strRows = "<table align=""center"" width=""100%"" border=""1"" border-color=""#000000"">" _
                & "<tr>" _
                & "<td rowspan=""2"">N. progr. (1)</td>" _
                & "<td rowspan=""2"">Cod. Int. Amm.ne (2)</td>" _
                & "<td colspan=""3"">CODICE ISTAT</td>" _
                & "<td rowspan=""2"">Tipologia (3)</td>" _
                & "<td rowspan=""2"">Categoria (3)</td>" _
                & "<td rowspan=""2"">DESCRIZIONE DELL'INTERVENTO</td>" _
                & "<td colspan=""4"">STIMA DEI COSTI DEL PROGRAMMA</td>" _
                & "<td>Cessione immobili</td>" _
                & "<td colspan=""3"">Apporto di capitale privato</td>" _
                & "</tr>" _
                & "<tr>" _
                & "<td>Reg.</td>" _
                & "<td>Prov.</td>" _
                & "<td>Com.</td>" _
                & "<td>Primo Anno</td>" _
                & "<td>Secondo Anno</td>" _
                & "<td>Terzo Anno</td>" _
                & "<td>Totale</td>" _
                & "<td>S/N (4)</td>" _
                & "<td>Importo</td>" _
                & "<td>Tipologia (5)</td>" _
                & "</tr>"


            For i = 0 To dst.Tables(0).Rows.Count - 1
                ' Mid splits the location code into three 3-character pieces starting at positions
                ' 1, 4 and 7. For "ABCDEFGHI" the cells get "ABC", "DEF" and "GHI"; a shorter code
                ' leaves the later cells short or empty.
                strRows = strRows & _
                            "<tr>" & _
                                "<td>" & dst.Tables(0).Rows(i).Item("order_id") & "</td>" & _
                                "<td>" & dst.Tables(0).Rows(i).Item("cod_interv_amm") & "</td>" & _
                                "<td>" & Mid(dst.Tables(0).Rows(i).Item("localizzazione_cod_istat"), 1, 3) & "</td>" & _
                                "<td>" & Mid(dst.Tables(0).Rows(i).Item("localizzazione_cod_istat"), 4, 3) & "</td>" & _
                                "<td>" & Mid(dst.Tables(0).Rows(i).Item("localizzazione_cod_istat"), 7, 3) & "</td>" & _
                                "<td>"
                ' A single-digit tipo_opera gets a leading zero, so 7 prints as "07" while 12
                ' prints as "12".
                If dst.Tables(0).Rows(i).Item("tipo_opera") < 10 Then strRows = strRows + "0"
                strRows = strRows & dst.Tables(0).Rows(i).Item("tipo_opera") & "</td>" & _
                                "<td>" & dst.Tables(0).Rows(i).Item("cod_cat_interv") & " " & dst.Tables(0).Rows(i).Item("cat_interv") & "</td>" & _
                                "<td align=""left"">" & dst.Tables(0).Rows(i).Item("descrizione_interv") & "</td>"
                ' A null cost gives a blank cell and is not counted. A zero or negative cost also
                ' prints blank but is still added to tot1. For example, 1500 and 0 on two rows
                ' give one formatted cell, one blank cell and a tot1 of 1500.
                If dst.Tables(0).Rows(i).Item("costo_stimato_1") IsNot DBNull.Value Then
                    tot1 = tot1 + dst.Tables(0).Rows(i).Item("costo_stimato_1")
                    If dst.Tables(0).Rows(i).Item("costo_stimato_1") > 0 Then
                        strRows = strRows & "<td align=""right"">" & GetMoneyForUser(dst.Tables(0).Rows(i).Item("costo_stimato_1")) & "</td>"
                    Else
                        strRows = strRows & "<td align=""right"">&nbsp;</td>"
                    End If
                Else
                    strRows = strRows & "<td align=""right"">&nbsp;</td>"
                End If

                ' Same rule as the first year, accumulating into tot2.
                If dst.Tables(0).Rows(i).Item("costo_stimato_2") IsNot DBNull.Value Then
                    tot2 = tot2 + dst.Tables(0).Rows(i).Item("costo_stimato_2")
                    If dst.Tables(0).Rows(i).Item("costo_stimato_2") > 0 Then
                        strRows = strRows & "<td align=""right"">" & GetMoneyForUser(dst.Tables(0).Rows(i).Item("costo_stimato_2")) & "</td>"
                    Else
                        strRows = strRows & "<td align=""right"">&nbsp;</td>"
                    End If
                Else
                    strRows = strRows & "<td align=""right"">&nbsp;</td>"
                End If

                ' Same rule again, accumulating into tot3.
                If dst.Tables(0).Rows(i).Item("costo_stimato_3") IsNot DBNull.Value Then
                    tot3 = tot3 + dst.Tables(0).Rows(i).Item("costo_stimato_3")
                    If dst.Tables(0).Rows(i).Item("costo_stimato_3") > 0 Then
                        strRows = strRows & "<td align=""right"">" & GetMoneyForUser(dst.Tables(0).Rows(i).Item("costo_stimato_3")) & "</td>"
                    Else
                        strRows = strRows & "<td align=""right"">&nbsp;</td>"
                    End If
                Else
                    strRows = strRows & "<td align=""right"">&nbsp;</td>"
                End If

                ' The total cost uses the same blank-cell rules but is never summed, so the totals
                ' row leaves this column blank.
                If dst.Tables(0).Rows(i).Item("costo_stimato_tot") IsNot DBNull.Value Then
                    If dst.Tables(0).Rows(i).Item("costo_stimato_tot") > 0 Then
                        strRows = strRows + _
                            "<td align=""right"">" & GetMoneyForUser(dst.Tables(0).Rows(i).Item("costo_stimato_tot")) & "</td>"
                    Else
                        strRows = strRows & "<td align=""right"">&nbsp;</td>"
                    End If
                Else
                    strRows = strRows & "<td align=""right"">&nbsp;</td>"
                End If

                ' Only the exact string "Y" prints S; any other string prints N.
                If dst.Tables(0).Rows(i).Item("trasf_immob_flag") = "Y" Then
                    strRows = strRows + "<td>S</td>"
                Else
                    strRows = strRows + "<td>N</td>"
                End If

                strRows = strRows + _
                                "<td align=""right"">" & GetMoneyForUser(dst.Tables(0).Rows(i).Item("imp_capitale_privato")) & "</td>" & _
                                "<td>" & dst.Tables(0).Rows(i).Item("cod_tipo_apporto") & "</td>" & _
                            "</tr>"

                ' Private capital is added to tot4 on every row, independently of the null checks
                ' applied to the cost columns.
                tot4 = tot4 + dst.Tables(0).Rows(i).Item("imp_capitale_privato")
            Next

            ' The totals row has a blank cell spanning seven columns, then a TOTALE label, then
            ' the three yearly sums. These are followed by blanks under the total-cost and S/N
            ' columns, then tot4, then a final blank.
            strRows = strRows + "<tr><td colspan=""7"">&nbsp;</td><td align=""right"">TOTALE</td><td align=""right"">" & GetMoneyForUser(tot1) & "</td><td align=""right"">" & GetMoneyForUser(tot2) & "</td><td align=""right"">" & GetMoneyForUser(tot3) & "</td><td>&nbsp;</td><td>&nbsp;</td><td align=""right"">" & GetMoneyForUser(tot4) & "</td><td>&nbsp;</td></tr>" & _
                "</table>"
        End If
        GetList = GetStringForHTML(strRows)

        Exit Function
err_adapter:
        ShowErr(Err.Number, "FPrintIntTrienn.GetList", Err.Description)
    End Function


    Private Sub FPrintIntTrienn_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        On Error GoTo err_adapter

        ' Removes the page written in Load. File.Delete raises no error when the file is already
        ' gone.
        System.IO.File.Delete(m_curr_file_path)

        Exit Sub
err_adapter:
        ShowErr(Err.Number, "FPrintIntTrienn.FPrintIntTrienn_Closed", Err.Description)
    End Sub

End Class
