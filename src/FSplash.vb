Imports System.ComponentModel
Imports System.Threading.Thread

Public Class FSplash

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

	Private Sub FSplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		On Error GoTo Err_

		' The designer text is "versione ", so this yields e.g. "versione 1.2.3".
		lblVersione.Text &= GetVersionId()

		Exit Sub

Err_:
		ShowErr(Err.Number, "FSplash.FSPlash_Load", Err.Description)
	End Sub

	Private Sub FSplash_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
		On Error GoTo Err_

		'attende 3 secondi e poi procede
		Me.Refresh()
		' Close in ShowSplash raises this handler, so this pause adds to the wait ShowSplash
		' already made.
		Sleep(SPLASH_SLEEP_TIME)

		Exit Sub

Err_:
		ShowErr(Err.Number, "FSplash.FSplash_Closing", Err.Description)
	End Sub

	Private Sub FSplash_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Activated
		Dim pctImg As PictureBox

		' The picture is loaded once, at the first activation.
		RemoveHandler MyBase.Activated, AddressOf FSplash_Activated
		pctImg = New PictureBox
		' Top 16 plus height 360 ends the picture at y=376, where lblVersione begins.
		pctImg.Height = 360
		pctImg.Width = 624
		pctImg.Left = 16
		pctImg.Top = 16
		pctImg.Image = Image.FromFile(System.IO.Path.Combine(Application.StartupPath, IMG_NAME))

		Me.Controls.Add(pctImg)

		Me.Refresh()

	End Sub

End Class
