' Imports an XML plan file into the stored records of one plan id. ImportPt first checks the file
' against the plan's stored year and the administration's stored tax code and entity id, then
' clears the plan and writes notes, resource table and works, in that order. Each write step
' parses the same XML string again into its own XmlDocument with XmlResolver set to Nothing. All
' database work goes through the one data-layer object made in the constructor. Errors in the
' private steps are re-raised unchanged up to ImportPt, which turns them into error -10.
Imports System.Xml

Public Class CImport_2_0_1

    ''' <summary>
    ''' Created once in the constructor and shared by every method, so the verification lookups and
    ''' all inserts of one import go through the same object.
    ''' </summary>
    Private m_objDatalayer As CImport_2_0_1_DL


    'COSTRUTTORE
    Public Sub New()
        On Error GoTo ErrorHandler
        m_objDatalayer = New CImport_2_0_1_DL

        Exit Sub
ErrorHandler:
        ' Re-raising with the caught number, source and description passes the original error on
        ' to the caller unchanged; the private methods below use the same pattern.
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub

    ''' <summary>
    ''' Returns 0 after a full import and -151515 when the file does not match the plan. Any error
    ''' raised along the way reaches the caller as error -10, not as a return value.
    ''' </summary>
    Public Function ImportPt(ByVal lngPtId As Long, ByVal strAmmCodFisc As String, ByVal lngIdEnte As Long, ByVal lngAmmID As Long, ByVal strXML As String) As Long
        On Error GoTo ErrorHandler

        ' VerifyXml can also raise rather than return False, for example when the year tag holds
        ' text that CLng cannot convert. That path ends in the -10 error below, not in -151515.
        If Not VerifyXml(lngPtId, strAmmCodFisc, lngIdEnte, lngAmmID, strXML) Then
            ' The message is shown with the same code that is returned, so the caller sees -151515
            ' both ways.
            mcommon.ShowErr(-151515, "CImport_2_0_1.ImportPt", "File XML non corretto.")
            ImportPt = -151515
        Else
            ' The reset runs only for a file that matches the plan, so a rejected one leaves the
            ' stored plan as it was.
            Call ResetProgrammazione(lngPtId)
            ' Each step raises -161616 when its own section is missing and -141414 when setup_info
            ' is missing. Those errors stop the remaining steps and reach the caller as -10.
            Call InsNoteSchede(lngPtId, strXML)

            Call InsQuadroRisorse(lngPtId, strXML)

            Call InsInterventi(lngPtId, strXML)
            ImportPt = 0
        End If
        Exit Function

ErrorHandler:
        ' The caller receives error number -10 with only the original description.
        Err.Raise(-10, "CImport_2_0_1.ImportPt", Err.Description)
    End Function

    Private Sub ResetProgrammazione(ByVal lngPtID As Long)
        On Error GoTo ErrorHandler

        Dim lngRet As Long

        ' The data layer's return value is kept in lngRet but not examined, so only a raised error
        ' stops the import here.
        lngRet = m_objDatalayer.ResetProgrammazione(lngPtID)

        Exit Sub
ErrorHandler:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub

    ''' <summary>
    ''' Returns True only when all four checks pass: exactly one anno_elenco_annuale tag, its value
    ''' equal to the plan's stored year, and the tax code and entity id passed in equal to those
    ''' stored for lngAmmID. The last two checks compare caller arguments with stored values and
    ''' never read the XML.
    ''' </summary>
    Private Function VerifyXml(ByVal lngPtID As Long, ByVal strAmmCodFisc As String, ByVal lngIdEnte As Long, ByVal lngAmmID As Long, ByVal strXml As String) As Boolean
        On Error GoTo ErrorHandler

        Dim oXMLDoc As XmlDocument
        Dim strAnnoXML As String
        Dim lngAnnoPT As Long
        Dim lngIdEnteAmm As Long
        Dim strCodFiscAmm As String

        ' The result starts True and is only ever lowered, so each failed check ends the
        ' verification as False.
        VerifyXml = True


        oXMLDoc = New XmlDocument
        oXMLDoc.XmlResolver = Nothing
        ' Resume Next lets a malformed string be recorded as False instead of raising. The method
        ' still runs the tag check, and nothing later sets the result back to True.
        On Error Resume Next
        oXMLDoc.LoadXml(strXml)

        If Err.Number <> 0 Then
            VerifyXml = False
        End If
        ' From here on, errors such as a failed lookup or conversion raise out of the method
        ' instead of being skipped.
        On Error GoTo ErrorHandler

        'Verifico che ci sia un solo tag che identifica l'anno dell'elenco annuale
        If oXMLDoc.SelectNodes("//anno_elenco_annuale").Count <> 1 Then
            VerifyXml = False
            oXMLDoc = Nothing
            Exit Function
        End If
        ' SelectSingleNode takes the one node just counted. Example: the plan's stored year is
        ' 2010. A file with <anno_elenco_annuale>2010</anno_elenco_annuale> passes the year check,
        ' while 2011 returns False.
        strAnnoXML = oXMLDoc.SelectSingleNode("//anno_elenco_annuale").InnerText


        'Verifico che il codice fiscale dell'ente sia lo stesso di quello del file
        lngAnnoPT = m_objDatalayer.GetAnnoByPTId(lngPtID)
        strCodFiscAmm = m_objDatalayer.GetAmmCodFisc(lngAmmID)
        lngIdEnteAmm = m_objDatalayer.GetAmmEnteID(lngAmmID)

        'Verifico che l'anno della programmazione sia uguale a quello dell'xml
        If lngAnnoPT <> CLng(strAnnoXML) Then
            VerifyXml = False
            oXMLDoc = Nothing
            Exit Function
        End If

        If strCodFiscAmm <> strAmmCodFisc Then
            VerifyXml = False
            oXMLDoc = Nothing
            Exit Function
        End If

        If lngIdEnteAmm <> lngIdEnte Then
            VerifyXml = False
            oXMLDoc = Nothing
            Exit Function
        End If

        oXMLDoc = Nothing

        Exit Function
ErrorHandler:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    ''' <summary>
    ''' Writes the resource table as 27 amounts: four values each for six funding sources, plus
    ''' three yearly totals. The totals are taken from the file as they are and are not computed
    ''' here.
    ''' </summary>
    Private Sub InsQuadroRisorse(ByVal lngPtID As Long, ByVal strXml As String)
        On Error GoTo ErrorHandler

        Dim lngRet As Long
        Dim oXMLDoc As XmlDocument
        Dim strDbDecSeparator As String
        Dim strSysDecSeparator As String

        oXMLDoc = New XmlDocument
        oXMLDoc.XmlResolver = Nothing
        oXMLDoc.LoadXml(strXml)

        ' If setup_info exists but one of its child elements is missing, SelectSingleNode returns
        ' Nothing. Reading InnerText then raises a NullReferenceException, which the handler
        ' re-raises.
        If oXMLDoc.SelectNodes("//setup_info").Count > 0 Then
            strSysDecSeparator = oXMLDoc.SelectSingleNode("//setup_info/sys_dec_separator").InnerText
            strDbDecSeparator = oXMLDoc.SelectSingleNode("//setup_info/db_dec_separator").InnerText
        Else
            ' -141414 marks missing setup information, the same code InsInterventi uses.
            Err.Raise(-141414, "CImport_2_0_1.InsQuadroRisorse", "Informazioni di setup mancanti.")
        End If

        ' Every child element is required, since a missing one gives Nothing and the InnerText
        ' read raises. Each amount is converted with the system decimal separator from setup_info.
        If oXMLDoc.SelectNodes("//quadro_risorse").Count > 0 Then
            lngRet = m_objDatalayer.InsQuadroRisorse(lngPtID, _
                                                     mcommon.GetMoneyFromStringToDec(oXMLDoc.SelectSingleNode("//quadro_risorse/imp_vincolato_1").InnerText, strSysDecSeparator), _
                                                     mcommon.GetMoneyFromStringToDec(oXMLDoc.SelectSingleNode("//quadro_risorse/imp_vincolato_2").InnerText, strSysDecSeparator), _
                                                     mcommon.GetMoneyFromStringToDec(oXMLDoc.SelectSingleNode("//quadro_risorse/imp_vincolato_3").InnerText, strSysDecSeparator), _
                                                     mcommon.GetMoneyFromStringToDec(oXMLDoc.SelectSingleNode("//quadro_risorse/imp_vincolato_totale").InnerText, strSysDecSeparator), _
                                                     mcommon.GetMoneyFromStringToDec(oXMLDoc.SelectSingleNode("//quadro_risorse/imp_mutuo_1").InnerText, strSysDecSeparator), _
                                                     mcommon.GetMoneyFromStringToDec(oXMLDoc.SelectSingleNode("//quadro_risorse/imp_mutuo_2").InnerText, strSysDecSeparator), _
                                                     mcommon.GetMoneyFromStringToDec(oXMLDoc.SelectSingleNode("//quadro_risorse/imp_mutuo_3").InnerText, strSysDecSeparator), _
                                                     mcommon.GetMoneyFromStringToDec(oXMLDoc.SelectSingleNode("//quadro_risorse/imp_mutuo_totale").InnerText, strSysDecSeparator), _
                                                     mcommon.GetMoneyFromStringToDec(oXMLDoc.SelectSingleNode("//quadro_risorse/imp_capitali_privati_1").InnerText, strSysDecSeparator), _
                                                     mcommon.GetMoneyFromStringToDec(oXMLDoc.SelectSingleNode("//quadro_risorse/imp_capitali_privati_2").InnerText, strSysDecSeparator), _
                                                     mcommon.GetMoneyFromStringToDec(oXMLDoc.SelectSingleNode("//quadro_risorse/imp_capitali_privati_3").InnerText, strSysDecSeparator), _
                                                     mcommon.GetMoneyFromStringToDec(oXMLDoc.SelectSingleNode("//quadro_risorse/imp_capitali_privati_totale").InnerText, strSysDecSeparator), _
                                                     mcommon.GetMoneyFromStringToDec(oXMLDoc.SelectSingleNode("//quadro_risorse/imp_trasf_immob_1").InnerText, strSysDecSeparator), _
                                                     mcommon.GetMoneyFromStringToDec(oXMLDoc.SelectSingleNode("//quadro_risorse/imp_trasf_immob_2").InnerText, strSysDecSeparator), _
                                                     mcommon.GetMoneyFromStringToDec(oXMLDoc.SelectSingleNode("//quadro_risorse/imp_trasf_immob_3").InnerText, strSysDecSeparator), _
                                                     mcommon.GetMoneyFromStringToDec(oXMLDoc.SelectSingleNode("//quadro_risorse/imp_trasf_immob_totale").InnerText, strSysDecSeparator), _
                                                     mcommon.GetMoneyFromStringToDec(oXMLDoc.SelectSingleNode("//quadro_risorse/imp_stanz_bilancio_1").InnerText, strSysDecSeparator), _
                                                     mcommon.GetMoneyFromStringToDec(oXMLDoc.SelectSingleNode("//quadro_risorse/imp_stanz_bilancio_2").InnerText, strSysDecSeparator), _
                                                     mcommon.GetMoneyFromStringToDec(oXMLDoc.SelectSingleNode("//quadro_risorse/imp_stanz_bilancio_3").InnerText, strSysDecSeparator), _
                                                     mcommon.GetMoneyFromStringToDec(oXMLDoc.SelectSingleNode("//quadro_risorse/imp_stanz_bilancio_totale").InnerText, strSysDecSeparator), _
                                                     mcommon.GetMoneyFromStringToDec(oXMLDoc.SelectSingleNode("//quadro_risorse/imp_altro_1").InnerText, strSysDecSeparator), _
                                                     mcommon.GetMoneyFromStringToDec(oXMLDoc.SelectSingleNode("//quadro_risorse/imp_altro_2").InnerText, strSysDecSeparator), _
                                                     mcommon.GetMoneyFromStringToDec(oXMLDoc.SelectSingleNode("//quadro_risorse/imp_altro_3").InnerText, strSysDecSeparator), _
                                                     mcommon.GetMoneyFromStringToDec(oXMLDoc.SelectSingleNode("//quadro_risorse/imp_altro_totale").InnerText, strSysDecSeparator), _
                                                     mcommon.GetMoneyFromStringToDec(oXMLDoc.SelectSingleNode("//quadro_risorse/imp_1_totale").InnerText, strSysDecSeparator), _
                                                     mcommon.GetMoneyFromStringToDec(oXMLDoc.SelectSingleNode("//quadro_risorse/imp_2_totale").InnerText, strSysDecSeparator), _
                                                     mcommon.GetMoneyFromStringToDec(oXMLDoc.SelectSingleNode("//quadro_risorse/imp_3_totale").InnerText, strSysDecSeparator))
        Else
            ' -161616 is the shared code for a missing section in every write step.
            Err.Raise(-161616, "CImport_2_0_1.InsQuadroRisorse", "Quadro risorse mancante.")
        End If

        oXMLDoc = Nothing

        Exit Sub
ErrorHandler:
        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Sub

    ''' <summary>
    ''' Stores each work listed under interventi_triennali. For each one, it writes the triennial
    ''' record, then an optional annual record with its responsible person, then any properties. All
    ''' of these use lngIntId as the work's id.
    ''' </summary>
    Private Sub InsInterventi(ByVal lngPtID As Long, ByVal strXml As String)
        On Error GoTo ErrorHandler

        Dim lngRet As Long
        Dim oChildNode As XmlNode
        Dim oChildNodeBene As XmlNode
        Dim lngIntId As Long
        Dim lngProcId As Long
        Dim strDbDecSeparator As String
        Dim strSysDecSeparator As String

        Dim oXMLDoc As XmlDocument
        oXMLDoc = New XmlDocument
        oXMLDoc.XmlResolver = Nothing
        oXMLDoc.LoadXml(strXml)

        If oXMLDoc.SelectNodes("//setup_info").Count > 0 Then
            strSysDecSeparator = oXMLDoc.SelectSingleNode("//setup_info/sys_dec_separator").InnerText
            strDbDecSeparator = oXMLDoc.SelectSingleNode("//setup_info/db_dec_separator").InnerText
        Else
            Err.Raise(-141414, "CImport_2_0_1.InsInterventi", "Informazioni di setup mancanti.")
        End If


        ' An interventi_triennali element with no intervento children passes this test. The loop
        ' then writes nothing and raises no error.
        If oXMLDoc.SelectNodes("//interventi_triennali").Count > 0 Then
            For Each oChildNode In oXMLDoc.SelectNodes("//interventi_triennali/intervento")
                ' Reset for every work so an id from the previous work is not carried into this
                ' call.
                lngIntId = 0
                lngRet = m_objDatalayer.InsIntTrienn(lngPtID, 0, lngIntId, _
                                                      oChildNode.SelectSingleNode("./cod_interv_amm").InnerText, _
                                                      oChildNode.SelectSingleNode("./anno_intervento").InnerText, _
                                                      oChildNode.SelectSingleNode("./localizzazione_cod_istat").InnerText, _
                                                      oChildNode.SelectSingleNode("./descrizione_interv").InnerText, _
                                                      oChildNode.SelectSingleNode("./tipo_opera").InnerText, _
                                                      oChildNode.SelectSingleNode("./id_categoria").InnerText, _
                                                      oChildNode.SelectSingleNode("./piu_annualita").InnerText, _
                                                      mcommon.GetMoneyFromStringToDec(oChildNode.SelectSingleNode("./costo_stimato_1").InnerText, strSysDecSeparator), _
                                                      mcommon.GetMoneyFromStringToDec(oChildNode.SelectSingleNode("./costo_stimato_2").InnerText, strSysDecSeparator), _
                                                      mcommon.GetMoneyFromStringToDec(oChildNode.SelectSingleNode("./costo_stimato_3").InnerText, strSysDecSeparator), _
                                                      oChildNode.SelectSingleNode("./trasf_immob_flag").InnerText, _
                                                      oChildNode.SelectSingleNode("./tipo_apporto_capitale").InnerText, _
                                                      mcommon.GetMoneyFromStringToDec(oChildNode.SelectSingleNode("./imp_capitale_privato").InnerText, strSysDecSeparator), _
                                                      oChildNode.SelectSingleNode("./has_int_annuale").InnerText)

                ' The annual part is optional. The responsible person is inserted first, and the
                ' id InsRproc returns is passed as the last argument of InsIntAnnuale.
                If oChildNode.SelectNodes("./intervento_annuale").Count > 0 Then
                    lngProcId = m_objDatalayer.InsRproc(oChildNode.SelectSingleNode("./intervento_annuale/cf_rproc").InnerText, _
                                                      oChildNode.SelectSingleNode("./intervento_annuale/nome_rproc").InnerText, _
                                                      oChildNode.SelectSingleNode("./intervento_annuale/cognome_rproc").InnerText)
                    lngRet = m_objDatalayer.InsIntAnnuale(lngPtID, _
                                                          lngIntId, _
                                                          oChildNode.SelectSingleNode("./intervento_annuale/conf_urbanistica").InnerText, _
                                                          oChildNode.SelectSingleNode("./intervento_annuale/conf_ambientale").InnerText, _
                                                          oChildNode.SelectSingleNode("./intervento_annuale/stato_progettazione").InnerText, _
                                                          oChildNode.SelectSingleNode("./intervento_annuale/finalita").InnerText, _
                                                          oChildNode.SelectSingleNode("./intervento_annuale/priorita").InnerText, _
                                                          oChildNode.SelectSingleNode("./intervento_annuale/trim_inizio_lav").InnerText, _
                                                          oChildNode.SelectSingleNode("./intervento_annuale/anno_inizio_lav").InnerText, _
                                                          oChildNode.SelectSingleNode("./intervento_annuale/trim_fine_lav").InnerText, _
                                                          oChildNode.SelectSingleNode("./intervento_annuale/anno_fine_lav").InnerText, _
                                                          lngProcId)
                End If

                ' .// matches beni_immobili at any depth below this work, including inside
                ' intervento_annuale. It never matches properties of another work.
                If oChildNode.SelectNodes(".//beni_immobili/bene").Count > 0 Then
                    For Each oChildNodeBene In oChildNode.SelectNodes(".//beni_immobili/bene")
                        ' Each property is linked to the work through lngPtID and lngIntId. The
                        ' third argument is always passed as 0.
                        lngRet = m_objDatalayer.InsBeneImm(lngPtID, _
                                                     lngIntId, _
                                                     0, _
                                                     oChildNodeBene.SelectSingleNode("./desc_immobile").InnerText, _
                                                     oChildNodeBene.SelectSingleNode("./piena_proprieta").InnerText, _
                                                     oChildNodeBene.SelectSingleNode("./solo_superficie").InnerText, _
                                                     mcommon.GetMoneyFromStringToDec(oChildNodeBene.SelectSingleNode("./valore_stimato").InnerText, strSysDecSeparator), _
                                                     oChildNodeBene.SelectSingleNode("./annualita").InnerText)
                    Next
                End If
                ' Thread.Sleep takes milliseconds, and the pause follows every work, including the
                ' last. A file with 50 works therefore adds 50 pauses to the import time.
                Threading.Thread.Sleep(SLEEP_TIME_IMP_INT)
            Next
        Else
            ' Missing interventi_triennali raises the shared missing-section code.
            Err.Raise(-161616, "CImport_2_0_1.InsInterventi", "Interventi triennali mancanti.")
        End If
        oXMLDoc = Nothing

        Exit Sub
ErrorHandler:
        Err.Raise(Err.Number, Err.Source, Err.Description)


    End Sub

    ''' <summary>
    ''' Writes the four notes in the order scheda1, scheda2, scheda3, scheda2b. A missing note
    ''' element raises through the InnerText read on Nothing.
    ''' </summary>
    Private Sub InsNoteSchede(ByVal lngPtID As Long, ByVal strXml As String)
        On Error GoTo ErrorHandler

        Dim oXMLDoc As XmlDocument
        Dim lngRet As Long

        oXMLDoc = New XmlDocument
        oXMLDoc.XmlResolver = Nothing
        oXMLDoc.LoadXml(strXml)

        ' //note matches a note element anywhere in the document, and the SelectSingleNode calls
        ' below read from the first match.
        If oXMLDoc.SelectNodes("//note").Count > 0 Then

            lngRet = m_objDatalayer.InsNoteSchede(lngPtID, _
                                                  oXMLDoc.SelectSingleNode("//note/scheda1").InnerText, _
                                                  oXMLDoc.SelectSingleNode("//note/scheda2").InnerText, _
                                                  oXMLDoc.SelectSingleNode("//note/scheda3").InnerText, _
                                                  oXMLDoc.SelectSingleNode("//note/scheda2b").InnerText)
        Else
            ' Raised only when no note element exists at all.
            Err.Raise(-161616, "CImport_2_0_1.InsNoteSchede", "Note alle schede mancanti.")
        End If

        oXMLDoc = Nothing

        Exit Sub
ErrorHandler:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub

End Class
