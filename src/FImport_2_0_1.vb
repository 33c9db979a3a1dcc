' Imports an XML export of a works programme into the data layer for the current programme, inside
' a form that shows progress while it runs. The four-argument constructor only stores the expected
' tax code, body id, administration id and the XML text, and creates the data layer. The work
' starts when the form first gets focus, in a fixed order: verify, reset, notes, resource table,
' works. Each step parses m_strXML again from the start. Helper errors are re-raised unchanged up
' to the GotFocus handler, which shows them and closes the form.
Imports System.Xml

Public Class FImport_2_0_1

    ''' <summary>
    ''' Leaves the data layer and the import fields unset; only the four-argument constructor
    ''' prepares the form for an import.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        'Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent
    End Sub

    ''' <summary>
    ''' Data layer used by every step: it is read in VerifyXml and written by the reset and insert
    ''' methods, and it is created once in the four-argument constructor.
    ''' </summary>
    Dim m_objDatalayer As CImport_2_0_1_DL
    ''' <summary>
    ''' Tax code the caller expects; VerifyXml compares it with the one the data layer holds for
    ''' m_lngAmmID.
    ''' </summary>
    Dim m_strAmmCodFisc As String
    ''' <summary>
    ''' Body id the caller expects; VerifyXml compares it with the one the data layer holds for
    ''' m_lngAmmID.
    ''' </summary>
    Dim m_lngIdEnte As Long
    Dim m_lngAmmID As Long
    ''' <summary>
    ''' The whole export as text; it is kept as a string and parsed separately by VerifyXml and by
    ''' each insert method.
    ''' </summary>
    Dim m_strXML As String

    ''' <summary>
    ''' Does not call InitializeComponent; the form's size, title and progress bar are set in code
    ''' inside InsInterventi. Nothing is parsed or written here, and any error while creating the
    ''' data layer is re-raised to the caller of New with its original number, source and
    ''' description.
    ''' </summary>
    Public Sub New(ByVal strAmmCodFisc As String, ByVal lngIdEnte As Long, ByVal lngAmmID As Long, ByVal strXML As String)
        MyBase.New()

        On Error GoTo ErrorHandler

        m_objDatalayer = New CImport_2_0_1_DL()
        m_strAmmCodFisc = strAmmCodFisc
        m_lngIdEnte = lngIdEnte
        m_lngAmmID = lngAmmID
        m_strXML = strXML

        Exit Sub

ErrorHandler:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub

    ''' <summary>
    ''' Empties the stored programme lngPtID through the data layer. GotFocus calls it only after
    ''' VerifyXml succeeds and before any insert, so the imported rows go into an emptied programme.
    ''' </summary>
    Private Sub ResetProgrammazione(ByVal lngPtID As Long)

        On Error GoTo ErrorHandler

        Dim lngRes As Long

        lngRes = m_objDatalayer.ResetProgrammazione(lngPtID)

        Exit Sub

ErrorHandler:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub

    ''' <summary>
    ''' The tax code and body id compared here come from the data layer for lngAmmID, not from
    ''' the file. Only the year is read from the XML. Returns False on any
    ''' mismatch and re-raises unexpected errors.
    ''' </summary>
    Private Function VerifyXml(ByVal lngPtID As Long, ByVal strAmmCodFisc As String, ByVal lngIdEnte As Long, ByVal lngAmmID As Long, ByVal strXml As String) As Boolean

        ' Returns False at the first failed check, in this order: parse, year element count, year,
        ' tax code, body id.
        On Error GoTo ErrorHandler

        Dim objXmlDoc As System.Xml.XmlDocument
        Dim strAnnoXML, strCodFiscAmm As String
        Dim lngIdEnteAmm, lngAnnoPT As Long
        Dim bRetVal As Boolean

        ' Starts as True, and no later line sets it back to True, so any check that sets it to
        ' False decides the result.
        bRetVal = True
        objXmlDoc = New System.Xml.XmlDocument
        ' With no resolver, LoadXml does not fetch external resources such as DTDs or external
        ' entities named in the text.
        objXmlDoc.XmlResolver = Nothing

        'verifica correttezza xml
        On Error Resume Next
        ' Under Resume Next, malformed text does not raise; bRetVal becomes False and stays False
        ' whatever the following checks find.
        objXmlDoc.LoadXml(strXml)
        If Err.Number <> 0 Then
            bRetVal = False
        End If
        On Error GoTo ErrorHandler

        ' Requires exactly one anno_elenco_annuale anywhere in the document; zero or two
        ' occurrences both return False.
        If objXmlDoc.SelectNodes("//anno_elenco_annuale").Count <> 1 Then
            bRetVal = False
            objXmlDoc = Nothing
            Return bRetVal
        End If

        'verifica coerenza programmazione
        strAnnoXML = objXmlDoc.SelectSingleNode("//anno_elenco_annuale").InnerText
        ' All three data-layer reads run before any comparison, so an error in any of them is
        ' raised even when the year alone would have failed.
        lngAnnoPT = m_objDatalayer.GetAnnoByPTId(lngPtID)
        strCodFiscAmm = m_objDatalayer.GetAmmCodFisc(lngAmmID)
        lngIdEnteAmm = CLng(m_objDatalayer.GetAmmEnteID(lngAmmID))

        ' CLng turns the XML text into a number, so "0012" matches a stored 12. Text that is not
        ' numeric makes CLng raise; that error goes through ErrorHandler to GotFocus and is shown
        ' there in place of the File XML non corretto message.
        If lngAnnoPT <> CLng(strAnnoXML) Then
            bRetVal = False
            objXmlDoc = Nothing
            Return bRetVal
        End If

        ' Compares the stored tax code for the administration with the one passed by the caller,
        ' as plain strings.
        If strCodFiscAmm <> strAmmCodFisc Then
            bRetVal = False
            objXmlDoc = Nothing
            Return bRetVal
        End If

        If lngIdEnteAmm <> lngIdEnte Then
            bRetVal = False
            objXmlDoc = Nothing
            Return bRetVal
        End If

        objXmlDoc = Nothing
        Return bRetVal

ErrorHandler:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    ''' <summary>
    ''' Writes the single resource table of programme lngPtID, reading each amount from
    ''' quadro_risorse and converting it with the system decimal separator found in setup_info.
    ''' </summary>
    Private Sub InsQuadroRisorse(ByVal lngPtID As Long, ByVal strXml As String)

        On Error GoTo ErrorHandler

        Dim lngRet As Long
        Dim objXmlDoc As XmlDocument
        Dim strSepDecimaleSistema As String
        Dim strSepDecimaleDB As String

        objXmlDoc = New XmlDocument
        objXmlDoc.XmlResolver = Nothing
        objXmlDoc.LoadXml(strXml)

        ' Only the presence of setup_info is tested. If its sys_dec_separator child is missing,
        ' SelectSingleNode returns Nothing and the InnerText access raises, which is re-raised
        ' like any other error.
        If objXmlDoc.SelectNodes("//setup_info").Count > 0 Then
            strSepDecimaleSistema = objXmlDoc.SelectSingleNode("//setup_info/sys_dec_separator").InnerText
            strSepDecimaleDB = objXmlDoc.SelectSingleNode("//setup_info/db_dec_separator").InnerText
            'usiamo solo il separatore per la parte decimale; non ci interessa usare quello delle migliaia
        Else
            ' Raised inside the On Error GoTo region, so it passes through ErrorHandler and
            ' reaches the caller with this same number, source and text.
            Err.Raise(-141414, "CImport_2_0_1.InsQuadroRisorse", "Informazioni di setup mancanti.")
        End If


        If objXmlDoc.SelectNodes("//quadro_risorse").Count > 0 Then
            ' Passes 27 amounts by position, so the order must match the data layer's signature.
            ' It is four values for each of six sources (years 1, 2, 3, then their total),
            ' followed by the three yearly totals. All totals are taken from the file as they are,
            ' not summed here.
            lngRet = m_objDatalayer.InsQuadroRisorse(lngPtID, _
                                                     GetMoneyFromStringToDec(objXmlDoc.SelectSingleNode("//quadro_risorse/imp_vincolato_1").InnerText, strSepDecimaleSistema), _
                                                     GetMoneyFromStringToDec(objXmlDoc.SelectSingleNode("//quadro_risorse/imp_vincolato_2").InnerText, strSepDecimaleSistema), _
                                                     GetMoneyFromStringToDec(objXmlDoc.SelectSingleNode("//quadro_risorse/imp_vincolato_3").InnerText, strSepDecimaleSistema), _
                                                     GetMoneyFromStringToDec(objXmlDoc.SelectSingleNode("//quadro_risorse/imp_vincolato_totale").InnerText, strSepDecimaleSistema), _
                                                     GetMoneyFromStringToDec(objXmlDoc.SelectSingleNode("//quadro_risorse/imp_mutuo_1").InnerText, strSepDecimaleSistema), _
                                                     GetMoneyFromStringToDec(objXmlDoc.SelectSingleNode("//quadro_risorse/imp_mutuo_2").InnerText, strSepDecimaleSistema), _
                                                     GetMoneyFromStringToDec(objXmlDoc.SelectSingleNode("//quadro_risorse/imp_mutuo_3").InnerText, strSepDecimaleSistema), _
                                                     GetMoneyFromStringToDec(objXmlDoc.SelectSingleNode("//quadro_risorse/imp_mutuo_totale").InnerText, strSepDecimaleSistema), _
                                                     GetMoneyFromStringToDec(objXmlDoc.SelectSingleNode("//quadro_risorse/imp_capitali_privati_1").InnerText, strSepDecimaleSistema), _
                                                     GetMoneyFromStringToDec(objXmlDoc.SelectSingleNode("//quadro_risorse/imp_capitali_privati_2").InnerText, strSepDecimaleSistema), _
                                                     GetMoneyFromStringToDec(objXmlDoc.SelectSingleNode("//quadro_risorse/imp_capitali_privati_3").InnerText, strSepDecimaleSistema), _
                                                     GetMoneyFromStringToDec(objXmlDoc.SelectSingleNode("//quadro_risorse/imp_capitali_privati_totale").InnerText, strSepDecimaleSistema), _
                                                     GetMoneyFromStringToDec(objXmlDoc.SelectSingleNode("//quadro_risorse/imp_trasf_immob_1").InnerText, strSepDecimaleSistema), _
                                                     GetMoneyFromStringToDec(objXmlDoc.SelectSingleNode("//quadro_risorse/imp_trasf_immob_2").InnerText, strSepDecimaleSistema), _
                                                     GetMoneyFromStringToDec(objXmlDoc.SelectSingleNode("//quadro_risorse/imp_trasf_immob_3").InnerText, strSepDecimaleSistema), _
                                                     GetMoneyFromStringToDec(objXmlDoc.SelectSingleNode("//quadro_risorse/imp_trasf_immob_totale").InnerText, strSepDecimaleSistema), _
                                                     GetMoneyFromStringToDec(objXmlDoc.SelectSingleNode("//quadro_risorse/imp_stanz_bilancio_1").InnerText, strSepDecimaleSistema), _
                                                     GetMoneyFromStringToDec(objXmlDoc.SelectSingleNode("//quadro_risorse/imp_stanz_bilancio_2").InnerText, strSepDecimaleSistema), _
                                                     GetMoneyFromStringToDec(objXmlDoc.SelectSingleNode("//quadro_risorse/imp_stanz_bilancio_3").InnerText, strSepDecimaleSistema), _
                                                     GetMoneyFromStringToDec(objXmlDoc.SelectSingleNode("//quadro_risorse/imp_stanz_bilancio_totale").InnerText, strSepDecimaleSistema), _
                                                     GetMoneyFromStringToDec(objXmlDoc.SelectSingleNode("//quadro_risorse/imp_altro_1").InnerText, strSepDecimaleSistema), _
                                                     GetMoneyFromStringToDec(objXmlDoc.SelectSingleNode("//quadro_risorse/imp_altro_2").InnerText, strSepDecimaleSistema), _
                                                     GetMoneyFromStringToDec(objXmlDoc.SelectSingleNode("//quadro_risorse/imp_altro_3").InnerText, strSepDecimaleSistema), _
                                                     GetMoneyFromStringToDec(objXmlDoc.SelectSingleNode("//quadro_risorse/imp_altro_totale").InnerText, strSepDecimaleSistema), _
                                                     GetMoneyFromStringToDec(objXmlDoc.SelectSingleNode("//quadro_risorse/imp_1_totale").InnerText, strSepDecimaleSistema), _
                                                     GetMoneyFromStringToDec(objXmlDoc.SelectSingleNode("//quadro_risorse/imp_2_totale").InnerText, strSepDecimaleSistema), _
                                                     GetMoneyFromStringToDec(objXmlDoc.SelectSingleNode("//quadro_risorse/imp_3_totale").InnerText, strSepDecimaleSistema))

        Else
            Err.Raise(-161616, "CImport_2_0_1.InsQuadroRisorse", "Quadro risorse mancante.")
        End If

        objXmlDoc = Nothing

        Exit Sub

ErrorHandler:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub

    ''' <summary>
    ''' Inserts every work listed under interventi_triennali. For each work it also inserts its
    ''' optional annual record, with the responsible person, and its assets, all tied to the work
    ''' through lngIntID. A progress bar advances by one for each work.
    ''' </summary>
    Private Sub InsInterventi(ByVal lngPtID As Long, ByVal strXml As String)

        On Error GoTo ErrorHandler

        Dim objXmlDoc As System.Xml.XmlDocument
        Dim objXmlNodeInt As System.Xml.XmlNode
        Dim objXmlNodeBene As System.Xml.XmlNode
        Dim lngResIntTrienn, lngResBene, lngRprocID As Long
        Dim prBarProgress As System.Windows.Forms.ProgressBar
        Dim lngIntID As Long
        Dim strSepDecimaleSistema As String
        Dim strSepDecimaleDB As String

        objXmlDoc = New XmlDocument
        objXmlDoc.XmlResolver = Nothing
        objXmlDoc.LoadXml(strXml)

        If objXmlDoc.SelectNodes("//setup_info").Count > 0 Then
            strSepDecimaleSistema = objXmlDoc.SelectSingleNode("//setup_info/sys_dec_separator").InnerText
            strSepDecimaleDB = objXmlDoc.SelectSingleNode("//setup_info/db_dec_separator").InnerText
            'usiamo solo il separatore per la parte decimale; non ci interessa usare quello delle migliaia
        Else
            Err.Raise(-141414, "CImport_2_0_1.InsInterventi", "Informazioni di setup mancanti.")
        End If

        'progress bar
        prBarProgress = New System.Windows.Forms.ProgressBar
        ' Sets the form up in code: size, title, no control box and a centred position. It then
        ' adds a progress bar before the loop, so the bar is on screen while works are inserted.
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(448, 61)
        Me.ControlBox = False
        Me.Name = "FImport_1_0_7"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Importazione in corso..."
        prBarProgress.Location = New System.Drawing.Point(16, 16)
        prBarProgress.Name = "ProgressBar2"
        prBarProgress.Size = New System.Drawing.Size(416, 23)
        prBarProgress.TabIndex = 1
        Me.Controls.Add(prBarProgress)
        prBarProgress.Visible = True

        If objXmlDoc.SelectNodes("//interventi_triennali").Count > 0 Then

            ' Maximum equals the number of works, and the loop adds 1 for each one; 40 works take
            ' the bar from 0 to 40.
            prBarProgress.Maximum = objXmlDoc.SelectNodes("//interventi_triennali/intervento").Count

            For Each objXmlNodeInt In objXmlDoc.SelectNodes("//interventi_triennali/intervento")
                ' Reset to 0 for every work before InsIntTrienn is called. The same variable is
                ' then passed to InsIntAnnuale and InsBeneImm, which link the annual record and
                ' the assets to this work.
                lngIntID = 0
                ' The CLng conversions of tipo_opera, id_categoria and tipo_apporto_capitale raise
                ' on text that is not numeric. That stops the loop midway, and nothing in this
                ' method undoes the works already inserted.
                lngResIntTrienn = m_objDatalayer.InsIntTrienn(lngPtID, _
                                                              0, _
                                                              lngIntID, _
                                                              objXmlNodeInt.SelectSingleNode("./cod_interv_amm").InnerText, _
                                                              objXmlNodeInt.SelectSingleNode("./anno_intervento").InnerText, _
                                                              objXmlNodeInt.SelectSingleNode("./localizzazione_cod_istat").InnerText, _
                                                              objXmlNodeInt.SelectSingleNode("./descrizione_interv").InnerText, _
                                                              CLng(objXmlNodeInt.SelectSingleNode("./tipo_opera").InnerText), _
                                                              CLng(objXmlNodeInt.SelectSingleNode("./id_categoria").InnerText), _
                                                              objXmlNodeInt.SelectSingleNode("./piu_annualita").InnerText, _
                                                              GetMoneyFromStringToDec(objXmlNodeInt.SelectSingleNode("./costo_stimato_1").InnerText, strSepDecimaleSistema), _
                                                              GetMoneyFromStringToDec(objXmlNodeInt.SelectSingleNode("./costo_stimato_2").InnerText, strSepDecimaleSistema), _
                                                              GetMoneyFromStringToDec(objXmlNodeInt.SelectSingleNode("./costo_stimato_3").InnerText, strSepDecimaleSistema), _
                                                              objXmlNodeInt.SelectSingleNode("./trasf_immob_flag").InnerText, _
                                                              CLng(objXmlNodeInt.SelectSingleNode("./tipo_apporto_capitale").InnerText), _
                                                              GetMoneyFromStringToDec(objXmlNodeInt.SelectSingleNode("./imp_capitale_privato").InnerText, strSepDecimaleSistema), _
                                                              objXmlNodeInt.SelectSingleNode("./has_int_annuale").InnerText)

                'interventi annuali
                'verifiche al chiamante

                If objXmlNodeInt.SelectNodes("./intervento_annuale").Count > 0 Then
                    ' The annual record is optional for each work. When it is present, the
                    ' responsible person is inserted first so that the id returned can be passed
                    ' as the last argument of InsIntAnnuale.
                    lngRprocID = m_objDatalayer.InsRproc(objXmlNodeInt.SelectSingleNode("./intervento_annuale/cf_rproc").InnerText, _
                                                         objXmlNodeInt.SelectSingleNode("./intervento_annuale/nome_rproc").InnerText, _
                                                         objXmlNodeInt.SelectSingleNode("./intervento_annuale/cognome_rproc").InnerText)

                    lngResBene = m_objDatalayer.InsIntAnnuale(lngPtID, lngIntID, _
                                                              objXmlNodeInt.SelectSingleNode("./intervento_annuale/conf_urbanistica").InnerText, _
                                                              objXmlNodeInt.SelectSingleNode("./intervento_annuale/conf_ambientale").InnerText, _
                                                              CLng(objXmlNodeInt.SelectSingleNode("./intervento_annuale/stato_progettazione").InnerText), _
                                                              CLng(objXmlNodeInt.SelectSingleNode("./intervento_annuale/finalita").InnerText), _
                                                              CLng(objXmlNodeInt.SelectSingleNode("./intervento_annuale/priorita").InnerText), _
                                                              objXmlNodeInt.SelectSingleNode("./intervento_annuale/trim_inizio_lav").InnerText, _
                                                              objXmlNodeInt.SelectSingleNode("./intervento_annuale/anno_inizio_lav").InnerText, _
                                                              objXmlNodeInt.SelectSingleNode("./intervento_annuale/trim_fine_lav").InnerText, _
                                                              objXmlNodeInt.SelectSingleNode("./intervento_annuale/anno_fine_lav").InnerText, _
                                                              lngRprocID)
                End If

                'beni
                If objXmlNodeInt.SelectNodes(".//beni_immobili/bene").Count > 0 Then
                    ' The leading ".//" searches only below the current work node, at any depth,
                    ' so each work picks up only its own assets and not those of other works.
                    For Each objXmlNodeBene In objXmlNodeInt.SelectNodes(".//beni_immobili/bene")
                        lngResBene = m_objDatalayer.InsBeneImm(lngPtID, lngIntID, 0, objXmlNodeBene.SelectSingleNode("./desc_immobile").InnerText, _
                                                               objXmlNodeBene.SelectSingleNode("./piena_proprieta").InnerText, _
                                                               objXmlNodeBene.SelectSingleNode("./solo_superficie").InnerText, _
                                                               GetMoneyFromStringToDec(objXmlNodeBene.SelectSingleNode("./valore_stimato").InnerText, strSepDecimaleSistema), _
                                                               objXmlNodeBene.SelectSingleNode("./annualita").InnerText)
                    Next
                End If

                ' Advances the bar once per work and then sleeps SLEEP_TIME_IMP_INT; the pause is
                ' repeated once for each work in the file.
                prBarProgress.Value += 1
                System.Threading.Thread.Sleep(SLEEP_TIME_IMP_INT)
            Next
        Else
            ' Reached when the file has no interventi_triennali at all. The reset, the notes and
            ' the resource table have already run by then, because GotFocus calls this step last.
            Err.Raise(-161616, "CImport_2_0_1.InsInterventi", "Interventi triennali mancanti.")
        End If

        objXmlDoc = Nothing

        Exit Sub

ErrorHandler:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub

    ''' <summary>
    ''' Writes the four note texts of programme lngPtID taken from the note element.
    ''' </summary>
    Private Sub InsNoteSchede(ByVal lngPtID As Long, ByVal strXml As String)

        On Error GoTo ErrorHandler

        Dim objXmlDoc As System.Xml.XmlDocument
        Dim lngRet As Long

        objXmlDoc = New System.Xml.XmlDocument
        objXmlDoc.XmlResolver = Nothing
        objXmlDoc.LoadXml(strXml)

        If objXmlDoc.SelectNodes("//note").Count > 0 Then
            ' The data layer gets the texts in the order scheda1, scheda2, scheda3, scheda2b, so
            ' scheda2b comes last even though its name sorts earlier.
            lngRet = m_objDatalayer.InsNoteSchede(lngPtID, _
                                                  objXmlDoc.SelectSingleNode("//note/scheda1").InnerText, _
                                                  objXmlDoc.SelectSingleNode("//note/scheda2").InnerText, _
                                                  objXmlDoc.SelectSingleNode("//note/scheda3").InnerText, _
                                                  objXmlDoc.SelectSingleNode("//note/scheda2b").InnerText)

        Else
            Err.Raise(-161616, "CImport_2_0_1.InsNoteSchede", "Note alle schede mancanti.")
        End If

        objXmlDoc = Nothing

        Exit Sub

ErrorHandler:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub

    ''' <summary>
    ''' Runs the first time the form receives focus. The order is verify, reset, notes, resources,
    ''' works. Any error raised by these steps lands in the handler below, which shows it and closes
    ''' the form.
    ''' </summary>
    Private Sub FImport_2_0_1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus

        ' m_curr_pt is the programme id passed to every step. The reset and the three inserts each
        ' read the same m_strXML.
        On Error GoTo ErrorHandler

        ' Focus comes back when a message box closes: the import must not start again.
        RemoveHandler MyBase.GotFocus, AddressOf FImport_2_0_1_GotFocus

        'verifiche preliminari su dati xml: stesso codice fiscale, ente e programmazione
        If Not VerifyXml(m_curr_pt, m_strAmmCodFisc, m_lngIdEnte, m_lngAmmID, m_strXML) Then
            ' When verification fails, the error is shown and the form closes before the stored
            ' programme is reset and before any notes, resources or works are inserted.
            ShowErr(-151515, "CImport_2_0_1.ImportPt", "File XML non corretto.")
            ' On this path DialogResult is never set, so the caller does not get OK.
            Me.Close()
            Exit Sub
        End If

        'azzeramento programmazione precedente
        ResetProgrammazione(m_curr_pt)

        'Note alle schede
        InsNoteSchede(m_curr_pt, m_strXML)

        'quadro risorse
        InsQuadroRisorse(m_curr_pt, m_strXML)

        'interventi
        InsInterventi(m_curr_pt, m_strXML)

        ' Only a completed import answers OK, which FImport takes for its message.
        Me.DialogResult = DialogResult.OK
        Me.Close()

        Exit Sub

ErrorHandler:
        ' Every error raised by the steps arrives here with its description. ShowErr gets -10 and
        ' CImport_2_0_1.ImportPt rather than the original number and source.
        ShowErr(-10, "CImport_2_0_1.ImportPt", Err.Description)
        ' If the error came after ResetProgrammazione, the programme keeps only what the completed
        ' steps wrote, and DialogResult is left unset.
        Me.Close()
    End Sub

End Class
