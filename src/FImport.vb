' Lets the user pick an XML file of a three-year programme and hands it to the import form that
' matches its format. btnSel_Click loads the file into an XmlDocument and then branches. A file
' without setup_info/hiprog3_version goes to FImport_1_0_7. One whose version starts with 2.0 or
' 2.1 goes to FImport_2_0_1. The load handler asks for confirmation first and closes the form on
' any answer other than Yes. nErr stays 0 only when the chosen import form answers OK, and only
' then is the completion message shown and this form closed.
Imports XML = System.Xml

Public Class FImport

    Private m_CDatalayer As CDatalayer

    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        'Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent()

    End Sub

    Private Sub btnAnnull_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAnnull.Click
        On Error GoTo errHandler
        Me.Close()
        Exit Sub
errHandler:
        ShowErr(Err.Number, "FImport.btnAnnull_Click ", Err.Description)
    End Sub

    Private Sub btnSel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSel.Click
        On Error GoTo errHandler
        Dim nErr As Long
        Dim oFDlg As New OpenFileDialog
        Dim oDomDoc As XML.XmlDocument

        oFDlg.Filter = "XML file|*.xml"
        oFDlg.Title = "Seleziona il file XML d'origine"

        If oFDlg.ShowDialog = DialogResult.OK Then
            If oFDlg.FileName <> "" Then

                oDomDoc = New XML.XmlDocument
                ' With no resolver the document does not fetch external DTDs or entities that the
                ' file names.
                oDomDoc.XmlResolver = Nothing
                Using objStream As System.IO.Stream = oFDlg.OpenFile()
                    oDomDoc.Load(objStream)
                End Using

                ' A missing version node marks the older format. The whole document text is passed
                ' on, so FImport_1_0_7 parses it again itself.
                If oDomDoc.SelectNodes("//setup_info/hiprog3_version").Count = 0 Then
                    'questo è un file di programmazione 1.0.7
                    Dim oForm As New FImport_1_0_7(oDomDoc.InnerXml)
                    If oForm.ShowDialog(Me) <> DialogResult.OK Then nErr = -10
                Else
                    ' A file in the newer format must also carry amm_codfisc. Without it the
                    ' import stops here, before any import form opens.
                    If oDomDoc.SelectNodes("//setup_info/hiprog3_version").Count = 0 Or _
                       oDomDoc.SelectNodes("//amm_codfisc").Count = 0 Then
                        ShowErr(-161616, "FImport", "File XML non riconosciuto (versione non trovata).")
                        nErr = -161616
                        oDomDoc = Nothing
                        Exit Sub
                    End If

                    'gestisco il file XML in base alla versione di CreaXML utilizzata
                    Dim strVerXML As String = oDomDoc.SelectSingleNode("//setup_info/hiprog3_version").InnerText
                    Dim strAmmCodFisc As String = oDomDoc.SelectSingleNode("//amm_codfisc").InnerText
                    ' A missing id_ente node or non-numeric text raises here and ends in
                    ' errHandler, with no import form shown.
                    Dim lngIdEnte As Long = CLng(oDomDoc.SelectSingleNode("//id_ente").InnerText)

                    ' Only the first three characters decide. "2.1.4" gives "2.1" and opens
                    ' FImport_2_0_1, while "3.0" falls to Case Else. A version shorter than three
                    ' characters makes Substring raise, which also lands in errHandler.
                    Select Case strVerXML.Substring(0, 3)
                        Case "2.0", "2.1"
                            ' m_curr_amm is passed along with the file's own amm_codfisc and
                            ' id_ente.
                            Dim oForm As New FImport_2_0_1(strAmmCodFisc, lngIdEnte, m_curr_amm, oDomDoc.InnerXml)
                            If oForm.ShowDialog(Me) <> DialogResult.OK Then nErr = -10
                        Case Else
                            ShowErr(-171717, "FImport", "File XML non riconosciuto (versione non valida).")
                            nErr = -171717
                            oDomDoc = Nothing
                            Exit Sub
                    End Select
                End If

                oDomDoc = Nothing

                ' The import forms show their own errors and close themselves; this message follows
                ' only an import that answered OK.
                If nErr = 0 Then
                    MsgBox("Importazione della programmazione triennale terminata.", MsgBoxStyle.Information)
                    Me.Close()
                End If
            Else
                ' Reached when the dialog answers OK but the file name is empty.
                ShowAlert(OBBL_NOME_XML)
            End If
        End If

        Exit Sub
errHandler:
        ' Unlike the other handlers here, the source reported is Err.Source rather than this
        ' method's name.
        ShowErr(Err.Number, Err.Source, Err.Description)
    End Sub

    Private Sub FImport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo errHandler

        Dim nRes As MsgBoxResult

        ' Shown on every load, before the user can pick a file.
        nRes = MsgBox("Attenzione: importando i dati da un file XML, tutti gli eventuali dati contenuti nella programmazione triennale corrente andranno persi e non sarà più possibile recuperarli. Procedere ugualmente?", MsgBoxStyle.YesNo, "Richiesta conferma...")
        If nRes <> MsgBoxResult.Yes Then
            Close()
        End If

        Exit Sub
errHandler:
        ShowErr(Err.Number, "FImport.FImport_Load", Err.Description)
        Exit Sub
    End Sub
End Class
