''' <summary>
''' These tests check the state left by TestDatabase.Open and CreatePT: the decimal separators, the
''' chooser's list of programmes, and the main window's caption after activation.
''' </summary>
Public Class StartTests

    ''' <summary>
    ''' FMain_Load's path: the database opens, the separators are set, and a programme created for
    ''' an administration is then offered by the chooser.
    ''' </summary>
    <Fact>
    Public Sub ANewProgrammeIsListedForItsAdministration()
        Dim objDatalayer As CDatalayer = TestDatabase.Open()
        Dim lngPtId As Long = TestDatabase.CreatePT(objDatalayer, 2024)
        Dim dsPT As DataSet = objDatalayer.GetListPT(m_curr_amm)

        ' SetSetupValue, called inside Open, sets "," for the user and "." for the database.
        Assert.Equal(",", m_sys_separator)
        Assert.Equal(".", m_db_separator)
        Assert.Equal(1, dsPT.Tables(0).Rows.Count)
        ' The year comes back as the string "2024".
        Assert.Equal("2024", dsPT.Tables(0).Rows(0)("anno_elenco_annuale"))
        Assert.Equal(lngPtId, CLng(dsPT.Tables(0).Rows(0)("pt_id")))
    End Sub

    <Fact>
    Public Sub TheActivatedMainWindowNamesTheProgrammeAndItsAdministration()
        TestDatabase.CreatePT(TestDatabase.Open(), 2024)

        Using frmMain As New FMain
            ' OnActivated is protected, so it is invoked through reflection, which runs FMain's
            ' activation without the window being shown.
            GetType(System.Windows.Forms.Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                .Invoke(frmMain, New Object() {EventArgs.Empty})
            ' A programme starting in 2024 is expected as the span 2024/2026, followed by the
            ' administration name that CreatePT gave it.
            Assert.EndsWith(" - Programmazione triennale attiva: 2024/2026 - Amministrazione: Comune di Prova", frmMain.Text)
        End Using
    End Sub

End Class
