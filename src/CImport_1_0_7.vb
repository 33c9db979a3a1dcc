''' <summary>
''' Imports one programme's plan data from an XML string into storage, using a data-layer object
''' created in the constructor. ImportPt is the only public entry point. It checks the XML against
''' the year stored for the given id, clears the stored programme, then writes the resource table
''' and the list of interventions, and each step parses the same string into its own XmlDocument.
''' Every private method re-raises any error with its original number, source and description, so
''' failures travel up to ImportPt, which re-raises them as number -10 under its own source. Money
''' fields are converted using the decimal separator read from the setup_info element.
''' </summary>
Public Class CImport_1_0_7

    ''' <summary>
    ''' Holds the data layer that does every read and write in this class; it is set once in the
    ''' constructor and shared by all methods.
    ''' </summary>
    Private m_objDatalayer As CImport_1_0_7_DL

    Public Sub New()
        On Error GoTo ErrExit

        ' If the data layer cannot be built, the error is re-raised with its original number and
        ' source, so construction fails instead of returning an importer with no data layer.
        m_objDatalayer = New CImport_1_0_7_DL()

        Exit Sub

ErrExit:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub

    ''' <summary>
    ''' Returns 0 on success and -151515 when VerifyXml rejects the file; any other failure is
    ''' raised rather than returned.
    ''' </summary>
    Public Function ImportPt(ByVal lngPtId As Long, ByVal strXML As String) As Long
        On Error GoTo ErrExit

        ' VerifyXml returns False both for unparseable XML and for a year mismatch, so both give
        ' -151515; a year that is not a whole number instead throws inside VerifyXml and surfaces
        ' as error -10.
        If VerifyXml(lngPtId, strXML) = False Then
            ShowErr(-151515, "CImport_1_0_7.ImportPt", "File XML non corretto.")
            Return -151515
        End If

        ' This runs once the file is checked, so a file rejected by VerifyXml leaves the stored
        ' programme as it was.
        ResetProgrammazione(lngPtId)

        ' The resource table is written before the interventions; each of these raises if its
        ' section or setup_info is missing, and the handler below turns that error into -10.
        InsQuadroRisorse(lngPtId, strXML)
        InsInterventi(lngPtId, strXML)

        Return 0

ErrExit:
        ' Only the description of the original error survives, because the number and source are
        ' replaced. Callers therefore see -10 for every raised import failure and must read the
        ' text for detail.
        Err.Raise(-10, "CImport_1_0_7.ImportPt", Err.Description)
    End Function

    Private Sub ResetProgrammazione(ByVal lngPtID As Long)
        On Error GoTo ErrExit

        Dim lngRet As Long

        ' The value returned by the data-layer reset is not inspected; only an exception stops the
        ' import.
        lngRet = m_objDatalayer.ResetProgrammazione(lngPtID)

        Exit Sub

ErrExit:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub

    ''' <summary>
    ''' Returns True only when the string parses, holds exactly one anno_elenco_annuale element, and
    ''' that element's text equals the year stored for lngPtID.
    ''' </summary>
    Private Function VerifyXml(ByVal lngPtID As Long, ByVal strXml As String) As Boolean
        On Error GoTo ErrExit

        Dim lngAnnoPT As Long
        Dim oXd As System.Xml.XmlDocument
        Dim strAnnoXml As String

        VerifyXml = True
        oXd = New System.Xml.XmlDocument
        ' With no resolver, external DTDs and entities referenced by the XML are not fetched while
        ' loading.
        oXd.XmlResolver = Nothing
        ' Parse errors are caught here instead of raised; the flag is set to False and the checks
        ' below still run on the empty document.
        On Error Resume Next
        oXd.LoadXml(strXml)
        If Err.Number <> 0 Then
            VerifyXml = False
        End If
        On Error GoTo ErrExit

        ' After a failed LoadXml the document has no nodes, so this count is 0 and the function
        ' exits with False; two or more year elements also return False.
        If oXd.SelectNodes("//anno_elenco_annuale").Count <> 1 Then
            VerifyXml = False
            oXd = Nothing
            Exit Function
        End If

        strAnnoXml = oXd.SelectSingleNode("//anno_elenco_annuale").InnerText
        lngAnnoPT = m_objDatalayer.GetAnnoByPTId(lngPtID)

        ' CType throws on text that is not a whole number, which lands in ErrExit and is raised
        ' rather than returned as False. A stored year N and text N pass; any other number returns
        ' False.
        If lngAnnoPT <> CType(strAnnoXml, Long) Then
            VerifyXml = False
            oXd = Nothing
            Exit Function
        End If

        oXd = Nothing
        Exit Function

' Reached only for unexpected exceptions; the error is re-raised, so the False assigned here never
' reaches ImportPt.
ErrExit:
        VerifyXml = False
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    ''' <summary>
    ''' Reads the decimal separator, then writes all 27 resource amounts in one data-layer call;
    ''' missing setup_info raises -141414 and a missing quadro_risorse section raises -161616.
    ''' </summary>
    Private Sub InsQuadroRisorse(ByVal lngPtID As Long, ByVal strXml As String)
        On Error GoTo ErrExit

        Dim lngIdQR As Long
        Dim oXd As System.Xml.XmlDocument
        Dim strSysDecSep As String
        Dim strDBDecSep As String

        oXd = New System.Xml.XmlDocument
        oXd.XmlResolver = Nothing
        oXd.LoadXml(strXml)

        If oXd.SelectNodes("//setup_info").Count > 0 Then

            ' If setup_info exists but lacks either child, SelectSingleNode returns Nothing and
            ' InnerText throws, ending in ErrExit.
            strSysDecSep = oXd.SelectSingleNode("//setup_info/sys_dec_separator").InnerText
            strDBDecSep = oXd.SelectSingleNode("//setup_info/db_dec_separator").InnerText

        Else
            Err.Raise(-141414, "LLPP_ProgManager.CImportXML.InsQuadroRisorse", "Informazioni di setup mancanti.")
        End If

        If oXd.SelectNodes("//quadro_risorse").Count > 0 Then

            ' Each amount is looked up with an absolute path, so only the first quadro_risorse in
            ' the document is used, and any missing field throws before anything is written. The
            ' argument order must match insModQuadroRisorse: for each of six funding sources, the
            ' three yearly amounts and then the total, followed by the three yearly grand totals.
            lngIdQR = insModQuadroRisorse(lngPtID, _
                                            GetMoneyFromStringToDec(oXd.SelectSingleNode("//quadro_risorse/imp_vincolato_1").InnerText, strSysDecSep), _
                                            GetMoneyFromStringToDec(oXd.SelectSingleNode("//quadro_risorse/imp_vincolato_2").InnerText, strSysDecSep), _
                                            GetMoneyFromStringToDec(oXd.SelectSingleNode("//quadro_risorse/imp_vincolato_3").InnerText, strSysDecSep), _
                                            GetMoneyFromStringToDec(oXd.SelectSingleNode("//quadro_risorse/imp_vincolato_totale").InnerText, strSysDecSep), _
                                            GetMoneyFromStringToDec(oXd.SelectSingleNode("//quadro_risorse/imp_mutuo_1").InnerText, strSysDecSep), _
                                            GetMoneyFromStringToDec(oXd.SelectSingleNode("//quadro_risorse/imp_mutuo_2").InnerText, strSysDecSep), _
                                            GetMoneyFromStringToDec(oXd.SelectSingleNode("//quadro_risorse/imp_mutuo_3").InnerText, strSysDecSep), _
                                            GetMoneyFromStringToDec(oXd.SelectSingleNode("//quadro_risorse/imp_mutuo_totale").InnerText, strSysDecSep), _
                                            GetMoneyFromStringToDec(oXd.SelectSingleNode("//quadro_risorse/imp_capitali_privati_1").InnerText, strSysDecSep), _
                                            GetMoneyFromStringToDec(oXd.SelectSingleNode("//quadro_risorse/imp_capitali_privati_2").InnerText, strSysDecSep), _
                                            GetMoneyFromStringToDec(oXd.SelectSingleNode("//quadro_risorse/imp_capitali_privati_3").InnerText, strSysDecSep), _
                                            GetMoneyFromStringToDec(oXd.SelectSingleNode("//quadro_risorse/imp_capitali_privati_totale").InnerText, strSysDecSep), _
                                            GetMoneyFromStringToDec(oXd.SelectSingleNode("//quadro_risorse/imp_trasf_immob_1").InnerText, strSysDecSep), _
                                            GetMoneyFromStringToDec(oXd.SelectSingleNode("//quadro_risorse/imp_trasf_immob_2").InnerText, strSysDecSep), _
                                            GetMoneyFromStringToDec(oXd.SelectSingleNode("//quadro_risorse/imp_trasf_immob_3").InnerText, strSysDecSep), _
                                            GetMoneyFromStringToDec(oXd.SelectSingleNode("//quadro_risorse/imp_trasf_immob_totale").InnerText, strSysDecSep), _
                                            GetMoneyFromStringToDec(oXd.SelectSingleNode("//quadro_risorse/imp_stanz_bilancio_1").InnerText, strSysDecSep), _
                                            GetMoneyFromStringToDec(oXd.SelectSingleNode("//quadro_risorse/imp_stanz_bilancio_2").InnerText, strSysDecSep), _
                                            GetMoneyFromStringToDec(oXd.SelectSingleNode("//quadro_risorse/imp_stanz_bilancio_3").InnerText, strSysDecSep), _
                                            GetMoneyFromStringToDec(oXd.SelectSingleNode("//quadro_risorse/imp_stanz_bilancio_totale").InnerText, strSysDecSep), _
                                            GetMoneyFromStringToDec(oXd.SelectSingleNode("//quadro_risorse/imp_altro_1").InnerText, strSysDecSep), _
                                            GetMoneyFromStringToDec(oXd.SelectSingleNode("//quadro_risorse/imp_altro_2").InnerText, strSysDecSep), _
                                            GetMoneyFromStringToDec(oXd.SelectSingleNode("//quadro_risorse/imp_altro_3").InnerText, strSysDecSep), _
                                            GetMoneyFromStringToDec(oXd.SelectSingleNode("//quadro_risorse/imp_altro_totale").InnerText, strSysDecSep), _
                                            GetMoneyFromStringToDec(oXd.SelectSingleNode("//quadro_risorse/imp_1_totale").InnerText, strSysDecSep), _
                                            GetMoneyFromStringToDec(oXd.SelectSingleNode("//quadro_risorse/imp_2_totale").InnerText, strSysDecSep), _
                                            GetMoneyFromStringToDec(oXd.SelectSingleNode("//quadro_risorse/imp_3_totale").InnerText, strSysDecSep))

        Else
            ' Raising inside the Else jumps to ErrExit, which re-raises with the same number and
            ' source.
            Err.Raise(-161616, "LLPP_ProgManager.CImportXML.InsQuadroRisorse", "Quadro risorse mancante.")
        End If

        oXd = Nothing
        Exit Sub

ErrExit:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub

    ''' <summary>
    ''' Passes the 27 amounts straight to the data layer in the same order and returns its result.
    ''' </summary>
    Private Function insModQuadroRisorse(ByVal lngPtId As Long, ByVal imp_vincolato_1 As System.Decimal, ByVal imp_vincolato_2 As System.Decimal, ByVal imp_vincolato_3 As System.Decimal, ByVal imp_vincolato_totale As System.Decimal, ByVal imp_mutuo_1 As System.Decimal, ByVal imp_mutuo_2 As System.Decimal, ByVal imp_mutuo_3 As System.Decimal, ByVal imp_mutuo_totale As System.Decimal, ByVal imp_capitali_privati_1 As System.Decimal, ByVal imp_capitali_privati_2 As System.Decimal, ByVal imp_capitali_privati_3 As System.Decimal, ByVal imp_capitali_privati_totale As System.Decimal, ByVal imp_trasf_immob_1 As System.Decimal, ByVal imp_trasf_immob_2 As System.Decimal, ByVal imp_trasf_immob_3 As System.Decimal, ByVal imp_trasf_immob_totale As System.Decimal, ByVal imp_stanz_bilancio_1 As System.Decimal, ByVal imp_stanz_bilancio_2 As System.Decimal, ByVal imp_stanz_bilancio_3 As System.Decimal, ByVal imp_stanz_bilancio_totale As System.Decimal, ByVal imp_altro_1 As System.Decimal, ByVal imp_altro_2 As System.Decimal, ByVal imp_altro_3 As System.Decimal, ByVal imp_altro_totale As System.Decimal, ByVal imp_1_totale As System.Decimal, ByVal imp_2_totale As System.Decimal, ByVal imp_3_totale As System.Decimal) As Long
        On Error GoTo ErrExit

        insModQuadroRisorse = m_objDatalayer.insModQuadroRisorse(lngPtId, imp_vincolato_1, imp_vincolato_2, imp_vincolato_3, imp_vincolato_totale, imp_mutuo_1, imp_mutuo_2, imp_mutuo_3, imp_mutuo_totale, imp_capitali_privati_1, imp_capitali_privati_2, imp_capitali_privati_3, imp_capitali_privati_totale, imp_trasf_immob_1, imp_trasf_immob_2, imp_trasf_immob_3, imp_trasf_immob_totale, imp_stanz_bilancio_1, imp_stanz_bilancio_2, imp_stanz_bilancio_3, imp_stanz_bilancio_totale, imp_altro_1, imp_altro_2, imp_altro_3, imp_altro_totale, imp_1_totale, imp_2_totale, imp_3_totale)


        Exit Function

ErrExit:
        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Function

    ''' <summary>
    ''' Walks each intervento under interventi_triennali. For each one it writes the three-year
    ''' record, then the optional annual detail with its responsible person, then the real-estate
    ''' items, and pauses before the next intervento.
    ''' </summary>
    Private Sub InsInterventi(ByVal lngPTID As Long, ByVal strXml As String)
        On Error GoTo ErrExit

        Dim lngNProgressivo As Long
        Dim oXd As System.Xml.XmlDocument
        Dim oXn1 As System.Xml.XmlNode
        Dim oXn2 As System.Xml.XmlNode
        Dim strSysDecSep As String
        Dim strDBDecSep As String
        Dim lngIntTId As Long
        Dim lngIntAId As Long
        Dim lngIdRproc As Long

        oXd = New System.Xml.XmlDocument
        oXd.XmlResolver = Nothing
        oXd.LoadXml(strXml)

        If oXd.SelectNodes("//setup_info").Count > 0 Then

            strSysDecSep = oXd.SelectSingleNode("//setup_info/sys_dec_separator").InnerText
            strDBDecSep = oXd.SelectSingleNode("//setup_info/db_dec_separator").InnerText

        Else
            Err.Raise(-141414, "CImport_1_0_7.InsInterventi", "Informazioni di setup mancanti.")
        End If

        ' The section must exist, but an empty one with no intervento children writes nothing and
        ' raises nothing.
        If oXd.SelectNodes("//interventi_triennali").Count > 0 Then

            For Each oXn1 In oXd.SelectNodes("//interventi_triennali/intervento")
                ' Reset before each intervento so a number left over from the previous one is
                ' never reused. insIntTrienn takes it ByRef, and whatever it holds afterwards is
                ' the key passed to the annual record and to the beni.
                lngNProgressivo = 0

                ' The record id is passed as 0; tipo_opera, id_categoria and tipo_apporto_capitale
                ' must be whole numbers, or CType throws and the whole import aborts.
                lngIntTId = insIntTrienn( _
                    lngPTID, _
                    0, _
                    lngNProgressivo, _
                    oXn1.SelectSingleNode("./cod_interv_amm").InnerText, _
                    oXn1.SelectSingleNode("./anno_intervento").InnerText, _
                    oXn1.SelectSingleNode("./localizzazione_cod_istat").InnerText, _
                    oXn1.SelectSingleNode("./descrizione_interv").InnerText, _
                    CType(oXn1.SelectSingleNode("./tipo_opera").InnerText, Long), _
                    CType(oXn1.SelectSingleNode("./id_categoria").InnerText, Long), _
                    GetMoneyFromStringToDec(oXn1.SelectSingleNode("./costo_stimato").InnerText, strSysDecSep), _
                    oXn1.SelectSingleNode("./trasf_immob_flag").InnerText, _
                    CType(oXn1.SelectSingleNode("./tipo_apporto_capitale").InnerText, Long), _
                    GetMoneyFromStringToDec(oXn1.SelectSingleNode("./imp_capitale_privato").InnerText, strSysDecSep))

                ' Only the first intervento_annuale child is read, even if several exist.
                If oXn1.SelectNodes("./intervento_annuale").Count > 0 Then
                    ' The responsible person is inserted first because the annual record needs the
                    ' id returned here.
                    lngIdRproc = m_objDatalayer.InsRproc(oXn1.SelectSingleNode("./intervento_annuale/cf_rproc").InnerText, oXn1.SelectSingleNode("./intervento_annuale/nome_rproc").InnerText, oXn1.SelectSingleNode("./intervento_annuale/cognome_rproc").InnerText)

                    lngIntAId = InsIntAnnuale( _
                        lngPTID, _
                        lngNProgressivo, _
                        oXn1.SelectSingleNode("./intervento_annuale/conf_urbanistica").InnerText, _
                        oXn1.SelectSingleNode("./intervento_annuale/conf_ambientale").InnerText, _
                        CType(oXn1.SelectSingleNode("./intervento_annuale/stato_progettazione").InnerText, Long), _
                        CType(oXn1.SelectSingleNode("./intervento_annuale/finalita").InnerText, Long), _
                        CType(oXn1.SelectSingleNode("./intervento_annuale/priorita").InnerText, Long), _
                        oXn1.SelectSingleNode("./intervento_annuale/trim_inizio_lav").InnerText, _
                        oXn1.SelectSingleNode("./intervento_annuale/anno_inizio_lav").InnerText, _
                        oXn1.SelectSingleNode("./intervento_annuale/trim_fine_lav").InnerText, _
                        oXn1.SelectSingleNode("./intervento_annuale/anno_fine_lav").InnerText, _
                        lngIdRproc)
                End If


                ' The descendant path matches bene elements at any depth below this intervento,
                ' including any inside intervento_annuale.
                If oXn1.SelectNodes(".//beni_immobili/bene").Count > 0 Then
                    For Each oXn2 In oXn1.SelectNodes(".//beni_immobili/bene")
                        ' Each bene is written with record id 0 and is tied to the intervento only
                        ' through the plan id and progressive number.
                        lngIntAId = InsBeneImm( _
                            0, _
                            lngPTID, _
                            lngNProgressivo, _
                            oXn2.SelectSingleNode("./desc_immobile").InnerText, _
                            oXn2.SelectSingleNode("./piena_proprieta").InnerText, _
                            oXn2.SelectSingleNode("./solo_superficie").InnerText, _
                            GetMoneyFromStringToDec(oXn2.SelectSingleNode("./valore_stimato").InnerText, strSysDecSep), _
                            oXn2.SelectSingleNode("./annualita").InnerText)
                    Next
                End If
                ' Blocks the calling thread for the SLEEP_TIME_IMP_INT interval once per
                ' intervento, so import time grows linearly with the number of interventi.
                System.Threading.Thread.Sleep(SLEEP_TIME_IMP_INT)
            Next

        Else
            ' Uses the same error number as the missing quadro_risorse case, so -161616 means a
            ' required section is absent in either method.
            Err.Raise(-161616, "CImport_1_0_7.InsInterventi", "Interventi triennali mancanti.")
        End If

        oXd = Nothing
        Exit Sub

ErrExit:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub

    ''' <summary>
    ''' Forwards to the data layer; lngNProgressivo is ByRef, so the caller sees the variable's
    ''' value after the call.
    ''' </summary>
    Private Function insIntTrienn( _
        ByVal lngPTID As Long, _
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
        On Error GoTo ErrExit

        insIntTrienn = m_objDatalayer.insIntTrienn( _
            lngPTID, _
            lngIntTriennID, _
            lngNProgressivo, _
            strCodIntAmm, _
            strAnnoInterv, _
            strCodIstat, _
            strDescInterv, _
            lngTipoOpera, _
            lngIdCat, _
            decCostoStim, _
            strTrafImmob, _
            lngTipoAppCap, _
            decImpCapPriv)

        Exit Function

ErrExit:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    ''' <summary>
    ''' Thin pass-through to the data layer's InsIntAnn; the progressive number is taken by value
    ''' here, so it is only read.
    ''' </summary>
    Private Function InsIntAnnuale( _
        ByVal lngPtId As Long, _
        ByVal n_progressivo As Long, _
        ByVal conf_urbanistica As String, _
        ByVal conf_ambientale As String, _
        ByVal stato_progettazione As Long, _
        ByVal finalita As Long, _
        ByVal priorita As Long, _
        ByVal trim_inizio_lav As String, _
        ByVal anno_inizio_lav As String, _
        ByVal trim_fine_lav As String, _
        ByVal anno_fine_lav As String, ByVal id_rproc As Long) As Long
        On Error GoTo ErrExit

        InsIntAnnuale = m_objDatalayer.InsIntAnn(lngPtId, n_progressivo, conf_urbanistica, conf_ambientale, stato_progettazione, finalita, priorita, _
                                                trim_inizio_lav, anno_inizio_lav, trim_fine_lav, anno_fine_lav, id_rproc)

        Exit Function

ErrExit:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    ''' <summary>
    ''' The data layer takes the plan id and progressive number before the record id, so the
    ''' arguments are reordered when forwarded; keep that mapping if either signature changes.
    ''' </summary>
    Private Function InsBeneImm( _
        ByVal lngBeniImmID As Long, _
        ByVal lngPTID As Long, _
        ByVal lngNProgIntTriennID As Long, _
        ByVal strDescImmobile As String, _
        ByVal strPienaPropr As String, _
        ByVal strSoloSup As String, _
        ByVal decValoreStimato As Decimal, _
        ByVal strAnnualita As String) As Long

        On Error GoTo ErrExit

        InsBeneImm = m_objDatalayer.InsBeneImm( _
            lngPTID, _
            lngNProgIntTriennID, _
            lngBeniImmID, _
            strDescImmobile, _
            strPienaPropr, _
            strSoloSup, _
            decValoreStimato, strAnnualita)
        Exit Function

ErrExit:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function
End Class
