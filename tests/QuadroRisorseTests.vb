''' <summary>
''' Scheda 1 (FQuadroRisorse): Salva writes the programme's one row of resources.
''' </summary>
Public Class QuadroRisorseTests

    <Fact>
    Public Sub SavingTwiceLeavesOneRowWithTheSecondAmounts()
        Dim objDatalayer As CDatalayer = TestDatabase.Open()
        Dim lngPtId As Long = TestDatabase.CreatePT(objDatalayer, 2024)

        ' After the programme id come four amounts per source, three years and then the total, in
        ' the order vincolato, mutuo, capitali_privati, trasf_immob, stanz_bilancio and altro. The
        ' call ends with the three yearly totals.
        Assert.Equal(0L, objDatalayer.InsModQuadroRisorse(lngPtId, 100D, 0D, 0D, 100D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, _
                                                          0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 100D, 0D, 0D))
        ' Here 20 sits in the sixth and eighth places, mutuo's second year and total, and 30 sits
        ' in the nineteenth and twentieth, stanz_bilancio's third year and total.
        Assert.Equal(0L, objDatalayer.InsModQuadroRisorse(lngPtId, 150.5D, 0D, 0D, 150.5D, 0D, 20D, 0D, 20D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, _
                                                          0D, 0D, 30D, 30D, 0D, 0D, 0D, 0D, 150.5D, 20D, 30D))

        Dim dtQuadro As DataTable = objDatalayer.GetQuadroRisorse(lngPtId).Tables(0)
        ' A single row is expected, so the second call rewrote the first call's row.
        Assert.Equal(1, dtQuadro.Rows.Count)
        Assert.Equal({150.5D, 20D, 30D, 150.5D, 20D, 30D}, _
                     {CDec(dtQuadro.Rows(0)("imp_vincolato_1")), CDec(dtQuadro.Rows(0)("imp_mutuo_2")), CDec(dtQuadro.Rows(0)("imp_stanz_bilancio_3")), _
                      CDec(dtQuadro.Rows(0)("imp_1_totale")), CDec(dtQuadro.Rows(0)("imp_2_totale")), CDec(dtQuadro.Rows(0)("imp_3_totale"))})
    End Sub

End Class
