' Shows one symbol as a small control: a title label on the left half and a picture box on the
' right half, in which the symbol's geometry is drawn. The symbol is kept as a private copy set
' through Symbol. Setting it updates the title and invalidates the picture box, whose Paint
' handler calls Dessiner. Dessiner computes the origin offsets H0 and V0 from the symbol's bounds,
' then sends each geometry item, by its runtime type name, to a segment, arc, curve or zone
' routine; all of them share the fixed scale RapportGlobal and flip Y upward. A mouse click
' publishes a copy of the symbol and this control's position, then clears the parent's controls.
Imports System.Drawing.Drawing2D
Public Class Symbolisation

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Private copy of the displayed symbol; it is replaced only through the Symbol setter and is
    ''' read by painting, resizing and clicks.
    ''' </summary>
    Private Smb As ModuleGéométrie.Symbole
    ''' <summary>
    ''' Pixel offsets of the model origin, recomputed by Dessiner on each paint before any helper
    ''' runs; every helper maps a model point to H0 + X * RapportGlobal, V0 - Y * RapportGlobal.
    ''' </summary>
    Public H0, V0 As Double
    ''' <summary>
    ''' Fixed model-to-pixel scale shared by all drawing helpers; it does not follow the control's
    ''' size.
    ''' </summary>
    Private RapportGlobal As Double = 3.2857
    'Proriété Symbol du Contrôle
    'Réglage
    Public Property Symbol() As Object
        Get
            ' Returns a new copy so callers cannot change the stored symbol without going through
            ' the setter.
            Return New ModuleGéométrie.Symbole(Smb)
        End Get
        Set(ByVal Value As Object)
            ' Accepts only an object whose full runtime type name matches the nested Symbole type;
            ' any other value is silently ignored and the current symbol stays.
            If Value.GetType.ToString = "Vallevo.ModuleGéométrie+Symbole" Then
                Me.Smb = New ModuleGéométrie.Symbole(Value)
                Me.Titre.Text = Smb.Nom
                ' Queues a repaint, which draws the new symbol through PictureBox1_Paint.
                Me.PictureBox1.Invalidate()
            End If
        End Set
    End Property

    'Evénement Massage de Redimensionnement
    Private Sub Symbolisation_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Splits the control into two halves. For example, a 200 by 40 control puts the title at x
        ' 0 to 100 and the picture box at x 100 with width 100, spanning y 1 to 39, so it is inset
        ' by one pixel at the top and bottom.
        Me.Titre.Top = 0
        Me.Titre.Left = 0
        Me.Titre.Height = Me.Height
        Me.Titre.Width = CInt(Me.Width / 2)
        Me.PictureBox1.Top = 1
        Me.PictureBox1.Left = CInt(Me.Width / 2)
        Me.PictureBox1.Width = CInt(Me.Width / 2)
        Me.PictureBox1.Height = Me.Height - 2
        Me.Titre.Text = Smb.Nom
    End Sub

    'Procédure de dessin de Segment 2D d'un Symbole
    Private Sub DessineSegment2D(ByVal Drt As ModuleGéométrie.Droite, _
                                 ByVal Graphique As Graphics, _
                                 ByVal Stylo As Pen)

        ' The pen is shared with the caller and the arc helper, so its width is set again on every
        ' call; the drawn width is a third of the item's Largeur.
        Stylo.Width = Drt.Largeur / 3
        ' Draws only the part of the line between parameters u0 and u1 along Pt0 to Pt1. With Pt0
        ' (0,0), Pt1 (10,0), u0 0.2 and u1 0.8, model x runs from 2 to 8, which is 6.57 to 26.29
        ' pixels right of H0.
        Dim Xa As Single = Me.H0 + (Drt.u0 * (Drt.Pt1.X - Drt.Pt0.X) + Drt.Pt0.X) * RapportGlobal
        Dim Xb As Single = Me.H0 + (Drt.u1 * (Drt.Pt1.X - Drt.Pt0.X) + Drt.Pt0.X) * RapportGlobal
        Dim Ua As Single
        ' Y is subtracted from V0 so that model Y grows upward on screen.
        Dim Ya As Single = Me.V0 - (Drt.u0 * (Drt.Pt1.Y - Drt.Pt0.Y) + Drt.Pt0.Y) * RapportGlobal
        Dim Yb As Single = Me.V0 - (Drt.u1 * (Drt.Pt1.Y - Drt.Pt0.Y) + Drt.Pt0.Y) * RapportGlobal
        Dim Ub As Single
        ''---------------------------------------------------------------------
        Graphique.DrawLine(Stylo, Xa, Ya, Xb, Yb)
        ''---------------------------------------------------------------------
    End Sub

    'Procédure de Dessin d'Arc 2D d'un Symbole
    Private Sub DessineArc2D(ByVal Arc As ModuleGéométrie.Cercle, _
                             ByVal Graphique As Graphics, _
                             ByVal Stylo As Pen)

        ' Sets the width on the same shared pen used by segments.
        Stylo.Width = Arc.Largeur / 3
        'On pourrait avoir un rayon trop petit dessinable
        '........................................................
        On Error Resume Next
        '........................................................
        Dim Xa As Single = Me.H0 + (Arc.Centre.X - Arc.Rayon) * RapportGlobal
        ' The bounding square's top-left corner is (Centre.X - Rayon, Centre.Y + Rayon) in model
        ' units; the larger Y becomes the top once flipped. Under On Error Resume Next, a failing
        ' statement here is skipped and execution goes on.
        Dim Ya As Single = Me.V0 - (Arc.Centre.Y + Arc.Rayon) * RapportGlobal
        Dim Largeur As Single = Arc.Rayon * 2 * RapportGlobal
        Dim Hauteur As Single = Largeur
        ' Skips any arc whose diameter in pixels is no larger than the pen width.
        If Stylo.Width >= Largeur Then Exit Sub
        ' Alpha0 and Alpha1 are in radians. They are converted to degrees and negated because
        ' screen Y points down, so Alpha0 0 and Alpha1 π/2 give a start of 0° and a sweep of -90°,
        ' a quarter arc rising from the right end.
        Graphique.DrawArc(Stylo, Xa, Ya, Largeur, Hauteur, CSng(-Arc.Alpha0 * 180 / Math.PI), CSng(-(Arc.Alpha1 - Arc.Alpha0) * 180 / Math.PI))
    End Sub

    'Procédure de Dessin de Courbe LT en 2D
    Private Sub dessineCourbeLT2D(ByVal CLT As ModuleGéométrie.CourbeLT, ByVal graphique As Graphics)

        Dim S As ModuleGéométrie.Coordonnées

        ' The curve is drawn only with at least two location points, two drawn points, non-empty
        ' tangent lists on both ends, and Visible set; otherwise nothing is drawn.
        If CLT.Lieu.Count < 2 Then
            Exit Sub
        End If

        If CLT.Tangentes0.Count = 0 Then Exit Sub
        If CLT.Tangentes1.Count = 0 Then Exit Sub
        If CLT.Points.Count < 2 Then Exit Sub
        If CLT.Visible = False Then Exit Sub

        Dim Stylo As New Pen(CLT.Couleur)
        Stylo.Width = CLT.Largeur / 3

        If CLT.Style Is Nothing Then
            Stylo.DashStyle = Drawing2D.DashStyle.Solid
        Else
            ' GDI+ multiplies dash lengths by the pen width, so each style length is divided by
            ' the width to keep it absolute. Style {6, 3} with width 2 becomes {3, 1.5}, which is
            ' drawn as 6 and 3 units. Outside millimetre page units the division happens only for
            ' widths above 1, so thin pens keep the raw lengths.
            Dim StyleTrait(UBound(CLT.Style)) As Single
            Dim Longueur As Integer
            For Longueur = 0 To UBound(CLT.Style)
                If graphique.PageUnit = GraphicsUnit.Millimeter Then
                    StyleTrait(Longueur) = CLT.Style(Longueur) / Stylo.Width
                Else
                    StyleTrait(Longueur) = CLT.Style(Longueur)
                    If Stylo.Width > 1 Then StyleTrait(Longueur) = StyleTrait(Longueur) / (Stylo.Width)
                End If
            Next Longueur
            Stylo.DashPattern = StyleTrait
        End If

        ' Points is 1-based, so Coord index Xi takes Points item Xi + 1.
        Dim Coord(CLT.Points.Count - 1) As PointF

        Dim X, Y As Single
        Dim Xi As Integer
        For Xi = 0 To UBound(Coord) 'Dimension de points X,Y
            S = CLT.Points.Item(Xi + 1)
            X = Me.H0 + S.X * RapportGlobal
            Y = Me.V0 - S.Y * RapportGlobal
            Coord(Xi) = New PointF(X, Y)
        Next Xi

        If UBound(Coord) = 0 Then Stylo.Dispose() : Exit Sub
        ' Draws an open polyline through consecutive points; the pen was created here, so it is
        ' disposed here.
        graphique.DrawLines(Stylo, Coord)
        Stylo.Dispose()
    End Sub

    'Procédure de dessin de Zone 2D d'un Symbole
    Private Sub DessineZone2DOld(ByVal Zn As ModuleGéométrie.Zone, _
                              ByVal Graphique As Graphics)

        If Zn.Couleur.Equals(Color.Empty) Then Zn.Couleur = Color.Black

        Dim Pinceau As New SolidBrush(Zn.Couleur)
        Pinceau.Color = Color.FromArgb(Zn.Transparence, _
                                       Pinceau.Color.R, _
                                       Pinceau.Color.G, _
                                       Pinceau.Color.B)

        Dim Chemin As New GraphicsPath
        Dim Pa, Pb As PointF
        Dim Pc As New ModuleGéométrie.Point3D(0, 0, 0)
        Dim Xa As Integer
        Dim Ua, Xb, Yb, Ub, Xc, Uc, Yc As Single

        For Each Objet As Object In Zn.Contour
            Select Case Objet.GetType.ToString
                Case "Vallevo.ModuleGéométrie+Droite"
                    Dim Droite As ModuleGéométrie.Droite = CType(Objet, ModuleGéométrie.Droite)

                    If ModuleGéométrie.DistPP(Pc.Coor, Droite.Origine.Coor) < ModuleGéométrie.DistPP(Pc.Coor, Droite.Extrémité.Coor) Then
                        'Pour la suite, il faut que la distance est calculée grâce à l'extrémité
                        Pa = New PointF(Me.H0 + (Droite.Pt0.X) * RapportGlobal, Me.V0 - (Droite.Pt0.Y) * RapportGlobal)
                        Pb = New PointF(Me.H0 + (Droite.Pt1.X) * RapportGlobal, Me.V0 - (Droite.Pt1.Y) * RapportGlobal)
                        Pc = New ModuleGéométrie.Point3D(Droite.Pt1)
                    Else
                        'Pour la suite, il faut que la distance est calculée grâce à l'extrémité
                        Pb = New PointF(Me.H0 + (Droite.Pt0.X) * RapportGlobal, Me.V0 - (Droite.Pt0.Y) * RapportGlobal)
                        Pa = New PointF(Me.H0 + (Droite.Pt1.X) * RapportGlobal, Me.V0 - (Droite.Pt1.Y) * RapportGlobal)
                        Pc = New ModuleGéométrie.Point3D(Droite.Pt0)
                    End If
                    Chemin.AddLine(Pa, Pb)
                Case "Vallevo.ModuleGéométrie+Cercle"
                    Dim Arc As ModuleGéométrie.Cercle = CType(Objet, ModuleGéométrie.Cercle)
                    If ModuleGéométrie.DistPP(Pc.Coor, Arc.Points.Item(1)) < ModuleGéométrie.DistPP(Pc.Coor, Arc.Points.Item(Arc.Points.Count)) Then
                        For Xa = 1 To Arc.Points.Count - 1
                            Pa = New PointF(Me.H0 + Arc.Points.Item(Xa).X * RapportGlobal, Me.V0 - Arc.Points.Item(Xa).Y * RapportGlobal)
                            Pb = New PointF(Me.H0 + Arc.Points.Item(Xa + 1).X * RapportGlobal, Me.V0 - Arc.Points.Item(Xa + 1).Y * RapportGlobal)
                            Chemin.AddLine(Pa, Pb)
                        Next Xa
                        Pc = New ModuleGéométrie.Point3D(Arc.Points.Item(Arc.Points.Count))
                    Else
                        For Xa = Arc.Points.Count To 2 Step -1
                            Pa = New PointF(Me.H0 + Arc.Points.Item(Xa).X * RapportGlobal, Me.V0 - Arc.Points.Item(Xa).Y * RapportGlobal)
                            Pb = New PointF(Me.H0 + Arc.Points.Item(Xa - 1).X * RapportGlobal, Me.V0 - Arc.Points.Item(Xa - 1).Y * RapportGlobal)
                            Chemin.AddLine(Pa, Pb)
                        Next Xa
                        'Trou de la couche de ligne de chemin graphique sinon
                        Pc = New ModuleGéométrie.Point3D(Arc.Points.Item(1))
                    End If
                Case "Vallevo.ModuleGéométrie+Bézier"
                    Dim Bz As ModuleGéométrie.Bézier = CType(Objet, ModuleGéométrie.Bézier)
                    If ModuleGéométrie.DistPP(Pc.Coor, Bz.Lieu.Item(1)) < ModuleGéométrie.DistPP(Pc.Coor, Bz.Lieu.Item(Bz.Lieu.Count)) Then
                        For Xa = 1 To Bz.Lieu.Count - 1
                            Pa = New PointF(Me.H0 + Bz.Lieu.Item(Xa).X * RapportGlobal, Me.V0 - Bz.Lieu.Item(Xa).Y * RapportGlobal)
                            Pb = New PointF(Me.H0 + Bz.Lieu.Item(Xa + 1).X * RapportGlobal, Me.V0 - Bz.Lieu.Item(Xa + 1).Y * RapportGlobal)
                            Chemin.AddLine(Pa, Pb)
                        Next Xa
                        Pc = New ModuleGéométrie.Point3D(Bz.Lieu.Item(Bz.Lieu.Count))
                    Else
                        For Xa = Bz.Lieu.Count To 2 Step -1
                            Pa = New PointF(Me.H0 + Bz.Lieu.Item(Xa).X * RapportGlobal, Me.V0 - Bz.Lieu.Item(Xa).Y * RapportGlobal)
                            Pb = New PointF(Me.H0 + Bz.Lieu.Item(Xa - 1).X * RapportGlobal, Me.V0 - Bz.Lieu.Item(Xa - 1).Y * RapportGlobal)
                            Chemin.AddLine(Pa, Pb)
                        Next Xa
                        'Trou de la couche de ligne de chemin graphique sinon
                        Pc = New ModuleGéométrie.Point3D(Bz.Lieu.Item(1))
                    End If
                Case "Vallevo.ModuleGéométrie+CourbeLT"
                    Dim Ct As ModuleGéométrie.CourbeLT = CType(Objet, ModuleGéométrie.CourbeLT)
                    If ModuleGéométrie.DistPP(Pc.Coor, Ct.Points.Item(1)) < ModuleGéométrie.DistPP(Pc.Coor, Ct.Points.Item(Ct.Points.Count)) Then
                        For Xa = 1 To Ct.Points.Count - 1
                            Pa = New PointF(Me.H0 + Ct.Points.Item(Xa).X * RapportGlobal, Me.V0 - Ct.Points.Item(Xa).Y * RapportGlobal)
                            Pb = New PointF(Me.H0 + Ct.Points.Item(Xa + 1).X * RapportGlobal, Me.V0 - Ct.Points.Item(Xa + 1).Y * RapportGlobal)
                            Chemin.AddLine(Pa, Pb)
                        Next Xa
                        Pc = New ModuleGéométrie.Point3D(Ct.Points.Item(Ct.Points.Count))
                    Else
                        For Xa = Ct.Points.Count To 2 Step -1
                            Pa = New PointF(Me.H0 + Ct.Points.Item(Xa).X * RapportGlobal, Me.V0 - Ct.Points.Item(Xa).Y * RapportGlobal)
                            Pb = New PointF(Me.H0 + Ct.Points.Item(Xa - 1).X * RapportGlobal, Me.V0 - Ct.Points.Item(Xa - 1).Y * RapportGlobal)
                            Chemin.AddLine(Pa, Pb)
                        Next Xa
                        'Trou de la couche de ligne de chemin graphique sinon
                        Pc = New ModuleGéométrie.Point3D(Ct.Points.Item(1))
                    End If
            End Select
        Next Objet

        'La fermeture se fait tout seul  grâce à la fonction AddLine
        'la dernière ligne est rajouté au GraphicPath
        Graphique.FillPath(Pinceau, Chemin)
    End Sub

    ''' <summary>
    ''' Fills a zone outlined by its Contour points, or outlines it in red when Sélection is set. It
    ''' records Indice in IZoneCliquée when the stored click position falls inside the zone.
    ''' </summary>
    Private Sub DessineZone2D(ByVal Zn As ModuleGéométrie.Zone, _
                    ByVal Graphique As Graphics, _
                    Optional ByVal Indice As Integer = 0, _
                    Optional ByVal Sélection As Boolean = False)
        ' An empty colour falls back to the global default colour, which is assigned onto the zone
        ' itself.
        If Zn.Couleur.Equals(Color.Empty) Then Zn.Couleur = ModuleGlobal.CouleurParDéfaut

        Dim Pinceau As New SolidBrush(Zn.Couleur)
        ' Transparence becomes the brush's alpha, and the colour's RGB is kept.
        Pinceau.Color = Color.FromArgb(Zn.Transparence, _
                                       Pinceau.Color.R, _
                                       Pinceau.Color.G, _
                                       Pinceau.Color.B)

        Dim Chemin As New GraphicsPath
        Dim Pa, Pb As PointF
        Dim Pc As New ModuleGéométrie.Point3D(0, 0, 0)
        Dim Xa As Integer
        Dim Ua, Xb, Yb, Ub, Xc, Uc, Yc As Single

        ' Contour is 1-based, and each consecutive pair adds one edge. With fewer than two points
        ' no edge is added and nothing shows. FillPath closes the figure back to the first point.
        For Xa = 1 To Zn.Contour.Count - 1
            Pa = New PointF(Zn.Contour(Xa).X * RapportGlobal + H0, V0 - Zn.Contour(Xa).Y * RapportGlobal)
            Pb = New PointF(Zn.Contour(Xa + 1).X * RapportGlobal + H0, V0 - Zn.Contour(Xa + 1).Y * RapportGlobal)
            Chemin.AddLine(Pa, Pb)
        Next

        ' Hit-tests the stored click coordinates against the path in the same pixel space;
        ' Dessiner passes no Indice, so a hit from there records 0.
        If Chemin.IsVisible(ModuleGlobal.ColonneClick, ModuleGlobal.LigneClick) Then _
            ModuleGlobal.IZoneCliquée = Indice

        ' Selection draws only a 2-pixel red outline in place of the fill.
        If Sélection Then
            Dim Stylo As New Pen(Color.Red)
            Stylo.Width = 2
            Graphique.DrawPath(Stylo, Chemin)
            Stylo.Dispose()
        Else
            Graphique.FillPath(Pinceau, Chemin)
        End If
        Pinceau.Dispose()
        Chemin.Dispose()

    End Sub
    'Procédure de dessin
    Private Sub Dessiner(ByVal Symbole As ModuleGéométrie.Symbole, ByVal Graphique As Graphics)
        ' Places the symbol's left and top edges at pixel 1. With Xmin -2, H0 is 1 + 6.5714 =
        ' 7.5714, so x -2 maps back to 1; Ymax likewise maps to y 1.
        Me.H0 = 1 - Symbole.Xmin * RapportGlobal
        Me.V0 = 1 + Symbole.Ymax * RapportGlobal
        Dim Objet As Object, Chaîne As String
        ' One black pen is shared by segments and arcs, each of which resets its width; curves and
        ' zones create their own pens or brushes.
        Dim Stylo As New Pen(Color.Black)
        For Each Objet In Symbole.Géométrie
            Chaîne = Objet.GetType.ToString
            ' Dispatches on the full type name; any other type, such as Bézier, is not drawn.
            Select Case Chaîne
                Case "Vallevo.ModuleGéométrie+Droite"
                    Me.DessineSegment2D(CType(Objet, ModuleGéométrie.Droite), Graphique, Stylo)
                Case "Vallevo.ModuleGéométrie+Cercle"
                    Me.DessineArc2D(CType(Objet, ModuleGéométrie.Cercle), Graphique, Stylo)
                Case "Vallevo.ModuleGéométrie+CourbeLT"
                    Me.dessineCourbeLT2D(CType(Objet, ModuleGéométrie.CourbeLT), Graphique)
                Case "Vallevo.ModuleGéométrie+Zone"
                    Me.DessineZone2D(CType(Objet, ModuleGéométrie.Zone), Graphique)
            End Select
        Next Objet
        Stylo.Dispose()
    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        ' Redraws from the stored symbol on every paint, so H0 and V0 are refreshed before any
        ' drawing.
        Me.Dessiner(Smb, e.Graphics)
    End Sub

    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        ' Takes the copy before clearing the parent and publishes it in Symbole1.
        Dim S As New ModuleGéométrie.Symbole(Me.Smb)
        Symbole1 = S
        ' Removes every control from the parent, this one included.
        Me.Parent.Controls.Clear()
        ' Publishes a position one above TabIndex, so TabIndex 0 gives 1.
        ISymboleCliqué = Me.TabIndex + 1
    End Sub
End Class
