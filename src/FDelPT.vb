Option Strict Off
Option Explicit On

''' <summary>
''' Deletes the current programme (m_curr_pt) with all its data, after showing what will be lost
''' and asking for confirmation. FMain creates one before the database is open, so nothing here
''' touches the database before Load.
''' </summary>
Partial Public Class FDelPT

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub btnAnnull_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAnnull.Click
        Me.Close()
    End Sub

    Private Sub FDelPT_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrorHandler
        Dim objDatalayer As New CDatalayer
        Dim lngAnno As Long
        Dim lngNQuadro As Long
        Dim lngNIntTrienn As Long
        Dim lngNIntAnn As Long
        Dim lngNBeniImm As Long

        lngAnno = objDatalayer.GetAnnoByPTId(m_curr_pt)
        lblTitle.Text = lblTitle.Text & lngAnno & "/" & lngAnno + 2

        If objDatalayer.GetNumElements(m_curr_pt, lngNQuadro, lngNIntTrienn, lngNIntAnn, lngNBeniImm) = 0 Then
            lblElementi.Text = lblElementi.Text & vbCrLf & _
                "- quadro delle risorse (scheda 1): " & lngNQuadro & vbCrLf & _
                "- interventi triennali (scheda 2): " & lngNIntTrienn & vbCrLf & _
                "- interventi dell'elenco annuale (scheda 3): " & lngNIntAnn & vbCrLf & _
                "- beni immobili da trasferire (scheda 2b): " & lngNBeniImm & vbCrLf & _
                "- note delle schede."
        End If

        Exit Sub
ErrorHandler:
        Call ShowErr(Err.Number, "FDelPT.FDelPT_Load", Err.Description)
    End Sub

    Private Sub btnDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDel.Click
        On Error GoTo ErrorHandler

        If MsgBox(ALERT_DEL_PT, MsgBoxStyle.YesNo, "Richiesta di conferma...") = MsgBoxResult.Yes Then
            DelCurrentPT()
        End If

        Exit Sub
ErrorHandler:
        Call ShowErr(Err.Number, "FDelPT.btnDel_Click", Err.Description)
    End Sub

    ''' <summary>
    ''' After a successful delete no programme is current, so FMain opens no scheda until another
    ''' one is chosen. DelPT shows its own errors.
    ''' </summary>
    Friend Sub DelCurrentPT()
        If New CDatalayer().DelPT(m_curr_pt) = 0 Then
            m_curr_pt = 0
            Me.Close()
        End If
    End Sub
End Class
