Imports Vallevo.ModuleGlobal
Imports Vallevo.ModuleGéométrie
Imports System.Drawing

''' <summary>
''' User control that projects the geometry onto PictureBox1 through Matrice, Echelle and the pixel
''' origin (H0, V0), and reports mouse actions in model coordinates.
''' </summary>
Public Class Vue
    Inherits System.Windows.Forms.UserControl

    Public Matrice(2, 2) As Double 'Matrice de variation de points (utilisée dans replace() et déplace())
    Public Profondeur As Double = 0 'Profondeur (z) du papier pour les dessins.
    ''' <summary>
    ''' H0 is counted from the left edge and V0 from the bottom edge, so a screen row is Height -
    ''' (V0 + y * Echelle). With Height 320, V0 20, y 2 and Echelle 50, that gives row 200.
    ''' </summary>
    Public H0 As Double 'Décalage de l'origine (x uniquement) en pixels dans la fenêtre PictureBox1
    Public V0 As Double 'Décalge de l'origine (y uniquement) en pixels dans la fenêtre PictureBox1
    Private AxX, AxY, AxZ As Coordonnées 'Coordonnées x,y,z du point d'intersection de X,Y,Z avec la caméra.
    Private PoliceXYZ As New Font("Arial", 8) 'Police d'étiquetage des axes XYZ
    Private Bouger As Boolean 'Permet de savoir si l'utilisateur avec la molette DOWN ou UP.
    Private Hdown, Vdown As Double 'Position initiale du pointeur dès que la molette est baissée


    ''' <summary>
    ''' Bougée and Cliquée carry model coordinates. Focalisée carries a pan increment in model units
    ''' since the previous move.
    ''' </summary>
    Public Event Bougée(ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
    Public Event Cliquée(ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
    Public Event Stopée()
    Public Event Zoomée()
    Public Event Focalisée(ByVal dx As Double, ByVal dy As Double, ByVal dz As Double)

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        Dim NbCaractères, NbLignes As Single
        Dim CrayPapier As New Pen(CouleurRéférentiels)
        Dim BrushPapier As New SolidBrush(CouleurPapier)
        Dim BrushTexte As New SolidBrush(CouleurRéférentiels)
        Dim TailleLettre As SizeF 'Taille de la lettre X, Y, Z
        ' With Resume Next, an error raised inside any drawing routine called below abandons the
        ' rest of that routine, and painting carries on with the next statement. An element that
        ' fails to draw does not blank the whole view.
        On Error Resume Next
        e.Graphics.Clear(CouleurPapier)

        'Composition de la matrice Matrice
        AxX = Déplace(AxeX, Matrice, Nothing)
        AxY = Déplace(AxeY, Matrice, Nothing)
        AxZ = Déplace(AxeZ, Matrice, Nothing)
        'Dessin des axes X,Y,Z
        Dim X0 As Single = H0
        ' PictureBox1 fills the control, so this height matches the PictureBox1.Height used by the
        ' other routines.
        Dim Y0 As Single = Me.Height - V0
        Dim X1, Y1 As Single
        ' The size of "x" serves for all three letters.
        TailleLettre = e.Graphics.MeasureString("x", PoliceXYZ, New SizeF(500, 500), New StringFormat, NbCaractères, NbLignes)
        ' Axis ends are added to H0 without Echelle, so the axes keep the same pixel length at
        ' every zoom.
        X1 = H0 + AxX.X
        Y1 = Me.Height - (V0 + AxX.Y)
        e.Graphics.DrawLine(CrayPapier, X0, Y0, X1, Y1)
        ' When an axis points along the viewing direction, it projects onto the origin pixel and
        ' its letter is left out.
        If Not (X0 = X1 And Y0 = Y1) Then
            ' The paper-coloured box hides the end of the axis line under the letter.
            e.Graphics.FillRectangle(BrushPapier, X1 - TailleLettre.Width / 2, Y1 - TailleLettre.Height / 2, TailleLettre.Width, TailleLettre.Height)
            e.Graphics.DrawString("x", PoliceXYZ, BrushTexte, X1 - TailleLettre.Width / 2, Y1 - TailleLettre.Height / 2)
        End If
        X1 = H0 + AxY.X
        Y1 = Me.Height - (V0 + AxY.Y)
        e.Graphics.DrawLine(CrayPapier, X0, Y0, X1, Y1)
        If Not (X0 = X1 And Y0 = Y1) Then
            e.Graphics.FillRectangle(BrushPapier, X1 - TailleLettre.Width / 2, Y1 - TailleLettre.Height / 2, TailleLettre.Width, TailleLettre.Height)
            e.Graphics.DrawString("y", PoliceXYZ, BrushTexte, X1 - TailleLettre.Width / 2, Y1 - TailleLettre.Height / 2)
        End If

        X1 = H0 + AxZ.X
        Y1 = Me.Height - (V0 + AxZ.Y)
        e.Graphics.DrawLine(CrayPapier, X0, Y0, X1, Y1)
        If Not (X0 = X1 And Y0 = Y1) Then
            e.Graphics.FillRectangle(BrushPapier, X1 - TailleLettre.Width / 2, Y1 - TailleLettre.Height / 2, TailleLettre.Width, TailleLettre.Height)
            e.Graphics.DrawString("z", PoliceXYZ, BrushTexte, X1 - TailleLettre.Width / 2, Y1 - TailleLettre.Height / 2)
        End If
        'Dessin de tous les éléments du dessin géométrique.
        For Each Elem In Géométrie
            ' Hidden elements are drawn only when VoirEffacés is set.
            If Elem.Visible Or VoirEffacés Then

                ' Elements are routed by their full runtime type name, where a nested type appears
                ' as "Module+Type". Renaming the namespace, the module or a type makes that
                ' element stop being drawn without any error, since there is no Case Else.
                Select Case Elem.GetType.ToString()
                    Case "Vallevo.ModuleGéométrie+Point3D"
                        DessinePoint(Elem, e.Graphics, False)
                    Case "Vallevo.ModuleGéométrie+Droite"
                        DessineDroite(Elem, e.Graphics, False)
                    Case "Vallevo.ModuleGéométrie+Cercle"
                        DessineCercle(Elem, e.Graphics, False)
                    Case "Vallevo.ModuleGéométrie+Bézier"
                        DessineCourbeBézier(Elem, e.Graphics, False)
                    Case "Vallevo.ModuleGéométrie+CourbeLT"
                        dessineCourbeLT(Elem, e.Graphics, False)
                    Case "Vallevo.ModuleGéométrie+SurfaceBézier"
                        DessineSurfaceBézier(Elem, e.Graphics, False)
                    Case "Vallevo.ModuleGéométrie+Surface"
                        DessineSurface(Elem, e.Graphics, False)
                    Case "Vallevo.ModuleGéométrie+Plan"
                        DessinePlan(Elem, e.Graphics, False)
                End Select

            End If
        Next
        ' Selected entities are drawn after every other element so their red strokes lie on top.
        ' They are drawn even when hidden, whatever VoirEffacés says.
        For Each Elem In EntitésSélectionnées
            Select Case Elem.GetType.ToString()

                ' The three reference lines of a Rappel are drawn with Sélection False, so they
                ' keep their own colour rather than turning red.
                Case "Vallevo.ModuleGéométrie+Rappel"
                    DessineDroite(Elem.DroiteX, e.Graphics, False)
                    DessineDroite(Elem.DroiteY, e.Graphics, False)
                    DessineDroite(Elem.DroiteZ, e.Graphics, False)
                Case "Vallevo.ModuleGéométrie+Point3D"
                    DessinePoint(Elem, e.Graphics, True)
                Case "Vallevo.ModuleGéométrie+Droite"
                    DessineDroite(Elem, e.Graphics, True)
                Case "Vallevo.ModuleGéométrie+Cercle"
                    DessineCercle(Elem, e.Graphics, True)
                Case "Vallevo.ModuleGéométrie+Bézier"
                    DessineCourbeBézier(Elem, e.Graphics, True)
                Case "Vallevo.ModuleGéométrie+CourbeLT"
                    dessineCourbeLT(Elem, e.Graphics, True)
                Case "Vallevo.ModuleGéométrie+SurfaceBézier"
                    DessineSurfaceBézier(Elem, e.Graphics, True)
                Case "Vallevo.ModuleGéométrie+Surface"
                    DessineSurface(Elem, e.Graphics, True)
                Case "Vallevo.ModuleGéométrie+Plan"
                    DessinePlan(Elem, e.Graphics, True)
            End Select
        Next
        BrushTexte.Dispose()
        BrushPapier.Dispose()
        CrayPapier.Dispose()
    End Sub

    ''' <summary>
    ''' Only PictureBox1 is repainted, since it covers the whole control.
    ''' </summary>
    Public Overrides Sub Refresh()
        PictureBox1.Refresh()
    End Sub

    ' The window's Refresh (Invalidate of its children) reaches only this control under Mono:
    ' the picture box that draws everything is invalidated with it.
    Private Sub Vue_Invalidated(ByVal sender As Object, ByVal e As InvalidateEventArgs) Handles Me.Invalidated
        PictureBox1.Invalidate()
    End Sub

    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        Dim Coor As New Coordonnées
        Dim X2 As Double 'X2 et Y2 sont utilisés pour calculer X et Y 
        Dim Y2 As Double
        ' This inverts the drawing projection. With H0 = 20, V0 = 20, Height 320 and Echelle 50, a
        ' click at (120, 200) gives X2 = 2 and Y2 = 2.
        X2 = (e.X - H0) / Echelle
        Y2 = (PictureBox1.Height - (e.Y + V0)) / Echelle
        ' The clicked point is placed at the paper depth Profondeur before it is returned to the
        ' model base.
        Coor = New Coordonnées(X2, Y2, Profondeur)
        Coor = Replace(Coor, Matrice, Nothing) 'Remettre les coordonnées dans la base Px,Py,Pz.
        'Création de la droite verticale à la position de DClick
        DClick = New Droite(0, 1)
        ' DClick is rebuilt for every button and before Cliquée is raised, so handlers see the
        ' line through the clicked pixel. It runs from depth -1000000 to 1000000 in view space and
        ' is expressed in model coordinates.
        DClick.Pt0 = New Coordonnées(X2, Y2, -1000000)
        DClick.Pt0 = Replace(DClick.Pt0, Matrice, Nothing)
        DClick.Pt1 = New Coordonnées(X2, Y2, 1000000)
        DClick.Pt1 = Replace(DClick.Pt1, Matrice, Nothing)
        If e.Button = MouseButtons.Left Then RaiseEvent Cliquée(Coor.X, Coor.Y, Coor.Z)
        ' The middle button starts panning, and the press pixel is the reference for the first
        ' move.
        If e.Button = MouseButtons.Middle Then
            Bouger = True
            Hdown = e.X
            Vdown = e.Y
        End If
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        Dim Coor As Coordonnées
        If Bouger Then
            ' Deltas are taken from the previous move rather than from the press, and Hdown and
            ' Vdown are updated each time, so Focalisée carries an increment. The Y delta is
            ' negated because pixel rows grow downward.
            Dim DX As Double = (e.X - Hdown) / Echelle
            Hdown = e.X
            Dim DY As Double = (e.Y - Vdown) / Echelle
            Vdown = e.Y
            Coor = New Coordonnées(DX, -DY, 0)
            Coor = Replace(Coor, Matrice, Nothing)
            RaiseEvent Focalisée(Coor.X, Coor.Y, Coor.Z)
        Else
            ' The pointer is reported at view depth 0, whereas clicks use Profondeur.
            Coor = New Coordonnées(e.X - H0, PictureBox1.Height - (e.Y + V0), 0)
            Coor = Replace(Coor, Matrice, Nothing)
            RaiseEvent Bougée(Coor.X / Echelle, Coor.Y / Echelle, Coor.Z / Echelle)
        End If
    End Sub

    Private Sub PictureBox1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseWheel
        ' Each wheel notch scales by (2000 + Delta) / 2000. Delta 120 gives 1.06 and Delta -120
        ' gives 0.94, so one notch in and then one out leaves Echelle at 0.9964 of its start.
        Echelle = Echelle * (2000 + e.Delta) / 2000 '( ex: 120 / 2000)
        ' Echelle is already changed when Zoomée is raised. This handler does not repaint, so the
        ' view changes only when the host refreshes it.
        RaiseEvent Zoomée()
    End Sub

    Private Sub DessineDroite(ByVal Drt As Droite, ByVal Graphique As System.Drawing.Graphics, ByVal Sélection As Boolean)
        Dim CrayonDroite As New Pen(CouleurDroites) 'Définition du crayonde la droite à tracer
        Dim Pt0, Pt1 As Point3D
        If Sélection Then
            CrayonDroite.Color = System.Drawing.Color.Red
        Else
            If Drt.Visible Then 'Sélectionne le type de crayon à utiliser
                CrayonDroite.Color = CouleurDroites
            Else
                ' A hidden line whose own colour is CouleurLigneRappel keeps that colour, so
                ' reference lines stay in their colour while other hidden lines use CouleurEffacé.
                If Drt.Couleur.Equals(CouleurLigneRappel) Then
                    CrayonDroite.Color = CouleurLigneRappel
                Else
                    CrayonDroite.Color = CouleurEffacé
                End If
            End If
        End If
        Pt0.Coor = Déplace(Drt.Pt0, Matrice, Nothing)
        Pt1.Coor = Déplace(Drt.Pt1, Matrice, Nothing)
        Dim X0, Y0 As Single, X1, Y1 As Single '(X0,Y0,X1,Y1) coordonnées en pixel. 0,0 recouvre le coin haut-gauche de PictureBox1
        ' Line ends are Pt0 + u * (Pt1 - Pt0), computed after projection and then scaled and
        ' offset to pixels. With u0 = 0 and u1 = 1 the line runs exactly from Pt0 to Pt1; other
        ' values extend or trim the segment.
        X0 = (Drt.u0 * (Pt1.X - Pt0.X) + Pt0.X) * Echelle + H0
        X1 = (Drt.u1 * (Pt1.X - Pt0.X) + Pt0.X) * Echelle + H0
        Y0 = PictureBox1.Height - ((Drt.u0 * (Pt1.Y - Pt0.Y) + Pt0.Y) * Echelle + V0)
        Y1 = PictureBox1.Height - ((Drt.u1 * (Pt1.Y - Pt0.Y) + Pt0.Y) * Echelle + V0) '(u1 et u0 : coefficients des points de la droite.)
        Graphique.DrawLine(CrayonDroite, X0, Y0, X1, Y1)
        If Sélection Then
            ' dessin de l'origine et de l'extrémité de la droite, et de la flèche.
            CrayonDroite.Width = 2
            CrayonDroite.DashStyle = Drawing2D.DashStyle.Solid
            ' A selected line shows a 6-pixel circle at its start and the arrow at its end.
            Graphique.DrawEllipse(CrayonDroite, New RectangleF(X0 - 3, Y0 - 3, 6, 6))
            ' l'angle est de 60 degrés soit 3.46 selon les calculs suivants...(60*pi/(180/2))
            Dim D As Double 'Distance entre (X0,Y0) et (X1,Y1). Permet de dessiner le 2ème segment de la flèche.
            D = Math.Sqrt((X1 - X0) ^ 2 + (Y1 - Y0) ^ 2)
            Dim x As Single
            Dim Y As Single
            ' Each barb ends 3.46 * TailleDesPoints back along the line from (X1, Y1) and
            ' TailleDesPoints to one side. With TailleDesPoints 4 that is about 13.8 pixels back
            ' and 4 across.
            x = X1 - (3.46 * TailleDesPoints / D * (X1 - X0) + TailleDesPoints / D * (Y1 - Y0))
            Y = Y1 - 3.46 * TailleDesPoints / D * (Y1 - Y0) + TailleDesPoints / D * (X1 - X0)
            Graphique.DrawLine(CrayonDroite, X1, Y1, x, Y)
            x = X1 - 3.46 * TailleDesPoints / D * (X1 - X0) + TailleDesPoints / D * (Y1 - Y0)
            Y = Y1 - (3.46 * TailleDesPoints / D * (Y1 - Y0) + TailleDesPoints / D * (X1 - X0))
            Graphique.DrawLine(CrayonDroite, X1, Y1, x, Y)
        End If
        CrayonDroite.Dispose()
    End Sub

    Private Sub DessinePoint(ByVal Pt As Point3D, ByVal Graphique As System.Drawing.Graphics, ByVal Sélection As Boolean)
        Dim CrayonPoint As New Pen(CouleurPoints)
        Dim X0, Y0 As Single
        Dim X1, Y1 As Single
        Dim Pa As Coordonnées
        Pa = Déplace(Pt.Coor, Matrice, Nothing)
        If Sélection Then
            CrayonPoint.Color = Color.Red
        Else
            If Pt.Visible Then
                CrayonPoint.Color = CouleurPoints
            Else
                CrayonPoint.Color = CouleurEffacé
            End If
        End If
        ' The cross arms reach TailleDesPoints pixels each way, independent of Echelle. With
        ' TailleDesPoints 4 the cross spans 8 pixels.
        X0 = H0 + Pa.X * Echelle - TailleDesPoints
        Y0 = PictureBox1.Height - (V0 + Pa.Y * Echelle)
        X1 = H0 + Pa.X * Echelle + TailleDesPoints
        Y1 = Y0
        Graphique.DrawLine(CrayonPoint, X0, Y0, X1, Y1)
        X0 = H0 + Pa.X * Echelle
        Y0 = PictureBox1.Height - (V0 + Pa.Y * Echelle + TailleDesPoints)
        X1 = X0
        Y1 = PictureBox1.Height - (V0 + Pa.Y * Echelle - TailleDesPoints)
        Graphique.DrawLine(CrayonPoint, X0, Y0, X1, Y1)
        CrayonPoint.Dispose()
    End Sub
    Private Sub DessineCourbeBézier(ByVal Bzr As Bézier, ByVal graphique As System.Drawing.Graphics, ByVal Sélection As Boolean)
        Dim CrayonCourbe As New Pen(CouleurCourbeBézier)
        If Sélection Then
            CrayonCourbe.Color = Color.Red
        Else
            If Bzr.Visible Then
                CrayonCourbe.Color = CouleurCourbeBézier
            Else
                CrayonCourbe.Color = CouleurEffacé
            End If
        End If
        Dim Pos() As System.Drawing.PointF
        ReDim Pos(Bzr.Taille - 1) 'Taille
        Dim Pa As Coordonnées
        Dim X, Y, BufferX, BufferY As Single
        Dim I As Integer
        For I = 0 To UBound(Pos) 'extraction des coordonnées X et Y du 3è vecteur Coordonnées
            ' Courbe and Réseau are read from index 1, so Pos(I) holds item I + 1. DrawLines needs
            ' at least two points, so Taille must be 2 or more.
            Pa = Déplace(Bzr.Points(I + 1), Matrice, Nothing)
            X = H0 + Pa.X * Echelle
            Y = PictureBox1.Height - (V0 + Pa.Y * Echelle)
            Pos(I) = New PointF(X, Y)
        Next
        graphique.DrawLines(CrayonCourbe, Pos)
        If Sélection Then
            CrayonCourbe.DashStyle = Drawing2D.DashStyle.Solid
            '******** Dessin du réseau de points 
            ReDim Pos(Bzr.Réseau.Count - 1)
            Dim J As Integer
            For J = 0 To UBound(Pos) 'extraction des coordonnées X et Y du 3è vecteur Coordonnées
                X = BufferX
                Y = BufferY
                Pa = Déplace(Bzr.Réseau.Item(J + 1), Matrice, Nothing)
                BufferX = H0 + Pa.X * Echelle
                BufferY = PictureBox1.Height - (V0 + Pa.Y * Echelle)
                Pos(J) = New PointF(BufferX, BufferY)
                graphique.DrawEllipse(CrayonCourbe, New RectangleF(BufferX - 3, BufferY - 3, 6, 6))
            Next
            ' Setting DashPattern gives the net a custom dash. The next line restores a solid
            ' stroke for the arrowhead.
            CrayonCourbe.DashPattern = StyleMixte
            graphique.DrawLines(CrayonCourbe, Pos)
            CrayonCourbe.DashStyle = Drawing2D.DashStyle.Solid
            '******************************************************
            CrayonCourbe.Width = 2
            Dim DeltaX, DeltaY, D As Single
            ' After the net loop, X and Y hold the next-to-last net point and BufferX and BufferY
            ' the last one, so the arrowhead sits on the last control point. The direction is cut
            ' to 12 pixels, and each barb goes 4 pixels (12 / 3) to the side.
            DeltaX = X - BufferX
            DeltaY = Y - BufferY
            D = Math.Sqrt(DeltaX ^ 2 + DeltaY ^ 2)
            DeltaX = DeltaX * 12 / D
            DeltaY = DeltaY * 12 / D
            X = BufferX + DeltaX - DeltaY / 3
            Y = BufferY + DeltaY + DeltaX / 3
            graphique.DrawLine(CrayonCourbe, X, Y, BufferX, BufferY)
            X = BufferX + DeltaX + DeltaY / 3
            Y = BufferY + DeltaY - DeltaX / 3
            graphique.DrawLine(CrayonCourbe, X, Y, BufferX, BufferY)
        End If
        CrayonCourbe.Dispose()
    End Sub

    Private Sub dessineCourbeLT(ByVal CLT As CourbeLT, ByVal graphique As System.Drawing.Graphics, ByVal Sélection As Boolean)
        'Le nombre de points à tracer est compris entre 2 et Math.Max(Points.Count,Lieu.Count+2*nbTgtes)
        Dim D As New Droite
        Dim Pa As Coordonnées
        Dim CrayonCourbe As New Pen(CouleurCourbeLT)
        ' Drawing needs at least one locus point and one tangent of each kind; otherwise nothing
        ' is drawn.
        If CLT.Lieu.Count = 0 Or CLT.Tangentes0.Count = 0 Or CLT.Tangentes1.Count = 0 Then CrayonCourbe.Dispose() : Exit Sub 'Corrige un bug dans le cas du Delete item            
        If Sélection Then
            CrayonCourbe.Color = Color.Red
        Else
            If CLT.Visible Then
                CrayonCourbe.Color = CouleurCourbeLT

            Else
                CrayonCourbe.Color = CouleurEffacé
            End If
        End If
        Dim Pos() As System.Drawing.PointF
        ReDim Pos(CLT.Points.Count - 1) 'Taille
        Dim X, Y, BufferX, BufferY As Single
        Dim I As Integer
        For I = 0 To UBound(Pos) 'extraction des coordonnées X et Y du 3è vecteur Coordonnées
            Pa = Déplace(CLT.Points.Item(I + 1), Matrice, Nothing)
            X = H0 + Pa.X * Echelle
            Y = PictureBox1.Height - (V0 + Pa.Y * Echelle)
            Pos(I) = New PointF(X, Y)
        Next
        ' A single point cannot go to DrawLines, which needs two.
        If UBound(Pos) = 0 Then
            'Condition résolvant le cas où l'on cherche à dessiner une courbe composée d'un seul point.
            CrayonCourbe.Dispose()
            Exit Sub
        End If
        graphique.DrawLines(CrayonCourbe, Pos)
        D.u0 = 0 : D.u1 = 1 : D.Visible = True
        If Sélection Then
            ' dessin des segments rouges reliant les points Lieu(n) et Tangentes(n) 0<n<Lieu.Count
            CrayonCourbe.Color = Color.Red
            Dim J As Integer
            ' There is one pass per span between locus points J and J + 1, so Tangentes0 and
            ' Tangentes1 need at least Lieu.Count - 1 items. Handles use half the tangent: with
            ' Lieu(J) = (1, 1, 0) and Tangentes0(J) = (2, 0, 0), the outgoing handle ends at (2,
            ' 1, 0).
            For J = 1 To CLT.Lieu.Count - 1
                D.Pt1.X = CLT.Lieu(J).x + CLT.Tangentes0(J).x / 2
                D.Pt1.Y = CLT.Lieu(J).y + CLT.Tangentes0(J).y / 2
                D.Pt1.Z = CLT.Lieu(J).z + CLT.Tangentes0(J).z / 2
                D.Pt0 = CLT.Lieu(J)
                DessineDroite(D, graphique, True)
                ' The incoming handle runs back from Lieu(J + 1) by half of Tangentes1(J) and ends
                ' in a 6-pixel square.
                Pa = Déplace(CLT.Lieu(J + 1), Matrice, Nothing)
                X = H0 + Pa.X * Echelle
                Y = PictureBox1.Height - (V0 + Pa.Y * Echelle)
                D.Pt0.X = CLT.Lieu(J + 1).x - CLT.Tangentes1(J).x / 2
                D.Pt0.Y = CLT.Lieu(J + 1).y - CLT.Tangentes1(J).y / 2
                D.Pt0.Z = CLT.Lieu(J + 1).z - CLT.Tangentes1(J).z / 2
                Pa = Déplace(D.Pt0, Matrice, Nothing)
                BufferX = H0 + Pa.X * Echelle
                BufferY = PictureBox1.Height - (V0 + Pa.Y * Echelle)
                graphique.DrawLine(CrayonCourbe, X, Y, BufferX, BufferY)
                Pa = Déplace(D.Pt0, Matrice, Nothing)
                X = H0 + Pa.X * Echelle
                Y = PictureBox1.Height - (V0 + Pa.Y * Echelle)

                graphique.DrawRectangle(CrayonCourbe, New Rectangle(CInt(X - 3), CInt(Y - 3), 6, 6))
            Next
            ' dessin des points du lieu...
            Dim N As Integer
            ' Locus points are marked last, so their circles sit above the handles.
            For N = 1 To CLT.Lieu.Count
                Pa = Déplace(CLT.Lieu(N), Matrice, Nothing)
                X = H0 + Pa.X * Echelle
                Y = PictureBox1.Height - (V0 + Pa.Y * Echelle)
                graphique.DrawEllipse(CrayonCourbe, New RectangleF(X - 3, Y - 3, 6, 6))
            Next
        End If

        CrayonCourbe.Dispose()
    End Sub

    Private Sub DessineSurfaceBézier(ByVal SurfBzr As SurfaceBézier, ByVal Graphique As System.Drawing.Graphics, ByVal Sélection As Boolean)
        Dim CrayonCarreau As New Pen(CouleurIsoCarreau)
        On Error Resume Next
        If Sélection Then
            CrayonCarreau.Color = Color.Red
        Else
            If SurfBzr.Visible Then
                CrayonCarreau.Color = CouleurIsoCarreau
            Else
                CrayonCarreau.Color = CouleurEffacé
            End If
        End If
        ' Trame is indexed 0 to m by 0 to n, and the upper bounds are read from the array rather
        ' than assumed.
        Dim m As Integer = UBound(SurfBzr.Trame, 1)
        Dim n As Integer = UBound(SurfBzr.Trame, 2) 'm et n sont les limites des coordonnées de la trame de la surface.
        Dim PosU(), PosV() As System.Drawing.PointF
        Dim X, Y As Single
        Dim I, J, UB, K As Integer
        Dim Pa As Coordonnées
        If TracerIsoU Then 'Partie cosnacrée au tracé de IsoU. Dans le code on lit les points dans les lignes de la trame
            ReDim PosU(n) 'Une ligne de trame correspond à des points ayant les mêmes coordonnées U
            ' Only the inner rows 1 to m - 1 are drawn here. Rows 0 and m belong to the outline
            ' and appear only when TracerContour is set.
            For I = 1 To m - 1 Step 1  'Pour chaque ligne de la trame ayant des Us différents
                For J = 0 To n
                    Pa = Déplace(SurfBzr.Trame(I, J), Matrice, Nothing)
                    X = H0 + Pa.X * Echelle
                    Y = PictureBox1.Height - (V0 + Pa.Y * Echelle)
                    PosU(J) = New PointF(X, Y)
                Next
                UB = UBound(PosU, 1)
                ' A row needs at least three points (UB > 1) to be drawn here, whereas
                ' DessineSurface draws rows from two points.
                If UB > 1 Then
                    Graphique.DrawLines(CrayonCarreau, PosU)
                End If
            Next
        End If

        If TracerIsoV Then 'Partie cosnacrée au tracé de IsoV. Dans le code on lit les points dans les colonnes de la trame
            ReDim PosV(m) 'Une colonne de trame correspond à des points ayant les mêmes coordonnées V
            For J = 1 To n - 1 Step 1  'Pour chaque colonne de la trame ayant des Vs différents
                For I = 0 To m
                    Pa = Déplace(SurfBzr.Trame(I, J), Matrice, Nothing)
                    X = H0 + Pa.X * Echelle
                    Y = PictureBox1.Height - (V0 + Pa.Y * Echelle)
                    PosV(I) = New PointF(X, Y)
                Next
                UB = UBound(PosV, 1)
                If UB > 1 Then
                    Graphique.DrawLines(CrayonCarreau, PosV)
                End If
            Next
        End If

        If TracerContour Then 'Partie consacrée au tracé du contour. Il fait intervenir les lignes et les colonnes de la trame
            ' The contour colour is set only after the iso lines are drawn, so those keep
            ' CouleurIsoCarreau. Hidden surfaces keep CouleurEffacé and selected ones stay red.
            If SurfBzr.Visible And Not Sélection Then CrayonCarreau.Color = CouleurContourCarreau
            ReDim PosU(n)
            ' The outline is made of the first and last rows, 0 and m, then the first and last
            ' columns, 0 and n.
            For K = 0 To n 'On fait les 2 premières lignes de la trame
                Pa = Déplace(SurfBzr.Trame(0, K), Matrice, Nothing)
                X = H0 + Pa.X * Echelle
                Y = PictureBox1.Height - (V0 + Pa.Y * Echelle)
                PosU(K) = New PointF(X, Y)
            Next
            UB = UBound(PosU, 1)
            If UB > 1 Then
                Graphique.DrawLines(CrayonCarreau, PosU)
            End If
            For K = 0 To n
                Pa = Déplace(SurfBzr.Trame(m, K), Matrice, Nothing)
                X = H0 + Pa.X * Echelle
                Y = PictureBox1.Height - (V0 + Pa.Y * Echelle)
                PosU(K) = New PointF(X, Y)
            Next
            UB = UBound(PosU, 1)
            If UB > 1 Then
                Graphique.DrawLines(CrayonCarreau, PosU)
            End If
            ReDim PosV(m)
            For K = 0 To m 'On fait les 2 premières colonnes de la trame
                Pa = Déplace(SurfBzr.Trame(K, 0), Matrice, Nothing)
                X = H0 + Pa.X * Echelle
                Y = PictureBox1.Height - (V0 + Pa.Y * Echelle)
                PosV(K) = New PointF(X, Y)
            Next
            UB = UBound(PosV, 1)
            If UB > 1 Then
                Graphique.DrawLines(CrayonCarreau, PosV)
            End If
            For K = 0 To m
                Pa = Déplace(SurfBzr.Trame(K, n), Matrice, Nothing)
                X = H0 + Pa.X * Echelle
                Y = PictureBox1.Height - (V0 + Pa.Y * Echelle)
                PosV(K) = New PointF(X, Y)
            Next
            UB = UBound(PosV, 1)
            If UB > 1 Then
                Graphique.DrawLines(CrayonCarreau, PosV)
            End If
        End If
        CrayonCarreau.Dispose()
    End Sub

    Private Sub DessineSurface(ByVal Surf As Surface, ByVal Graphique As System.Drawing.Graphics, ByVal Sélection As Boolean)
        Dim CrayonCarreau As New Pen(CouleurIsoSurfaceLT)
        On Error Resume Next
        If Sélection Then
            CrayonCarreau.Color = Color.Red
        Else
            If Surf.Visible Then
                CrayonCarreau.Color = CouleurIsoSurfaceLT
            Else
                CrayonCarreau.Color = CouleurEffacé
            End If
        End If
        On Error Resume Next
        Dim m As Integer = UBound(Surf.Trame, 1)
        Dim n As Integer = UBound(Surf.Trame, 2) 'm et n sont les limites des coordonnées de la trame de la surface.
        Dim PosU(), PosV() As System.Drawing.PointF
        Dim X, Y As Single
        Dim I, J, UB, K As Integer
        Dim Pa As Coordonnées

        If TracerIsoU Then 'Partie cosnacrée au tracé de IsoU. Dans le code on lit les points dans les lignes de la trame
            For I = 1 To m - 1  'Pour chaque ligne de la trame ayant des Us différents
                ReDim PosU(n) 'Une ligne de trame correspond à des points ayant les mêmes coordonnées U
                For J = 0 To n
                    Pa = Déplace(Surf.Trame(I, J), Matrice, Nothing)
                    X = H0 + Pa.X * Echelle
                    Y = PictureBox1.Height - (V0 + Pa.Y * Echelle)
                    PosU(J) = New PointF(X, Y)
                Next
                UB = UBound(PosU, 1)
                If UB >= 1 Then
                    Graphique.DrawLines(CrayonCarreau, PosU)
                End If
            Next
        End If

        If TracerIsoV Then 'Partie cosnacrée au tracé de IsoV. Dans le code on lit les points dans les colonnes de la trame
            For J = 1 To n - 1  'Pour chaque colonne de la trame ayant des Vs différents
                ReDim PosV(m) 'Une colonne de trame correspond à des points ayant les mêmes coordonnées V
                For I = 0 To m
                    Pa = Déplace(Surf.Trame(I, J), Matrice, Nothing)
                    X = H0 + Pa.X * Echelle
                    Y = PictureBox1.Height - (V0 + Pa.Y * Echelle)
                    PosV(I) = New PointF(X, Y)
                Next
                UB = UBound(PosV, 1)
                If UB >= 1 Then
                    Graphique.DrawLines(CrayonCarreau, PosV)
                End If
            Next
        End If

        If TracerContour Then 'Partie consacrée au tracé du contour. Il fait intervenir les lignes et les colonnes de la trame
            ' As in DessineSurfaceBézier, the contour colour takes effect only after the iso lines
            ' are drawn.
            If Surf.Visible And Not Sélection Then CrayonCarreau.Color = CouleurContourLT
            ReDim PosU(n)
            For K = 0 To n 'On fait les 2 premières lignes de la trame
                Pa = Déplace(Surf.Trame(0, K), Matrice, Nothing)
                X = H0 + Pa.X * Echelle
                Y = PictureBox1.Height - (V0 + Pa.Y * Echelle)
                PosU(K) = New PointF(X, Y)
            Next
            UB = UBound(PosU, 1)
            If UB >= 1 Then
                Graphique.DrawLines(CrayonCarreau, PosU)
            End If
            For K = 0 To n
                Pa = Déplace(Surf.Trame(m, K), Matrice, Nothing)
                X = H0 + Pa.X * Echelle
                Y = PictureBox1.Height - (V0 + Pa.Y * Echelle)
                PosU(K) = New PointF(X, Y)
            Next
            UB = UBound(PosU, 1)
            If UB >= 1 Then
                Graphique.DrawLines(CrayonCarreau, PosU)
            End If
            ReDim PosV(m)
            For K = 0 To m 'On fait les 2 premières colonnes de la trame
                Pa = Déplace(Surf.Trame(K, 0), Matrice, Nothing)
                X = H0 + Pa.X * Echelle
                Y = PictureBox1.Height - (V0 + Pa.Y * Echelle)
                PosV(K) = New PointF(X, Y)
            Next
            UB = UBound(PosV, 1)
            If UB >= 1 Then
                Graphique.DrawLines(CrayonCarreau, PosV)
            End If
            For K = 0 To m
                Pa = Déplace(Surf.Trame(K, n), Matrice, Nothing)
                X = H0 + Pa.X * Echelle
                Y = PictureBox1.Height - (V0 + Pa.Y * Echelle)
                PosV(K) = New PointF(X, Y)
            Next
            UB = UBound(PosV, 1)
            If UB >= 1 Then
                Graphique.DrawLines(CrayonCarreau, PosV)
            End If

        End If

        CrayonCarreau.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the segment with a 1-pixel pen, then a 2-pixel arrowhead at the Pt1 end. For a pixel
    ''' line from (0, 0) to (100, 0), DeltaX is -12 and the barbs end at (88, -4) and (88, 4).
    ''' </summary>
    Private Sub DessineTangente(ByVal Drt As Droite, ByVal Couleur As Color, ByVal Graphique As System.Drawing.Graphics)
        Dim CrayonDroite As New Pen(Couleur) 'Définition du crayonde la droite à tracer
        If Drt.Style Is Nothing Then
            CrayonDroite.DashStyle = Drawing2D.DashStyle.Solid
        Else
            CrayonDroite.DashPattern = Drt.Style
        End If
        CrayonDroite.DashStyle = Drawing2D.DashStyle.Solid
        Dim Pt0, Pt1 As Point3D
        Dim X0, Y0 As Single, X1, Y1 As Single '(X0,Y0,X1,Y1) coordonnées en pixel. 0,0 recouvre le coin haut-gauche de PictureBox1
        Pt0.Coor = Déplace(Drt.Pt0, Matrice, Nothing)
        Pt1.Coor = Déplace(Drt.Pt1, Matrice, Nothing)
        X0 = (Drt.u0 * (Pt1.X - Pt0.X) + Pt0.X) * Echelle + H0
        X1 = (Drt.u1 * (Pt1.X - Pt0.X) + Pt0.X) * Echelle + H0
        Y0 = PictureBox1.Height - ((Drt.u0 * (Pt1.Y - Pt0.Y) + Pt0.Y) * Echelle + V0)
        Y1 = PictureBox1.Height - ((Drt.u1 * (Pt1.Y - Pt0.Y) + Pt0.Y) * Echelle + V0) '(u1 et u0 : coefficients des points de la droite.)
        CrayonDroite.Width = 1
        Graphique.DrawLine(CrayonDroite, X0, Y0, X1, Y1)
        CrayonDroite.Width = 2
        CrayonDroite.Color = Couleur
        ' dessin de la pointe de la tangente
        Dim DeltaX, DeltaY, D As Single
        DeltaX = X0 - X1
        DeltaY = Y0 - Y1
        D = Math.Sqrt(DeltaX ^ 2 + DeltaY ^ 2)
        DeltaX = DeltaX * 12 / D
        DeltaY = DeltaY * 12 / D
        X0 = X1 + DeltaX - DeltaY / 3
        Y0 = Y1 + DeltaY + DeltaX / 3
        Graphique.DrawLine(CrayonDroite, X0, Y0, X1, Y1)
        X0 = X1 + DeltaX + DeltaY / 3
        Y0 = Y1 + DeltaY - DeltaX / 3
        Graphique.DrawLine(CrayonDroite, X0, Y0, X1, Y1)
        CrayonDroite.Dispose()
    End Sub
    Private Sub DessineCercle(ByVal Crc As Cercle, ByVal Graphique As System.Drawing.Graphics, ByVal Sélection As Boolean)
        'Les 2 premiers points construisent le centre du cercle
        'Les 3 points suivants servent à définir l'orientation 
        Dim Crayon As New Pen(CouleurCercle)
        If Sélection Then
            Crayon.Color = Color.Red
        Else
            If Crc.Visible Then
                Crayon.Color = CouleurCercle
            Else
                Crayon.Color = CouleurEffacé
            End If
        End If
        ' DrawLines needs two points, so circles with fewer are skipped.
        If Crc.Points.Count < 2 Then Crayon.Dispose() : Exit Sub
        Dim Pos() As System.Drawing.PointF
        ReDim Pos(Crc.Points.Count - 1) 'Taille
        Dim Pa As Coordonnées
        Dim X, Y, BufferX, BufferY As Single
        Dim I As Integer
        For I = 0 To UBound(Pos) 'extraction des coordonnées X et Y du 3è vecteur Coordonnées
            Pa = Déplace(Crc.Points.Item(I + 1), Matrice, Nothing)
            X = H0 + Pa.X * Echelle
            Y = PictureBox1.Height - (V0 + Pa.Y * Echelle)
            Pos(I) = New PointF(X, Y)
        Next

        Graphique.DrawLines(Crayon, Pos)
        If Sélection Then
            '***********Dessin des points tracés et du centre ********
            Dim Pt As Point3D
            'Dessin du centre
            Dim PtC As Point3D = Crc.Centre
            Pa = Déplace(PtC.Coor, Matrice, Nothing)
            X = H0 + Pa.X * Echelle
            Y = PictureBox1.Height - (V0 + Pa.Y * Echelle)
            Crayon.DashStyle = Drawing2D.DashStyle.Solid
            Graphique.DrawEllipse(Crayon, New RectangleF(X - 3, Y - 3, 6, 6))
            'Dessin du 2è point (définissant le centre)
            Pt = New Point3D(Crc.Points.Item(1))
            ' Points.Item(1) is marked with a cross and the centre with a circle.
            DessinePoint(Pt, Graphique, Sélection)
            'Dessin de l'orientation par rapport au centre
            Pa = Déplace(Crc.Points.Item(Crc.Points.Count - 1), Matrice, Nothing)
            X = H0 + Pa.X * Echelle
            Y = PictureBox1.Height - (V0 + Pa.Y * Echelle)
            Pa = Déplace(Crc.Points.Item(Crc.Points.Count), Matrice, Nothing)
            BufferX = H0 + Pa.X * Echelle
            BufferY = PictureBox1.Height - (V0 + Pa.Y * Echelle)
            ' The arrow from the next-to-last point to the last one shows the direction in which
            ' the circle is traced.
            Crayon.Width = 2
            Dim DeltaX, DeltaY, D As Single
            DeltaX = X - BufferX
            DeltaY = Y - BufferY
            D = Math.Sqrt(DeltaX ^ 2 + DeltaY ^ 2)
            DeltaX = DeltaX * 12 / D
            DeltaY = DeltaY * 12 / D
            X = BufferX + DeltaX - DeltaY / 3
            Y = BufferY + DeltaY + DeltaX / 3
            Graphique.DrawLine(Crayon, X, Y, BufferX, BufferY)
            X = BufferX + DeltaX + DeltaY / 3
            Y = BufferY + DeltaY - DeltaX / 3
            Graphique.DrawLine(Crayon, X, Y, BufferX, BufferY)
        End If
        Crayon.Dispose()
    End Sub

    Private Sub DessinePlan(ByVal Pln As Plan, ByVal Graphique As System.Drawing.Graphics, ByVal Sélection As Boolean)
        Dim Crayon As New Pen(CouleurPlan)

        If Sélection Then
            Crayon.Color = Color.Red
        Else
            If Pln.Visible Then
                Crayon.Color = CouleurPlan
            Else
                Crayon.Color = CouleurEffacé
            End If
        End If
        Dim UBuf As Coordonnées
        ' Picto needs at least two points for DrawLines.
        Dim Pos(Picto.Count - 1) As System.Drawing.PointF
        Dim UX, UY, X0, Y0 As Single
        Dim I As Integer
        Dim Offset As Coordonnées = New Coordonnées(Pln.Décalage.X, Pln.Décalage.Y, Pln.Décalage.Z)
        UBuf = Déplace(Offset, Matrice, Nothing)
        X0 = H0 + UBuf.X * Echelle
        Y0 = PictureBox1.Height - (V0 + UBuf.Y * Echelle)
        For I = 0 To UBound(Pos)
            ' Picto is turned by the plane's own matrix and then by the view matrix, but it is
            ' never multiplied by Echelle. The plane symbol therefore keeps its pixel size at
            ' every zoom, while its anchor, the projected Décalage, follows the scale.
            UBuf = Déplace(Picto.Item(I + 1), Pln.Matrice, Nothing)
            UBuf = Déplace(UBuf, Matrice, Nothing)
            UX = CSng(UBuf.X)
            ' Model Y points up and pixel rows grow down, hence the sign change.
            UY = CSng(-UBuf.Y)
            Pos(I) = New PointF(X0 + UX, Y0 + UY)
        Next
        Graphique.DrawLines(Crayon, Pos)
        If Sélection Then

        End If
        Crayon.Dispose()
    End Sub

    ''' <summary>
    ''' Releasing any button ends panning and raises Stopée, even when no pan was in progress.
    ''' </summary>
    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        Bouger = False
        RaiseEvent Stopée()
    End Sub

    ''' <summary>
    ''' Windows Forms sends wheel input to the focused control, so taking focus on entry lets wheel
    ''' messages reach PictureBox1.
    ''' </summary>
    Private Sub PictureBox1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseEnter
        PictureBox1.Focus()
    End Sub
End Class
