' Lets the user copy the previous year's three-year programme for the same administration into the
' current programme. On load, the form derives the previous year from the current programme. If no
' programme exists for that year, it shows an alert and closes; otherwise it adds the year range
' to the title. The import button looks up the previous programme's id, and ImportPrevious then
' copies the qualifying interventions and their property rows, advancing ProgressBar1 once per
' source row. Each method that uses the shared m_CDatalayer field creates a new instance and sets
' it to Nothing before returning normally.
#Region "Imports"

Option Strict Off
Option Explicit On 

Imports System.Data
Imports System.Windows.Forms
#End Region
Public Class FImpPrevious
    Inherits System.Windows.Forms.Form


#Region "Windows Form Designer generated code"

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#End Region

#Region "Declarations"
    Private m_CDatalayer As CDatalayer

#End Region

#Region "Methods"
    Private Sub FImpPrevious_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Const PROC_NAME As String = "FImpPrevious.FImpPrevious_Load"
        On Error GoTo LOCAL_ERR

        Dim lngPrevPtYear As Long
        Dim lngCurrPtYear As Long

        m_CDatalayer = New CDatalayer
        ' The previous programme is found by year, not by id: the current programme's year minus
        ' one, paired with m_curr_amm.
        lngCurrPtYear = m_CDatalayer.GetAnnoByPTId(m_curr_pt)
        lngPrevPtYear = lngCurrPtYear - 1
        
        ' A result of zero means there is no programme for that year and administration, so there
        ' is nothing to import and the form closes from inside Load.
        If m_CDatalayer.ExistPTByAnnoByAmm(lngPrevPtYear, m_curr_amm) = 0 Then
            ShowAlert(NOT_EXIST_PREVIOUS_PT)
            m_CDatalayer = Nothing
            Me.Close()
            Exit Sub
        End If
        
        ' Because + binds tighter than &, the sum is computed first: if GetAnnoByPTId returns 7,
        ' the previous year is 6 and the title gets "6/8", the three-year span of the previous
        ' programme.
        lblTitle.Text = lblTitle.Text & lngPrevPtYear & "/" & lngPrevPtYear + 2

        m_CDatalayer = Nothing
        
        Exit Sub

LOCAL_ERR:
        ShowErr(Err.Number, PROC_NAME, Err.Description)

    End Sub

    Private Sub btnAnnull_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnnull.Click

        Const PROC_NAME As String = "FImpPrevious.btnAnnull_Click"
        On Error GoTo LOCAL_ERR

        Me.Close()

        Exit Sub

LOCAL_ERR:
        ShowErr(Err.Number, PROC_NAME, Err.Description)

    End Sub

    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click

        Const PROC_NAME As String = "FImpPrevious.btnImport_Click"
        On Error GoTo LOCAL_ERR

        Dim lngPrevPtYear As Long
        Dim lngCurrPtYear As Long
        Dim lngPrevPtID As Long
        Dim lngAck As Long

        ShowProgressBar()

        m_CDatalayer = New CDatalayer
        lngCurrPtYear = m_CDatalayer.GetAnnoByPTId(m_curr_pt)
        lngPrevPtYear = lngCurrPtYear - 1
        ' The year is derived again here because Load keeps only the title text and releases its
        ' data layer.
        lngPrevPtID = m_CDatalayer.GetPTIdByAnnoByAmm(lngPrevPtYear, m_curr_amm)
        m_CDatalayer = Nothing

        ' The result is 0 on completion, or the error number when ImportPrevious raised an error
        ' and has already reported it.
        lngAck = ImportPrevious(m_curr_pt, lngPrevPtID, lngCurrPtYear)

        HideProgressBar()

        ' A failed import has shown its error already.
        If lngAck = 0 Then MsgBox("Importazione programmazione triennale terminata.", vbOKOnly + vbInformation)

        Me.Close()

        Exit Sub

LOCAL_ERR:
        ShowErr(Err.Number, PROC_NAME, Err.Description)

    End Sub

    Private Sub ShowProgressBar()

        Const PROC_NAME As String = "FExportPT.ShowProgressBar"
        On Error GoTo LOCAL_ERR

        ' A Maximum of 10 is only a starting value; ImportPrevious resets it to the number of
        ' source rows.
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = 10
        ProgressBar1.Value = 0
        ProgressBar1.Visible = True
        System.Threading.Thread.Sleep(SLEEP_TIME_PROGRESS_BAR)

        Exit Sub

LOCAL_ERR:
        ShowErr(Err.Number, PROC_NAME, Err.Description)

    End Sub

    Private Sub HideProgressBar()

        Const PROC_NAME As String = "FExportPT.HideProgressBar()"
        On Error GoTo LOCAL_ERR

        ProgressBar1.Visible = False

        Exit Sub

LOCAL_ERR:
        ShowErr(Err.Number, PROC_NAME, Err.Description)

    End Sub

    ''' <summary>
    ''' The result is set only in the error handler, to Err.Number; a normal run returns the default
    ''' 0 whatever the data layer calls returned.
    ''' </summary>
    Friend Function ImportPrevious(ByVal lngCurrPtID As Long, _
                                    ByVal lngPrevPtID As Long, _
                                    ByVal lngCurrYear As Long) As Long

        Const PROC_NAME As String = "FExportPT.ImportPrevious()"
        On Error GoTo LOCAL_ERR

        Dim dsInt As DataSet
        Dim dsBeneImm As DataSet
        Dim i As Long
        Dim j As Long
        Dim lngAck As Long

        m_CDatalayer = New CDatalayer

        dsInt = m_CDatalayer.GetListIntTrienn(lngPrevPtID)
        ' There is one step per source row, whether the row is copied or skipped, so the increment
        ' at the end of each pass reaches exactly Maximum; with no rows, Maximum is 0 and the loop
        ' body never runs.
        ProgressBar1.Maximum = dsInt.Tables(0).Rows.Count
        For i = 0 To dsInt.Tables(0).Rows.Count - 1
            ' Only interventions scheduled in the current year or later carry over: with a current
            ' year of 7, rows for year 6 are skipped and rows for 7 and 8 are copied, each
            ' inserted with 0 as the second argument and 0D in place of one cost value.
            If dsInt.Tables(0).Rows(i).Item("anno_intervento") >= lngCurrYear Then
                '----------------------------- Importa lista interventi triennali
                lngAck = m_CDatalayer.InsModIntTrienn(lngCurrPtID, _
                                                        0, _
                dsInt.Tables(0).Rows(i).Item("cod_interv_amm"), _
                dsInt.Tables(0).Rows(i).Item("anno_intervento"), _
                dsInt.Tables(0).Rows(i).Item("localizzazione_cod_istat"), _
                dsInt.Tables(0).Rows(i).Item("descrizione_interv"), _
                dsInt.Tables(0).Rows(i).Item("tipo_opera"), _
                dsInt.Tables(0).Rows(i).Item("id_categoria"), _
                dsInt.Tables(0).Rows(i).Item("piu_annualita"), _
                dsInt.Tables(0).Rows(i).Item("costo_stimato_2"), _
                dsInt.Tables(0).Rows(i).Item("costo_stimato_3"), _
                0D, _
                dsInt.Tables(0).Rows(i).Item("trasf_immob_flag"), _
                dsInt.Tables(0).Rows(i).Item("tipo_apporto_capitale"), _
                dsInt.Tables(0).Rows(i).Item("imp_capitale_privato"), _
                dsInt.Tables(0).Rows(i).Item("has_int_annuale"))
                '----------------------------- Importa beni immobili eventuali
                If lngAck = 0 Then
                    ' Property rows are read by the source intervention's table_id, and only after
                    ' the intervention insert returned 0.
                    dsBeneImm = m_CDatalayer.GetExportBeniImm(CLng(dsInt.Tables(0).Rows(i).Item("table_id")))
                    For j = 0 To dsBeneImm.Tables(0).Rows.Count - 1
                        ' GetMaxProgressivo is called again before every insert, so each property
                        ' row is numbered from the state left by the previous insert.
                        lngAck = m_CDatalayer.InsModBeneImm(lngCurrPtID, _
                                            m_CDatalayer.GetMaxProgressivo(lngCurrPtID), _
                                            0, _
                                            dsBeneImm.Tables(0).Rows(j).Item("desc_immobile"), _
                                            dsBeneImm.Tables(0).Rows(j).Item("piena_proprieta"), _
                                            dsBeneImm.Tables(0).Rows(j).Item("solo_superficie"), _
                                            dsBeneImm.Tables(0).Rows(j).Item("valore_stimato"), _
                                            dsBeneImm.Tables(0).Rows(j).Item("annualita"))
                    Next
                End If
            End If
            ProgressBar1.Value += 1
            System.Threading.Thread.Sleep(SLEEP_TIME_PROGRESS_BAR)
        Next

        ' These calls run once after the loop, so they cover every imported row; their return
        ' values overwrite lngAck and do not reach the result.
        lngAck = m_CDatalayer.AdjournQR_CapPriv(lngCurrPtID)
        lngAck = m_CDatalayer.AdjournQR_TrasfImmob(lngCurrPtID)

        m_CDatalayer = Nothing
        
        Exit Function

LOCAL_ERR:
        ' A non-zero result stops btnImport_Click from showing its completion message.
        ImportPrevious = Err.Number
        ShowErr(Err.Number, PROC_NAME, Err.Description)

    End Function
#End Region
End Class
