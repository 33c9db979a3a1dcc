<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test starts on a new support.dll, made from support.sql beside the runner (its
''' Application.StartupPath) and opened as FMain_Load opens it.
''' </summary>
Module TestDatabase

    Function Open() As CDatalayer
        Dim strFolder As String = System.Windows.Forms.Application.StartupPath
        Dim strDb As String = Path.Combine(strFolder, "support.dll")
        Dim objSqlite As New Process()
        Dim objDatalayer As New CDatalayer

        File.Delete(strDb)
        objSqlite.StartInfo = New ProcessStartInfo("sqlite3", """" & strDb & """")
        objSqlite.StartInfo.UseShellExecute = False
        objSqlite.StartInfo.RedirectStandardInput = True
        objSqlite.Start()
        objSqlite.StandardInput.Write(File.ReadAllText(Path.Combine(strFolder, "support.sql")))
        objSqlite.StandardInput.Close()
        objSqlite.WaitForExit()

        Assert.Equal(0L, objDatalayer.InitCnn())
        SetSetupValue()
        Return objDatalayer
    End Function

    ''' <summary>
    ''' An administration and a programme starting in lngAnno, made current as FOpenPT does.
    ''' </summary>
    Function CreatePT(ByVal objDatalayer As CDatalayer, ByVal lngAnno As Long) As Long
        Dim lngPtId As Long

        If objDatalayer.GetIDAmmByCodFisc("80012345678", 7) = 0 Then
            objDatalayer.InsModAmministrazione(0, "80012345678", 7, "Comune di Prova", "Mario", "Rossi")
        End If
        m_curr_amm = objDatalayer.GetIDAmmByCodFisc("80012345678", 7)
        Assert.Equal(0L, objDatalayer.CreatePT(lngAnno, m_curr_amm, lngPtId))
        m_curr_pt = lngPtId
        Return lngPtId
    End Function

    ''' <summary>
    ''' A work of the programme, as Scheda 2 saves it; returns its n_progressivo.
    ''' </summary>
    Function AddIntTrienn(ByVal objDatalayer As CDatalayer, ByVal strAnno As String, ByVal strDesc As String, _
                          ByVal decCosto1 As Decimal, Optional ByVal strHasIntAnn As String = "N", _
                          Optional ByVal decCapPriv As Decimal = 0D) As Long
        Dim lngNProg As Long = objDatalayer.GetMaxProgressivo(m_curr_pt) + 1

        Assert.Equal(0L, objDatalayer.InsModIntTrienn(m_curr_pt, 0, "C" & lngNProg, strAnno, "012058091", strDesc, 1, 1, "N", _
                                                      decCosto1, 0D, 0D, "Y", If(decCapPriv > 0D, 1, 0), decCapPriv, strHasIntAnn))
        Return lngNProg
    End Function

    Function AddIntAnn(ByVal objDatalayer As CDatalayer, ByVal lngNProg As Long) As Long
        Dim lngRproc As Long

        If objDatalayer.GetListRproc().Tables(0).Rows.Count = 0 Then
            objDatalayer.InsModRproc(0, "RSSMRA70A01H501U", "Mario", "Rossi")
        End If
        lngRproc = CLng(objDatalayer.GetListRproc().Tables(0).Rows(0)("id_rproc"))
        Return objDatalayer.InsModIntAnn(m_curr_pt, lngNProg, "Y", "Y", 2, 1, 1, "1", "2024", "4", "2025", lngRproc)
    End Function

    ''' <summary>
    ''' Scheda 1's amounts of one source (vincolato, capitali_privati, trasf_immob...): the three
    ''' years, then the total.
    ''' </summary>
    Function QuadroAmounts(ByVal objDatalayer As CDatalayer, ByVal lngPtId As Long, ByVal strSource As String) As Decimal()
        Dim objRow As DataRow = objDatalayer.GetQuadroRisorse(lngPtId).Tables(0).Rows(0)

        Return {CDec(objRow("imp_" & strSource & "_1")), CDec(objRow("imp_" & strSource & "_2")), _
                CDec(objRow("imp_" & strSource & "_3")), CDec(objRow("imp_" & strSource & "_totale"))}
    End Function

    ''' <summary>
    ''' An import form, shown as FImport shows it: it imports once it has focus, then closes.
    ''' </summary>
    Sub ImportOnFocus(ByVal frmImport As System.Windows.Forms.Form)
        Using frmImport
            frmImport.Show()
            frmImport.Focus()
            System.Windows.Forms.Application.DoEvents()
        End Using
    End Sub

    ''' <summary>
    ''' Runs objAction, closing each message box as it opens (at most five), and returns their
    ''' captions.
    ''' </summary>
    Function ClosingMessages(ByVal objAction As Action) As List(Of String)
        Dim objCaptions As New List(Of String)
        Dim objTimer As New System.Windows.Forms.Timer()

        objTimer.Interval = 100
        AddHandler objTimer.Tick, Sub()
                                      For Each frmOpen As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form)().ToList()
                                          If frmOpen.GetType().Name = "MessageBoxForm" AndAlso objCaptions.Count < 5 Then
                                              objCaptions.Add(frmOpen.Text)
                                              frmOpen.Close()
                                          End If
                                      Next
                                  End Sub
        objTimer.Start()
        objAction()
        objTimer.Stop()
        Return objCaptions
    End Function

End Module
