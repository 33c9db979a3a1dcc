''' <summary>
''' Exports the Scheda 2b (immobili da trasferire) of the current programme, as FPrintBeniImm builds it.
''' </summary>
Public Class FExportBeniImm
    Inherits FExportScheda

    Public Sub New()
        MyBase.New("Scheda 2b")
    End Sub

    Protected Overrides Function GetHtml() As String
        Using frmPrint As New FPrintBeniImm
            Return frmPrint.GetHtmlFile(m_curr_pt)
        End Using
    End Function
End Class
