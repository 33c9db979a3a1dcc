' Imports a three-year programme in the older XML format into the current programme m_curr_pt,
' through CImport_1_0_7_DL. FImport creates it with the document text, which is kept in m_strXML
' and parsed anew by each step. The work starts on the form's first GotFocus, in this order.
' VerifyXml checks the file's year against the programme's, ResetProgrammazione clears the
' programme, InsQuadroRisorse writes the resource table, and InsInterventi writes each
' intervention with its optional yearly record and real-estate items while a progress bar fills.
' Every helper re-raises its errors, so any failure reaches the GotFocus handler, which reports it
' and closes without answering OK.
Imports XML = System.Xml

Public Class FImport_1_0_7

    ''' <summary>
    ''' This constructor sets neither the data layer nor the XML text; the import path needs the
    ''' constructor that takes the XML.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        'Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent()

    End Sub

    ''' <summary>
    ''' Data layer that runs every read and write of the import; it is created in the XML
    ''' constructor.
    ''' </summary>
    Private m_objDatalayer As CImport_1_0_7_DL
    ''' <summary>
    ''' Whole source document as text, exactly as FImport passed it; each step reloads it into its
    ''' own XmlDocument.
    ''' </summary>
    Private m_strXML As String

    ''' <summary>
    ''' FImport passes the document's InnerXml. An error while creating the data layer is re-raised
    ''' to the caller.
    ''' </summary>
    Public Sub New(ByVal strXML As String)
        MyBase.New()
        On Error GoTo errHandler
        m_objDatalayer = New CImport_1_0_7_DL
        m_strXML = strXML

        Exit Sub
errHandler:
        ' Err.Raise with the same number, source and description passes the error on to the caller
        ' unchanged. The helpers below all end this way, so errors collect in the GotFocus
        ' handler.
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub

    ''' <summary>
    ''' Clears the data of the given programme through the data layer before anything new is
    ''' written.
    ''' </summary>
    Private Sub ResetProgrammazione(ByVal lngPtID As Long)
        On Error GoTo errHandler
        Dim lngRes As Long = m_objDatalayer.ResetProgrammazione(lngPtID)

        Exit Sub
errHandler:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub

    ''' <summary>
    ''' Returns True only when three things hold: the text parses, it holds exactly one
    ''' anno_elenco_annuale, and that year equals the one the data layer gives for lngPtID.
    ''' </summary>
    Private Function VerifyXml(ByVal lngPtID As Long, ByVal strXml As String) As Boolean
        On Error GoTo errHandler
        Dim blnRes As Boolean = True

        Dim oDomDoc As New XML.XmlDocument
        oDomDoc.XmlResolver = Nothing

        ' Parse errors are caught here instead of jumping to errHandler. blnRes becomes False and
        ' nothing sets it back to True, so a parse failure always ends in False.
        On Error Resume Next
        oDomDoc.LoadXml(strXml)
        If Err.Number <> 0 Then
            blnRes = False
        End If
        On Error GoTo errHandler

        ' Zero or several year nodes both reject the file. For example, two elements named
        ' anno_elenco_annuale anywhere in the document give a count of 2.
        If oDomDoc.SelectNodes("//anno_elenco_annuale").Count <> 1 Then
            blnRes = False
            oDomDoc = Nothing

            VerifyXml = blnRes

            Exit Function
        End If

        Dim strAnno As String = oDomDoc.SelectSingleNode("//anno_elenco_annuale").InnerText
        Dim lngAnno As Long = m_objDatalayer.GetAnnoByPTId(lngPtID)
        ' CLng raises on non-numeric year text, which errHandler re-raises instead of returning
        ' False. A file year that differs from the programme year by even one returns False.
        If lngAnno <> CLng(strAnno) Then
            blnRes = False
            oDomDoc = Nothing

            VerifyXml = blnRes

            Exit Function
        End If

        oDomDoc = Nothing
        VerifyXml = blnRes

        Exit Function
errHandler:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    ''' <summary>
    ''' Reads the decimal separator recorded in setup_info and uses it to convert the 27 amounts of
    ''' quadro_risorse. It then stores them in one call.
    ''' </summary>
    Private Sub InsQuadroRisorse(ByVal lngPtID As Long, ByVal strXml As String)
        On Error GoTo errHandler
        Dim lngRes As Long
        Dim oDomDoc As New XML.XmlDocument
        Dim strSysDecSeparator As String
        Dim strDbDecSeparator As String

        oDomDoc.XmlResolver = Nothing
        oDomDoc.LoadXml(strXml)

        ' A missing setup_info raises before any amount is read. The programme has already been
        ' reset by then, so it is left without imported data.
        If oDomDoc.SelectNodes("//setup_info").Count > 0 Then
            ' If setup_info exists but lacks either separator node, InnerText on Nothing raises
            ' and errHandler re-raises it.
            strSysDecSeparator = oDomDoc.SelectSingleNode("//setup_info/sys_dec_separator").InnerText
            strDbDecSeparator = oDomDoc.SelectSingleNode("//setup_info/db_dec_separator").InnerText
        Else
            Err.Raise(-141414, "LLPP_ProgManager.CImportXML.InsQuadroRisorse", "Informazioni di setup mancanti.")
        End If

        If oDomDoc.SelectNodes("//quadro_risorse").Count > 0 Then
            ' Each amount is converted by GetMoneyFromStringToDec with the file's
            ' sys_dec_separator. All arguments are evaluated before the call, so a missing element
            ' among the 27 raises before anything is stored.
            lngRes = insModQuadroRisorse(lngPtID, _
                            GetMoneyFromStringToDec(oDomDoc.SelectSingleNode("//quadro_risorse/imp_vincolato_1").InnerText, strSysDecSeparator), _
                            GetMoneyFromStringToDec(oDomDoc.SelectSingleNode("//quadro_risorse/imp_vincolato_2").InnerText, strSysDecSeparator), _
                            GetMoneyFromStringToDec(oDomDoc.SelectSingleNode("//quadro_risorse/imp_vincolato_3").InnerText, strSysDecSeparator), _
                            GetMoneyFromStringToDec(oDomDoc.SelectSingleNode("//quadro_risorse/imp_vincolato_totale").InnerText, strSysDecSeparator), _
                            GetMoneyFromStringToDec(oDomDoc.SelectSingleNode("//quadro_risorse/imp_mutuo_1").InnerText, strSysDecSeparator), _
                            GetMoneyFromStringToDec(oDomDoc.SelectSingleNode("//quadro_risorse/imp_mutuo_2").InnerText, strSysDecSeparator), _
                            GetMoneyFromStringToDec(oDomDoc.SelectSingleNode("//quadro_risorse/imp_mutuo_3").InnerText, strSysDecSeparator), _
                            GetMoneyFromStringToDec(oDomDoc.SelectSingleNode("//quadro_risorse/imp_mutuo_totale").InnerText, strSysDecSeparator), _
                            GetMoneyFromStringToDec(oDomDoc.SelectSingleNode("//quadro_risorse/imp_capitali_privati_1").InnerText, strSysDecSeparator), _
                            GetMoneyFromStringToDec(oDomDoc.SelectSingleNode("//quadro_risorse/imp_capitali_privati_2").InnerText, strSysDecSeparator), _
                            GetMoneyFromStringToDec(oDomDoc.SelectSingleNode("//quadro_risorse/imp_capitali_privati_3").InnerText, strSysDecSeparator), _
                            GetMoneyFromStringToDec(oDomDoc.SelectSingleNode("//quadro_risorse/imp_capitali_privati_totale").InnerText, strSysDecSeparator), _
                            GetMoneyFromStringToDec(oDomDoc.SelectSingleNode("//quadro_risorse/imp_trasf_immob_1").InnerText, strSysDecSeparator), _
                            GetMoneyFromStringToDec(oDomDoc.SelectSingleNode("//quadro_risorse/imp_trasf_immob_2").InnerText, strSysDecSeparator), _
                            GetMoneyFromStringToDec(oDomDoc.SelectSingleNode("//quadro_risorse/imp_trasf_immob_3").InnerText, strSysDecSeparator), _
                            GetMoneyFromStringToDec(oDomDoc.SelectSingleNode("//quadro_risorse/imp_trasf_immob_totale").InnerText, strSysDecSeparator), _
                            GetMoneyFromStringToDec(oDomDoc.SelectSingleNode("//quadro_risorse/imp_stanz_bilancio_1").InnerText, strSysDecSeparator), _
                            GetMoneyFromStringToDec(oDomDoc.SelectSingleNode("//quadro_risorse/imp_stanz_bilancio_2").InnerText, strSysDecSeparator), _
                            GetMoneyFromStringToDec(oDomDoc.SelectSingleNode("//quadro_risorse/imp_stanz_bilancio_3").InnerText, strSysDecSeparator), _
                            GetMoneyFromStringToDec(oDomDoc.SelectSingleNode("//quadro_risorse/imp_stanz_bilancio_totale").InnerText, strSysDecSeparator), _
                            GetMoneyFromStringToDec(oDomDoc.SelectSingleNode("//quadro_risorse/imp_altro_1").InnerText, strSysDecSeparator), _
                            GetMoneyFromStringToDec(oDomDoc.SelectSingleNode("//quadro_risorse/imp_altro_2").InnerText, strSysDecSeparator), _
                            GetMoneyFromStringToDec(oDomDoc.SelectSingleNode("//quadro_risorse/imp_altro_3").InnerText, strSysDecSeparator), _
                            GetMoneyFromStringToDec(oDomDoc.SelectSingleNode("//quadro_risorse/imp_altro_totale").InnerText, strSysDecSeparator), _
                            GetMoneyFromStringToDec(oDomDoc.SelectSingleNode("//quadro_risorse/imp_1_totale").InnerText, strSysDecSeparator), _
                            GetMoneyFromStringToDec(oDomDoc.SelectSingleNode("//quadro_risorse/imp_2_totale").InnerText, strSysDecSeparator), _
                            GetMoneyFromStringToDec(oDomDoc.SelectSingleNode("//quadro_risorse/imp_3_totale").InnerText, strSysDecSeparator))
        Else
            Err.Raise(-161616, "LLPP_ProgManager.CImportXML.InsQuadroRisorse", "Quadro risorse mancante.")
        End If

        oDomDoc = Nothing

        Exit Sub
errHandler:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub

    ''' <summary>
    ''' Passes the 27 amounts unchanged, in the same order, to the data layer and returns its
    ''' result.
    ''' </summary>
    Private Function insModQuadroRisorse(ByVal lngPtId As Long, _
                                    ByVal imp_vincolato_1 As Decimal, _
                                    ByVal imp_vincolato_2 As Decimal, _
                                    ByVal imp_vincolato_3 As Decimal, _
                                    ByVal imp_vincolato_totale As Decimal, _
                                    ByVal imp_mutuo_1 As Decimal, _
                                    ByVal imp_mutuo_2 As Decimal, _
                                    ByVal imp_mutuo_3 As Decimal, _
                                    ByVal imp_mutuo_totale As Decimal, _
                                    ByVal imp_capitali_privati_1 As Decimal, _
                                    ByVal imp_capitali_privati_2 As Decimal, _
                                    ByVal imp_capitali_privati_3 As Decimal, _
                                    ByVal imp_capitali_privati_totale As Decimal, _
                                    ByVal imp_trasf_immob_1 As Decimal, _
                                    ByVal imp_trasf_immob_2 As Decimal, _
                                    ByVal imp_trasf_immob_3 As Decimal, _
                                    ByVal imp_trasf_immob_totale As Decimal, _
                                    ByVal imp_stanz_bilancio_1 As Decimal, _
                                    ByVal imp_stanz_bilancio_2 As Decimal, _
                                    ByVal imp_stanz_bilancio_3 As Decimal, _
                                    ByVal imp_stanz_bilancio_totale As Decimal, _
                                    ByVal imp_altro_1 As Decimal, _
                                    ByVal imp_altro_2 As Decimal, _
                                    ByVal imp_altro_3 As Decimal, _
                                    ByVal imp_altro_totale As Decimal, _
                                    ByVal imp_1_totale As Decimal, _
                                    ByVal imp_2_totale As Decimal, _
                                    ByVal imp_3_totale As Decimal) As Long
        On Error GoTo errHandler

        insModQuadroRisorse = m_objDatalayer.insModQuadroRisorse(lngPtId, _
                                    imp_vincolato_1, _
                                    imp_vincolato_2, _
                                    imp_vincolato_3, _
                                    imp_vincolato_totale, _
                                    imp_mutuo_1, _
                                    imp_mutuo_2, _
                                    imp_mutuo_3, _
                                    imp_mutuo_totale, _
                                    imp_capitali_privati_1, _
                                    imp_capitali_privati_2, _
                                    imp_capitali_privati_3, _
                                    imp_capitali_privati_totale, _
                                    imp_trasf_immob_1, _
                                    imp_trasf_immob_2, _
                                    imp_trasf_immob_3, _
                                    imp_trasf_immob_totale, _
                                    imp_stanz_bilancio_1, _
                                    imp_stanz_bilancio_2, _
                                    imp_stanz_bilancio_3, _
                                    imp_stanz_bilancio_totale, _
                                    imp_altro_1, _
                                    imp_altro_2, _
                                    imp_altro_3, _
                                    imp_altro_totale, _
                                    imp_1_totale, _
                                    imp_2_totale, _
                                    imp_3_totale)

        Exit Function
errHandler:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    ''' <summary>
    ''' Writes each intervento under interventi_triennali in document order, together with its
    ''' optional intervento_annuale and its bene items. The form is reshaped into a small progress
    ''' window first.
    ''' </summary>
    Private Sub InsInterventi(ByVal lngPtID As Long, ByVal strXml As String)
        On Error GoTo errHandler
        Dim lngRes As Long

        Dim oDomDoc As New XML.XmlDocument

        Dim strSysDecSeparator As String
        Dim strDbDecSeparator As String

        oDomDoc.XmlResolver = Nothing
        oDomDoc.LoadXml(strXml)

        ' Same setup_info rule as InsQuadroRisorse. Here the separator converts costo_stimato,
        ' imp_capitale_privato and valore_stimato.
        If oDomDoc.SelectNodes("//setup_info").Count > 0 Then
            strSysDecSeparator = oDomDoc.SelectSingleNode("//setup_info/sys_dec_separator").InnerText
            strDbDecSeparator = oDomDoc.SelectSingleNode("//setup_info/db_dec_separator").InnerText
        Else
            Err.Raise(-141414, "FImport_1_0_7.InsInterventi", "Informazioni di setup mancanti.")
        End If

        Dim prbProgresso As New ProgressBar
        ' The layout is built in code. The form becomes 448 by 61 with no control box, so it
        ' offers no close button while the loop runs.
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(448, 61)
        Me.ControlBox = False
        Me.Name = "FImport_1_0_7"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Importazione in corso..."
        'ProgressBar2
        prbProgresso.Location = New System.Drawing.Point(16, 16)
        prbProgresso.Name = "ProgressBar2"
        prbProgresso.Size = New System.Drawing.Size(416, 23)
        prbProgresso.TabIndex = 1
        Me.Controls.Add(prbProgresso)


        prbProgresso.Visible = True

        ' A missing interventi_triennali raises after the resource table has already been stored,
        ' and that table stays in the programme.
        If oDomDoc.SelectNodes("//interventi_triennali").Count > 0 Then

            ' Maximum equals the number of intervento nodes and each pass adds one to Value. With
            ' 3 interventions the values go 1, 2, 3 and the bar is full after the last.
            prbProgresso.Maximum = oDomDoc.SelectNodes("//interventi_triennali/intervento").Count

            For Each oIntTrienn_Node As XML.XmlNode In oDomDoc.SelectNodes("//interventi_triennali/intervento")
                ' lngNProg goes in as 0 and is passed ByRef to insIntTrienn, along with 0 as the
                ' intervention id. Whatever value it holds after that call is the key that links
                ' the yearly record and the real-estate items below to this intervention.
                Dim lngNProg As Long = 0
                Dim lngIntTriennId As Long = insIntTrienn(lngPtID, 0, lngNProg, _
                    oIntTrienn_Node.SelectSingleNode("./cod_interv_amm").InnerText, _
                    oIntTrienn_Node.SelectSingleNode("./anno_intervento").InnerText, _
                    oIntTrienn_Node.SelectSingleNode("./localizzazione_cod_istat").InnerText, _
                    oIntTrienn_Node.SelectSingleNode("./descrizione_interv").InnerText, _
                    CLng(oIntTrienn_Node.SelectSingleNode("./tipo_opera").InnerText), _
                    CLng(oIntTrienn_Node.SelectSingleNode("./id_categoria").InnerText), _
                    GetMoneyFromStringToDec(oIntTrienn_Node.SelectSingleNode("./costo_stimato").InnerText, strSysDecSeparator), _
                    oIntTrienn_Node.SelectSingleNode("./trasf_immob_flag").InnerText, _
                    CLng(oIntTrienn_Node.SelectSingleNode("./tipo_apporto_capitale").InnerText), _
                    GetMoneyFromStringToDec(oIntTrienn_Node.SelectSingleNode("./imp_capitale_privato").InnerText, strSysDecSeparator))

                Dim lngIdRproc As Long
                ' intervento_annuale is optional. When it is present, the responsible person from
                ' cf_rproc, nome_rproc and cognome_rproc is stored first, because that id goes
                ' into the yearly record.
                If oIntTrienn_Node.SelectNodes("./intervento_annuale").Count > 0 Then
                    lngIdRproc = m_objDatalayer.InsRproc(oIntTrienn_Node.SelectSingleNode("./intervento_annuale/cf_rproc").InnerText, _
                                            oIntTrienn_Node.SelectSingleNode("./intervento_annuale/nome_rproc").InnerText, _
                                            oIntTrienn_Node.SelectSingleNode("./intervento_annuale/cognome_rproc").InnerText)

                    lngRes = InsIntAnnuale(lngPtID, lngNProg, _
                                    oIntTrienn_Node.SelectSingleNode("./intervento_annuale/conf_urbanistica").InnerText, _
                                    oIntTrienn_Node.SelectSingleNode("./intervento_annuale/conf_ambientale").InnerText, _
                                    CLng(oIntTrienn_Node.SelectSingleNode("./intervento_annuale/stato_progettazione").InnerText), _
                                    CLng(oIntTrienn_Node.SelectSingleNode("./intervento_annuale/finalita").InnerText), _
                                    CLng(oIntTrienn_Node.SelectSingleNode("./intervento_annuale/priorita").InnerText), _
                                    oIntTrienn_Node.SelectSingleNode("./intervento_annuale/trim_inizio_lav").InnerText, _
                                    oIntTrienn_Node.SelectSingleNode("./intervento_annuale/anno_inizio_lav").InnerText, _
                                    oIntTrienn_Node.SelectSingleNode("./intervento_annuale/trim_fine_lav").InnerText, _
                                    oIntTrienn_Node.SelectSingleNode("./intervento_annuale/anno_fine_lav").InnerText, _
                                    lngIdRproc)
                End If

                ' ".//" matches bene items under beni_immobili at any depth within this
                ' intervention, not only as direct children.
                If oIntTrienn_Node.SelectNodes(".//beni_immobili/bene").Count > 0 Then
                    Dim oBenImm_Node As XML.XmlNode
                    For Each oBenImm_Node In oIntTrienn_Node.SelectNodes(".//beni_immobili/bene")
                        ' 0 is passed as the item id, and lngNProg ties the item to its
                        ' intervention.
                        lngRes = InsBeneImm(0, lngPtID, lngNProg, _
                                    oBenImm_Node.SelectSingleNode("./desc_immobile").InnerText, _
                                    oBenImm_Node.SelectSingleNode("./piena_proprieta").InnerText, _
                                    oBenImm_Node.SelectSingleNode("./solo_superficie").InnerText, _
                                    GetMoneyFromStringToDec(oBenImm_Node.SelectSingleNode("./valore_stimato").InnerText, strSysDecSeparator), _
                                    oBenImm_Node.SelectSingleNode("./annualita").InnerText)
                    Next
                End If

                prbProgresso.Value += 1

                ' Pauses SLEEP_TIME_IMP_INT milliseconds after each intervention, so the total
                ' wait grows with their count: 50 interventions pause 50 times.
                System.Threading.Thread.Sleep(SLEEP_TIME_IMP_INT)
            Next
        Else
            Err.Raise(-161616, "FImport_1_0_7.InsInterventi", "Interventi triennali mancanti.")
        End If

        oDomDoc = Nothing

        Exit Sub
errHandler:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub

    ''' <summary>
    ''' Forwards every field to the data layer. lngNProgressivo stays ByRef, so any change made
    ''' through the data layer's parameter reaches InsInterventi.
    ''' </summary>
    Private Function insIntTrienn(ByVal lngPtID As Long, _
            ByVal lngIntTriennID As Long, _
            ByRef lngNProgressivo As Long, _
            ByVal strCodIntAmm As String, _
            ByVal strAnnoInterv As String, _
            ByVal strCodIstat As String, _
            ByVal strDescInterv As String, _
            ByVal lngTipoOpera As Long, _
            ByVal lngIdCat As Long, _
            ByVal decCostoStim As Decimal, _
            ByVal strTrafImmob As String, _
            ByVal lngTipoAppCap As Long, _
            ByVal decImpCapPriv As Decimal) As Long

        On Error GoTo errHandler
        insIntTrienn = m_objDatalayer.insIntTrienn(lngPtID, _
            lngIntTriennID, lngNProgressivo, strCodIntAmm, _
            strAnnoInterv, strCodIstat, strDescInterv, _
            lngTipoOpera, lngIdCat, decCostoStim, strTrafImmob, _
            lngTipoAppCap, decImpCapPriv)

        Exit Function
errHandler:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    ''' <summary>
    ''' Forwards the yearly-record fields to the data layer's InsIntAnn under the same programme and
    ''' progressive number. The trimester and year fields stay as text from the file.
    ''' </summary>
    Private Function InsIntAnnuale(ByVal lngPtId As Long, _
                             ByVal n_progressivo As Long, _
                             ByVal conf_urbanistica As String, _
                             ByVal conf_ambientale As String, _
                             ByVal stato_progettazione As Long, _
                             ByVal finalita As Long, _
                             ByVal priorita As Long, _
                             ByVal trim_inizio_lav As String, _
                             ByVal anno_inizio_lav As String, _
                             ByVal trim_fine_lav As String, _
                             ByVal anno_fine_lav As String, _
                             ByVal id_rproc As Long) As Long

        On Error GoTo errHandler
        InsIntAnnuale = m_objDatalayer.InsIntAnn(lngPtId, _
            n_progressivo, _
            conf_urbanistica, _
            conf_ambientale, _
            stato_progettazione, _
            finalita, _
            priorita, _
            trim_inizio_lav, _
            anno_inizio_lav, _
            trim_fine_lav, _
            anno_fine_lav, _
            id_rproc)

        Exit Function
errHandler:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    ''' <summary>
    ''' Reorders its arguments for the data layer: programme and progressive number come first, then
    ''' the item id.
    ''' </summary>
    Private Function InsBeneImm(ByVal lngBeniImmID As Long, _
                                ByVal lngPtID As Long, _
                                ByVal lngNProgIntTriennID As Long, _
                                ByVal strDescImmobile As String, _
                                ByVal strPienaPropr As String, _
                                ByVal strSoloSup As String, _
                                ByVal decValoreStimato As Decimal, _
                                ByVal strAnnualita As String) As Long

        On Error GoTo errHandler
        InsBeneImm = m_objDatalayer.InsBeneImm(lngPtID, lngNProgIntTriennID, _
                lngBeniImmID, strDescImmobile, strPienaPropr, _
                strSoloSup, decValoreStimato, strAnnualita)

        Exit Function
errHandler:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    ''' <summary>
    ''' Runs the whole import the first time the form has focus. The check comes before the
    ''' reset, so a rejected file leaves the programme as it was.
    ''' </summary>
    Private Sub FImport_1_0_7_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        ' The helpers all re-raise, so any error during verification, reset or insertion lands in
        ' errHandler.
        On Error GoTo errHandler

        ' Focus comes back when a message box closes: the import must not start again.
        RemoveHandler MyBase.GotFocus, AddressOf FImport_1_0_7_GotFocus

        ' On a rejected file the form closes, as it does after an error.
        If Not VerifyXml(m_curr_pt, m_strXML) Then
            ShowErr(-151515, "FImport_1_0_7.ImportPt", "File XML non corretto.")
            Me.Close()
            Exit Sub
        End If

        'cancello tutti i dati della programmazione da importare
        ResetProgrammazione(m_curr_pt)

        ' The resource table is written before the interventions. A failure in either leaves
        ' whatever was written so far, since the programme was already reset and nothing here
        ' undoes it.
        InsQuadroRisorse(m_curr_pt, m_strXML)
        InsInterventi(m_curr_pt, m_strXML)

        ' Only a completed import answers OK, which FImport takes for its message.
        Me.DialogResult = DialogResult.OK
        Me.Close()

        Exit Sub
errHandler:
        ' After an error DialogResult is not set to OK, so closing makes ShowDialog in FImport
        ' return Cancel and no completion message appears.
        ShowErr(Err.Number, Err.Source, Err.Description)
        Me.Close()
    End Sub
End Class
