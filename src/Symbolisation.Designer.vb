Partial Class Symbolisation
    Inherits System.Windows.Forms.UserControl

    'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requis par le Concepteur de Composants
    Private components As System.ComponentModel.IContainer

#Region " Code généré par le Concepteur de Composants "

    'REMARQUE : la procédure suivante est requise par le Concepteur de Composants
    'Elle peut être modifiée à l'aide du Concepteur de Composants.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Titre As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Titre = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(176, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(128, 32)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Titre
        '
        Me.Titre.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Titre.Location = New System.Drawing.Point(8, 8)
        Me.Titre.Name = "Titre"
        Me.Titre.Size = New System.Drawing.Size(136, 32)
        Me.Titre.TabIndex = 1
        Me.Titre.Text = "Titre"
        Me.Titre.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Symbolisation
        '
        Me.Controls.Add(Me.Titre)
        Me.Controls.Add(Me.PictureBox1)
        Me.Name = "Symbolisation"
        Me.Size = New System.Drawing.Size(312, 48)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
