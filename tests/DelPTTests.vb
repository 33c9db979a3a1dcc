''' <summary>
''' Checks that DelCurrentPT removes the current programme with all its data and leaves another
''' programme alone. It creates a 2023 programme with one work, then a 2024 programme. Helper calls
''' that take no programme id then give the 2024 programme two works, an annual item and a property,
''' and a quadro row is added to it directly. GetNumElements must first count 1, 2, 1 and 1. After
''' the delete, m_curr_pt is 0, every count is 0, the administration lists one programme, and the
''' 2023 work is still there.
''' </summary>
Public Class DelPTTests

    ''' <summary>
    ''' Only the current programme goes: the administration's other programme keeps its works.
    ''' </summary>
    <Fact>
    Public Sub DeletingTheCurrentProgrammeRemovesAllItsData()
        Dim objDatalayer As CDatalayer = TestDatabase.Open()
        Dim lngOtherPtId As Long = TestDatabase.CreatePT(objDatalayer, 2023)
        TestDatabase.AddIntTrienn(objDatalayer, "2023", "Piazza", 10D)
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
        Assert.Equal(1, objDatalayer.GetListPT(m_curr_amm).Tables(0).Rows.Count)
        Assert.Equal("Piazza", objDatalayer.GetListIntTrienn(lngOtherPtId).Tables(0).Rows(0)("descrizione_interv"))
    End Sub

End Class
