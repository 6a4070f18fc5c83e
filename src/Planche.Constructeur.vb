
Partial Public Class Planche
    Inherits System.Windows.Forms.Form


#Region " Code généré par le Concepteur Windows Form "

    ''' <summary>
    ''' Every field below is set before InitializeComponent, so each already holds a value while the
    ''' designer code builds the controls.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Mode = ""
        Shift = False
        ' These are Visual Basic Collection objects: indexes start at 1, and string keys are
        ' matched without regard to case.
        Sauf = New Collection
        Dans = New Collection
        Effacés = New Collection
        Hors = New Collection
        ' Type names are separated by spaces, but some names contain spaces themselves ("Courbe de
        ' Bézier", "Courbe JaltaRio"), so splitting on spaces does not give one entry per type.
        Entités = "Point Droite Courbe de Bézier Courbe JaltaRio Cercle Cote Texte Zone Symbole"
        Alignement = 0
        ' Color.Empty means no colour has been chosen; it is not equal to any real colour,
        ' including black or transparent.
        CouleurContour = Color.Empty
        CouleurImposée = Color.Empty
        Opacité = 85
        InitializeComponent()
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' The components container can be Nothing, so it is checked before disposing.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Called last, so the base form still releases its own resources whatever happens above.
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents MnuCourbeJaltaRio As System.Windows.Forms.MenuItem
#End Region

End Class
