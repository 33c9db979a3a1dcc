''' <summary>
''' Exports the Scheda 3 (elenco annuale) of the current programme, as FPrintIntAnn builds it.
''' </summary>
Public Class FExportIntAnn
    Inherits FExportScheda

    Public Sub New()
        MyBase.New("Scheda 3")
    End Sub

    Protected Overrides Function GetHtml() As String
        Using frmPrint As New FPrintIntAnn
            Return frmPrint.GetHtmlFile(m_curr_pt)
        End Using
    End Function
End Class
