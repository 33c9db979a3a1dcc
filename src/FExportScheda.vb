Option Strict Off
Option Explicit On

''' <summary>
''' The dialog of the four FExport forms, one for each scheda: it writes the page that the
''' scheda's FPrint form builds for the current programme (m_curr_pt) to the .htm file that the
''' user chooses.
''' </summary>
Public MustInherit Class FExportScheda

    Private ReadOnly m_strScheda As String

    Protected Sub New(ByVal strScheda As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        m_strScheda = strScheda
        Me.Text = "Esportazione " & strScheda
    End Sub

    ''' <summary>
    ''' The page of the scheda as its FPrint form builds it; "" when it could not be built.
    ''' </summary>
    Protected MustOverride Function GetHtml() As String

    Private Sub FExportScheda_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrorHandler
        Dim lngAnno As Long

        lngAnno = New CDatalayer().GetAnnoByPTId(m_curr_pt)
        lblTitle.Text = lblTitle.Text & m_strScheda & " " & lngAnno & "/" & lngAnno + 2

        Exit Sub
ErrorHandler:
        Call ShowErr(Err.Number, "FExportScheda.FExportScheda_Load", Err.Description)
    End Sub

    Private Sub btnAnnull_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAnnull.Click
        Me.Close()
    End Sub

    Private Sub btnExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExport.Click
        On Error GoTo ErrorHandler
        Dim objDatalayer As New CDatalayer
        Dim mySaveFileDialog As New SaveFileDialog

        mySaveFileDialog.Filter = "HTML file|*.htm"
        mySaveFileDialog.Title = "Salva il file HTML"
        ' The default name is the scheda's, followed by the fiscal code and the programme year.
        mySaveFileDialog.FileName = LCase(Replace(m_strScheda, " ", "")) & "_" & objDatalayer.GetCodFiscAmmByID(m_curr_amm) & _
                                    "_" & objDatalayer.GetAnnoByPTId(m_curr_pt) & ".htm"
        If mySaveFileDialog.ShowDialog = DialogResult.OK Then
            If mySaveFileDialog.FileName <> "" Then
                If ExportScheda(mySaveFileDialog.FileName) Then
                    MsgBox(m_strScheda & " esportata con successo!", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, Nothing)
                    Me.Close()
                End If
            Else
                ShowAlert("Attenzione: non è stato indicato il nome del file HTML da salvare.")
            End If
        End If

        Exit Sub
ErrorHandler:
        Call ShowErr(Err.Number, "FExportScheda.btnExport_Click", Err.Description)
    End Sub

    ''' <summary>
    ''' Writes the page in the iso-8859-1 charset that it declares. Nothing is written, and False
    ''' comes back, when the page could not be built.
    ''' </summary>
    Friend Function ExportScheda(ByVal strFileName As String) As Boolean
        Dim strHtml As String = GetHtml()

        If strHtml = "" Then Return False
        System.IO.File.WriteAllText(strFileName, strHtml, System.Text.Encoding.GetEncoding("iso-8859-1"))
        Return True
    End Function
End Class
