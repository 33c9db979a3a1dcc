''' <summary>
''' Gestione Amministrazioni (FSetupAmm): VerifyForm's duplicate check and btnSave_Click's save.
''' </summary>
Public Class SetupAmmTests

    <Fact>
    Public Sub AnAdministrationIsSavedChangedInPlaceAndNotDuplicated()
        Dim objDatalayer As CDatalayer = TestDatabase.Open()
        Dim lngAmmId As Long

        ' The third argument is an id to exclude; with no other administration holding this pair,
        ' the result is 0.
        Assert.Equal(0L, objDatalayer.GetOtherIDAmmByCodFisc("01307110484", 1234, 0))
        ' An id of 0 inserts, and success returns 0.
        Assert.Equal(0L, objDatalayer.InsModAmministrazione(0, "01307110484", 1234, "Comune di Firenze", "Mario", "Rossi"))
        lngAmmId = objDatalayer.GetIDAmmByCodFisc("01307110484", 1234)
        Assert.True(lngAmmId > 0)

        ' Changing it: its own code is no duplicate.
        Assert.Equal(0L, objDatalayer.GetOtherIDAmmByCodFisc("01307110484", 1234, lngAmmId))
        ' Changing an existing administration returns its own id rather than 0.
        Assert.Equal(lngAmmId, objDatalayer.InsModAmministrazione(lngAmmId, "01307110484", 1234, "Comune di Firenze (FI)", "Anna", "Verdi"))
        Assert.Equal(1, objDatalayer.GetAmministrazioni().Tables(0).Rows.Count)
        Dim dtAmm As DataTable = objDatalayer.GetAmministrazione(lngAmmId).Tables(0)
        Assert.Equal({"Comune di Firenze (FI)", "Anna", "Verdi"}, _
                     {dtAmm.Rows(0)("denominazione"), dtAmm.Rows(0)("rprog_nome"), dtAmm.Rows(0)("rprog_cognome")})

        ' A new one with the same codice fiscale and ID.
        Assert.Equal(lngAmmId, objDatalayer.GetOtherIDAmmByCodFisc("01307110484", 1234, 0))
        ' A new administration with an existing codice fiscale and ID returns -12, and no row is
        ' added.
        Assert.Equal(-12L, objDatalayer.InsModAmministrazione(0, "01307110484", 1234, "Doppione", "Mario", "Rossi"))
        Assert.Equal(1, objDatalayer.GetAmministrazioni().Tables(0).Rows.Count)
    End Sub

    ''' <summary>
    ''' Choosing "- seleziona -" after an administration has been shown starts a new one.
    ''' </summary>
    <Fact>
    Public Sub ThePlaceholderAfterAnAdministrationSavesANewOne()
        Dim objDatalayer As CDatalayer = TestDatabase.Open()

        Assert.Equal(0L, objDatalayer.InsModAmministrazione(0, "01307110484", 1234, "Comune di Firenze", "Mario", "Rossi"))
        Using frmSetupAmm As New FSetupAmm
            frmSetupAmm.Show()
            ' Selecting the saved administration loads its fields into the form.
            frmSetupAmm.sl_codfisc.SelectedValue = objDatalayer.GetIDAmmByCodFisc("01307110484", 1234)
            Assert.Equal("Comune di Firenze", frmSetupAmm.txtDenominazione.Text)
            ' Choosing 0L, the placeholder, means the values typed next describe a new
            ' administration.
            frmSetupAmm.sl_codfisc.SelectedValue = 0L
            frmSetupAmm.txtcodfisc.Text = "00411820478"
            frmSetupAmm.txtIdAmm.Text = "5678"
            frmSetupAmm.txtDenominazione.Text = "Comune di Pistoia"
            frmSetupAmm.btnSave.PerformClick()
        End Using

        ' Two rows are expected, and Firenze's unchanged name shows the save did not overwrite the
        ' administration shown earlier.
        Assert.Equal(2, objDatalayer.GetAmministrazioni().Tables(0).Rows.Count)
        Assert.Equal("Comune di Firenze", objDatalayer.GetAmministrazione(objDatalayer.GetIDAmmByCodFisc("01307110484", 1234)).Tables(0).Rows(0)("denominazione"))
    End Sub

    <Fact>
    Public Sub ThePartitaIvaHasElevenDigits()
        ' Exactly eleven digits are accepted. An empty string, ten digits, twelve digits and a
        ' letter in place of a digit are rejected.
        Assert.True(IsPartitaIva("01307110484"))
        Assert.False(IsPartitaIva(""))
        Assert.False(IsPartitaIva("0130711048"))
        Assert.False(IsPartitaIva("013071104840"))
        Assert.False(IsPartitaIva("0130711048A"))
    End Sub

End Class
