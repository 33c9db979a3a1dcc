Option Strict Off
Option Explicit On
Partial Class FIstruzioni
    Inherits System.Windows.Forms.Form

    Dim components As System.ComponentModel.IContainer
    Friend WithEvents lblTesto As System.Windows.Forms.Label

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FIstruzioni))
        Me.lblTesto = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblTesto
        '
        Me.lblTesto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTesto.Location = New System.Drawing.Point(10, 10)
        Me.lblTesto.Name = "lblTesto"
        Me.lblTesto.Size = New System.Drawing.Size(540, 409)
        Me.lblTesto.TabIndex = 0
        '
        'FIstruzioni
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(560, 429)
        Me.Controls.Add(Me.lblTesto)
        Me.DockPadding.All = 10
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FIstruzioni"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub

End Class
