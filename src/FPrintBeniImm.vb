' Builds the printable SCHEDA 2b page, which lists the properties to transfer under the current
' three-year programme. It saves the page as print.htm beside the executable and shows it in the
' form's embedded web browser. Load asks GetHtmlFile for the page; GetHtmlFile gathers the year,
' administration and notes through CDatalayer and embeds the table that GetList assembles row by
' row. The path stays in m_curr_file_path between Load and Closed, so the file written on open is
' the one deleted on close. Each routine reports its own errors through ShowErr instead of raising
' them.
Option Strict Off
Option Explicit On 

Imports System.Data.SqlClient

Public Class FPrintBeniImm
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

    Private Sub FPrintBeniImm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        Dim strFileHtml As String
        Dim fs As System.IO.StreamWriter

        On Error GoTo ERR_FPrintBeniImm_Load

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
ERR_FPrintBeniImm_Load:
        ShowErr(Err.Number, "FPrintBeniImm.FPrintBeniImm_Load", Err.Description)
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

        ' These start empty so that the title and signature print no name, rather than stopping,
        ' when m_curr_amm is not positive or the lookup returns anything but exactly one row.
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
        ' With anything but exactly one notes row, strNoteAmm stays Nothing, which the & operator
        ' treats as an empty string, so the Note line prints no text.
        If dstNoteSchede.Tables(0).Rows.Count = 1 Then
            ' Only the notes pass through GetStringForHTML here; the administration and manager
            ' names are inserted as read.
            strNoteAmm = GetStringForHTML(dstNoteSchede.Tables(0).Rows(0).Item("note_scheda2b"))
        End If
        objData = Nothing

        ' A year value N in the heading prints as N/N+2, the span of GetList's three amount
        ' columns. The print-media style hides the noprint block, so the self.print() link shows
        ' on screen but not on paper.
        strHtml = "<html><head><title>print_interventi</title>" & _
                "<meta http-equiv=""Content-Type"" content=""text/html; charset=iso-8859-1"" >" & _
                "<meta http-equiv=""Content-Language"" content=""it"" >" & _
                "<style media=""all"" type=""text/css"">body {font-family: Verdana, Arial, Helvetica, sans-serif;" & _
                "TEXT-ALIGN:center;font-size:7pt;} table {width : 96%;background : white;border: 1px solid #000;" & _
                "border-collapse: collapse;border-spacing: 1px} td {width:40%;font-size:7pt;border: 1px solid #000;" & _
                "border-collapse: collapse;border-spacing: 0px} .resp {text-align:right; background : white; " & _
                "font-weight:bold;} .resp P {text-align:center; width: 250px; background : white; font-weight:bold;}" & _
                "</style><style media=""print"" type=""text/css""> #noprint {display:none;}</style></head>" & _
                "<body><div align=""center""><strong><h3>SCHEDA 2b: PROGRAMMA TRIENNALE DELLE OPERE PUBBLICHE " & lngCurrAnno & "/" & lngCurrAnno + 2 & "<br/>DELL'AMMINISTRAZIONE " & strDenominazAmm & "<br><br>ELENCO DEGLI IMMOBILI DA TRASFERIRE<br />ex articolo 19 comma 5 ter della legge 109/94 e s.m.i.</h3></strong></div>" & _
                "<font size=""2.0em"">" & _
                GetList(m_curr_pt) & _
                "</font><br><p align=""left""><strong>Note: </strong>" & strNoteAmm & "</p><br><br>" & _
                "<div class=""resp""><p>Il responsabile del programma<br />(" & strNomeRProg & " " & strCognomeRProg & ")</strong></p></div>" & _
                "<br><br><br><br><br><div id=fondo align=""left""><p>" & vbTab & "(1) viene riportato il numero progressivo dell'intervento di riferimento</p>" & _
                "</form><br /><br /></div><div id=""noprint""><a href=""javascript:self.print();"">stampa questa pagina</a></div></body></html>"

        GetHtmlFile = strHtml
        Exit Function

' After reporting, the function ends without assigning GetHtmlFile, so Load writes a file holding
' only a line break.
ERR_GetHtmlFile:
        ShowErr(Err.Number, "FPrintBeniImm.GetHtmlFile", Err.Description)
    End Function

    '*------------------------------------------------
    '*	Name:	GetList()
    '*------------------------------------------------
    Private Function GetList(ByVal lngPtId As Long) As String
        ' Returns the property table, or GetStringForHTML applied to an empty string when the
        ' programme has no rows. The year read here decides which amount column each row fills.
        Dim strList As String
        Dim dstList As DataSet
        Dim lngCurrAnno As Long, lngCountRow As Long
        Dim curAnnoN As Decimal, curAnnoN1 As Decimal, curAnnoN2 As Decimal
        Dim objData As CDatalayer

        On Error GoTo ERR_GetList

        objData = New CDatalayer

        ' Get current anno
        lngCurrAnno = objData.GetAnnoByPTId(m_curr_pt)

        ' Get dataset
        dstList = objData.GetPrintedListBeniImm(lngPtId)
        objData = Nothing

        strList = ""
        If dstList.Tables(0).Rows.Count > 0 Then
            strList = "<table align=""center"" width=""100%"" border=""1"" border-color=""#000000"">" & _
                    "<tr><td colspan=""4"">Elenco degli immobili da trasferire ex art. 19, c. 5-ter della legge 109/94</td>" & _
                    "<td colspan=""3"">Arco temporale di validit&agrave; del programma <br> Valore stimato</td></tr>" & _
                    "<tr><td>Riferimento intervento (1)</td><td width=""40%"">Descrizione immobile</td>" & _
                    "<td>Solo diritto di superficie</td><td>Piena propriet&agrave;</td><td>1&deg; anno</td><td>2&deg; anno</td><td>3&deg; anno</td></tr>"

            ' One Decimal total per year column, printed in the closing TOTALE row.
            lngCountRow = 0
            curAnnoN = 0
            curAnnoN1 = 0
            curAnnoN2 = 0
            While lngCountRow < dstList.Tables(0).Rows.Count

                ' Option Strict Off lets the Object values from Item be concatenated, compared
                ' with "Y" and added to the Decimal totals without casts.
                strList = strList & "<tr><td>" & dstList.Tables(0).Rows(lngCountRow).Item("id_int_trienn") & "&nbsp;</td>" & _
                                    "<td align=""left"">" & dstList.Tables(0).Rows(lngCountRow).Item("desc_immobile") & "</td>"

                ' Torna S se si tratta solo di diritto di superficie, N se è solo piena proprieta
                ' oppure se entrambi i tipi (come anche N|N)

                ' Solo diritto di superficie = S
                If dstList.Tables(0).Rows(lngCountRow).Item("solo_superficie") = "Y" Then
                    ' For both flags only "Y" prints S and any other value prints N, so a row may
                    ' show S in both columns or N in both.
                    strList = strList & "<td>" & "S" & "</td>"
                Else
                    strList = strList & "<td>" & "N" & "</td>"
                End If

                ' Piena proprietà = S
                If dstList.Tables(0).Rows(lngCountRow).Item("piena_proprieta") = "Y" Then
                    strList = strList & "<td>" & "S" & "</td>"
                Else
                    strList = strList & "<td>" & "N" & "</td>"
                End If

                ' Importi suddivisi nelle annualità
                Select Case dstList.Tables(0).Rows(lngCountRow).Item("annualita")
                    ' Take lngCurrAnno = N. A row whose annualita is N+1 and valore_stimato is
                    ' 1500 prints an empty cell, 1500 formatted by GetMoneyForUser, and another
                    ' empty cell, and raises curAnnoN1 by 1500. A year outside N..N+2 matches no
                    ' Case and adds nothing to any total.
                    Case lngCurrAnno
                        strList = strList & "<td align=""right"">" & GetMoneyForUser(dstList.Tables(0).Rows(lngCountRow).Item("valore_stimato")) & "</td><td>&nbsp;</td><td>&nbsp;</td>"
                        curAnnoN = curAnnoN + dstList.Tables(0).Rows(lngCountRow).Item("valore_stimato")
                    Case lngCurrAnno + 1
                        strList = strList & "<td>&nbsp;</td><td align=""right"">" & GetMoneyForUser(dstList.Tables(0).Rows(lngCountRow).Item("valore_stimato")) & "</td><td>&nbsp;</td>"
                        curAnnoN1 = curAnnoN1 + dstList.Tables(0).Rows(lngCountRow).Item("valore_stimato")
                    Case lngCurrAnno + 2
                        strList = strList & "<td>&nbsp;</td><td>&nbsp;</td><td align=""right"">" & GetMoneyForUser(dstList.Tables(0).Rows(lngCountRow).Item("valore_stimato")) & "</td>"
                        curAnnoN2 = curAnnoN2 + dstList.Tables(0).Rows(lngCountRow).Item("valore_stimato")
                End Select

                lngCountRow = lngCountRow + 1
            End While

            ' The totals row keeps the header's seven columns: three blank, TOTALE under Piena
            ' proprietà, then one total per year.
            strList = strList & "<tr><td colspan=""3"">&nbsp;</td>" & _
                                "<td align=""right"">TOTALE</td><td align=""right"">" & GetMoneyForUser(curAnnoN) & "</td>" & _
                                "<td align=""right"">" & GetMoneyForUser(curAnnoN1) & "</td>" & _
                                "<td align=""right"">" & GetMoneyForUser(curAnnoN2) & "</td>" & _
                                "</tr></table>"
        End If

        ' Replace simbols
        GetList = GetStringForHTML(strList)

        Exit Function

' On error the rows built so far are returned without the GetStringForHTML pass, so the page still
' shows them.
ERR_GetList:
        ShowErr(Err.Number, "FPrintBeniImm.GetList", Err.Description)
        GetList = strList
    End Function

    ''' <summary>
    ''' Removes the print file this form wrote. File.Delete does not raise for a missing file, and
    ''' other failures go to ShowErr.
    ''' </summary>
    Private Sub FPrintBeniImm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        On Error GoTo ERR_FPrintBeniImm_Closed

        ' Delete print file
        System.IO.File.Delete(m_curr_file_path)

        Exit Sub

ERR_FPrintBeniImm_Closed:
        ShowErr(Err.Number, "FPrintBeniImm.FPrintBeniImm_Closed", Err.Description)
    End Sub
End Class
