''' <summary>
''' Shows a fixed help screen for the application. When the form loads, its caption is set to
''' Application.ProductName plus a fixed suffix. lblTesto receives one long Italian text built by
''' concatenating string literals, so every line break and blank line on screen comes from the
''' vbCrLf pieces between them. The text opens with a statement of purpose, then lists numbered
''' steps from creating a programme through exporting an XML file and uploading it, and ends with
''' the accepted amount format between two dashed rules. Any error raised while setting these
''' properties goes to ShowErr with the procedure name, and changing the instructions means editing
''' that literal.
''' </summary>
Public Class FIstruzioni
    Inherits System.Windows.Forms.Form


#Region "Windows Form Designer generated code"

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#End Region

    Private Sub FIstruzioni_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Const PROC_NAME As String = "FIstruzioni.FIstruzioni_Load"
        On Error GoTo LOCAL_ERR

        Me.Text = Application.ProductName & " - Istruzioni"
        lblTesto.Text = vbCrLf & _
"Programma per la redazione off-line del programma triennale, dei " & _
"suoi aggiornamenti annuali e dell'elenco annuale dei lavori pubblici, " & _
"ai sensi dell'articolo 14, comma 11, della legge 11 febbraio 1994, n. 109 " & _
"e successive modificazioni ed integrazioni." & vbCrLf & _
vbCrLf & _
vbCrLf & _
"Seguire i seguenti punti:" & vbCrLf & _
vbCrLf & _
"1. Creare una programmazione triennale indicando l'anno iniziale. Per tutti " & _
"gli utilizzi successivi del programma sarà sufficiente selezionare " & _
"la programmazione dall'elenco di quelle già create." & vbCrLf & _
vbCrLf & _
"2. inserire i dati relativi al quadro delle risorse disponibili (scheda 1)" & vbCrLf & _
vbCrLf & _
"3. inserire gli interventi triennali (Scheda 2 - " & _
"Elenco triennale ed articolazione della copertura finanziaria) " & vbCrLf & _
vbCrLf & _
"4. inserire le schede dell'elenco annuale (scheda 3) e le schede per l'elenco " & _
"dei beni immobili da trasferire ex art.19 c.5-ter L.109/94" & _
" (scheda 2b) per tutti gli interventi triennali " & _
"che ne necessitano." & vbCrLf & _
vbCrLf & _
"5. una volta inseriti tutti i dati della programmazione triennale, " & _
"avviare la procedura di esportazione (menù ""Gestione programmazione\Programmazione corrente\Esporta"") che crea un file XML " & _
"nella directory indicata durante tale procedura." & vbCrLf & _
vbCrLf & _
"6. Fare l'uplaod sul sito on-line del file XML ottenuto per poter " & _
"pubblicare la programmazione in internet." & vbCrLf & _
vbCrLf & _
vbCrLf & _
"-----------------------------------------------------------------------------------------------------" & vbCrLf & _
"Formato accettato per gli importi (tutti da intendersi in euro): 1.234.567,89" & vbCrLf & _
"-----------------------------------------------------------------------------------------------------" & _
vbCrLf & _
vbCrLf

        Exit Sub

LOCAL_ERR:
        ShowErr(Err.Number, PROC_NAME, Err.Description)

    End Sub

    Private Sub lblTesto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTesto.Click

    End Sub
End Class
