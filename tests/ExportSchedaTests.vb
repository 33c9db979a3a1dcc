''' <summary>
''' Each FExport form writes its scheda, as the FPrint form builds it, to the chosen file.
''' </summary>
Public Class ExportSchedaTests

    ''' <summary>
    ''' Writes the scheda to a new temporary file. The assertion True means GetHtml gave a non-empty
    ''' page. The form is disposed, and the file is read back in iso-8859-1, the charset
    ''' ExportScheda writes.
    ''' </summary>
    Private Function Export(ByVal frmExport As FExportScheda) As String
        Dim strFile As String = Path.GetTempFileName()

        Using frmExport
            Assert.True(frmExport.ExportScheda(strFile))
        End Using
        Return File.ReadAllText(strFile, System.Text.Encoding.GetEncoding("iso-8859-1"))
    End Function

    <Fact>
    Public Sub Scheda1HoldsTheResourceAmounts()
        Dim objDatalayer As CDatalayer = TestDatabase.Open()
        Dim lngPtId As Long = TestDatabase.CreatePT(objDatalayer, 2024)

        objDatalayer.InsModQuadroRisorse(lngPtId, 1234.5D, 0D, 0D, 1234.5D, 0D, 777D, 0D, 777D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, _
                                         0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 1234.5D, 777D, 0D)
        Dim strHtml As String = Export(New FExportQuadroRisorse)

        Assert.Contains("QUADRO DELLE RISORSE DISPONIBILI", strHtml)
        ' 1234.5 is expected as "1.234,5" and 777 as "777,00"; the > and < around each value make
        ' only a whole cell match.
        Assert.Contains(">1.234,5<", strHtml)
        Assert.Contains(">777,00<", strHtml)
    End Sub

    <Fact>
    Public Sub Scheda2HoldsBothWorks()
        Dim objDatalayer As CDatalayer = TestDatabase.Open()
        TestDatabase.CreatePT(objDatalayer, 2024)
        TestDatabase.AddIntTrienn(objDatalayer, "2024", "Strada provinciale", 100D)
        TestDatabase.AddIntTrienn(objDatalayer, "2025", "Scuola media", 200D)

        Dim strHtml As String = Export(New FExportIntTrienn)

        Assert.Contains("Strada provinciale", strHtml)
        Assert.Contains("Scuola media", strHtml)
    End Sub

    <Fact>
    Public Sub Scheda3HoldsBothAnnualItems()
        Dim objDatalayer As CDatalayer = TestDatabase.Open()
        TestDatabase.CreatePT(objDatalayer, 2024)
        ' Each work is added with "Y" and then given an annual item, and Scheda 3 must list both.
        TestDatabase.AddIntAnn(objDatalayer, TestDatabase.AddIntTrienn(objDatalayer, "2024", "Strada provinciale", 100D, "Y"))
        TestDatabase.AddIntAnn(objDatalayer, TestDatabase.AddIntTrienn(objDatalayer, "2024", "Scuola media", 200D, "Y"))

        Dim strHtml As String = Export(New FExportIntAnn)

        Assert.Contains("Strada provinciale", strHtml)
        Assert.Contains("Scuola media", strHtml)
    End Sub

    <Fact>
    Public Sub Scheda2bHoldsBothProperties()
        Dim objDatalayer As CDatalayer = TestDatabase.Open()
        Dim lngPtId As Long = TestDatabase.CreatePT(objDatalayer, 2024)
        Dim lngNProg As Long = TestDatabase.AddIntTrienn(objDatalayer, "2024", "Strada provinciale", 100D)

        ' Both properties are on the same work, in different years.
        objDatalayer.InsModBeneImm(lngPtId, lngNProg, 0, "Magazzino comunale", "Y", "N", 50D, "2024")
        objDatalayer.InsModBeneImm(lngPtId, lngNProg, 0, "Ex scuola elementare", "N", "Y", 70D, "2025")
        Dim strHtml As String = Export(New FExportBeniImm)

        Assert.Contains("Magazzino comunale", strHtml)
        Assert.Contains("Ex scuola elementare", strHtml)
    End Sub

    ''' <summary>
    ''' The preview (FPrintQuadroRisorse) shows accented names as they were typed.
    ''' </summary>
    <Fact>
    Public Sub ThePreviewShowsAccentedNames()
        Dim objDatalayer As CDatalayer = TestDatabase.Open()
        Dim lngPtId As Long = TestDatabase.CreatePT(objDatalayer, 2024)

        ' Saves the administration with accented names, which the preview must show unchanged.
        objDatalayer.InsModAmministrazione(m_curr_amm, "80012345678", 7, "Comune di Prova", "Niccolò", "Sarà")
        objDatalayer.InsModQuadroRisorse(lngPtId, 1D, 0D, 0D, 1D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, _
                                         0D, 0D, 0D, 0D, 0D, 0D, 0D, 0D, 1D, 0D, 0D)
        Using frmPrint As New FPrintQuadroRisorse
            frmPrint.Show()
            ' AxWebBrowser1.Text holds the page the form navigated to. The accents survive only if
            ' the page is read in the charset it was written in.
            Assert.Contains("(Niccolò Sarà)", frmPrint.AxWebBrowser1.Text)
        End Using
    End Sub

End Class
