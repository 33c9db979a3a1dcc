' Stand-in for AxSHDocVw.AxWebBrowser, the Internet Explorer ActiveX control of the FPrint* forms:
' there is no COM and no Internet Explorer here, and Mono throws for any AxHost. It shows the page
' that Navigate names as plain text, so the page the program computed can be read on screen.
Namespace AxSHDocVw

    Public Class AxWebBrowser
        Inherits TextBox
        Implements System.ComponentModel.ISupportInitialize

        Public Property OcxState() As AxHost.State

        Public Sub New()
            Me.Multiline = True
            Me.ReadOnly = True
            Me.ScrollBars = ScrollBars.Both
        End Sub

        ''' <summary>
        ''' Reads the page in the iso-8859-1 charset that every page of the program declares, as the
        ''' browser does.
        ''' </summary>
        Public Sub Navigate(ByVal strURL As String)
            Text = System.IO.File.ReadAllText(strURL, System.Text.Encoding.GetEncoding("iso-8859-1"))
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
