' Finds where two figures meet: circle with circle, a line with a polyline (CourbeLT) or a Bézier,
' a circle with a polyline or a Bézier, and a polyline with a polyline or a Bézier. A pair may
' meet several times, so each function returns the crossing nearest the given point Où, or Où
' itself when none is found. Most curve cases walk the curve as segments between consecutive
' points, build a Droite for each and reuse the line routines. The line cases turn the line into
' the vertical plane that contains it. DroitePara builds a parallel line, and the two Editer
' functions let the user type an exact angle or length for a picked point, preview it on the sheet
' passed as Object (late-bound, as Option Strict is Off) and edit the shared EntitésSélectionnées
' collection.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math

Partial Module ModuleGéométrie
#Region "Intersection entre cercles, droites, courbeLT, bezier"
#Region "Cercle-Cercle"
    Public Function Intersect2Cercles(ByVal C1 As Cercle, ByVal C2 As Cercle, ByVal Où As Coordonnées) As Coordonnées
        Dim dpp, dist, d, r As Double, Coor, Coor1, Coor2, Coor3, Coor4 As Coordonnées, U, T As Vecteur, D1 As New Vecteur(C1.Centre, C2.Centre), D2 As New Vecteur
        Coor = Où
        dpp = D1.Longueur
        ' d is the height, above the centre line, of the triangle formed by the two centres and a
        ' crossing point, taken from Heron's area as 2·area/base. With both radii 5 and centres 6
        ' apart, Surf3 gives 12 and d = 2·12/6 = 4. Coincident centres make dpp zero and these
        ' divisions non-finite.
        d = 2 * Surf3(dpp, C1.Rayon, C2.Rayon) / dpp
        ' Surf3 gives -1 when the three lengths cannot form a triangle, so the circles do not
        ' meet. d then becomes 0 and the candidates fall on the centre line at C1's radius. They
        ' pass the checks below only if they also lie on C2 within the tolerance.
        If d < 0# Then d = 0#
        ' r is the distance from C1's centre to the foot of that height, along the centre line. In
        ' the example above it is Sqrt(25 - 16) = 3.
        ' When d is C1's radius, the square is 0 or a rounding below it, and r is 0.
        r = Sqrt(Max(C1.Rayon ^ 2 - d ^ 2, 0))
        ' D2 is D1 turned a quarter turn in XY and rescaled from length dpp to length d, so it
        ' points across the centre line.
        D2.X = -d * D1.Y / dpp
        D2.Y = d * D1.X / dpp
        ' Setting Longueur rescales D1 to r along the centre line. Sqrt loses the side the foot
        ' lies on, so the candidates take ±D1 as well as ±D2. The foot lies behind C1, away from
        ' C2, when the triangle's angle at C1 is obtuse.
        D1.Longueur = r
        Coor1.X = C1.Centre.X + D1.X + D2.X
        Coor1.Y = C1.Centre.Y + D1.Y + D2.Y
        ' Every candidate keeps C1's Z, because the construction works in the XY plane at C1's
        ' height.
        Coor1.Z = C1.Centre.Z
        Coor2.X = C1.Centre.X + D1.X - D2.X
        Coor2.Y = C1.Centre.Y + D1.Y - D2.Y
        Coor2.Z = C1.Centre.Z
        Coor3.X = C1.Centre.X + D2.X - D1.X
        Coor3.Y = C1.Centre.Y + D2.Y - D1.Y
        Coor3.Z = C1.Centre.Z
        Coor4.X = C1.Centre.X - (D1.X + D2.X)
        Coor4.Y = C1.Centre.Y - (D1.Y + D2.Y)
        Coor4.Z = C1.Centre.Z
        ' This start value caps the search: a crossing farther than 1e7 from Où is never chosen.
        dist = 1.0E+07
        dpp = DistPP(Où, Coor1)
        If dpp < dist Then
            ' A candidate counts only if it lies on both circles within 1e-6. Among accepted
            ' candidates the one nearest Où wins, and with none Où is returned unchanged. And
            ' evaluates both tests.
            If Abs(DistPP(Coor1, C1.Centre.Coor) - C1.Rayon) < 0.000001 And Abs(DistPP(Coor1, C2.Centre.Coor) - C2.Rayon) < 0.000001 Then
                dist = dpp
                Coor = Coor1
            End If
        End If
        dpp = DistPP(Où, Coor2)
        If dpp < dist Then
            If Abs(DistPP(Coor2, C1.Centre.Coor) - C1.Rayon) < 0.000001 And Abs(DistPP(Coor2, C2.Centre.Coor) - C2.Rayon) < 0.000001 Then
                dist = dpp
                Coor = Coor2
            End If
        End If
        dpp = DistPP(Où, Coor3)
        If dpp < dist Then
            If Abs(DistPP(Coor3, C1.Centre.Coor) - C1.Rayon) < 0.000001 And Abs(DistPP(Coor3, C2.Centre.Coor) - C2.Rayon) < 0.000001 Then
                dist = dpp
                Coor = Coor3
            End If
        End If
        dpp = DistPP(Où, Coor4)
        If dpp < dist Then
            If Abs(DistPP(Coor4, C1.Centre.Coor) - C1.Rayon) < 0.000001 And Abs(DistPP(Coor4, C2.Centre.Coor) - C2.Rayon) < 0.000001 Then
                dist = dpp
                Coor = Coor4
            End If
        End If
        Intersect2Cercles = Coor
    End Function

    ''' <summary>
    ''' Heron's formula gives the area of a triangle with sides A, B and C, or -1 when the product
    ''' under the root is negative. For sides 6, 5 and 5: P = 8 and D = 8·2·3·3 = 144, so the area
    ''' is 12. Collinear sides give 0.
    ''' </summary>
    Public Function Surf3(ByVal A As Double, ByVal B As Double, ByVal C As Double) As Double
        Dim P, D As Double
        P = (A + B + C) / 2
        D = P * (P - A) * (P - B) * (P - C)
        If D < 0# Then
            Surf3 = -1
        Else
            Surf3 = Sqrt(D)
        End If
    End Function
#End Region
#Region "Droite-CourbeLT"
    'Intersection DROITE-COURBELT
    Public Function IntersectDroiteCourbeLT(ByVal Drt As Droite, ByVal Crb As CourbeLT, ByVal Où As Coordonnées) As Coordonnées
        ' Coor stays Où when the curve has no crossing.
        Dim Coor As Coordonnées = Où
        Dim D1 As New Vecteur(Drt.Pt0, Drt.Pt1)
        Dim D2 As New Vecteur(0.0#, 0.0#, 1.0#)
        ' The cross product with Z is horizontal and perpendicular to the line in XY. The plane
        ' through Pt0 with that normal is therefore the vertical plane containing the line, and
        ' Uplan returns the curve parameters where the curve meets it. A line parallel to Z makes
        ' this product zero.
        Dim D_U As Vecteur = ProdVect(D1, D2)
        Dim Plan As New Plan(Drt.Pt0, D_U)
        Dim Colus As Collection = Crb.Uplan(Plan)
        Dim dist As Double = 999999999
        Dim dpp As Double
        ' Each crossing is rebuilt with Crb(u) and compared with Où, and the nearest is kept.
        For Each u As Double In Colus
            dpp = DistPP(Où, Crb(u))
            If dpp < dist Then
                dist = dpp
                Coor = Crb(u)
            End If
        Next
        Return Coor
    End Function
#End Region
#Region "Droite-Bezier"
    'Intersection DROITE-Bezier
    Public Function IntersectDroiteBézier(ByVal Drt As Droite, ByVal Bzr As Bézier, ByVal Où As Coordonnées) As Coordonnées
        Dim dpp, dist, u As Double
        Dim Coor As Coordonnées
        Dim CW As Collection
        Dim D1 As New Vecteur(Drt.Pt0, Drt.Pt1)
        Dim D2 As New Vecteur(0.0#, 0.0#, 1.0#)
        Dim D_U As Vecteur = ProdVect(D1, D2)
        Dim Plan As New Plan(Drt.Pt0, D_U)
        CW = New Collection
        dist = 999999999
        Coor = Où
        Dim Dist_u As New Droite(0.0#, 1.0#)
        ' Walks the segments between consecutive entries of Bzr.Points, 1-based, and cuts each one
        ' with the line's vertical plane.
        For i As Integer = 1 To Bzr.NbPoints - 1
            Dist_u.Pt0 = Bzr.Points(i)
            Dist_u.Pt1 = Bzr.Points(i + 1)
            u = Dist_u.Uplan(Plan)
            ' The half-open range (u0, u1] counts a crossing at a shared end point once, from the
            ' segment that ends there.
            If u > Dist_u.u0 And u <= Dist_u.u1 Then CW.Add(Dist_u.PointU(u))
        Next
        If CW.Count > 0 Then
            For Each Coor1 As Coordonnées In CW
                dpp = DistPP(Coor1, Où)
                If dpp < dist Then
                    dist = dpp
                    Coor = Coor1
                End If
            Next
        End If
        Return Coor
    End Function
#End Region
#Region "Cercle-CourbeLT"
    'Intersection CERCLE-COURBE
    Public Function IntersectCercleCourbeLT(ByVal Crcl As Cercle, ByVal Crb As CourbeLT, ByVal Où As Coordonnées) As Coordonnées
        Dim dpp, d_d As Double
        Dim Coor1, Coor As Coordonnées
        Dim dist As Double = 999999999
        Coor = Où
        Dim Drt As New Droite(0.0#, 1.0#)
        ' Each segment between consecutive polyline points, 1-based, becomes a Droite and is
        ' passed to IntersectDroiteCercle together with Où.
        For i As Integer = 1 To Crb.Points.Count - 1
            Drt.Pt0 = Crb.Points.Item(i)
            Drt.Pt1 = Crb.Points.Item(i + 1)
            Coor1 = IntersectDroiteCercle(Drt, Crcl, Où)
            d_d = Drt.Upoint(Coor1)
            ' Upoint gives the point's parameter on the segment. Only parameters from 0 to 1, ends
            ' included, are kept, so crossings on a segment's extension are dropped.
            If d_d >= 0.0# And d_d <= 1.0# Then
                dpp = DistPP(Où, Coor1)
                If dpp < dist Then
                    dist = dpp
                    Coor = Coor1
                End If
            End If
        Next
        Return Coor
    End Function
#End Region
#Region "CourbeLT-CourbeLT"
    Public Function Intersect2CourbeLT(ByVal Crb1 As CourbeLT, ByVal Crb2 As CourbeLT, ByVal Où As Coordonnées) As Coordonnées
        Dim d As Double
        Dim D1 As New Droite(0.0#, 1.0#)
        Dim D2 As New Droite(0.0#, 1.0#)
        Dim dist As Double = 1000000.0#
        Dim Coor As Coordonnées = Où, Coor3 As Coordonnées
        ' Compares every segment of Crb1 with every segment of Crb2, so the cost grows as the
        ' product of their point counts.
        For i As Integer = 1 To Crb1.Points.Count - 1
            D1.Pt0 = Crb1.Points.Item(i)
            D1.Pt1 = Crb1.Points.Item(i + 1)
            For ii As Integer = 1 To Crb2.Points.Count - 1
                D2.Pt0 = Crb2.Points.Item(ii)
                D2.Pt1 = Crb2.Points.Item(ii + 1)
                ' DistDD fills Coor3 for the pair, and any result below 1e6 makes Coor3 a
                ' candidate. dist also starts at 1e6, so candidates farther than that from Où are
                ' ignored.
                d = DistDD(D1, D2, False, Coor3)
                If d < 1000000.0# Then
                    d = DistPP(Coor3, Où)
                    If d < dist Then
                        dist = d
                        Coor = Coor3
                    End If
                End If
            Next
        Next
        Return Coor
    End Function


    Public Function IntersectCourbeLTBézier(ByVal Crb1 As CourbeLT, ByVal Crb2 As Bézier, ByVal Où As Coordonnées) As Coordonnées
        Dim d As Double
        Dim D1 As New Droite(0.0#, 1.0#)
        Dim D2 As New Droite(0.0#, 1.0#)
        Dim dist As Double = 1000000.0#
        Dim Coor As Coordonnées = Où, Coor3 As Coordonnées
        For i As Integer = 1 To Crb1.Points.Count - 1
            D1.Pt0 = Crb1.Points.Item(i)
            D1.Pt1 = Crb1.Points.Item(i + 1)
            ' Same pairwise search as Intersect2CourbeLT, with the Bézier taken as the polyline
            ' through its Lieu points.
            For ii As Integer = 1 To Crb2.Lieu.Count - 1
                D2.Pt0 = Crb2.Lieu.Item(ii)
                D2.Pt1 = Crb2.Lieu.Item(ii + 1)
                d = DistDD(D1, D2, False, Coor3)
                If d < 1000000.0# Then
                    d = DistPP(Coor3, Où)
                    If d < dist Then
                        dist = d
                        Coor = Coor3
                    End If
                End If
            Next
        Next
        Return Coor
    End Function
#End Region
#Region "Cercle-Bezier"
    'Intersection CERCLE-Bezier
    Public Function IntersectCercleBézier(ByVal Crcl As Cercle, ByVal Bzr As Bézier, ByVal où As Coordonnées) As Coordonnées
        Dim dpp, d_d As Double
        Dim Coor1, Coor As Coordonnées
        Dim dist As Double = 999999999
        Coor = où
        Dim Drt As New Droite(0.0#, 1.0#)
        ' Same as IntersectCercleCourbeLT, with the Bézier's Lieu points as the polyline.
        For i As Integer = 1 To Bzr.Lieu.Count - 1
            Drt.Pt0 = Bzr.Lieu.Item(i)
            Drt.Pt1 = Bzr.Lieu.Item(i + 1)
            Coor1 = IntersectDroiteCercle(Drt, Crcl, où)
            d_d = Drt.Upoint(Coor1)
            If d_d >= 0.0# And d_d <= 1.0# Then
                dpp = DistPP(où, Coor1)
                If dpp < dist Then
                    dist = dpp
                    Coor = Coor1
                End If
            End If
        Next
        Return Coor
    End Function

    Public Function DroitePara(ByVal Drt As Droite, ByVal Pt As Point3D, Optional ByVal Distance As Double = 0) As Droite
        ' With Distance 0 the result passes through Pt: both ends move by Pt minus the segment
        ' midpoint, which is the half-sum of the two vectors. For Pt0 (0,0,0), Pt1 (4,0,0) and Pt
        ' (1,3,0), the shift is (-1,3,0), giving ends (-1,3,0) and (3,3,0) whose midpoint is Pt.
        If Distance = 0 Then
            Dim VectorPtd As New Vecteur(Drt.Pt0, Pt.Coor)
            Dim VectorPta As New Vecteur(Drt.Pt1, Pt.Coor)
            Dim Coor1, coor2, Coor As Coordonnées
            Coor = New Coordonnées(Drt.Pt0.X + (VectorPtd.X + VectorPta.X) / 2, Drt.Pt0.Y + (VectorPtd.Y + VectorPta.Y) / 2, Drt.Pt0.Z + (VectorPtd.Z + VectorPta.Z) / 2)
            Coor1 = Coor
            Coor = New Coordonnées(Drt.Pt1.X + (VectorPtd.X + VectorPta.X) / 2, Drt.Pt1.Y + (VectorPtd.Y + VectorPta.Y) / 2, Drt.Pt1.Z + (VectorPtd.Z + VectorPta.Z) / 2)
            coor2 = Coor
            Dim dpr As New Droite(0.0#, 1.0#)
            With dpr
                .Pt0 = Coor1
                .Pt1 = coor2
            End With
            Return dpr
        Else
            ' Otherwise Pt only gives the side. The vector from Pt's foot on the line to Pt is
            ' rescaled to Distance and added to both ends, so Pt must lie off the line to give a
            ' direction.
            Dim Pt_U As New Point3D(Drt.PointU(Drt.Upoint(Pt.Coor)))
            Dim Vect As New Vecteur(Pt_U, Pt)
            Dim coor As Coordonnées
            Vect.Longueur = Distance
            Dim Pt1, Pt2 As Coordonnées
            coor = New Coordonnées(Drt.Pt0.X + Vect.X, Drt.Pt0.Y + Vect.Y, Drt.Pt0.Z + Vect.Z)
            Pt1 = coor
            coor = New Coordonnées(Drt.Pt1.X + Vect.X, Drt.Pt1.Y + Vect.Y, Drt.Pt1.Z + Vect.Z)
            Pt2 = coor
            Dim dpr As New Droite(0.0#, 1.0#)
            With dpr
                .Pt0 = Pt1
                .Pt1 = Pt2
            End With
            Return dpr
        End If
    End Function
#End Region
    Public Function EditerPositionNumériqueSurCercle(ByVal Crcl As Cercle, ByRef Coor As Coordonnées, ByVal Feuille As Object) As System.Windows.Forms.DialogResult
        EditerPositionNumériqueSurCercle = Windows.Forms.DialogResult.Cancel
        ' a0 is Coor's angle on the circle. cc is the arc from Alpha0 to a0 with the same matrix,
        ' vector and radius, shown on the sheet as a preview of the measured part.
        Dim a0 As Double = Crcl.AlphaPoint(Coor)
        Dim cc As New Cercle(Crcl.Alpha0, a0)
        cc.Matrice = Crcl.Matrice
        cc.Vecteur = Crcl.Vecteur
        cc.Rayon = Crcl.Rayon
        cc.Visible = True
        cc.Valider()
        Feuille.Voir(cc)
        Feuille.Refresh()
        Dim Angle As New EditeurAngle
        With Angle
            .Aide("Point pointage (3D)")
            .Text = "Position sur le cercle"
            ' The dialog starts at the angular distance from Alpha0, and sgn keeps the side.
            ' Example: Alpha0 0 and a0 1.2 show 1.2, and entering 0.5 gives the point at angle
            ' 0.5. If a0 equals Alpha0, Sign gives 0 and any entry returns Alpha0.
            .Nombre = Abs(a0 - Crcl.Alpha0)
            .BoutonAnnuler.Text = "Inverser"
            Dim sgn As Integer = Sign(a0 - Crcl.Alpha0)
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                Coor = Crcl.PointAlpha(sgn * .Nombre + Crcl.Alpha0)
            Else
                ' The cancel button reads Inverser. Pressing it drops the last entry of
                ' EntitésSélectionnées and measures from Alpha1 instead, with a new preview arc.
                cc = New Cercle(Crcl.Alpha1, a0)
                cc.Matrice = Crcl.Matrice
                cc.Vecteur = Crcl.Vecteur
                cc.Rayon = Crcl.Rayon
                cc.Visible = True
                cc.Valider()
                EntitésSélectionnées.Remove(EntitésSélectionnées.Count)
                Feuille.Voir(cc)
                .BoutonAnnuler.Text = "Annuler"
                .Nombre = Abs(a0 - Crcl.Alpha1)
                sgn = Sign(a0 - Crcl.Alpha1)
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    Coor = Crcl.PointAlpha(sgn * .Nombre + Crcl.Alpha1)
                Else
                    ' A second cancel clears the whole selection and returns Cancel, leaving Coor
                    ' unchanged.
                    EntitésSélectionnées = New Collection
                    Feuille.Refresh()
                    .Dispose() : Exit Function
                End If
            End If
            .Dispose()
            ' OK is returned only after one of the two dialogs accepted a value written into Coor.
            EditerPositionNumériqueSurCercle = Windows.Forms.DialogResult.OK
        End With
    End Function

    Public Function EditerPositionNumériqueSurDroite(ByVal Drt As Droite, ByRef Coor As Coordonnées, ByVal Feuille As Object) As Windows.Forms.DialogResult
        EditerPositionNumériqueSurDroite = Windows.Forms.DialogResult.Cancel
        Dim L1 As Double
        Dim dr As Droite
        Dim LongueurEditor As New EditeurLongueur
        With LongueurEditor
            .Aide("Point pointage (3D)")
            ' Measures from the nearer end, and equal distances go to Extrémité. Example: Origine
            ' (0,0,0), Extrémité (10,0,0) and Coor (3,0,0) preview 0 to 3 and show 3; entering 4
            ' puts Coor at (4,0,0).
            If DistPP(Coor, Drt.Origine.Coor) < DistPP(Coor, Drt.Extrémité.Coor) Then
                dr = New Droite(0.0#, 1.0#)
                dr.Pt0 = Drt.Origine.Coor
                dr.Pt1 = Coor
                Feuille.Voir(dr)
                .Text = "Position du point sur la droite"
                .Nombre = _
                    DistPP(Coor, Drt.Origine.Coor)
                .BoutonAnnuler.Text = "Inverser"
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    L1 = .Nombre
                    ' Moves L1 along the unit direction toward Extrémité. Nothing clamps L1, so
                    ' values above Longueur or below 0 land on the extension, and a zero Longueur
                    ' makes the division non-finite.
                    Coor.X = Drt.Origine.X + (Drt.Extrémité.X - Drt.Origine.X) * L1 / Drt.Longueur
                    Coor.Y = Drt.Origine.Y + (Drt.Extrémité.Y - Drt.Origine.Y) * L1 / Drt.Longueur
                    Coor.Z = Drt.Origine.Z + (Drt.Extrémité.Z - Drt.Origine.Z) * L1 / Drt.Longueur
                Else
                    ' Inverser drops the last selection entry and measures from Extrémité instead,
                    ' toward Origine.
                    dr = New Droite(0.0#, 1.0#)
                    dr.Pt0 = Drt.Extrémité.Coor
                    dr.Pt1 = Coor
                    EntitésSélectionnées.Remove(EntitésSélectionnées.Count)
                    Feuille.Voir(dr)
                    .BoutonAnnuler.Text = "Annuler"
                    .Nombre = _
                        DistPP(Coor, Drt.Extrémité.Coor)
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        L1 = .Nombre
                        Coor.X = Drt.Extrémité.X + (Drt.Origine.X - Drt.Extrémité.X) * L1 / Drt.Longueur
                        Coor.Y = Drt.Extrémité.Y + (Drt.Origine.Y - Drt.Extrémité.Y) * L1 / Drt.Longueur
                        Coor.Z = Drt.Extrémité.Z + (Drt.Origine.Z - Drt.Extrémité.Z) * L1 / Drt.Longueur
                    Else
                        ' Unlike the circle editor, a second cancel removes only the last
                        ' selection entry. Coor is untouched and Cancel is returned.
                        EntitésSélectionnées.Remove(EntitésSélectionnées.Count)
                        Feuille.Refresh()
                        .Dispose() : Exit Function
                    End If
                End If
            Else
                ' Mirrors the branch above: it starts from Extrémité and switches to Origine on
                ' Inverser.
                dr = New Droite(0.0#, 1.0#)
                dr.Pt0 = Drt.Extrémité.Coor
                dr.Pt1 = Coor
                Feuille.Voir(dr)
                .Text = "Position du point sur la droite"
                .Nombre = DistPP(Coor, Drt.Extrémité.Coor)
                .BoutonAnnuler.Text = "Inverser"
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    L1 = .Nombre
                    Coor.X = Drt.Extrémité.X + (Drt.Origine.X - Drt.Extrémité.X) * L1 / Drt.Longueur
                    Coor.Y = Drt.Extrémité.Y + (Drt.Origine.Y - Drt.Extrémité.Y) * L1 / Drt.Longueur
                    Coor.Z = Drt.Extrémité.Z + (Drt.Origine.Z - Drt.Extrémité.Z) * L1 / Drt.Longueur
                Else
                    dr = New Droite(0.0#, 1.0#)
                    dr.Pt0 = Drt.Origine.Coor
                    dr.Pt1 = Coor
                    EntitésSélectionnées.Remove(EntitésSélectionnées.Count)
                    Feuille.Voir(dr)
                    .BoutonAnnuler.Text = "Annuler"
                    .Nombre = DistPP(Coor, Drt.Origine.Coor)
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        L1 = .Nombre
                        Coor.X = Drt.Origine.X + (Drt.Extrémité.X - Drt.Origine.X) * L1 / Drt.Longueur
                        Coor.Y = Drt.Origine.Y + (Drt.Extrémité.Y - Drt.Origine.Y) * L1 / Drt.Longueur
                        Coor.Z = Drt.Origine.Z + (Drt.Extrémité.Z - Drt.Origine.Z) * L1 / Drt.Longueur
                    Else
                        EntitésSélectionnées.Remove(EntitésSélectionnées.Count)
                        Feuille.Refresh()
                        .Dispose() : Exit Function
                    End If
                End If
            End If
            .Dispose()
            EditerPositionNumériqueSurDroite = Windows.Forms.DialogResult.OK
        End With
    End Function

#End Region
End Module
