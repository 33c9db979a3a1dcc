''' <summary>
''' Exports the Scheda 1 (quadro delle risorse) of the current programme, as FPrintQuadroRisorse builds it.
''' </summary>
Public Class FExportQuadroRisorse
    Inherits FExportScheda

    Public Sub New()
        MyBase.New("Scheda 1")
    End Sub

    Protected Overrides Function GetHtml() As String
        Using frmPrint As New FPrintQuadroRisorse
            Return frmPrint.GetHtmlFile(m_curr_pt)
        End Using
    End Function
End Class
