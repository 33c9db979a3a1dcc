Public Class DelPTTests

    <Fact>
    Public Sub DeletingTheCurrentProgrammeRemovesAllItsData()
        Dim objDatalayer As CDatalayer = TestDatabase.Open()
        Dim lngPtId As Long = TestDatabase.CreatePT(objDatalayer, 2024)
        Dim lngNQuadro, lngNIntTrienn, lngNIntAnn, lngNBeniImm As Long
        Dim lngNProg As Long

        objDatalayer.InsModQuadroRisorse(lngPtId, 1D, 0D, 0D, 1D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, _
                                         0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 1D, 0D, 0D)
        lngNProg = TestDatabase.AddIntTrienn(objDatalayer, "2024", "Strada", 100D, "Y")
        TestDatabase.AddIntTrienn(objDatalayer, "2025", "Scuola", 200D)
        Assert.Equal(0L, TestDatabase.AddIntAnn(objDatalayer, lngNProg))
        objDatalayer.InsModBeneImm(lngPtId, lngNProg, 0, "Magazzino", "Y", "N", 50D, "2024")
        objDatalayer.GetNumElements(lngPtId, lngNQuadro, lngNIntTrienn, lngNIntAnn, lngNBeniImm)
        Assert.Equal({1L, 2L, 1L, 1L}, {lngNQuadro, lngNIntTrienn, lngNIntAnn, lngNBeniImm})

        Using frmDel As New FDelPT
            frmDel.DelCurrentPT()
        End Using

        Assert.Equal(0L, m_curr_pt)
        Assert.Equal(0L, objDatalayer.GetNumElements(lngPtId, lngNQuadro, lngNIntTrienn, lngNIntAnn, lngNBeniImm))
        Assert.Equal({0L, 0L, 0L, 0L}, {lngNQuadro, lngNIntTrienn, lngNIntAnn, lngNBeniImm})
        Assert.Equal(0, objDatalayer.GetListPT(m_curr_amm).Tables(0).Rows.Count)
    End Sub

End Class
