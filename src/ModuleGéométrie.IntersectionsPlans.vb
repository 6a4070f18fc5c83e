' Finds which editable element of a curve or Bézier net lies nearest the clicked point, and
' intersects lines, circles, curves, surfaces and control polygons with planes; it also builds the
' common perpendicular of two lines. The pick routines measure each candidate against the shared
' DClick and leave the winner in the shared TypEdit and IdEdit. Planes are read as a*x + b*y + c*z
' = D. Int2Pln finds a point of the plane-plane line by solving three planes with Int3Pl (Cramer's
' rule), and IntCrcPln then solves a quadratic along that line. An absent result shows as Visible
' = False, or as a far sentinel point in IntDrtPln.
Partial Module ModuleGéométrie

    Public Sub RepèreDansCourbeLt(ByVal CLT As CourbeLT)
        Dim I As Integer
        Dim J As Integer
        Dim Point As Coordonnées
        Dim DBuf As Double
        Dim DTMin As Double

        ' The start value acts as "no candidate yet". If nothing lies nearer than it, TypEdit and
        ' IdEdit keep whatever they held before.
        DTMin = 1000000.0#
        Point = New Coordonnées
        For I = 1 To CLT.Lieu.Count - 1
            Point.X = CLT.Lieu.Item(I).X + CLT.Tangentes0.Item(I).X / 2
            Point.Y = CLT.Lieu.Item(I).Y + CLT.Tangentes0.Item(I).Y / 2
            Point.Z = CLT.Lieu.Item(I).Z + CLT.Tangentes0.Item(I).Z / 2
            DBuf = DistPD(Point, DClick)
            ' The comparison is strict, so on a tie the candidate tested first keeps the pick.
            If DBuf < DTMin Then
                DTMin = DBuf
                TypEdit = 0
                IdEdit = I
            End If
            Point.X = CLT.Lieu.Item(I + 1).X - CLT.Tangentes1.Item(I).X / 2
            Point.Y = CLT.Lieu.Item(I + 1).Y - CLT.Tangentes1.Item(I).Y / 2
            Point.Z = CLT.Lieu.Item(I + 1).Z - CLT.Tangentes1.Item(I).Z / 2
            DBuf = DistPD(Point, DClick)
            If DBuf < DTMin Then
                DTMin = DBuf
                TypEdit = 1
                IdEdit = I
            End If
        Next
        ' Locus points are tested after the handles and give TypEdit 2 with their own index. They
        ' win only when strictly nearer than every handle.
        For J = 1 To CLT.Lieu.Count
            DBuf = DistPD(CLT.Lieu.Item(J), DClick)
            If DBuf < DTMin Then
                DTMin = DBuf
                TypEdit = 2
                IdEdit = J
            End If
        Next
    End Sub
    ''' <summary>
    ''' Stores only the 1-based index of the nearest control point in IdEdit. TypEdit is left
    ''' untouched.
    ''' </summary>
    Public Sub RepèreDansBézier(ByVal Bzr As Bézier)
        Dim I As Integer
        Dim DBuf As Double
        Dim DTMin As Double

        DTMin = 1000000.0#
        For I = 1 To Bzr.Réseau.Count
            DBuf = DistPD(Bzr.Réseau.Item(I), DClick)
            If DBuf < DTMin Then
                DTMin = DBuf
                IdEdit = I
            End If
        Next
    End Sub


    ''' <summary>
    ''' Multiplies 2 through Nbr in a Double, so Nbr of 1 or less gives 1; for example, Fact(4) =
    ''' 2*3*4 = 24.
    ''' </summary>
    Public Function Fact(ByVal Nbr As Integer) As Double
        Dim Fact1 As Double, I As Integer
        Fact1 = 1
        For I = 2 To Nbr
            Fact1 *= I
        Next
        Fact = Fact1
    End Function


    '*****************************************************
    '
    '     INTERSECTIONS, PROJECTIONS, PERPENDICULAIRES
    '
    '******************************************************


    Public Function IntDrtPln(ByVal Drt As Droite, ByVal Pln As Plan) As Coordonnées
        Dim Pt As Coordonnées
        Dim u As Double
        Dim OA, AB, N As Vecteur
        ' OA is the position vector of Pt0, so N·OA is the plane expression at Pt0.
        OA = New Vecteur(Drt.Pt0.X, Drt.Pt0.Y, Drt.Pt0.Z)
        AB = New Vecteur(Drt.Pt0, Drt.Pt1)
        N = New Vecteur(Pln.a, Pln.b, Pln.c)
        ' A zero N·AB means the line is parallel to the plane, or lies in it. The test is exact,
        ' so a nearly parallel line still yields a very distant point.
        If ProdScal(N, AB) = 0 Then
            ' Sentinel coordinates stand in for "no intersection"; callers must test for them.
            Pt.X = 100000000.0#
            Pt.Y = 100000000.0#
            Pt.Z = 100000000.0#
        Else
            ' Substituting Pt0 + u*AB into N·P = D gives u. The point is not limited to the
            ' segment, because u may fall outside 0..1. For example, with the plane z = 5 and a
            ' line from (0,0,0) to (0,0,10), u = 0.5 and the result is (0,0,5).
            u = (Pln.D - ProdScal(N, OA)) / ProdScal(N, AB)
            Pt.X = Drt.Pt0.X + u * (Drt.Pt1.X - Drt.Pt0.X)
            Pt.Y = Drt.Pt0.Y + u * (Drt.Pt1.Y - Drt.Pt0.Y)
            Pt.Z = Drt.Pt0.Z + u * (Drt.Pt1.Z - Drt.Pt0.Z)
        End If
        IntDrtPln = Pt
    End Function

    ''' <summary>
    ''' Intersects the line shared by the circle's plane and Pln with the circle: points of that
    ''' line at distance Rayon from Centre. If the two planes are parallel, Pt1 and Pt2 are left as
    ''' they were passed in.
    ''' </summary>
    Public Sub IntCrcPln(ByVal Crc As Cercle, ByVal Pln As Plan, ByRef Pt1 As Point3D, ByRef Pt2 As Point3D)
        Dim DrtInt As Droite
        Dim AUX1, AUX2, AUX3 As Double
        Dim a, b, c, racc As Double
        DrtInt = Int2Pln(Crc.Plan, Pln)
        If DrtInt.Visible = True Then
            ' The equality tests are exact. A line with constant X and Y is parametrised by Z.
            If DrtInt.Pt0.X = DrtInt.Pt1.X Then
                If DrtInt.Pt0.Y = DrtInt.Pt1.Y Then
                    ' Here the quadratic is in z alone: (z - Cz)² + horizontal offset² = R².
                    a = 1
                    b = -2 * Crc.Centre.Z
                    c = Math.Pow(Crc.Centre.Z, 2) + Math.Pow(DrtInt.Pt0.X - Crc.Centre.X, 2) +
                    Math.Pow(DrtInt.Pt0.Y - Crc.Centre.Y, 2) - Math.Pow(Crc.Rayon, 2)
                    ' The discriminant picks the case. Below zero there is no point, at zero the
                    ' line is tangent, and above zero there are two points.
                    racc = Math.Pow(b, 2) - 4 * a * c
                    If racc < 0 Then
                        Pt1.Visible = False
                        Pt2.Visible = False
                        MsgBox("Pas d'intersection", MsgBoxStyle.Information, "ATTENTION")
                    Else
                        Pt1.X = DrtInt.Pt0.X
                        Pt1.Y = DrtInt.Pt0.Y
                        Pt1.Z = (-b + Math.Sqrt(racc)) / (2 * a)
                        Pt1.Couleur = CouleurParDéfaut
                        Pt1.Visible = True
                        Pt2.X = DrtInt.Pt0.X
                        Pt2.Y = DrtInt.Pt0.Y
                        Pt2.Z = (-b - Math.Sqrt(racc)) / (2 * a)
                        Pt2.Couleur = CouleurParDéfaut
                        Pt2.Visible = True
                        ' At a tangent both roots coincide, so only Pt1 stays visible.
                        If racc = 0 Then Pt2.Visible = False
                    End If
                Else
                    ' X is constant here but Y varies, so the line is written as z = AUX1*y + AUX2
                    ' and the quadratic is solved in y.
                    AUX1 = (DrtInt.Pt0.Z - DrtInt.Pt1.Z) / (DrtInt.Pt0.Y - DrtInt.Pt1.Y)
                    AUX2 = DrtInt.Pt0.Z - AUX1 * DrtInt.Pt0.Y
                    a = 1 + Math.Pow(AUX1, 2)
                    b = 2 * AUX1 * AUX2 - 2 * (Crc.Centre.Y + Crc.Centre.Z * AUX1)
                    c = Math.Pow(DrtInt.Pt0.X - Crc.Centre.X, 2) + Math.Pow(Crc.Centre.Y, 2) + Math.Pow(AUX2, 2) + Math.Pow(Crc.Centre.Z, 2) - 2 * Crc.Centre.Z * AUX2 - Math.Pow(Crc.Rayon, 2)
                    racc = Math.Pow(b, 2) - 4 * a * c
                    If racc < 0 Then
                        Pt1.Visible = False
                        Pt2.Visible = False
                        MsgBox("Pas d'intersection", MsgBoxStyle.Information, "ATTENTION")
                    Else
                        Pt1.X = DrtInt.Pt0.X
                        Pt1.Y = (-b + Math.Sqrt(racc)) / (2 * a)
                        Pt1.Z = AUX1 * Pt1.Y + AUX2
                        Pt1.Couleur = CouleurParDéfaut
                        Pt1.Visible = True
                        Pt2.X = DrtInt.Pt0.X
                        Pt2.Y = (-b - Math.Sqrt(racc)) / (2 * a)
                        Pt2.Z = AUX1 * Pt2.Y + AUX2
                        Pt2.Couleur = CouleurParDéfaut
                        Pt2.Visible = True
                        If racc = 0 Then Pt2.Visible = False
                    End If
                End If
            Else
                ' General case: y = AUX1*x + AUX3 and z = AUX2*x + AUX4. These are substituted
                ' into the squared distance to Centre to get a quadratic in x.
                AUX1 = (DrtInt.Pt0.Y - DrtInt.Pt1.Y) / (DrtInt.Pt0.X - DrtInt.Pt1.X)
                AUX2 = (DrtInt.Pt0.Z - DrtInt.Pt1.Z) / (DrtInt.Pt0.X - DrtInt.Pt1.X)
                AUX3 = DrtInt.Pt0.Y - DrtInt.Pt0.X * AUX1
                Dim AUX4 As Double = DrtInt.Pt0.Z - DrtInt.Pt0.X * AUX2
                a = 1 + Math.Pow(AUX1, 2) + Math.Pow(AUX2, 2)
                b = 2 * (AUX1 * AUX3 + AUX2 * AUX4) - 2 *
                    (Crc.Centre.X + Crc.Centre.Y * AUX1 + Crc.Centre.Z * AUX2)
                c = Math.Pow(Crc.Centre.X, 2) + Math.Pow(AUX3, 2) +
                    Math.Pow(Crc.Centre.Y, 2) + Math.Pow(AUX4, 2) + Math.Pow(Crc.Centre.Z, 2) _
                    - 2 * Crc.Centre.Y * AUX3 - 2 * Crc.Centre.Z * AUX4 - Math.Pow(Crc.Rayon, 2)
                racc = Math.Pow(b, 2) - 4 * a * c
                If racc < 0 Then
                    Pt1.Visible = False
                    Pt2.Visible = False
                    MsgBox("Pas d'intersection", MsgBoxStyle.Information, "ATTENTION")
                Else
                    Pt1.X = (-b + Math.Sqrt(racc)) / (2 * a)
                    Pt1.Y = AUX1 * Pt1.X + AUX3
                    Pt1.Z = AUX2 * Pt1.X + AUX4
                    Pt1.Couleur = CouleurParDéfaut
                    Pt1.Visible = True
                    Pt2.X = (-b - Math.Sqrt(racc)) / (2 * a)
                    Pt2.Y = AUX1 * Pt2.X + AUX3
                    Pt2.Z = AUX2 * Pt2.X + AUX4
                    Pt2.Couleur = CouleurParDéfaut
                    Pt2.Visible = True
                    If racc = 0 Then Pt2.Visible = False
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Converts each parameter returned by Crb.Uplan into a point of the curve, in the order Uplan
    ''' lists them.
    ''' </summary>
    Public Function IntCrbPln(ByVal Crb As CourbeLT, ByVal Pln As Plan) As Collection
        Dim U As Double
        Dim CltCol As New Collection
        Dim UPlan As Collection = Crb.Uplan(Pln)
        For Each U In UPlan
            CltCol.Add(Crb.PointU(U))
        Next
        Return CltCol
    End Function

    ''' <summary>
    ''' Surf and Pln are late-bound: Surf.Trame must be a 2-D grid of Coordonnées indexed (row,
    ''' column). Each grid edge cut by the plane gives a crossing point. The crossings are then
    ''' chained into CourbeLT pieces by their closeness in grid-index space.
    ''' </summary>
    Public Function IntSurfPln(ByVal Surf As Object, ByVal Pln As Object) As Collection
        Dim DMin As Double
        Dim DBuf As Double
        Dim ID3 As Double
        Dim DNul As New Droite(0, 1)
        Dim UPln As Double
        Dim CLTInt As CourbeLT
        Dim I, Ideal, J, L, Lieux As Integer
        Dim PtCol As New Collection
        Dim CrbCol As New Collection
        Dim CltCol As New Collection
        Dim ID11 As Double
        DMin = 1000000.0#

        ' Row edges: CrbCol keeps the row J and CltCol the fractional column I + UPln.
        For J = 0 To UBound(Surf.Trame) 'pour les iso de V

            For I = 0 To UBound(Surf.Trame, 2) - 1
                DNul.Pt0 = CType(Surf.Trame(J, I), Coordonnées)
                DNul.Pt1 = CType(Surf.Trame(J, I + 1), Coordonnées)
                UPln = DNul.Uplan(Pln)
                If UPln >= 0 And UPln <= 1 Then
                    ' Crossings on the first or last row are put at the front, so the chaining
                    ' below starts from a border crossing when one exists.
                    If J = 0 Or J = UBound(Surf.Trame) Then
                        PtCol.Add(DNul.PointU(UPln), Before:=1)
                        CrbCol.Add(J, Before:=1)
                        CltCol.Add(I + UPln, Before:=1)
                    Else
                        PtCol.Add(DNul.PointU(UPln))
                        CrbCol.Add(J)
                        CltCol.Add(I + UPln)
                    End If
                End If
            Next
        Next

        For I = 0 To UBound(Surf.Trame, 2) 'pour les iso de U

            For J = 0 To UBound(Surf.Trame) - 1
                DNul.Pt0 = CType(Surf.Trame(J, I), Coordonnées)
                DNul.Pt1 = CType(Surf.Trame(J + 1, I), Coordonnées)
                UPln = DNul.Uplan(Pln)

                ' The inclusive bounds let a crossing exactly at a grid node be found by more than
                ' one edge. Such duplicates sit at grid distance 0 and are chained next to each
                ' other.
                If UPln >= 0 And UPln <= 1 Then
                    If I = 0 Or I = UBound(Surf.Trame, 2) Then
                        PtCol.Add(DNul.PointU(UPln), Before:=1)
                        CrbCol.Add(J + UPln, Before:=1)
                        CltCol.Add(I, Before:=1)
                    Else
                        PtCol.Add(DNul.PointU(UPln))
                        CrbCol.Add(J + UPln)
                        CltCol.Add(I)
                    End If
                End If
            Next
        Next
        IntSurfPln = New Collection
        If PtCol.Count = 0 Then Exit Function
        CLTInt = New CourbeLT(New Collection)
        ' The chain is built in the shared CourbeLT1, which holds the last piece once the function
        ' returns.
        CourbeLT1 = CLTInt
        CourbeLT1.Lieu.Add(PtCol.Item(1))
        PtCol.Remove(1)
        ID3 = CrbCol.Item(1)
        CrbCol.Remove(1)
        ID11 = CltCol.Item(1)
        CltCol.Remove(1)
        Lieux = 1
        Do
            DMin = 1000000.0#
            For L = 1 To PtCol.Count

                ' Distance is measured in (row, column) index units, not in space. For example,
                ' (3, 4.25) against (3.6, 5) gives sqrt(0.36 + 0.5625) ≈ 0.96.
                DBuf = Math.Sqrt((CrbCol.Item(L) - ID3) ^ 2 + (CltCol.Item(L) - ID11) ^ 2)

                If DBuf < DMin Then
                    DMin = DBuf
                    Ideal = L
                End If
            Next
            ' A crossing within 2 grid units continues the current piece and becomes the new
            ' reference for the next search.
            If DMin <= 2.0# Then
                Lieux = Ideal
                ID3 = CrbCol.Item(Ideal)
                ID11 = CltCol.Item(Ideal)
                CourbeLT1.Lieu.Add(PtCol.Item(Lieux))
                PtCol.Remove(Lieux)
                CltCol.Remove(Lieux)
                CrbCol.Remove(Lieux)
            Else
                ' A larger gap, or no crossings left, closes the current piece: its tangents are
                ' computed, it is validated and then added to the result.
                CourbeLT1.Tangenter()
                CourbeLT1.Valider()
                CourbeLT1.Visible = True
                IntSurfPln.Add(CourbeLT1)

                ' DMin below the start value means crossings remain. A new piece is begun from the
                ' first remaining one, which is a border crossing while any are left.
                If DMin < 1000000.0# Then
                    CLTInt = New CourbeLT(New Collection)
                    CourbeLT1 = CLTInt
                    Ideal = 1
                    Lieux = Ideal
                    ID3 = CrbCol.Item(Ideal)
                    ID11 = CltCol.Item(Ideal)
                    CourbeLT1.Lieu.Add(PtCol.Item(Lieux))
                    PtCol.Remove(Lieux)
                    CltCol.Remove(Lieux)
                    CrbCol.Remove(Lieux)
                End If
            End If
        Loop Until DMin = 1000000.0#
    End Function

    ''' <summary>
    ''' Intersects each edge of the control polygon Réseau, not the curve itself, with the plane.
    ''' </summary>
    Public Function IntBzrPln(ByVal Bzr As bézier, ByVal Pln As Plan) As Collection
        Dim I As Integer
        Dim Drt As New Droite(0, 1)
        Dim UBuf As Double
        Dim ColBuf As New Collection
        For I = 1 To Bzr.NbPoints - 1
            Drt.Pt0 = Bzr.Réseau.Item(I)
            Drt.Pt1 = Bzr.Réseau.Item(I + 1)
            UBuf = Drt.Uplan(Pln)
            ' The interval is open at u0 and closed at u1, so for the shared point of two
            ' consecutive edges the test keeps only one of the two parameters.
            If UBuf > Drt.u0 And UBuf <= Drt.u1 Then
                ColBuf.Add(Drt.PointU(UBuf))
            End If
        Next
        Return (ColBuf)
    End Function

    Public Function Int2Pln(ByVal Pln1 As Plan, ByVal Pln2 As Plan) As Droite
        Dim DrtInt As Droite
        Dim Plang As Plan
        Dim N1, N2, U As Vecteur
        Dim Pt As Point3D
        N1 = New Vecteur(Pln1.a, Pln1.b, Pln1.c)
        N2 = New Vecteur(Pln2.a, Pln2.b, Pln2.c)
        ' The cross product of the normals gives the line's direction. A zero length means the
        ' planes are parallel or the same, and then only Visible is set.
        U = ProdVect(N1, N2)
        If U.Longueur = 0 Then
            DrtInt.Visible = False
        Else
            ' A third plane normal to the direction makes the system of three planes solvable, and
            ' its solution is a point on the line.
            Plang = New Plan(Nothing, U)
            Pt = Int3Pl(Pln1, Pln2, Plang)
            DrtInt.Pt0 = Pt.Coor
            ' The segment is spread ±1000*Unité*U around that point. U is not normalised, so the
            ' segment's length scales with |N1 × N2|.
            DrtInt.Pt1.X = DrtInt.Pt0.X + U.X * 1000 * Unité
            DrtInt.Pt1.Y = DrtInt.Pt0.Y + U.Y * 1000 * Unité
            DrtInt.Pt1.Z = DrtInt.Pt0.Z + U.Z * 1000 * Unité
            DrtInt.Pt0.X = DrtInt.Pt0.X - U.X * 1000 * Unité
            DrtInt.Pt0.Y = DrtInt.Pt0.Y - U.Y * 1000 * Unité
            DrtInt.Pt0.Z = DrtInt.Pt0.Z - U.Z * 1000 * Unité
            DrtInt.u0 = 0
            DrtInt.u1 = 1
            DrtInt.Visible = True
            DrtInt.Style = StyleContinu
            DrtInt.Largeur = 1
            DrtInt.Couleur = CouleurParDéfaut
        End If
        Return (DrtInt)
    End Function

    Public Function Int3Pl(ByVal Pln1 As Plan, ByVal Pln2 As Plan, ByVal Pln3 As Plan) As Point3D
        Dim Determ As Double
        Dim A(2, 2), B(2, 2) As Double
        A(0, 0) = Pln1.a
        A(0, 1) = Pln1.b
        A(0, 2) = Pln1.c
        A(1, 0) = Pln2.a
        A(1, 1) = Pln2.b
        A(1, 2) = Pln2.c
        A(2, 0) = Pln3.a
        A(2, 1) = Pln3.b
        A(2, 2) = Pln3.c
        Determ = Déterminant(A)
        ' With |det| at or below 1e-9, the planes have no single common point; only Visible =
        ' False is set, and X, Y, Z keep their default values.
        If Math.Abs(Determ) > 0.000000001 Then
            Int3Pl.Visible = True
            ' Cramer's rule: each coordinate is the determinant with its column replaced by the D
            ' values, divided by Determ.
            B(0, 0) = Pln1.D
            B(1, 0) = Pln2.D
            B(2, 0) = Pln3.D
            B(0, 1) = A(0, 1)
            B(1, 1) = A(1, 1)
            B(2, 1) = A(2, 1)
            B(0, 2) = A(0, 2)
            B(1, 2) = A(1, 2)
            B(2, 2) = A(2, 2)
            Int3Pl.X = Déterminant(B) / Determ
            B(0, 0) = A(0, 0)
            B(1, 0) = A(1, 0)
            B(2, 0) = A(2, 0)
            B(0, 1) = Pln1.D
            B(1, 1) = Pln2.D
            B(2, 1) = Pln3.D
            B(0, 2) = A(0, 2)
            B(1, 2) = A(1, 2)
            B(2, 2) = A(2, 2)
            Int3Pl.Y = Déterminant(B) / Determ
            B(0, 0) = A(0, 0)
            B(1, 0) = A(1, 0)
            B(2, 0) = A(2, 0)
            B(0, 1) = A(0, 1)
            B(1, 1) = A(1, 1)
            B(2, 1) = A(2, 1)
            B(0, 2) = Pln1.D
            B(1, 2) = Pln2.D
            B(2, 2) = Pln3.D
            Int3Pl.Z = Déterminant(B) / Determ
        Else
            Int3Pl.Visible = False
        End If
    End Function
    ''' <summary>
    ''' Sarrus expansion of a 3×3 matrix; only indices 0 to 2 are read. For example, the identity
    ''' matrix gives 1.
    ''' </summary>
    Public Function Déterminant(ByVal Matrice As Double(,)) As Double
        Déterminant = Matrice(0, 0) * Matrice(1, 1) * Matrice(2, 2)
        Déterminant = Déterminant - Matrice(0, 2) * Matrice(1, 1) * Matrice(2, 0)
        Déterminant = Déterminant + Matrice(0, 1) * Matrice(1, 2) * Matrice(2, 0)
        Déterminant = Déterminant - Matrice(0, 0) * Matrice(1, 2) * Matrice(2, 1)
        Déterminant = Déterminant + Matrice(0, 2) * Matrice(1, 0) * Matrice(2, 1)
        Déterminant = Déterminant - Matrice(0, 1) * Matrice(1, 0) * Matrice(2, 2)
    End Function

    ''' <summary>
    ''' Builds the segment joining the closest points of two lines. The first end lies on Drt1 and
    ''' the second on Drt2.
    ''' </summary>
    Public Function PerpendiculaireCommune(ByVal Drt1 As Droite, ByVal Drt2 As Droite) As Droite
        Dim U, V, W As Vecteur
        Dim A As Double
        Dim B As Vecteur
        U = New Vecteur(Drt1.Pt0, Drt1.Pt1)
        V = New Vecteur(Drt2.Pt0, Drt2.Pt1)
        ' W is normal to both directions. B = V × W is normal to V and to W, so a plane through
        ' Drt2.Pt0 with normal B contains Drt2 and the common perpendicular. For example, if Drt1
        ' runs along X and Drt2 along Y, then W lies along Z and B along X.
        W = ProdVect(U, V)
        B = ProdVect(V, W)
        ' |B| equals |U|·|V|²·sin of the angle between the lines. Parallel lines, or a zero-length
        ' segment, fall under 0.001 and return the default Droite. The threshold is absolute, so
        ' very short segments can trip it.
        If B.Longueur < 0.001 Then Exit Function
        B.Longueur = 1
        Dim Plan1 As New Plan(Drt2.Pt0, B)
        Dim DrtPerp As New Droite(0.0#, 1.0#)
        With DrtPerp
            ' Where Drt1 meets that plane is the common perpendicular's foot on Drt1. The other
            ' end is the point of Drt2 at the parameter Upoint returns for it.
            .Pt0 = IntDrtPln(Drt1, Plan1)
            A = Drt2.Upoint(.Pt0)
            .Pt1 = Drt2.PointU(A)
        End With
        Return (DrtPerp)
    End Function


End Module
