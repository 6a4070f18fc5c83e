Partial Class DialogueEffacer
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(DialogueEffacer))
		Me.Information = New System.Windows.Forms.Label
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.BoutonRappeler = New System.Windows.Forms.Button
		Me.BoutonSupprimer = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'Information
		'
		Me.Information.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Information.Location = New System.Drawing.Point(12, 7)
		Me.Information.Name = "Information"
		Me.Information.Size = New System.Drawing.Size(200, 22)
		Me.Information.TabIndex = 0
		Me.Information.Text = "Elément déjà effacé"
		Me.Information.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'BoutonRappeler
		'
		Me.BoutonRappeler.Location = New System.Drawing.Point(18, 40)
		Me.BoutonRappeler.Name = "BoutonRappeler"
		Me.BoutonRappeler.TabIndex = 1
		Me.BoutonRappeler.Text = "Rappeler"
		'
		'BoutonSupprimer
		'
		Me.BoutonSupprimer.Location = New System.Drawing.Point(117, 40)
		Me.BoutonSupprimer.Name = "BoutonSupprimer"
		Me.BoutonSupprimer.TabIndex = 2
		Me.BoutonSupprimer.Text = "Supprimer"
		'
		'DialogueEffacer
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(220, 72)
		Me.ControlBox = False
		Me.Controls.Add(Me.BoutonSupprimer)
		Me.Controls.Add(Me.BoutonRappeler)
		Me.Controls.Add(Me.Information)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "DialogueEffacer"
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.ResumeLayout(False)

	End Sub
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Requise par le Concepteur Windows Form
	Private components As System.ComponentModel.IContainer
    Friend WithEvents Information As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents BoutonRappeler As System.Windows.Forms.Button
    Friend WithEvents BoutonSupprimer As System.Windows.Forms.Button
#End Region
End Class
