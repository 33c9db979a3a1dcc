''' <summary>
''' Scheda 2b (FListBeniImm): Salva and Elimina of a property, with Scheda 1's transfers.
''' </summary>
Public Class BeniImmTests

    ''' <summary>
    ''' Two properties, on works of 2024 and 2025, must fill Scheda 1's trasf_immob row by year.
    ''' Deleting one and adjourning again must take its amount out of both its column and the total.
    ''' </summary>
    <Fact>
    Public Sub PropertiesFeedScheda1ByYearAndLeaveItWhenDeleted()
        Dim objDatalayer As CDatalayer = TestDatabase.Open()
        Dim lngPtId As Long = TestDatabase.CreatePT(objDatalayer, 2024)
        Dim lngNProg1 As Long = TestDatabase.AddIntTrienn(objDatalayer, "2024", "Strada", 100D)
        Dim lngNProg2 As Long = TestDatabase.AddIntTrienn(objDatalayer, "2025", "Scuola", 200D)

        ' A call returns 0 on success. AdjournQR_TrasfImmob follows each save, and the quadro is
        ' only checked after those calls.
        Assert.Equal(0L, objDatalayer.InsModBeneImm(lngPtId, lngNProg1, 0, "Magazzino", "Y", "N", 50D, "2024"))
        Assert.Equal(0L, objDatalayer.AdjournQR_TrasfImmob(lngPtId))
        Assert.Equal(0L, objDatalayer.InsModBeneImm(lngPtId, lngNProg2, 0, "Ex scuola", "N", "Y", 70.5D, "2025"))
        Assert.Equal(0L, objDatalayer.AdjournQR_TrasfImmob(lngPtId))
        ' The order is year 1, year 2, year 3, total: 50 + 70.5 + 0 = 120.5.
        Assert.Equal({50D, 70.5D, 0D, 120.5D}, TestDatabase.QuadroAmounts(objDatalayer, lngPtId, "trasf_immob"))

        ' Row 0 must be the first work's property; its table_id is the key that DelBeneImm takes.
        Dim dtBeni As DataTable = objDatalayer.GetListBeniImm(lngPtId).Tables(0)
        Assert.Equal(2, dtBeni.Rows.Count)
        Assert.Equal("Magazzino", dtBeni.Rows(0)("desc_immobile"))
        Assert.Equal(0L, objDatalayer.DelBeneImm(CLng(dtBeni.Rows(0)("table_id"))))
        Assert.Equal(0L, objDatalayer.AdjournQR_TrasfImmob(lngPtId))
        ' Once Magazzino is deleted, the total becomes 0 + 70.5 + 0 = 70.5.
        Assert.Equal({0D, 70.5D, 0D, 70.5D}, TestDatabase.QuadroAmounts(objDatalayer, lngPtId, "trasf_immob"))
        Assert.Equal("Ex scuola", objDatalayer.GetPrintedListBeniImm(lngPtId).Tables(0).Rows(0)("desc_immobile"))
    End Sub

    ''' <summary>
    ''' After a property has been shown, a new property starts with no work picked, so Salva asks
    ''' for one.
    ''' </summary>
    <Fact>
    Public Sub ANewPropertyStartsWithNoWork()
        Dim objDatalayer As CDatalayer = TestDatabase.Open()
        Dim lngPtId As Long = TestDatabase.CreatePT(objDatalayer, 2024)
        Dim lngNProg1 As Long = TestDatabase.AddIntTrienn(objDatalayer, "2024", "Strada", 100D)
        Dim lngNProg2 As Long = TestDatabase.AddIntTrienn(objDatalayer, "2025", "Scuola", 200D)
        Assert.Equal(0L, objDatalayer.InsModBeneImm(lngPtId, lngNProg1, 0, "Magazzino", "Y", "N", 50D, "2024"))

        Using frmBeniImm As New FListBeniImm
            frmBeniImm.Show()
            ' DataGridCell(1, 1) is row 1, column 1. That row shows the second work, which has no
            ' property, so n_prog holds a work before New is pressed.
            frmBeniImm.dtgBeniImm.CurrentCell = New System.Windows.Forms.DataGridCell(1, 1)
            Assert.Equal(lngNProg2, CLng(frmBeniImm.n_prog.SelectedValue))
            ' New must clear the description and leave n_prog with SelectedIndex -1, rather than
            ' keep the work of the row shown before.
            frmBeniImm.btnNew.PerformClick()
            Assert.Equal("", frmBeniImm.descrizione.Text)
            Assert.Equal(-1, frmBeniImm.n_prog.SelectedIndex)
        End Using
    End Sub

    ''' <summary>
    ''' After a new property is saved, the list selects its first row, here the bozza of a work
    ''' with no property, and the form shows that row, not the property just saved.
    ''' </summary>
    <Fact>
    Public Sub AfterSavingANewPropertyTheFormShowsTheFirstRow()
        Dim objDatalayer As CDatalayer = TestDatabase.Open()
        Dim lngPtId As Long = TestDatabase.CreatePT(objDatalayer, 2025)
        TestDatabase.AddIntTrienn(objDatalayer, "2025", "Strada", 100D)
        Dim lngNProg2 As Long = TestDatabase.AddIntTrienn(objDatalayer, "2026", "Scuola", 200D)

        Using frmBeniImm As New FListBeniImm
            frmBeniImm.Show()
            frmBeniImm.btnNew.PerformClick()
            ' The property is entered on the 2026 work; the 2025 work keeps no property.
            frmBeniImm.n_prog.SelectedValue = lngNProg2
            frmBeniImm.txtDescImm.Text = "Box auto via Verdi"
            frmBeniImm.txtValore.Text = "10000"
            frmBeniImm.btnMod.PerformClick()
            ' The save is checked in the database, where the new property is the printed list's
            ' only row.
            Assert.Equal("Box auto via Verdi", objDatalayer.GetPrintedListBeniImm(lngPtId).Tables(0).Rows(0)("desc_immobile"))
            ' After the save the property fields are empty, and the form shows Strada, the work of
            ' the first row.
            Assert.Equal("", frmBeniImm.txtDescImm.Text)
            Assert.Equal("Strada", frmBeniImm.descrizione.Text)
        End Using
    End Sub

End Class
