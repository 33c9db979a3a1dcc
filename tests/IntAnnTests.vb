''' <summary>
''' Scheda 3 (FListIntAnn): the annual list and Salva of an item.
''' </summary>
Public Class IntAnnTests

    ''' <summary>
    ''' Strada and Scuola are 2024 works flagged "Y", while Piazza is a 2025 work with the default
    ''' "N". The annual list is expected to hold only the first two, and only Strada gets a saved
    ''' annual item.
    ''' </summary>
    <Fact>
    Public Sub ASavedItemIsDefinitiveWithItsManagerAndAnUnsavedOneIsADraft()
        Dim objDatalayer As CDatalayer = TestDatabase.Open()
        Dim lngPtId As Long = TestDatabase.CreatePT(objDatalayer, 2024)
        Dim lngNProg As Long = TestDatabase.AddIntTrienn(objDatalayer, "2024", "Strada", 100D, "Y")
        Dim lngRproc As Long

        TestDatabase.AddIntTrienn(objDatalayer, "2024", "Scuola", 200D, "Y")
        TestDatabase.AddIntTrienn(objDatalayer, "2025", "Piazza", 300D)
        Assert.Equal(0L, objDatalayer.InsModRproc(0, "BNCLRA80A41D612X", "Laura", "Bianchi"))
        ' The id is read from the first row, which is the only manager at this point.
        lngRproc = CLng(objDatalayer.GetListRproc().Tables(0).Rows(0)("id_rproc"))
        ' The three numbers are read back as stato_progettazione 2, finalita 3 and priorita 1, and
        ' the quarters are passed as strings such as "1°".
        Assert.Equal(0L, objDatalayer.InsModIntAnn(lngPtId, lngNProg, "Y", "N", 2, 3, 1, "1°", "2024", "4°", "2025", lngRproc))

        Dim dtAnn As DataTable = objDatalayer.GetListIntAnn(lngPtId).Tables(0)
        Assert.Equal(2, dtAnn.Rows.Count)
        ' Strada, saved through InsModIntAnn, is expected as "definitivo"; Scuola, never saved, is
        ' expected as "bozza".
        Assert.Equal({"Strada", "definitivo", "Scuola", "bozza"}, _
                     {dtAnn.Rows(0)("descrizione_interv"), dtAnn.Rows(0)("state"), dtAnn.Rows(1)("descrizione_interv"), dtAnn.Rows(1)("state")})
        Dim objItem As DataRow = objDatalayer.GetIntAnn(lngNProg).Tables(0).Rows(0)
        ' GetIntAnn is keyed by n_progressivo and returns the manager's fields alongside the
        ' item's own.
        Assert.Equal({"Bianchi", "Laura", "BNCLRA80A41D612X", "1°", "2025"}, _
                     {objItem("cognome_rproc"), objItem("nome_rproc"), objItem("cf_rproc"), objItem("trim_inizio_lav"), objItem("anno_fine_lav")})
        Assert.Equal({2L, 3L, 1L}, {CLng(objItem("stato_progettazione")), CLng(objItem("finalita")), CLng(objItem("priorita"))})
    End Sub

    ''' <summary>
    ''' After a saved item has been shown, a draft starts from the "- seleziona -" rows, so that
    ''' VerifyForm asks for them.
    ''' </summary>
    <Fact>
    Public Sub ADraftShownAfterASavedItemStartsFromThePlaceholders()
        Dim objDatalayer As CDatalayer = TestDatabase.Open()
        TestDatabase.CreatePT(objDatalayer, 2024)
        TestDatabase.AddIntAnn(objDatalayer, TestDatabase.AddIntTrienn(objDatalayer, "2024", "Strada", 100D, "Y"))
        TestDatabase.AddIntTrienn(objDatalayer, "2024", "Scuola", 200D, "Y")

        Using frmIntAnn As New FListIntAnn
            frmIntAnn.Show()
            ' The first row is Strada, saved by AddIntAnn with stato_progettazione 2 and finalita
            ' 1, so the combos are expected to show finalita 1 and stato 2.
            Assert.Equal(New Object() {1L, 2L}, New Object() {frmIntAnn.finalita.SelectedValue, frmIntAnn.stati_prog.SelectedValue})
            ' Cell (1, 1) moves the grid to its second row, Scuola, which is a draft.
            frmIntAnn.dtgIntAnn.CurrentCell = New System.Windows.Forms.DataGridCell(1, 1)
            Assert.Equal("Scuola", frmIntAnn.descrizione.Text)
            ' Both combos are expected back at 0, the placeholder value.
            Assert.Equal(New Object() {0L, 0L}, New Object() {frmIntAnn.finalita.SelectedValue, frmIntAnn.stati_prog.SelectedValue})
        End Using
    End Sub

End Class
