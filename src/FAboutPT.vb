''' <summary>
''' The about box: FSplash's picture, name and version, closed by its button instead of a timer.
''' </summary>
Public Class FAboutPT

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

	End Sub

	Private Sub FAboutPT_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		On Error GoTo Err_
		Dim pctImg As PictureBox

		Me.Text = "About " & Application.ProductName
		lblNome.Text = Application.ProductName & lblNome.Text
		lblVersione.Text &= GetVersionId()

		' Same place and size as the splash picture.
		pctImg = New PictureBox
		pctImg.Height = 360
		pctImg.Width = 624
		pctImg.Left = 16
		pctImg.Top = 16
		pctImg.Image = Image.FromFile(System.IO.Path.Combine(Application.StartupPath, IMG_NAME))
		Me.Controls.Add(pctImg)

		Exit Sub

Err_:
		ShowErr(Err.Number, "FAboutPT.FAboutPT_Load", Err.Description)
	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		Me.Close()
	End Sub

End Class
