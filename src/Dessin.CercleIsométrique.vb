' Draws a Cercle on the control after transforming it with the current view Matrice, and returns
' True only when the circle lies in the viewing plane at Profondeur and is visible. In-plane
' circles are drawn as a true-size arc, with a centre mark and end arrowhead when selected.
' Off-plane circles are either skipped or traced as a dotted 36-point polyline when Voir3D is set
' outside pixel units. The pen is built once from the circle's colour, width and dash style, then
' disposed on every exit path.
Partial Public Class Dessin
    Inherits UserControl

    'Dessin  triangle d'un cercle pour une projection isométrique:
    Private Function DessineCercle3(ByVal Crc As Cercle, ByVal Graphique As Graphics, ByVal Sélection As Boolean) As Boolean
        Dim C As Cercle
        DessineCercle3 = True
        Dim dx, dy, dx2, dy2, ux, uy, Rayon2 As Single
        Dim pp As Coordonnées
        Dim Pn As New Pen(Crc.Couleur)
        ' A hidden circle is drawn in CouleurEffacé only when VoirEffacés is set; otherwise
        ' nothing is drawn and the function returns True.
        If Crc.Visible = False Then
            If VoirEffacés Then
                Pn.Color = CouleurEffacé
            Else
                Pn.Dispose()
                Exit Function
            End If
        End If
        Pn.Width = CSng(Crc.Largeur * 0.1 * Zoom * EchEcran)
        If Crc.Style Is Nothing Then
            Pn.DashStyle = Drawing2D.DashStyle.Solid
        Else
            Dim Modèle(UBound(Crc.Style)) As Single
            For i As Integer = 0 To UBound(Crc.Style)
                If Graphique.PageUnit = GraphicsUnit.Pixel Then
                    ' GDI+ dash lengths are multiples of the pen width, so dividing by the width
                    ' keeps the dashes at their stored pixel length.
                    Modèle(i) = CSng(Crc.Style(i) / Pn.Width)
                Else
                    ' In other page units the style is scaled like the pen width, and divided by
                    ' the width only when the pen is wider than one unit.
                    Modèle(i) = CSng(EchEcran * Crc.Style(i) * Zoom)
                    If Pn.Width > 1.0F Then Modèle(i) = Modèle(i) / Pn.Width
                End If
            Next
            Pn.DashPattern = Modèle
        End If
        C = Crc.MontageRapide(Matrice)
        Dim V As Point3D = C.Centre
        'Si le plan du cercle n'est pas le plan perpendiculaire à OZ passant par le fâ: on n'affiche pas:
        If Math.Abs(V.Z - Profondeur) > 0.000001 OrElse Math.Abs(C.Points(2).Z - Profondeur) > 0.000001 Then
            ' Either the centre or the second point being off the depth plane by more than 1e-6
            ' means the circle is not seen flat, so the result is False.
            If Graphique.PageUnit = GraphicsUnit.Pixel Then
                DessineCercle3 = False
                Pn.Dispose()
                Exit Function
            End If
            DessineCercle3 = False
            If Voir3D = False Then Pn.Dispose() : Exit Function
            C.Valider(36)
            If C.Points.Count < 2 Then Pn.Dispose() : Exit Function
            Dim Pts(C.Points.Count - 1) As PointF
            For i As Integer = 0 To UBound(Pts)
                ' Points is indexed from 1, hence i + 1; Y is negated because screen Y grows
                ' downward.
                Pts(i) = New PointF(H0 + dH + C.Points(i + 1).X * RapportGlobal, V0 - (dV + C.Points(i + 1).Y * RapportGlobal))
            Next
            Pn.Color = CouleurEffacé
            Pn.Width = CSng(Zoom)
            Dim Py(1) As Single
            Py(0) = CSng(EchEcran * StylePointillé(0))
            Py(1) = CSng(EchEcran * StylePointillé(1))
            Pn.DashPattern = Py
            Graphique.DrawLines(Pn, Pts)
            Pn.Dispose()
            Exit Function
        End If
        'ok: dessin du cercle en vraie grandeur : On dessine l'arc correspondant à C :
        If Sélection Then Pn.Color = Color.Red
        Dim C1 As New Cercle(0.0, Math.PI * 2)
        C1.Vecteur = C.Vecteur : C1.Rayon = C.Rayon : C1.Couleur = C.Couleur : C1.Style = C.Style
        ' The start angle is measured on C1 from the transformed first point, while the sweep
        ' keeps the original span.
        C1.Alpha0 = C1(C.Points(1))
        ' A negative Matrice(2, 2) mirrors the view, so the sweep is reversed before the swap
        ' below restores ascending order.
        C1.Alpha1 = C1.Alpha0 + (C.Alpha1 - C.Alpha0) * Math.Sign(C.Matrice(2, 2))
        If C1.Alpha1 < C1.Alpha0 Then
            Dim Alpha As Double = C1.Alpha1 : C1.Alpha1 = C1.Alpha0 : C1.Alpha0 = Alpha
        End If
        ' A zero sweep is treated as a full circle.
        If Math.Abs(C1.Alpha1 - C1.Alpha0) < 0.000001 Then C1.Alpha1 = C1.Alpha0 + Math.PI * 2
        DessineArc(C1, Graphique, Pn)
        ' Arcs shorter than 3 degrees get no centre mark or arrowhead.
        If Math.Abs(C1.Alpha1 - C1.Alpha0) * 180.0 / Math.PI < 3 Then GoTo Terminé
        'Coordonnees ecran des bout de l'arc:
        If Sélection Then
            ' A width of 0 makes GDI+ draw one-pixel lines.
            Pn.Width = 0
            V = C.Centre
            pp = Déplace(V.Coor, C.Matrice, PtDeVue)
            dx = CSng(H0 + dH + pp.X * RapportGlobal) : dy = CSng(V0 - (dV + pp.Y * RapportGlobal))

            Pn.DashStyle = Drawing2D.DashStyle.Solid
            Graphique.DrawEllipse(Pn, dx - 3, dy - 3, 6, 6)

            pp = Déplace(C.Points(C.Points.Count - 1), C.Matrice, PtDeVue)
            dx = CSng(H0 + dH + pp.X * RapportGlobal) : dy = CSng(V0 - (dV + pp.Y * RapportGlobal))
            pp = Déplace(C.Points(C.Points.Count), C.Matrice, PtDeVue)
            dx2 = CSng(H0 + dH + pp.X * RapportGlobal) : dy2 = CSng(V0 - (dV + pp.Y * RapportGlobal))
            'Dessin d'un tiré sur la bissectrice de l'angle formé par les points: (dx,dy), (dx2,dy2), (h,v):
            ux = CSng(dx - dx2) : uy = CSng(dy - dy2)
            Rayon2 = CSng(Math.Sqrt(ux * ux + uy * uy))
            ' The direction is scaled to 12 pixels. For example, ux = 12, uy = 0 gives two barbs
            ' from (dx2 + 12, dy2 ± 4) to the end point.
            ux = 12 * ux / Rayon2 : uy = 12 * uy / Rayon2
            dx = dx2 + ux - uy / 3 : dy = dy2 + uy + ux / 3
            Graphique.DrawLine(Pn, dx, dy, dx2, dy2)
            dx = dx2 + ux + uy / 3 : dy = dy2 + uy - ux / 3
            Graphique.DrawLine(Pn, dx, dy, dx2, dy2)
        End If

Terminé:
        ' A hidden circle drawn through VoirEffacés still reports False.
        If Crc.Visible = False Then DessineCercle3 = False
        Pn.Dispose()
    End Function

End Class
