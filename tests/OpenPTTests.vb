''' <summary>
''' The programme chooser (FOpenPT): Crea and the list of an administration's programmes.
''' </summary>
Public Class OpenPTTests

    <Fact>
    Public Sub AYearIsCreatedOnceAndListedOnlyForItsAdministration()
        Dim objDatalayer As CDatalayer = TestDatabase.Open()
        Dim lngPtId As Long = TestDatabase.CreatePT(objDatalayer, 2024)
        Dim lngFirstAmm As Long = m_curr_amm
        Dim lngOtherAmm As Long
        ' The id starts at -1 so that the check below shows CreatePT overwrote it.
        Dim lngNewPtId As Long = -1

        ' A second 2024 programme for the same administration returns -2 and sets the id to 0, and
        ' the list still holds one programme.
        Assert.Equal(-2L, objDatalayer.CreatePT(2024, lngFirstAmm, lngNewPtId))
        Assert.Equal(0L, lngNewPtId)
        Assert.Equal(1, objDatalayer.GetListPT(lngFirstAmm).Tables(0).Rows.Count)

        objDatalayer.InsModAmministrazione(0, "00050800523", 5678, "Comune di Siena", "Anna", "Verdi")
        lngOtherAmm = objDatalayer.GetIDAmmByCodFisc("00050800523", 5678)
        ' Another administration may create its own 2024 programme, so the once-per-year rule
        ' applies per administration.
        Assert.Equal(0L, objDatalayer.CreatePT(2024, lngOtherAmm, lngNewPtId))
        Assert.Equal(0L, objDatalayer.CreatePT(2025, lngOtherAmm, lngNewPtId))

        Dim dtFirst As DataTable = objDatalayer.GetListPT(lngFirstAmm).Tables(0)
        Dim dtOther As DataTable = objDatalayer.GetListPT(lngOtherAmm).Tables(0)
        Assert.Equal(1, dtFirst.Rows.Count)
        Assert.Equal(lngPtId, CLng(dtFirst.Rows(0)("pt_id")))
        Assert.Equal(2, dtOther.Rows.Count)
        ' lngNewPtId holds the id from the last call, the 2025 programme.
        Assert.Equal(lngNewPtId, objDatalayer.GetPTIdByAnnoByAmm(2025, lngOtherAmm))
    End Sub

End Class
