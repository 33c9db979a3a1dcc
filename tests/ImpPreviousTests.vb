''' <summary>
''' Importa dalla programmazione precedente (FImpPrevious).
''' </summary>
Public Class ImpPreviousTests

    ''' <summary>
    ''' The 2023 programme holds three works, Strada in 2023, Scuola in 2024 and Piazza in 2025;
    ''' importing it into the 2024 programme is expected to drop Strada and move each remaining cost
    ''' one column earlier, so Scuola's 200 goes from the second year to the first and Piazza's 300
    ''' goes from the third year to the second.
    ''' </summary>
    <Fact>
    Public Sub OnlyTheWorksOfTheNewYearsComeInWithTheirCostsOneYearEarlier()
        Dim objDatalayer As CDatalayer = TestDatabase.Open()
        Dim lngPrevPtId As Long = TestDatabase.CreatePT(objDatalayer, 2023)
        Dim lngPtId As Long

        objDatalayer.InsModIntTrienn(lngPrevPtId, 0, "A1", "2023", "012058091", "Strada", 1, 1, "N", 100D, 0D, 0D, "N", 0, 0D, "Y")
        objDatalayer.InsModIntTrienn(lngPrevPtId, 0, "A2", "2024", "012058091", "Scuola", 1, 1, "N", 0D, 200D, 0D, "Y", 0, 0D, "N")
        objDatalayer.InsModIntTrienn(lngPrevPtId, 0, "A3", "2025", "012058091", "Piazza", 1, 1, "N", 0D, 0D, 300D, "N", 0, 0D, "N")
        ' The second argument ties the property to work number 2, Scuola, which is the work the
        ' imported property is expected to be joined to.
        objDatalayer.InsModBeneImm(lngPrevPtId, 2, 0, "Magazzino", "Y", "N", 50D, "2024")
        lngPtId = TestDatabase.CreatePT(objDatalayer, 2024)

        Using frmImport As New FImpPrevious
            ' A return of 0 is the success value; the previous programme's id and the new first
            ' year are passed along with the target id.
            Assert.Equal(0L, frmImport.ImportPrevious(lngPtId, lngPrevPtId, 2024))
        End Using

        Dim dtTrienn As DataTable = objDatalayer.GetListIntTrienn(lngPtId).Tables(0)
        Assert.Equal(2, dtTrienn.Rows.Count)
        ' Costs are compared through CStr, so the expected strings are the column values' text
        ' form, with "0" for every emptied year.
        Assert.Equal({"Scuola", "2024", "200", "0", "0"}, _
                     {dtTrienn.Rows(0)("descrizione_interv"), dtTrienn.Rows(0)("anno_intervento"), CStr(dtTrienn.Rows(0)("costo_stimato_1")), _
                      CStr(dtTrienn.Rows(0)("costo_stimato_2")), CStr(dtTrienn.Rows(0)("costo_stimato_3"))})
        Assert.Equal({"Piazza", "2025", "0", "300", "0"}, _
                     {dtTrienn.Rows(1)("descrizione_interv"), dtTrienn.Rows(1)("anno_intervento"), CStr(dtTrienn.Rows(1)("costo_stimato_1")), _
                      CStr(dtTrienn.Rows(1)("costo_stimato_2")), CStr(dtTrienn.Rows(1)("costo_stimato_3"))})
        Dim dtBeni As DataTable = objDatalayer.GetPrintedListBeniImm(lngPtId).Tables(0)
        Assert.Equal(1, dtBeni.Rows.Count)
        Assert.Equal({"Magazzino", "Scuola"}, {dtBeni.Rows(0)("desc_immobile"), dtBeni.Rows(0)("descrizione_interv")})
        ' The property's 50 is expected in the first year of the new programme's resources, under
        ' imp_trasf_immob_1.
        Assert.Equal(50D, CDec(objDatalayer.GetQuadroRisorse(lngPtId).Tables(0).Rows(0)("imp_trasf_immob_1")))
    End Sub

End Class
