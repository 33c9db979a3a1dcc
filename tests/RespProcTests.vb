''' <summary>
''' Responsabili del procedimento (FSelRespProc): Salva dati, Elimina and the codice fiscale rule.
''' </summary>
Public Class RespProcTests

    ''' <summary>
    ''' Returns 0 when no manager has that codice fiscale.
    ''' </summary>
    Private Function GetRprocId(ByVal objDatalayer As CDatalayer, ByVal strCodFisc As String) As Long
        For Each objRow As DataRow In objDatalayer.GetListRproc().Tables(0).Rows
            If objRow("cf_rproc") = strCodFisc Then Return CLng(objRow("id_rproc"))
        Next
        Return 0
    End Function

    <Fact>
    Public Sub ManagersAreSavedChangedAndDeletedOnlyWhenUnused()
        Dim objDatalayer As CDatalayer = TestDatabase.Open()
        Dim lngPtId As Long = TestDatabase.CreatePT(objDatalayer, 2024)
        Dim lngBianchi, lngRossi As Long

        Assert.Equal(0L, objDatalayer.InsModRproc(0, "BNCLRA80A41D612X", "Laura", "Bianchi"))
        Assert.Equal(0L, objDatalayer.InsModRproc(0, "RSSMRA70A01H501U", "Mario", "Rossi"))
        lngBianchi = GetRprocId(objDatalayer, "BNCLRA80A41D612X")
        lngRossi = GetRprocId(objDatalayer, "RSSMRA70A01H501U")
        ' Passing Rossi's id rewrites his row: the count stays at 2 and the surname becomes
        ' Rossini.
        Assert.Equal(0L, objDatalayer.InsModRproc(lngRossi, "RSSMRA70A01H501U", "Mario", "Rossini"))
        Assert.Equal(2, objDatalayer.GetListRproc().Tables(0).Rows.Count)
        Assert.Equal("Rossini", objDatalayer.GetRproc(lngRossi).Tables(0).Rows(0)("cognome_rproc"))

        Dim lngNProg As Long = TestDatabase.AddIntTrienn(objDatalayer, "2024", "Strada", 100D, "Y")
        ' Assigning Bianchi to Strada's annual item makes him in use.
        Assert.Equal(0L, objDatalayer.InsModIntAnn(lngPtId, lngNProg, "Y", "Y", 2, 1, 1, "1°", "2024", "4°", "2025", lngBianchi))
        Assert.True(objDatalayer.RprocHasIntAnn(lngBianchi))
        Assert.False(objDatalayer.RprocHasIntAnn(lngRossi))
        ' Rossi has no annual item, so deleting him returns 0 and leaves Bianchi as the only
        ' manager.
        Assert.Equal(0L, objDatalayer.DelRproc(lngRossi))
        Assert.Equal(lngBianchi, CLng(objDatalayer.GetListRproc().Tables(0).Rows(0)("id_rproc")))
        Assert.Equal(1, objDatalayer.GetListRproc().Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub TheCodiceFiscaleHasLettersAndDigitsInTheirPlaces()
        ' A 16-character code is accepted in upper or lower case. The code is rejected when empty,
        ' when 15 characters long, when a digit stands in the first place, or when a letter stands
        ' where a digit belongs.
        Assert.True(IsCodFisc("RSSMRA70A01H501U"))
        Assert.True(IsCodFisc("rssmra70a01h501u"))
        Assert.False(IsCodFisc(""))
        Assert.False(IsCodFisc("RSSMRA70A01H501"))
        Assert.False(IsCodFisc("1SSMRA70A01H501U"))
        Assert.False(IsCodFisc("RSSMRAX0A01H501U"))
    End Sub

End Class
