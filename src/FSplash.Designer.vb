Partial Class FSplash
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	Friend WithEvents lblVersione As System.Windows.Forms.Label
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer. 
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FSplash))
		Me.lblVersione = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'lblVersione
		'
		Me.lblVersione.Location = New System.Drawing.Point(16, 376)
		Me.lblVersione.Name = "lblVersione"
		Me.lblVersione.Size = New System.Drawing.Size(216, 16)
		Me.lblVersione.TabIndex = 9
		Me.lblVersione.Text = "versione "
		'
		'FSplash
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(656, 413)
		Me.ControlBox = False
		Me.Controls.Add(Me.lblVersione)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "FSplash"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "HiProg3 - Gestione della programmazione triennale"
		Me.ResumeLayout(False)

	End Sub

#End Region

End Class
