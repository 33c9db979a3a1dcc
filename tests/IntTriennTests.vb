''' <summary>
''' Scheda 2 (FListIntTrienn): Salva, the arrows, Elimina and Inserisci nuovo intervento.
''' </summary>
Public Class IntTriennTests

    ''' <summary>
    ''' The works in list order, each as "description n_progressivo/order_id".
    ''' </summary>
    Private Function Descriptions(ByVal objDatalayer As CDatalayer, ByVal lngPtId As Long) As String()
        Dim dtTrienn As DataTable = objDatalayer.GetListIntTrienn(lngPtId).Tables(0)
        Dim objResult As New List(Of String)

        For Each objRow As DataRow In dtTrienn.Rows
            objResult.Add(objRow("descrizione_interv") & " " & objRow("n_progressivo") & "/" & objRow("order_id"))
        Next
        Return objResult.ToArray()
    End Function

    <Fact>
    Public Sub WorksAreSavedMovedAndDeletedWithWhatHangsOnThem()
        Dim objDatalayer As CDatalayer = TestDatabase.Open()
        Dim lngPtId As Long = TestDatabase.CreatePT(objDatalayer, 2024)
        Dim lngNQuadro, lngNIntTrienn, lngNIntAnn, lngNBeniImm As Long

        ' Saved as btnMod_Click saves them: the work, then Scheda 1's private capital.
        TestDatabase.AddIntTrienn(objDatalayer, "2024", "Strada", 100D, "Y", 30D)
        Assert.Equal(0L, objDatalayer.AdjournQR_CapPriv(lngPtId))
        TestDatabase.AddIntTrienn(objDatalayer, "2025", "Scuola", 200D, "N", 20D)
        Assert.Equal(0L, objDatalayer.AdjournQR_CapPriv(lngPtId))
        TestDatabase.AddIntTrienn(objDatalayer, "2026", "Piazza", 300D)
        Assert.Equal(0L, objDatalayer.AdjournQR_CapPriv(lngPtId))
        Assert.Equal({30D, 20D, 0D, 50D}, TestDatabase.QuadroAmounts(objDatalayer, lngPtId, "capitali_privati"))

        ' The arrows change the order and keep the numbers.
        Assert.False(objDatalayer.CanMoveUpIntTrienn(objDatalayer.GetIntTriennID(lngPtId, 1)))
        Assert.Equal(2L, objDatalayer.MoveUpIntTrienn(objDatalayer.GetIntTriennID(lngPtId, 3)))
        Assert.Equal(2L, objDatalayer.MoveDownIntTrienn(objDatalayer.GetIntTriennID(lngPtId, 1)))
        Assert.Equal({"Piazza 3/1", "Strada 1/2", "Scuola 2/3"}, Descriptions(objDatalayer, lngPtId))
        Assert.False(objDatalayer.CanMoveDownIntTrienn(objDatalayer.GetIntTriennID(lngPtId, 2)))

        ' Elimina takes the work's annual item and property with it and closes the gap.
        Assert.Equal(0L, TestDatabase.AddIntAnn(objDatalayer, 1))
        Assert.Equal(0L, objDatalayer.InsModBeneImm(lngPtId, 1, 0, "Magazzino", "Y", "N", 50D, "2024"))
        Assert.Equal(0L, objDatalayer.DelIntTrienn(lngPtId, 1))
        Assert.Equal(0L, objDatalayer.AdjournQR_CapPriv(lngPtId))
        Assert.Equal({"Piazza 3/1", "Scuola 2/2"}, Descriptions(objDatalayer, lngPtId))
        objDatalayer.GetNumElements(lngPtId, lngNQuadro, lngNIntTrienn, lngNIntAnn, lngNBeniImm)
        Assert.Equal({2L, 0L, 0L}, {lngNIntTrienn, lngNIntAnn, lngNBeniImm})
        Assert.Equal({0D, 20D, 0D, 20D}, TestDatabase.QuadroAmounts(objDatalayer, lngPtId, "capitali_privati"))
    End Sub

    ''' <summary>
    ''' A deletion renumbers the positions and leaves a gap in the numbers: the last work can't move
    ''' down, and a work added afterwards takes the next position.
    ''' </summary>
    <Fact>
    Public Sub AfterADeletionTheArrowsFollowThePositions()
        Dim objDatalayer As CDatalayer = TestDatabase.Open()
        Dim lngPtId As Long = TestDatabase.CreatePT(objDatalayer, 2024)

        TestDatabase.AddIntTrienn(objDatalayer, "2024", "Strada", 100D)
        TestDatabase.AddIntTrienn(objDatalayer, "2024", "Scuola", 200D)
        TestDatabase.AddIntTrienn(objDatalayer, "2024", "Piazza", 300D)
        Assert.Equal(0L, objDatalayer.DelIntTrienn(lngPtId, 2))
        Assert.False(objDatalayer.CanMoveDownIntTrienn(objDatalayer.GetIntTriennID(lngPtId, 3)))

        TestDatabase.AddIntTrienn(objDatalayer, "2024", "Ponte", 400D)
        Assert.True(objDatalayer.CanMoveDownIntTrienn(objDatalayer.GetIntTriennID(lngPtId, 3)))
        objDatalayer.MoveDownIntTrienn(objDatalayer.GetIntTriennID(lngPtId, 3))
        Assert.Equal({"Strada 1/1", "Ponte 4/2", "Piazza 3/3"}, Descriptions(objDatalayer, lngPtId))
    End Sub

    ''' <summary>
    ''' Seleziona (FSelCodIstat): after another place has been shown, a region alone is inserted as
    ''' the place.
    ''' </summary>
    <Fact>
    Public Sub ARegionAloneIsInsertedAsThePlace()
        Dim strDescComune As String = ""

        TestDatabase.Open()
        Using frmSelCodIstat As New FSelCodIstat("001001272")
            frmSelCodIstat.Show()
            frmSelCodIstat.regioni.SelectedValue = "009000000"
            Assert.Empty(TestDatabase.ClosingMessages(Sub() frmSelCodIstat.btnSave.PerformClick()))
            Assert.Equal("009000000", frmSelCodIstat.GetCodIstat(strDescComune))
        End Using
    End Sub

    ''' <summary>
    ''' After a work with a category and private capital has been shown, a new work starts from
    ''' the "- seleziona -" rows.
    ''' </summary>
    <Fact>
    Public Sub ANewWorkStartsFromThePlaceholders()
        Dim objDatalayer As CDatalayer = TestDatabase.Open()
        TestDatabase.CreatePT(objDatalayer, 2024)
        TestDatabase.AddIntTrienn(objDatalayer, "2024", "Strada", 100D, "N", 30D)

        Using frmIntTrienn As New FListIntTrienn
            frmIntTrienn.Show()
            Assert.Equal(New Object() {1L, 1L}, New Object() {frmIntTrienn.categoria.SelectedValue, frmIntTrienn.tipologia_cap_priv.SelectedValue})
            frmIntTrienn.btnNew.PerformClick()
            Assert.Equal(New Object() {0L, 0L}, New Object() {frmIntTrienn.categoria.SelectedValue, frmIntTrienn.tipologia_cap_priv.SelectedValue})

            ' The total follows each yearly cost as it is typed.
            frmIntTrienn.costi_1.Text = "1.000"
            frmIntTrienn.costi_3.Text = "50,5"
            Assert.Equal(GetMoneyForUser(1050.5D), frmIntTrienn.costi_tot.Text)
        End Using
    End Sub

End Class
