''' <summary>
''' Exports the Scheda 2 (interventi del programma triennale) of the current programme, as FPrintIntTrienn builds it.
''' </summary>
Public Class FExportIntTrienn
    Inherits FExportScheda

    Public Sub New()
        MyBase.New("Scheda 2")
    End Sub

    Protected Overrides Function GetHtml() As String
        Using frmPrint As New FPrintIntTrienn
            Return frmPrint.GetHtmlFile(m_curr_pt)
        End Using
    End Function
End Class
