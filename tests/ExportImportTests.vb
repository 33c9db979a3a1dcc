''' <summary>
''' The programme's XML: Esporta (FExportPT) and its import through FImport_2_0_1.
''' </summary>
Public Class ExportImportTests

    ''' <summary>
    ''' A programme of 2024 with resources, notes, two works, an annual item and a property, as
    ''' ExportPT gives it.
    ''' </summary>
    Private Function ExportedProgramme(ByVal objDatalayer As CDatalayer) As String
        ' Builds the programme in the open database and returns ExportPT's XML as a string. The
        ' quadro amounts are set by hand to agree with the works and the property: 100.5 vincolato
        ' in year 1, 200 mutuo in year 2, 50 trasf_immob in year 1, and year totals of 150.5 =
        ' 100.5 + 50 and 200.
        Dim lngPtId As Long = TestDatabase.CreatePT(objDatalayer, 2024)
        Dim lngNProg As Long = TestDatabase.AddIntTrienn(objDatalayer, "2024", "Strada provinciale", 100.5D, "Y")

        TestDatabase.AddIntTrienn(objDatalayer, "2025", "Scuola media", 200D)
        TestDatabase.AddIntAnn(objDatalayer, lngNProg)
        objDatalayer.InsModBeneImm(lngPtId, lngNProg, 0, "Magazzino comunale", "Y", "N", 50D, "2024")
        objDatalayer.InsModQuadroRisorse(lngPtId, 100.5D, 0D, 0D, 100.5D, 0D, 200D, 0D, 200D, 0D, 0D, 0D, 0D, 50D, 0D, 0D, 50D, _
                                         0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 150.5D, 200D, 0D)
        ' The fourth note text, "Nota due b", is the one read back as note_scheda2b after the
        ' import.
        objDatalayer.InsModNoteSchede(0, "Nota uno", "Nota due", "Nota tre", "Nota due b", lngPtId)
        Using frmExport As New FExportPT
            ' ExportPT takes the current administration's fiscal code and id_ente, and the Using
            ' block disposes the form once the string is returned.
            Return frmExport.ExportPT(lngPtId, objDatalayer.GetCodFiscAmmByID(m_curr_amm), objDatalayer.GetIdEnteByAmmID(m_curr_amm))
        End Using
    End Function

    <Fact>
    Public Sub TheExportStatesItsVersionAndHoldsTheWholeProgramme()
        Dim objXml As New System.Xml.XmlDocument

        objXml.LoadXml(ExportedProgramme(TestDatabase.Open()))

        ' The test expects the export to state version 2.1.0, the fiscal code 80012345678, id_ente
        ' 7 and the year 2024.
        Assert.Equal("2.1.0", objXml.SelectSingleNode("//setup_info/hiprog3_version").InnerText)
        Assert.Equal({"80012345678", "7", "2024"}, {objXml.SelectSingleNode("//amm_codfisc").InnerText, _
                     objXml.SelectSingleNode("//id_ente").InnerText, objXml.SelectSingleNode("//anno_elenco_annuale").InnerText})
        Assert.Equal(2, objXml.SelectNodes("//interventi_triennali/intervento").Count)
        ' Index 1 is the second work in document order, so works must be exported in the order
        ' they were added.
        Assert.Equal("Scuola media", objXml.SelectNodes("//intervento/descrizione_interv")(1).InnerText)
        ' The annual item and the property must sit inside their work's intervento element.
        Assert.Equal("Rossi", objXml.SelectSingleNode("//intervento/intervento_annuale/cognome_rproc").InnerText)
        Assert.Equal("Magazzino comunale", objXml.SelectSingleNode("//intervento/beni_immobili/bene/desc_immobile").InnerText)
    End Sub

    ''' <summary>
    ''' FImport hands a 2.x file to FImport_2_0_1, which imports it into the current programme once
    ''' it has focus.
    ''' </summary>
    <Fact>
    Public Sub AnExportedProgrammeImportsIntoANewOneOfTheSameYear()
        ' The XML is made first. A second TestDatabase.Open then gives the database where a 2024
        ' programme is created for the import to fill.
        Dim strXml As String = ExportedProgramme(TestDatabase.Open())
        Dim objDatalayer As CDatalayer = TestDatabase.Open()
        Dim lngPtId As Long = TestDatabase.CreatePT(objDatalayer, 2024)

        ' FImport_2_0_1 imports only once it has focus, and ImportOnFocus supplies that focus. The
        ' import goes into the current programme, lngPtId.
        TestDatabase.ImportOnFocus(New FImport_2_0_1("80012345678", 7, m_curr_amm, strXml))

        Dim dtTrienn As DataTable = objDatalayer.GetListIntTrienn(lngPtId).Tables(0)
        Assert.Equal(2, dtTrienn.Rows.Count)
        ' CStr formats with the current culture, so the test expects "100,5" with a comma. Both
        ' works, of 2024 and 2025, must come back with their whole cost in costo_stimato_1.
        Assert.Equal({"Strada provinciale", "2024", "100,5", "Scuola media", "2025", "200"}, _
                     {dtTrienn.Rows(0)("descrizione_interv"), dtTrienn.Rows(0)("anno_intervento"), CStr(dtTrienn.Rows(0)("costo_stimato_1")), _
                      dtTrienn.Rows(1)("descrizione_interv"), dtTrienn.Rows(1)("anno_intervento"), CStr(dtTrienn.Rows(1)("costo_stimato_1"))})
        Assert.Equal("Rossi", objDatalayer.GetPrintedListIntAnn(lngPtId).Tables(0).Rows(0)("cognome_rproc"))
        Assert.Equal("Magazzino comunale", objDatalayer.GetPrintedListBeniImm(lngPtId).Tables(0).Rows(0)("desc_immobile"))
        Assert.Equal("Nota due b", objDatalayer.GetNoteSchede(lngPtId).Tables(0).Rows(0)("note_scheda2b"))
        Dim objQuadro As DataRow = objDatalayer.GetQuadroRisorse(lngPtId).Tables(0).Rows(0)
        ' These are the quadro amounts set in ExportedProgramme.
        Assert.Equal({100.5D, 200D, 50D, 150.5D}, {CDec(objQuadro("imp_vincolato_1")), CDec(objQuadro("imp_mutuo_2")), _
                                                  CDec(objQuadro("imp_trasf_immob_1")), CDec(objQuadro("imp_1_totale"))})
    End Sub

    ''' <summary>
    ''' A file of another year is rejected with one message, and the programme keeps its works.
    ''' </summary>
    <Fact>
    Public Sub AFileOfAnotherYearLeavesTheProgrammeAsItWas()
        ' The file is of 2024 and the programme of 2025.
        Dim strXml As String = ExportedProgramme(TestDatabase.Open())
        Dim objDatalayer As CDatalayer = TestDatabase.Open()
        Dim lngPtId As Long = TestDatabase.CreatePT(objDatalayer, 2025)

        TestDatabase.AddIntTrienn(objDatalayer, "2025", "Ponte", 100D)
        ' Both the form and ImportPt must end with exactly one message, "Errore...", and ImportPt
        ' must return -151515.
        Assert.Equal({"Errore..."}, TestDatabase.ClosingMessages(Sub() TestDatabase.ImportOnFocus(New FImport_2_0_1("80012345678", 7, m_curr_amm, strXml))))
        Assert.Equal({"Errore..."}, TestDatabase.ClosingMessages(Sub() Assert.Equal(-151515L, New CImport_2_0_1().ImportPt(lngPtId, "80012345678", 7, m_curr_amm, strXml))))

        ' The failed import must leave only the work that was already there.
        Dim dtTrienn As DataTable = objDatalayer.GetListIntTrienn(lngPtId).Tables(0)
        Assert.Equal(1, dtTrienn.Rows.Count)
        Assert.Equal("Ponte", dtTrienn.Rows(0)("descrizione_interv"))
    End Sub

End Class
