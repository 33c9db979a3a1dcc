''' <summary>
''' These tests import an XML file in the 1.0.7 layout into the current programme in two ways:
''' through the FImport_1_0_7 form, which is shown and focused, and directly through
''' CImport_1_0_7.ImportPt. The result is read back through the datalayer's list queries. Both tests
''' share XML_107, a 2024 programme that holds a resources table and two works; the first work
''' carries an annual item and one property. The form is given only the XML, so the works are read
''' from the programme that CreatePT has just made current. A matching 2024 programme must therefore
''' exist before the import, and a 2023 one makes both paths reject the file.
''' </summary>
Public Class Import107Tests

    ''' <summary>
    ''' setup_info declares "," as the user's decimal mark and "." as the database's, so "250,5"
    ''' stands for 250.5. Each imp_*_totale is the sum of its three years, for example mutuo 0 +
    ''' 250,5 + 0 = 250,5, and the yearly totals are 100, 250,5 and 0.
    ''' </summary>
    Private Const XML_107 As String = _
        "<?xml version=""1.0"" encoding=""iso-8859-1"" ?><pt>" & _
        "<setup_info><sys_dec_separator>,</sys_dec_separator><db_dec_separator>.</db_dec_separator></setup_info>" & _
        "<anno_elenco_annuale>2024</anno_elenco_annuale>" & _
        "<quadro_risorse><imp_vincolato_1>100</imp_vincolato_1><imp_vincolato_2>0</imp_vincolato_2><imp_vincolato_3>0</imp_vincolato_3><imp_vincolato_totale>100</imp_vincolato_totale>" & _
        "<imp_mutuo_1>0</imp_mutuo_1><imp_mutuo_2>250,5</imp_mutuo_2><imp_mutuo_3>0</imp_mutuo_3><imp_mutuo_totale>250,5</imp_mutuo_totale>" & _
        "<imp_capitali_privati_1>0</imp_capitali_privati_1><imp_capitali_privati_2>0</imp_capitali_privati_2><imp_capitali_privati_3>0</imp_capitali_privati_3><imp_capitali_privati_totale>0</imp_capitali_privati_totale>" & _
        "<imp_trasf_immob_1>0</imp_trasf_immob_1><imp_trasf_immob_2>0</imp_trasf_immob_2><imp_trasf_immob_3>0</imp_trasf_immob_3><imp_trasf_immob_totale>0</imp_trasf_immob_totale>" & _
        "<imp_stanz_bilancio_1>0</imp_stanz_bilancio_1><imp_stanz_bilancio_2>0</imp_stanz_bilancio_2><imp_stanz_bilancio_3>0</imp_stanz_bilancio_3><imp_stanz_bilancio_totale>0</imp_stanz_bilancio_totale>" & _
        "<imp_altro_1>0</imp_altro_1><imp_altro_2>0</imp_altro_2><imp_altro_3>0</imp_altro_3><imp_altro_totale>0</imp_altro_totale>" & _
        "<imp_1_totale>100</imp_1_totale><imp_2_totale>250,5</imp_2_totale><imp_3_totale>0</imp_3_totale></quadro_risorse>" & _
        "<interventi_triennali>" & _
        "<intervento><cod_interv_amm>A1</cod_interv_amm><anno_intervento>2024</anno_intervento><localizzazione_cod_istat>012058091</localizzazione_cod_istat>" & _
        "<descrizione_interv>Strada provinciale</descrizione_interv><tipo_opera>1</tipo_opera><id_categoria>1</id_categoria><costo_stimato>100</costo_stimato>" & _
        "<trasf_immob_flag>Y</trasf_immob_flag><tipo_apporto_capitale>0</tipo_apporto_capitale><imp_capitale_privato>0</imp_capitale_privato>" & _
        "<intervento_annuale><cf_rproc>RSSMRA70A01H501U</cf_rproc><nome_rproc>Mario</nome_rproc><cognome_rproc>Rossi</cognome_rproc>" & _
        "<conf_urbanistica>Y</conf_urbanistica><conf_ambientale>N</conf_ambientale><stato_progettazione>2</stato_progettazione><finalita>1</finalita><priorita>1</priorita>" & _
        "<trim_inizio_lav>1</trim_inizio_lav><anno_inizio_lav>2024</anno_inizio_lav><trim_fine_lav>4</trim_fine_lav><anno_fine_lav>2025</anno_fine_lav></intervento_annuale>" & _
        "<beni_immobili><bene><desc_immobile>Magazzino comunale</desc_immobile><piena_proprieta>Y</piena_proprieta><solo_superficie>N</solo_superficie>" & _
        "<valore_stimato>50</valore_stimato><annualita>2024</annualita></bene></beni_immobili></intervento>" & _
        "<intervento><cod_interv_amm>B2</cod_interv_amm><anno_intervento>2025</anno_intervento><localizzazione_cod_istat>012058091</localizzazione_cod_istat>" & _
        "<descrizione_interv>Scuola media</descrizione_interv><tipo_opera>3</tipo_opera><id_categoria>18</id_categoria><costo_stimato>250,5</costo_stimato>" & _
        "<trasf_immob_flag>N</trasf_immob_flag><tipo_apporto_capitale>0</tipo_apporto_capitale><imp_capitale_privato>0</imp_capitale_privato></intervento>" & _
        "</interventi_triennali></pt>"

    ''' <summary>
    ''' FImport hands a file with no version to FImport_1_0_7, which imports it once it has focus.
    ''' </summary>
    <Fact>
    Public Sub AFile107LeavesItsWorksInTheirYearColumns()
        Dim objDatalayer As CDatalayer = TestDatabase.Open()
        ' The year 2024 matches anno_elenco_annuale in the file, which is what lets the import go
        ' through.
        Dim lngPtId As Long = TestDatabase.CreatePT(objDatalayer, 2024)

        ' ImportOnFocus shows the form, gives it focus, pumps the message queue so that the import
        ' runs, and then disposes the form.
        TestDatabase.ImportOnFocus(New FImport_1_0_7(XML_107))

        Dim dtTrienn As DataTable = objDatalayer.GetListIntTrienn(lngPtId).Tables(0)
        Assert.Equal(2, dtTrienn.Rows.Count)
        ' A1 falls in 2024, the programme's first year, so its 100 lands in costo_stimato_1. It is
        ' flagged "Y" because the file gives it an intervento_annuale block.
        Assert.Equal({"Strada provinciale", "2024", "100", "0", "0", "Y"}, _
                     {dtTrienn.Rows(0)("descrizione_interv"), dtTrienn.Rows(0)("anno_intervento"), CStr(dtTrienn.Rows(0)("costo_stimato_1")), _
                      CStr(dtTrienn.Rows(0)("costo_stimato_2")), CStr(dtTrienn.Rows(0)("costo_stimato_3")), dtTrienn.Rows(0)("has_int_annuale")})
        ' B2 falls in 2025, so its 250,5 lands in the second-year column. It has no annual block,
        ' so its flag is "N".
        Assert.Equal({"Scuola media", "2025", "0", "250,5", "0", "N"}, _
                     {dtTrienn.Rows(1)("descrizione_interv"), dtTrienn.Rows(1)("anno_intervento"), CStr(dtTrienn.Rows(1)("costo_stimato_1")), _
                      CStr(dtTrienn.Rows(1)("costo_stimato_2")), CStr(dtTrienn.Rows(1)("costo_stimato_3")), dtTrienn.Rows(1)("has_int_annuale")})

        ' Only A1's annual block becomes an annual item, and it carries the manager's surname from
        ' cognome_rproc.
        Dim dtAnn As DataTable = objDatalayer.GetPrintedListIntAnn(lngPtId).Tables(0)
        Assert.Equal(1, dtAnn.Rows.Count)
        Assert.Equal("Rossi", dtAnn.Rows(0)("cognome_rproc"))
        ' The single property stays joined to the work whose intervento element contained it.
        Dim dtBeni As DataTable = objDatalayer.GetPrintedListBeniImm(lngPtId).Tables(0)
        Assert.Equal(1, dtBeni.Rows.Count)
        Assert.Equal("Magazzino comunale", dtBeni.Rows(0)("desc_immobile"))
        Assert.Equal("Strada provinciale", dtBeni.Rows(0)("descrizione_interv"))
    End Sub

    ''' <summary>
    ''' A file of another year is rejected with one message, and the programme keeps its works.
    ''' </summary>
    <Fact>
    Public Sub AFileOfAnotherYearLeavesTheProgrammeAsItWas()
        Dim objDatalayer As CDatalayer = TestDatabase.Open()
        ' The programme starts in 2023 while the file declares 2024.
        Dim lngPtId As Long = TestDatabase.CreatePT(objDatalayer, 2023)

        ' Ponte is an existing work, used to show that a rejected file leaves the programme's
        ' works untouched.
        TestDatabase.AddIntTrienn(objDatalayer, "2023", "Ponte", 100D)
        ' ClosingMessages closes each message box on a timer so that the test does not block. Both
        ' the form and ImportPt are expected to raise exactly one box captioned "Errore...", and
        ' ImportPt also returns -151515.
        Assert.Equal({"Errore..."}, TestDatabase.ClosingMessages(Sub() TestDatabase.ImportOnFocus(New FImport_1_0_7(XML_107))))
        Assert.Equal({"Errore..."}, TestDatabase.ClosingMessages(Sub() Assert.Equal(-151515L, New CImport_1_0_7().ImportPt(lngPtId, XML_107))))

        Dim dtTrienn As DataTable = objDatalayer.GetListIntTrienn(lngPtId).Tables(0)
        ' Exactly one row, Ponte, is expected: neither import path added or removed works.
        Assert.Equal(1, dtTrienn.Rows.Count)
        Assert.Equal("Ponte", dtTrienn.Rows(0)("descrizione_interv"))
    End Sub

End Class
