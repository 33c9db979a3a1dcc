Partial Class FAboutPT
    Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	Friend WithEvents lblNome As System.Windows.Forms.Label
	Friend WithEvents lblVersione As System.Windows.Forms.Label
	Friend WithEvents btnOK As System.Windows.Forms.Button
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lblNome = New System.Windows.Forms.Label
		Me.lblVersione = New System.Windows.Forms.Label
		Me.btnOK = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'lblNome
		'
		Me.lblNome.Location = New System.Drawing.Point(16, 384)
		Me.lblNome.Name = "lblNome"
		Me.lblNome.Size = New System.Drawing.Size(400, 16)
		Me.lblNome.TabIndex = 8
		Me.lblNome.Text = " - Gestione della programmazione triennale"
		'
		'lblVersione
		'
		Me.lblVersione.Location = New System.Drawing.Point(16, 408)
		Me.lblVersione.Name = "lblVersione"
		Me.lblVersione.Size = New System.Drawing.Size(216, 16)
		Me.lblVersione.TabIndex = 9
		Me.lblVersione.Text = "versione "
		'
		'btnOK
		'
		Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.btnOK.Location = New System.Drawing.Point(565, 400)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.TabIndex = 0
		Me.btnOK.Text = "OK"
		'
		'FAboutPT
		'
		Me.AcceptButton = Me.btnOK
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(656, 437)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.lblVersione)
		Me.Controls.Add(Me.lblNome)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FAboutPT"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "About"
		Me.ResumeLayout(False)

	End Sub

End Class
