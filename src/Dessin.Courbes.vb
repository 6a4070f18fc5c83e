' Draws curve entities (Bézier curves, curves through points with end tangents, and circles or
' arcs) onto a Graphics surface, either on screen or for printing when the page unit is
' millimetres. Each routine projects 3D points with Déplace and the shared Matrice, keeps only
' points lying on the current Profondeur plane, and maps them to pixels with the shared H0, dH,
' V0, dV and RapportGlobal fields. Each routine sets up and disposes its own Pen. When the entity
' is selected, the routines also draw red construction aids and arrowheads. Each routine returns
' True only when it drew the entity in its own colour at full status.
Imports System.Drawing.Drawing2D

Partial Public Class Dessin
    Inherits System.Windows.Forms.UserControl
#Region "propriétés"

#End Region
#Region "Dessine des entités réelles"
    ''' <summary>
    ''' Returns False when the curve is hidden or leaves the drawing plane. When printing, such
    ''' curves are skipped entirely. On screen they are drawn in CouleurEffacé, but only if
    ''' VoirEffacés (hidden) or Voir3D (off-plane) allows it.
    ''' </summary>
    Private Function DessineCourbeBézier(ByVal Bzr As Bézier, ByVal graphique As System.Drawing.Graphics, ByVal Sélection As Boolean) As Boolean
        Dim Pou As Coordonnées, Points() As PointF, X, Y As Single, X0, Y0, X1, Y1, D As Single
        Dim Pinceau As New Pen(Bzr.Couleur)
        If Bzr.Visible = False Then
            DessineCourbeBézier = False
            If graphique.PageUnit = GraphicsUnit.Millimeter Then Pinceau.Dispose() : Exit Function
            If VoirEffacés Then ' est ce vraiment utile ???
                Pinceau.Color = CouleurEffacé
            Else
                Pinceau.Dispose()
                Exit Function
            End If
        End If
        ' Largeur is scaled by 0.1, Zoom and EchEcran, so a Largeur of 10 at Zoom 1 and EchEcran 1
        ' gives a 1-unit pen.
        Pinceau.Width = Bzr.Largeur * 0.1 * Zoom * EchEcran
        Dim Style() As Single
        If Bzr.Style Is Nothing Then
            Pinceau.DashStyle = DashStyle.Solid
        Else
            ' GDI+ dash lengths are multiples of the pen width, so printed dashes are divided by
            ' the width. On screen they are scaled by zoom and divided only when the pen is wider
            ' than one pixel.
            ReDim Style(UBound(Bzr.Style))
            For i = 0 To UBound(Bzr.Style)
                If graphique.PageUnit = GraphicsUnit.Millimeter Then
                    Style(i) = Bzr.Style(i) / Pinceau.Width
                Else ' pendant l'animation
                    Style(i) = EchEcran * Bzr.Style(i) * Zoom
                    If Pinceau.Width > 1 Then Style(i) = Style(i) / Pinceau.Width
                End If
            Next i
            Pinceau.DashPattern = Style
        End If
        ' The curve and its control net are 1-based collections, hence the i + 1 when filling the
        ' 0-based PointF array.
        ReDim Points(Bzr.Taille - 1)
        For i = 0 To UBound(Points)
            Pou = Déplace(Bzr(i + 1), Matrice, Nothing)
            ' A point whose projected depth differs from Profondeur by more than 1e-6 is off the
            ' drawing plane. From then on the whole polyline uses the dotted CouleurEffacé pen.
            If Math.Abs(Pou.Z - Profondeur) > 0.000001 Then
                DessineCourbeBézier = False
                If graphique.PageUnit = GraphicsUnit.Millimeter Or Not Voir3D Then Pinceau.Dispose() : Exit Function
                Pinceau.Color = CouleurEffacé
                Pinceau.Width = Zoom
                Dim Style2(1) As Single
                Style2(0) = EchEcran * StylePointillé(0)
                Style2(1) = EchEcran * StylePointillé(1)
                Pinceau.DashPattern = Style2
            End If
            ' Screen Y grows downward, so model Y is subtracted from V0. For example, with V0 =
            ' 200, dV = 0, RapportGlobal = 10 and Y = 3, the point lands at pixel 170.
            X = H0 + dH + Pou.X * RapportGlobal
            Y = V0 - (dV + Pou.Y * RapportGlobal)
            Points(i) = New System.Drawing.PointF(X, Y)
        Next i
        If Sélection Then Pinceau.Color = Color.Red
        graphique.DrawLines(Pinceau, Points)
        If Sélection Then
            Pinceau.Color = Color.Red
            Pinceau.Width = 0.1 * Zoom * EchEcran
            Pinceau.DashStyle = DashStyle.Solid
            ' The control net is drawn with a circle of 6 × Zoom at each control point, then
            ' joined with the StyleRéseau dash pattern.
            ReDim Points(Bzr.Réseau.Count - 1)
            For i = 0 To UBound(Points)
                ' X0, Y0 keep the previous control point, so after the loop they hold the
                ' second-to-last point and X1, Y1 hold the last one.
                X0 = X1 : Y0 = Y1
                Pou = Déplace(Bzr.Réseau(i + 1), Matrice, Nothing)
                X1 = H0 + dH + Pou.X * RapportGlobal
                Y1 = V0 - (dV + Pou.Y * RapportGlobal)
                Points(i) = New System.Drawing.PointF(X1, Y1)
                graphique.DrawEllipse(Pinceau, New RectangleF(X1 - 3 * Zoom, Y1 - 3 * Zoom, 6 * Zoom, 6 * Zoom))
            Next i

            If Bzr.StyleRéseau Is Nothing Then
                Pinceau.DashStyle = DashStyle.Solid
            Else
                Pinceau.DashPattern = Bzr.StyleRéseau
            End If
            graphique.DrawLines(Pinceau, Points)
            ' tracé des dérivées aux extrémités
            Pinceau.DashStyle = DashStyle.Solid
            Pinceau.Width = 0.2 * Zoom * EchEcran
            ' The vector from the last control point back to the previous one is normalised to 12
            ' × Zoom. Two strokes offset by a third of it perpendicularly form an arrowhead
            ' pointing at the curve's end.
            X0 = X0 - X1 : Y0 = Y0 - Y1
            D = System.Math.Sqrt(X0 ^ 2 + Y0 ^ 2)
            X0 = X0 * 12 * Zoom / D : Y0 = Y0 * 12 * Zoom / D
            X = X1 + X0 - Y0 / 3 : Y = Y1 + Y0 + X0 / 3
            graphique.DrawLine(Pinceau, X, Y, X1, Y1)
            X = X1 + X0 + Y0 / 3 : Y = Y1 + Y0 - X0 / 3
            graphique.DrawLine(Pinceau, X, Y, X1, Y1)
        End If

        ' The pen colour still equals the entity colour only if no erased, off-plane or selection
        ' colour replaced it. That condition decides the result.
        If Pinceau.Color.Equals(Bzr.Couleur) Then DessineCourbeBézier = True Else DessineCourbeBézier = False ' ajustement de la valeur de retour
        Pinceau.Dispose()

    End Function
    ''' <summary>
    ''' Draws a curve through the Lieu points, using its precomputed Points polyline. When selected,
    ''' it adds each segment's start tangent (Tangentes0) and end tangent (Tangentes1) at half
    ''' length.
    ''' </summary>
    Private Function dessineCourbeLT(ByVal CLT As CourbeLT, ByVal graphique As System.Drawing.Graphics, ByVal Sélection As Boolean) As Boolean
        Dim Points() As PointF
        Dim Lgn As New Droite, Pos As New Coordonnées
        Dim Pinceau As New Pen(CLT.Couleur)
        ' Exiting here leaves the Boolean result at its default, False.
        If CLT.Lieu.Count < 2 Then Pinceau.Dispose() : Exit Function ' permet de créer une courbe dans son jus avec un seul lieu (point 3D)
        If CLT.Tangentes0.Count = 0 Then Pinceau.Dispose() : Exit Function ' encore 2 précautions ...
        If CLT.Tangentes1.Count = 0 Then Pinceau.Dispose() : Exit Function
        If CLT.Points.Count < 2 Then Pinceau.Dispose() : Exit Function ' précaution inutile car normalement vérifiée à la construction 
        If CLT.Visible = False Then
            dessineCourbeLT = False
            If graphique.PageUnit = GraphicsUnit.Millimeter Then Pinceau.Dispose() : Exit Function
            If VoirEffacés Then
                Pinceau.Color = CouleurEffacé
            Else
                Pinceau.Dispose()
                Exit Function
            End If
        End If
        Pinceau.Width = CLT.Largeur * 0.1 * Zoom * EchEcran
        Dim Style() As Single
        If CLT.Style Is Nothing Then
            Pinceau.DashStyle = DashStyle.Solid
        Else
            ReDim Style(UBound(CLT.Style))
            For i = 0 To UBound(CLT.Style)
                If graphique.PageUnit = GraphicsUnit.Millimeter Then
                    Style(i) = CLT.Style(i) / Pinceau.Width
                Else ' pendant l'animation
                    Style(i) = EchEcran * CLT.Style(i) * Zoom
                    If Pinceau.Width > 1 Then Style(i) = Style(i) / Pinceau.Width
                End If
            Next i
            Pinceau.DashPattern = Style
        End If
        ReDim Points(CLT.Points.Count - 1)
        For i = 0 To UBound(Points)
            Pos = Déplace(CLT.Points(i + 1), Matrice, Nothing)
            If Math.Abs(Pos.Z - Profondeur) > 0.000001 Then
                dessineCourbeLT = False
                If graphique.PageUnit = GraphicsUnit.Millimeter Or Not Voir3D Then Pinceau.Dispose() : Exit Function
                Pinceau.Color = CouleurEffacé
                Pinceau.Width = Zoom
                Dim Style2(1) As Single
                Style2(0) = EchEcran * StylePointillé(0)
                Style2(1) = EchEcran * StylePointillé(1)
                Pinceau.DashPattern = Style2
            End If
            Dim X, Y As Single
            X = H0 + dH + Pos.X * RapportGlobal
            Y = V0 - (dV + Pos.Y * RapportGlobal)
            Points(i) = New System.Drawing.PointF(X, Y)
        Next i

        If UBound(Points) = 0 Then
            Pinceau.Dispose()
            Exit Function
        End If

        ' A width of 0 makes GDI+ draw a one-pixel line whatever the scale.
        If Sélection Then Pinceau.Color = Color.Red : Pinceau.Width = 0

        graphique.DrawLines(Pinceau, Points)

        If Sélection Then
            Lgn.u0 = 0 : Lgn.u1 = 1 : Lgn.Largeur = 0 : Lgn.Visible = True : Lgn.Couleur = Color.Red
            ' Segment i runs from Lieu(i) to Lieu(i + 1). The start tangent is drawn with an
            ' arrowhead at its tip. The end tangent is drawn back from Lieu(i + 1), and a square
            ' handle marks its free end.
            For i = 1 To CLT.Lieu.Count - 1
                Lgn.Pt1.X = CLT.Lieu(i).x + CLT.Tangentes0(i).x / 2
                Lgn.Pt1.Y = CLT.Lieu(i).y + CLT.Tangentes0(i).y / 2
                Lgn.Pt1.Z = CLT.Lieu(i).z + CLT.Tangentes0(i).z / 2
                Lgn.Pt0 = CLT.Lieu(i)
                DessineTangente(Lgn, Color.Red, graphique)
                Lgn.Pt0.X = CLT.Lieu(i + 1).x - CLT.Tangentes1(i).x / 2
                Lgn.Pt0.Y = CLT.Lieu(i + 1).y - CLT.Tangentes1(i).y / 2
                Lgn.Pt0.Z = CLT.Lieu(i + 1).z - CLT.Tangentes1(i).z / 2
                Lgn.Pt1 = CLT.Lieu(i + 1)
                DessineDroite(Lgn, graphique, False)
                Dim X As Single, Y As Single
                Pos = Déplace(Lgn.Pt0, Matrice, Nothing)
                X = H0 + dH + Pos.X * RapportGlobal : Y = V0 - (dV + Pos.Y * RapportGlobal)
                ' Rectangle takes integers, so the Single coordinates are converted and the handle
                ' snaps to whole pixels.
                graphique.DrawRectangle(Pinceau, New Rectangle(X - 3, Y - 3, 6, 6))
            Next i
            ' Every interpolated Lieu point, including the last one, gets a 6-pixel circle.
            For i = 1 To CLT.Lieu.Count
                Pos = Déplace(CLT.Lieu(i), Matrice, Nothing)
                Dim X As Single, Y As Single
                X = H0 + dH + Pos.X * RapportGlobal
                Y = V0 - (dV + Pos.Y * RapportGlobal)
                graphique.DrawEllipse(Pinceau, X - 3, Y - 3, 6, 6)
            Next i
        End If

        If Pinceau.Color.Equals(CLT.Couleur) Then dessineCourbeLT = True Else dessineCourbeLT = False
        Pinceau.Dispose()

    End Function
    ''' <summary>
    ''' Draws the part of Drt between parameters u0 and u1 in a one-pixel solid pen. It then adds an
    ''' arrowhead at the u1 end.
    ''' </summary>
    Private Sub DessineTangente(ByVal Drt As Droite, ByVal Couleur As Color, ByVal Graphique As Graphics)
        Dim Dx, Dy As Single
        Dim Pinceau As New Pen(Couleur), L As Single, X0 As Point3D, X1 As Point3D
        Pinceau.DashStyle = Drawing.Drawing2D.DashStyle.Solid
        X0.Coor = Déplace(Drt.Pt0, Matrice, Nothing) : X1.Coor = Déplace(Drt.Pt1, Matrice, Nothing)
        Dim X, U, Y, V As Single
        ' Interpolation happens in projected model coordinates before the pixel mapping, so u0 = 0
        ' and u1 = 1 give the full segment from Pt0 to Pt1.
        X = (Drt.u0 * (X1.X - X0.X) + X0.X) * RapportGlobal + H0 + dH
        U = (Drt.u1 * (X1.X - X0.X) + X0.X) * RapportGlobal + H0 + dH
        Y = V0 - ((Drt.u0 * (X1.Y - X0.Y) + X0.Y) * RapportGlobal + dV)
        V = V0 - ((Drt.u1 * (X1.Y - X0.Y) + X0.Y) * RapportGlobal + dV)
        Pinceau.Width = 0
        Graphique.DrawLine(Pinceau, X, Y, U, V)
        Pinceau.Width = 0
        ' double trait signe de tangente
        Pinceau.Color = Couleur
        Dx = X - U : Dy = Y - V
        L = Math.Sqrt(Dx ^ 2 + Dy ^ 2)
        ' After normalising to 12 pixels, a direction of (12, 0) gives strokes from (U + 12, V +
        ' 4) and (U + 12, V − 4) to (U, V). That makes an arrowhead 8 pixels wide.
        Dx = Dx * 12 / L : Dy = Dy * 12 / L
        X = U + Dx - Dy / 3 : Y = V + Dy + Dx / 3
        Graphique.DrawLine(Pinceau, X, Y, U, V)
        X = U + Dx + Dy / 3 : Y = V + Dy - Dx / 3
        Graphique.DrawLine(Pinceau, X, Y, U, V)
        Pinceau.Dispose()
    End Sub
    ''' <summary>
    ''' The result starts as True and is cleared by hidden or off-plane states. Printing redraws the
    ''' arc analytically through DessineArc, while the screen path joins the precomputed Points.
    ''' </summary>
    Private Function DessineCercle2(ByVal Crc As Cercle, ByVal Graphique As Graphics, ByVal Sélection As Boolean) As Boolean
        Dim Pinceau As New Pen(Crc.Couleur), Pou As Coordonnées
        Dim i As Integer, X, Y, U, V, L As Single, X2!, Y2!
        Dim Points() As PointF
        DessineCercle2 = True
        If Crc.Visible = False Then
            If VoirEffacés Then
                Pinceau.Color = CouleurEffacé
            Else
                DessineCercle2 = False
                Pinceau.Dispose()
                Exit Function
            End If
        End If
        Pinceau.Width = Crc.Largeur * 0.1 * Zoom * EchEcran
        Dim Style() As Single
        If Crc.Style Is Nothing Then
            Pinceau.DashStyle = DashStyle.Solid
        Else
            ReDim Style(UBound(Crc.Style))
            For i = 0 To UBound(Style)
                If Graphique.PageUnit = GraphicsUnit.Millimeter Then
                    Style(i) = Crc.Style(i) / Pinceau.Width
                Else ' pendant l'animation
                    Style(i) = EchEcran * Crc.Style(i) * Zoom
                    If Pinceau.Width > 1 Then Style(i) = Style(i) / Pinceau.Width
                End If
            Next i
            Pinceau.DashPattern = Style
        End If
        If Graphique.PageUnit = GraphicsUnit.Millimeter Then ' impression
            If Not Crc.Visible Then Pinceau.Dispose() : Exit Function ' on n'imprime pas les entités masquées
            ' Printing uses the transformed arc from MontageRapide and checks only its centre and
            ' first two points against the drawing plane.
            Dim Arc As Cercle = Crc.MontageRapide(Matrice, Nothing)
            With Arc.Centre
                If Math.Abs(.Z - Profondeur) > 0.000001 Or Math.Abs(Arc.Points(1).Z - Profondeur) > 0.000001 Or Math.Abs(Arc.Points(2).Z - Profondeur) > 0.000001 Then
                    DessineCercle2 = False
                    Pinceau.Dispose()
                    Exit Function
                End If
            End With
            Dim Echange As Double
            ' Arc2 is a full-circle copy carrying the transformed vector, radius, colour and
            ' style. Its start angle is the value Arc2 returns for the arc's first point.
            Dim Arc2 As New Cercle(0, 2 * Math.PI)
            Arc2.Vecteur = Arc.Vecteur : Arc2.Rayon = Arc.Rayon : Arc2.Couleur = Arc.Couleur : Arc2.Style = Arc.Style
            Arc2.Alpha0 = Arc2(Arc.Points(1))
            ' The sweep is multiplied by the sign of Matrice(2, 2), so a negative entry reverses
            ' the direction of travel. For example, with Alpha0 = 1 and a sweep of π/2, the result
            ' is Alpha1 = −0.57, and the swap below gives the range −0.57 to 1.
            Arc2.Alpha1 = Arc2.Alpha0 + (Arc.Alpha1 - Arc.Alpha0) * Math.Sign(Arc.Matrice(2, 2))
            If Arc2.Alpha1 < Arc2.Alpha0 Then Echange = Arc2.Alpha1 : Arc2.Alpha1 = Arc2.Alpha0 : Arc2.Alpha0 = Echange
            ' A zero sweep, which also happens when Matrice(2, 2) is 0 and Sign returns 0, is
            ' drawn as a full circle.
            If Math.Abs(Arc2.Alpha1 - Arc2.Alpha0) < 0.000001 Then Arc2.Alpha1 = Arc2.Alpha0 + 2 * Math.PI
            DessineArc(Arc2, Graphique, Pinceau)
        Else
            If Crc.Points.Count < 2 Then Pinceau.Dispose() : Exit Function
            If Sélection Then Pinceau.Color = Color.Red

            ReDim Points(Crc.Points.Count - 1)

            For i = 0 To UBound(Points)
                Pou = Déplace(Crc.Points(i + 1), Matrice, Nothing)
                ' An off-plane point does not stop the loop. It only marks the result False so the
                ' whole polyline is drawn dotted, and only if Voir3D is set.
                If Math.Abs(Pou.Z - Profondeur) > 0.000001 Then
                    DessineCercle2 = False
                End If
                X = H0 + dH + Pou.X * RapportGlobal
                Y = V0 - (dV + Pou.Y * RapportGlobal)
                Points(i) = New System.Drawing.PointF(X, Y)
            Next i
            If DessineCercle2 Then
                ' A hidden circle that is not shown as erased has already returned, so this test
                ' only lets through visible circles or erased ones that VoirEffacés shows.
                If Crc.Visible Or VoirEffacés Then Graphique.DrawLines(Pinceau, Points)
            Else
                If Voir3D Then
                    Pinceau.Color = CouleurEffacé
                    Pinceau.Width = Zoom
                    Dim Style2(1) As Single
                    Style2(0) = EchEcran * StylePointillé(0)
                    Style2(1) = EchEcran * StylePointillé(1)
                    Pinceau.DashPattern = Style2
                    Graphique.DrawLines(Pinceau, Points)
                End If
            End If

            If Sélection Then

                ' centre
                Pinceau.Width = 0
                With Crc.Centre
                    Pou = Déplace(.Coor, Matrice, Nothing)
                    X = H0 + dH + Pou.X * RapportGlobal
                    Y = V0 - (dV + Pou.Y * RapportGlobal)
                End With
                Pinceau.DashStyle = DashStyle.Solid
                Graphique.DrawEllipse(Pinceau, X - 3, Y - 3, 6, 6)
                ' double trait signe de tangente
                Pou = Déplace(Crc.Points(Crc.Points.Count - 1), Matrice, Nothing)
                X = H0 + dH + Pou.X * RapportGlobal : Y = V0 - (dV + Pou.Y * RapportGlobal)
                Pou = Déplace(Crc.Points(Crc.Points.Count), Matrice, Nothing)
                U = H0 + dH + Pou.X * RapportGlobal : V = V0 - (dV + Pou.Y * RapportGlobal)
                X = X - U : Y = Y - V
                L = Math.Sqrt(X ^ 2 + Y ^ 2)
                X = X * 12 / L : Y = Y * 12 / L
                X2 = U + X - Y / 3 : Y2 = V + Y + X / 3
                Graphique.DrawLine(Pinceau, X2, Y2, U, V)
                X2 = U + X + Y / 3 : Y2 = V + Y - X / 3
                Graphique.DrawLine(Pinceau, X2, Y2, U, V)
                ' fin du double trait
            End If
        End If
        ' A hidden circle reports False even when it was drawn as erased.
        If Not Crc.Visible Then DessineCercle2 = False ' visible si non masqué
        Pinceau.Dispose()
    End Function

#End Region

End Class
