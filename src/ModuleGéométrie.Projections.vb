' Projects points onto lines, planes and circle planes, finds the real roots of quadratics and
' cubics, builds hatch segments inside a contour, and intersects pairs of drawing elements.
' Hachure and Intersection first carry elements into the drawing's frame with Monter and
' Dess1.Matrice and work in X and Y there. They then carry results back with Démonter or Replace.
' Element kinds are recognised by comparing GetType.ToString against full names such as
' "Vallevo.ModuleGéométrie+Droite", so a renamed type or namespace would no longer be matched.
' Intersection picks a helper from the pair of kinds, and IntersectDroiteCercle chooses between
' its two candidates with the hint point Où.
Imports System.Math
Imports System.Drawing.Color
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Partial Module ModuleGéométrie



    ''' <summary>
    ''' Projects Pt at right angles onto the infinite line through Drt.Pt0 and Drt.Pt1. t is the dot
    ''' product of the line direction with Pt - Pt0, divided by the squared length, so t is 0 at Pt0
    ''' and 1 at Pt1 and may fall outside that range. Example: Pt0 (0,0,0), Pt1 (2,0,0) and Pt
    ''' (1,3,0) give a dot product of 2 and a squared length of 4, so t = 0.5. Pt0 and Pt1 must
    ''' differ, otherwise the divisor is zero.
    ''' </summary>
    Public Function ProjectPtDrt(ByVal Pt As Coordonnées, ByVal Drt As Droite) As Coordonnées
        'Projection d'un point sur une droite
        Dim t As Double
        Dim VDr, VR As Vecteur
        VDr.X = Drt.Pt1.X - Drt.Pt0.X
        VDr.Y = Drt.Pt1.Y - Drt.Pt0.Y
        VDr.Z = Drt.Pt1.Z - Drt.Pt0.Z
        VR.X = Pt.X - Drt.Pt0.X
        VR.Y = Pt.Y - Drt.Pt0.Y
        VR.Z = Pt.Z - Drt.Pt0.Z
        t = ProdScal(VDr, VR) / VDr.Longueur ^ 2
        Return Drt.PointU(t)
    End Function

    ''' <summary>
    ''' Replace expresses Pt in the plane's own frame, the local Z (the offset from the plane) is
    ''' dropped, and Déplace maps the point back. Déplace undoes Replace here, so the two calls must
    ''' stay in this order.
    ''' </summary>
    Public Function ProjectPtPln(ByVal Pt As Coordonnées, ByVal pln As Plan) As Coordonnées
        Dim r As Coordonnées = Replace(Pt, pln.Matrice, pln.Décalage) : r.Z = 0
        Return Déplace(r, pln.Matrice, pln.Décalage)
    End Function

    ''' <summary>
    ''' Same scheme with the circle's frame: the result lies anywhere in the circle's plane, not on
    ''' the circle curve itself.
    ''' </summary>
    Public Function ProjectPtCrcl(ByVal pt As Coordonnées, ByVal Crcl As Cercle) As Coordonnées
        Dim ptp As Coordonnées = Replace(pt, Crcl.Matrice, Crcl.Vecteur) : ptp.Z = 0
        Return Déplace(ptp, Crcl.Matrice, Crcl.Vecteur)
    End Function

    ''' <summary>
    ''' Real cube root that keeps the sign. Raising a negative Double to 1/3 gives NaN, so the
    ''' magnitude is rooted and the sign is put back: -8 gives 8^(1/3) = 2, then -2.
    ''' </summary>
    Function Rac3(ByVal P3 As Double) As Double
        On Error Resume Next
        Return (Abs(P3)) ^ (1.0# / 3) * Sign(P3)

    End Function

    ''' <summary>
    ''' Real roots of a x³ + b x² + c x + d by Cardano's method, returned in a 1-based Collection of
    ''' Doubles that is not sorted. When a is below 1e-10 the cubic term is dropped and RacineDegré2
    ''' does the work, which may return no roots at all.
    ''' </summary>
    Function RacineDegré3(ByVal a As Double, ByVal b As Double, ByVal c As Double, ByVal d As Double) As Collection
        'REEL et REEL ... REEL (RESULTAT)
        Dim Alpha As Double, Phi As Double, u As Double, v As Double, x As Double
        Dim Rép As New Collection
        If Abs(a) < 0.0000000001 Then Rép = RacineDegré2(b, c, d) : Return Rép
        'Transformation102
        Alpha = -b / (3.0# * a)
        v = (c / a) - (b ^ 2) / (3 * (a ^ 2))
        x = (b ^ 3) / ((a ^ 3) * 13.5) + (d / a) - (b * c) / (3 * (a ^ 2))
        'Discriminant
        u = (x ^ 2) / 4 + (v ^ 3) / 27
        If Abs(v) < 0.0000000001 Then v = 0
        ' Values within 1e-10 of zero are snapped to zero so that rounding noise does not flip the
        ' case. The snap of v comes after u is computed, so it only affects the branches below.
        If Abs(u) < 0.0000000001 Then u = 0
        ' Trigonometric form: Phi is clamped to [-1,1] so that Acos never receives a value pushed
        ' out of range by rounding. Example x³ - 6x² + 11x - 6: Alpha 2, v -1, x 0, u -1/27 and
        ' Phi 0 give 2·√(1/3)·cos(π/6) + 2 = 3, then 1, then 2.
        If u < 0 Then
            If v <> 0 Then Phi = -x / 2 / Sqrt(-(v ^ 3) / 27)
            If Abs(Phi) > 1 Then Phi = Sign(Phi)
            For i As Short = 0 To 2
                Rép.Add(2 * Sqrt(-v / 3) * Cos((Acos(Phi) + 2 * i * Pi) / 3) + Alpha)
            Next i
        ElseIf u = 0 Then
            ' With u = 0 and v = 0 there is a triple root at Alpha. Otherwise -3q/(2p) is the
            ' double root and 3q/p the simple one, so the Collection holds two values, not three.
            If v = 0 Then
                Rép.Add(Alpha)
            Else
                Rép.Add(-3 * x / (2 * v) + Alpha)
                Rép.Add(3 * x / v + Alpha)
            End If
        Else
            ' Single real root as Cardano's sum of two cube roots. Rac3 is used because -x/2 -
            ' Sqrt(u) is often negative.
            Rép.Add(Rac3(-x / 2 + Sqrt(u)) + Rac3(-x / 2 - Sqrt(u)) + Alpha)
        End If
        Return Rép
    End Function

    ''' <summary>
    ''' Real roots of a x² + b x + c. If a is below 1e-10 the equation is treated as linear and
    ''' gives -c/b, or nothing when b is also below 1e-10. A negative discriminant gives an empty
    ''' Collection and an exactly zero one gives a single value. Otherwise the + root comes first,
    ''' so x² - 3x + 2 gives 2, then 1.
    ''' </summary>
    Function RacineDegré2(ByVal a As Double, ByVal b As Double, ByVal c As Double) As Collection
        Dim d As Double
        Dim Rép As New Collection
        d = b ^ 2 - 4 * a * c
        If Abs(a) < 0.0000000001 Then
            If Abs(b) > 0.0000000001 Then Rép.Add(-c / b)
        ElseIf d < 0 Then
            'pas de solution REEL
        ElseIf d = 0 Then
            Rép.Add(-b / (2 * a))
        ElseIf d > 0 Then
            Rép.Add((-b + Sqrt(d)) / (2 * a))
            Rép.Add((-b - Sqrt(d)) / (2 * a))
        End If
        Return Rép
    End Function

    ''' <summary>
    ''' Builds the hatch segments lying along Drt inside the closed Contour. Each contour element is
    ''' raised into the drawing's frame with Monter, and its crossings with Drt become parameters
    ''' along Drt, through Drt.Upoint, kept in ascending order in IndicesT. Consecutive pairs of
    ''' crossings then become visible segments added to Géométrie. Drt is used as it is, so it must
    ''' already be in the drawing's frame.
    ''' </summary>
    Public Sub Hachure(ByVal Drt As Droite, ByVal Contour As Collection, ByVal Dess1 As Dessin)
        'tracer des HACHURES
        Dim IndicesT As New Collection, IU As Integer, Élément As Object
        Dim x, y, u, a, b, c, Dis, UD, ADr, UC, AD As Double
        Dim Drt2 As Droite, NI, ik As Integer
        Dim Crcl As Cercle, aK, bK, Uk As Double, M, N As Coordonnées
        Dim VRD As Vecteur, CRd As Droite
        Dim CLT As CourbeLT, aA As Double, DroiteTravail As New Droite(0, 1)
        Dim BEZ As Bézier, Pln As Plan, Ub As Double
        Dim Vect1, Vect2, VectP As Vecteur, BEZ2 As Droite
        Dim St As String

        ' Every branch below inserts a new parameter before the first larger entry, or at the end
        ' if it exceeds the last one. A value equal to the current largest entry is dropped, while
        ' a value equal to a smaller entry is still inserted.
        For Each Élément In Contour

            'Intersectionh avec une DROITE--------------------------Intersectionh avec une DROITE------
            St = Élément.GetType.ToString
            ' Only the Droite, Cercle, CourbeLT and Bézier full type names are handled; an element
            ' of any other kind adds no crossing.
            If St = "Vallevo.ModuleGéométrie+Droite" Then
                Drt2 = Monter(Élément, Dess1.Matrice, New Vecteur)
                'déterminer les intersections entre 2 droites
                'Intersectionh avec une DROITE--------------------------Intersectionh avec une DROITE------
                x = Drt2.Pt1.X - Drt2.Pt0.X 'x de la droite à dessiner
                y = Drt.Pt0.X - Drt.Pt1.X 'x du segment
                u = Drt2.Pt1.Y - Drt2.Pt0.Y 'y de la droite à dessiner
                a = Drt.Pt0.Y - Drt.Pt1.Y 'y du segment
                b = Drt.Pt0.X - Drt2.Pt0.X 'delta x
                c = Drt.Pt0.Y - Drt2.Pt0.Y 'delta y 
                ' Cramer's rule on Drt2.Pt0 + UD·(x,u) = Drt.Pt0 + s·(Drt.Pt1 - Drt.Pt0); a zero
                ' determinant means parallel lines. Example: Drt2 (0,0)-(2,0) and Drt (1,-1)-(1,1)
                ' give a determinant of -4, UD = -2/-4 = 0.5, and a crossing at (1,0).
                If x * a - y * u <> 0 Then
                    UD = (b * a - y * c) / (x * a - y * u)
                    ' UD is checked against the contour line's own u0..u1 range, so only its
                    ' bounded part counts.
                    If UD >= Drt2.u0 And UD <= Drt2.u1 Then
                        ADr = Drt.Upoint(Drt2.PointU(UD))
                        If IndicesT.Count = 0 Then
                            'Ajouter AD dans le tableau
                            IndicesT.Add(ADr)
                        Else
                            For ik = 1 To IndicesT.Count
                                If ADr < IndicesT(ik) Then
                                    'Dans ce cas Ajouter AD avant le ik
                                    IndicesT.Add(ADr, , ik) : Exit For
                                End If
                            Next ik
                            'si ad est plus GRAND que indicet(c-1)  : ajouter à la fin
                            If ADr > IndicesT(IndicesT.Count) Then IndicesT.Add(ADr)
                        End If
                    End If
                End If

                'Intersectionh avec un CERCLE--------------------------Intersectionh avec u CERCLE------
            ElseIf St = "Vallevo.ModuleGéométrie+Cercle" Then
                Crcl = Monter(Élément, Dess1.Matrice, New Vecteur)
                VRD = New Vecteur(Drt.Pt0, Drt.Pt1)
                ' Drt is written as y = aK x + bK and substituted into the circle equation, giving
                ' a x² + b x + c = 0. A negative discriminant means Drt misses the circle and the
                ' element is skipped.
                aK = VRD.Y / VRD.X
                bK = Drt.Pt0.Y - aK * Drt.Pt0.X
                a = 1 + aK ^ 2
                b = 2 * aK * bK - 2 * Crcl.Centre.X - 2 * Crcl.Centre.Y * aK
                c = (bK ^ 2) + Crcl.Centre.X ^ 2 + Crcl.Centre.Y ^ 2 - 2 * Crcl.Centre.Y * bK - Crcl.Rayon ^ 2
                Dis = b ^ 2 - 4 * a * c
                If Dis < 0 Then Continue For
                ' Both roots are tested. Each is kept only if its angle from AlphaPoint lies
                ' between Alpha0 and Alpha1, taken in either order, so only the drawn arc counts.
                ' With a zero discriminant M and N coincide.
                M.X = (-b + Sqrt(Dis)) / (2 * a) : M.Y = aK * M.X + bK : M.Z = Dess1.Profondeur
                Uk = Crcl.AlphaPoint(M)
                If Uk >= Crcl.Alpha0 And Uk <= Crcl.Alpha1 Or Uk >= Crcl.Alpha1 And Uk <= Crcl.Alpha0 Then
                    UC = Drt.Upoint(M)
                    If IndicesT.Count = 0 Then
                        'Ajouter AD dans le tableau
                        IndicesT.Add(UC)
                    Else
                        For ik = 1 To IndicesT.Count
                            If UC < IndicesT(ik) Then
                                'Dans ce cas Ajouter AD avant le ik
                                IndicesT.Add(UC, , ik) : Exit For
                            End If
                        Next ik
                        'si ad est plus GRAND que indicet(c-1)  : ajouter à la fin
                        If UC > IndicesT(IndicesT.Count) Then IndicesT.Add(UC)
                    End If
                End If
                N.X = (-b - Sqrt(Dis)) / (2 * a) : N.Y = aK * N.X + bK : N.Z = Dess1.Profondeur
                Uk = Crcl.AlphaPoint(N)
                If Uk >= Crcl.Alpha0 And Uk <= Crcl.Alpha1 Or Uk >= Crcl.Alpha1 And Uk <= Crcl.Alpha0 Then
                    UC = Drt.Upoint(N)
                    If IndicesT.Count = 0 Then
                        'Ajouter AD dans le tableau
                        IndicesT.Add(UC)
                    Else
                        For ik = 1 To IndicesT.Count
                            If UC < IndicesT(ik) Then
                                'Dans ce cas Ajouter AD avant le ik
                                IndicesT.Add(UC, , ik) : Exit For
                            End If
                        Next ik
                        'si ad est plus GRAND que indicet(c-1)  : ajouter à la fin
                        If UC > IndicesT(IndicesT.Count) Then IndicesT.Add(UC)
                    End If
                End If


                'Intersectionh avec une COURBE LT--------------------------Intersectionh avec COURBE LT------
            ElseIf St = "Vallevo.ModuleGéométrie+CourbeLT" Then
                CLT = Monter(Élément, Dess1.Matrice, New Vecteur)
                ' Each polyline edge from Points(IU) to Points(IU+1) is tested like a straight
                ' contour line; Points is a 1-based Collection.
                For IU = 1 To CLT.Points.Count - 1
                    DroiteTravail.Pt0 = CLT.Points(IU)
                    DroiteTravail.Pt1 = CLT.Points(IU + 1)
                    x = DroiteTravail.Pt1.X - DroiteTravail.Pt0.X 'x de la droite à dessiner
                    y = Drt.Pt0.X - Drt.Pt1.X 'x du segment
                    u = DroiteTravail.Pt1.Y - DroiteTravail.Pt0.Y 'y de la droite à dessiner
                    aA = Drt.Pt0.Y - Drt.Pt1.Y 'y du segment
                    b = Drt.Pt0.X - DroiteTravail.Pt0.X 'delta x
                    c = Drt.Pt0.Y - DroiteTravail.Pt0.Y 'delta y 
                    If x * aA - y * u <> 0 Then
                        Ub = (b * aA - y * c) / (x * aA - y * u)
                        ' Ub must lie in (0,1]. The start of an edge is excluded because it is the
                        ' end of the previous edge, so a shared vertex is counted once.
                        If Ub <= 1 And Ub > 0 Then
                            AD = Drt.Upoint(DroiteTravail.PointU(Ub))
                            'tester la position de AD par rapport à DRT
                            If IndicesT.Count = 0 Then
                                'Ajouter AD dans le tableau
                                IndicesT.Add(AD)
                            Else
                                'rechercher la place de AD dans le tableau
                                For ik = 1 To IndicesT.Count
                                    If AD < IndicesT(ik) Then
                                        'Dans ce cas Ajouter AD avant le ik
                                        IndicesT.Add(AD, , ik) : Exit For
                                    End If
                                Next ik
                                'si ad est plus GRAND que indicet(c-1)  : ajouter à la fin
                                If AD > IndicesT(IndicesT.Count) Then IndicesT.Add(AD)
                            End If
                        End If
                    Else
                        ' Continue For skips only the parallel segment and goes on with the
                        ' remaining segments of this polyline.
                        Continue For 'vu comme parallèles
                    End If
                Next IU
                '*******************************************************************************************
                'hachurage avec la BEZIER 5---------------------------hachurage avec la BEZIER 5--------------
                '*******************************************************************************************
            ElseIf St = "Vallevo.ModuleGéométrie+Bézier" Then
                BEZ = Monter(Élément, Dess1.Matrice, New Vecteur)
                ' This is the vertical plane through Drt: its normal is Drt's direction crossed
                ' with Z.
                Vect1 = New Vecteur(Drt.Pt0, Drt.Pt1)
                Vect2 = New Vecteur(0, 0, 1)
                VectP = ProdVect(Vect1, Vect2)
                Pln = New Plan(Drt.Pt0, VectP)
                BEZ2 = New Droite(0, 1)
                ' The Bézier is treated as a chain of chords between its NbPoints sample points.
                ' Each chord is intersected with that plane by Uplan, and the same (0,1] rule
                ' counts shared sample points once.
                For IU = 1 To BEZ.NbPoints - 1
                    BEZ2.Pt0 = BEZ.Points(IU) : BEZ2.Pt1 = BEZ.Points(IU + 1)

                    Ub = BEZ2.Uplan(Pln)
                    If Ub <= 1 And Ub > 0 Then
                        AD = Drt.Upoint(BEZ2.PointU(Ub))
                        If IndicesT.Count = 0 Then
                            'Ajouter AD dans le tableau
                            IndicesT.Add(AD)
                        Else
                            For ik = 1 To IndicesT.Count
                                If AD < IndicesT(ik) Then
                                    'Dans ce cas Ajouter AD avant le ik
                                    IndicesT.Add(AD, , ik) : Exit For
                                End If
                            Next ik
                            'si ad est plus GRAND que indicet(c) -1 : ajouter à la fin
                            If AD > IndicesT(IndicesT.Count) Then IndicesT.Add(AD)
                        End If
                    End If
                Next IU
                'Fin Hachure Bezier 5
            End If
        Next Élément


        ' Even-odd filling: crossings 1-2, 3-4 and so on bound the inside parts of Drt. With an
        ' odd count the last crossing stays unpaired.
        For NI = 1 To IndicesT.Count Step 2
            ' Par groupe de 2
            If NI + 1 > IndicesT.Count Then Exit For
            DroiteTravail = New Droite(0, 1)
            DroiteTravail.Pt0 = Drt.PointU(IndicesT(NI))
            DroiteTravail.Pt1 = Drt.PointU(IndicesT(NI + 1))
            DroiteTravail.Visible = True
            ' Démonter takes the segment back out of the drawing's frame before it is stored. Each
            ' segment also adds its length times EcartementHachures, divided by Dess1.EchDessin,
            ' to Surf.
            CRd = Démonter(DroiteTravail, Dess1.Matrice, New Vecteur)
            'Ajouter la droite au DESSIN
            Géométrie.Add(CRd)
            'Mesurer la longeur
            Surf += CRd.Longueur * EcartementHachures / Dess1.EchDessin
        Next
    End Sub


    ''' <summary>
    ''' Finds the crossing of two elements near the hint point Où. Both elements and Où are first
    ''' brought into the drawing's frame. Elément1 and Elément2 are ByVal, so reassigning them
    ''' leaves the caller's variables untouched.
    ''' </summary>
    Function Intersection(ByVal Elément1 As Object, ByVal Elément2 As Object, _
                      ByVal Dess1 As Dessin, ByVal Où As Coordonnées) As Coordonnées
        Dim Rép As Coordonnées

        Elément1 = Monter(Elément1, Dess1.Matrice, New Vecteur)
        Elément2 = Monter(Elément2, Dess1.Matrice, New Vecteur)
        Où = Déplace(Où, Dess1.Matrice, New Vecteur)

        ' Pairs given in either order go to the same helper, with the arguments placed in a fixed
        ' order: Droite before Cercle, Cercle before CourbeLT, and CourbeLT before Bézier.
        Select Case Elément1.GetType.ToString
            Case "Vallevo.ModuleGéométrie+Droite"
                Dim DRT1 As Droite = CType(Elément1, Droite)
                Select Case Elément2.GetType.ToString
                    Case "Vallevo.ModuleGéométrie+Droite"
                        Dim DRT2 As Droite = CType(Elément2, Droite)
                        Rép = Intersect2droites(DRT1, DRT2, Où)
                    Case "Vallevo.ModuleGéométrie+Cercle"
                        Dim CRCL1 As Cercle = CType(Elément2, Cercle)
                        Rép = IntersectDroiteCercle(DRT1, CRCL1, Où)
                    Case "Vallevo.ModuleGéométrie+CourbeLT"
                        Dim LT1 As CourbeLT = CType(Elément2, CourbeLT)
                        Rép = IntersectDroiteCourbeLT(DRT1, LT1, Où)
                    Case "Vallevo.ModuleGéométrie+Bézier"
                        Dim BEZ1 As Bézier = CType(Elément2, Bézier)
                        Rép = IntersectDroiteBézier(DRT1, BEZ1, Où)
                End Select
            Case "Vallevo.ModuleGéométrie+Cercle"
                Dim CRCL1 As Cercle = CType(Elément1, Cercle)
                Select Case Elément2.GetType.ToString
                    Case "Vallevo.ModuleGéométrie+Droite"
                        Dim DRT2 As Droite = CType(Elément2, Droite)
                        Rép = IntersectDroiteCercle(DRT2, CRCL1, Où)
                    Case "Vallevo.ModuleGéométrie+Cercle"
                        Dim CRCL2 As Cercle = CType(Elément2, Cercle)
                        Rép = Intersect2Cercles(CRCL1, CRCL2, Où)
                    Case "Vallevo.ModuleGéométrie+CourbeLT"
                        Dim LT1 As CourbeLT = CType(Elément2, CourbeLT)
                        Rép = IntersectCercleCourbeLT(CRCL1, LT1, Où)
                    Case "Vallevo.ModuleGéométrie+Bézier"
                        Dim BEZ1 As Bézier = CType(Elément2, Bézier)
                        Rép = IntersectCercleBézier(CRCL1, BEZ1, Où)
                End Select
            Case "Vallevo.ModuleGéométrie+CourbeLT"
                Dim LT1 As CourbeLT = CType(Elément1, CourbeLT)
                Select Case Elément2.GetType.ToString
                    Case "Vallevo.ModuleGéométrie+Droite"
                        Dim DRT2 As Droite = CType(Elément2, Droite)
                        Rép = IntersectDroiteCourbeLT(DRT2, LT1, Où)
                    Case "Vallevo.ModuleGéométrie+Cercle"
                        Dim CRCL2 As Cercle = CType(Elément2, Cercle)
                        Rép = IntersectCercleCourbeLT(CRCL2, LT1, Où)
                    Case "Vallevo.ModuleGéométrie+CourbeLT"
                        Dim LT2 As CourbeLT = CType(Elément2, CourbeLT)
                        Rép = Intersect2CourbeLT(LT1, LT2, Où)
                    Case "Vallevo.ModuleGéométrie+Bézier"
                        Dim BEZ1 As Bézier = CType(Elément2, Bézier)
                        Rép = IntersectCourbeLTBézier(LT1, BEZ1, Où)
                End Select
            Case "Vallevo.ModuleGéométrie+Bézier"
                Dim BEZ1 As Bézier = CType(Elément1, Bézier)
                Select Case Elément2.GetType.ToString
                    Case "Vallevo.ModuleGéométrie+Droite"
                        Dim DRT2 As Droite = CType(Elément2, Droite)
                        Rép = IntersectDroiteBézier(DRT2, BEZ1, Où)
                    Case "Vallevo.ModuleGéométrie+Cercle"
                        Dim CRCL2 As Cercle = CType(Elément2, Cercle)
                        Rép = IntersectCercleBézier(CRCL2, BEZ1, Où)
                    Case "Vallevo.ModuleGéométrie+CourbeLT"
                        Dim LT2 As CourbeLT = CType(Elément2, CourbeLT)
                        Rép = IntersectCourbeLTBézier(LT2, BEZ1, Où)
                    Case "Vallevo.ModuleGéométrie+Bézier"
                        Dim BEZ2 As Bézier = CType(Elément2, Bézier)
                        'l'intersection entre deux courbes de Bézier
                End Select
        End Select

        ' Whatever Z the helper produced is replaced by the drawing's depth, then Replace maps the
        ' point back out of the drawing's frame.
        Rép.Z = Dess1.Profondeur
        Rép = Replace(Rép, Dess1.Matrice, New Vecteur)
        Return Rép
    End Function

    ''' <summary>
    ''' Crossing of the two infinite lines, by the same Cramer's rule as in Hachure. UD runs along
    ''' Drt1 and has no range check, so the point may lie outside both segments. Z is copied from
    ''' Drt1.Pt0, and parallel or coincident lines return Où unchanged.
    ''' </summary>
    Public Function Intersect2droites(ByVal Drt1 As Droite, ByVal Drt2 As Droite, ByVal Où As Coordonnées) As Coordonnées
        Dim x, y, u, a, b, c, UD As Double
        Dim Rép As Coordonnées
        x = Drt1.Pt1.X - Drt1.Pt0.X 'x de la droite à prolonger
        y = Drt2.Pt0.X - Drt2.Pt1.X 'x du segment
        u = Drt1.Pt1.Y - Drt1.Pt0.Y 'y de la droite à prolonger
        a = Drt2.Pt0.Y - Drt2.Pt1.Y 'y du segment
        b = Drt2.Pt0.X - Drt1.Pt0.X 'delta x
        c = Drt2.Pt0.Y - Drt1.Pt0.Y 'delta y 
        If x * a - y * u <> 0 Then
            UD = (b * a - y * c) / (x * a - y * u)
            Rép.X = UD * (Drt1.Pt1.X - Drt1.Pt0.X) + Drt1.Pt0.X
            Rép.Y = UD * (Drt1.Pt1.Y - Drt1.Pt0.Y) + Drt1.Pt0.Y
            Rép.Z = Drt1.Pt0.Z
        Else
            Rép = Où
        End If
        Return Rép
    End Function

    ''' <summary>
    ''' Same computation as Intersect2droites, but with no fallback point; the result is a new
    ''' Coordonnées built from the computed X, Y and Z.
    ''' </summary>
    Public Function IntersectionDroites2D(ByVal Drt1 As Droite, ByVal Drt2 As Droite) As Coordonnées
        Dim Rép As New Coordonnées
        Dim x, y, u, a, b, c, UD As Double
        x = Drt1.Pt1.X - Drt1.Pt0.X 'x de la droite à prolonger
        y = Drt2.Pt0.X - Drt2.Pt1.X 'x du segment
        u = Drt1.Pt1.Y - Drt1.Pt0.Y 'y de la droite à prolonger
        a = Drt2.Pt0.Y - Drt2.Pt1.Y 'y du segment
        b = Drt2.Pt0.X - Drt1.Pt0.X 'delta x
        c = Drt2.Pt0.Y - Drt1.Pt0.Y 'delta y 
        If x * a - y * u <> 0 Then
            UD = (b * a - y * c) / (x * a - y * u)
            Rép.X = UD * (Drt1.Pt1.X - Drt1.Pt0.X) + Drt1.Pt0.X
            Rép.Y = UD * (Drt1.Pt1.Y - Drt1.Pt0.Y) + Drt1.Pt0.Y
            Rép.Z = Drt1.Pt0.Z
            Dim Pti As New Coordonnées(Rép.X, Rép.Y, Rép.Z)
            Return Pti
        End If
    End Function

    ''' <summary>
    ''' Crossing of the line through Drt with the whole circle of Crcl, without consulting the arc
    ''' range. The one of the two candidates nearer to Où is returned, and Z comes from the circle's
    ''' centre.
    ''' </summary>
    Public Function IntersectDroiteCercle(ByVal Drt As Droite, ByVal Crcl As Cercle, ByVal Où As Coordonnées) As Coordonnées
        'INTERSECTIION entre UNE droite et UN cercle
        Dim a, b, c, d, e, f As Double, PT1, PT2 As Coordonnées, Vect As Vecteur
        Dim Dis As Double

        Vect = New Vecteur(Drt.Pt0, Drt.Pt1)

        PT1.Z = Crcl.Centre.Z : PT2.Z = Crcl.Centre.Z
        ' For a non-vertical line, y = d x + e is substituted into (x - Cx)² + (y - Cy)² = r².
        If Vect.X <> 0 Then
            'la droite sécante n'est pas verticale
            d = Vect.Y / Vect.X : e = Drt.Pt0.Y - d * Drt.Pt0.X
            'y = dx +e
            'on obtient a x²+bx+c=0
            a = 1 + d ^ 2 : b = 2 * d * e - (2 * Crcl.Centre.X + 2 * Crcl.Centre.Y * d)
            c = (e ^ 2) + Crcl.Centre.X ^ 2 + Crcl.Centre.Y ^ 2 - (2 * Crcl.Centre.Y * e + Crcl.Rayon ^ 2)
            Dis = b ^ 2 - 4 * a * c
            ' A miss is clamped to a zero discriminant, so both candidates become the point of the
            ' line closest to the centre.
            If Dis < 0 Then Dis = 0
            PT1.X = (-b + Sqrt(Dis)) / (2 * a) : PT1.Y = d * PT1.X + e
            PT2.X = (-b - Sqrt(Dis)) / (2 * a) : PT2.Y = d * PT2.X + e
        Else
            'la droite sécante est verticale
            PT1.X = Drt.Pt0.X : PT2.X = PT1.X
            ' Vertical line: f is r² minus the squared horizontal distance to the centre. In this
            ' single-line If both assignments after Then depend on f > 0, so a miss leaves both
            ' points at the centre's Y, again the closest point.
            f = Crcl.Rayon ^ 2 - (PT1.X - Crcl.Centre.X) ^ 2 : PT1.Y = Crcl.Centre.Y
            PT2.Y = Crcl.Centre.Y
            If f > 0 Then PT1.Y = PT1.Y + Sqrt(f) : PT2.Y = PT2.Y - Sqrt(f)
        End If
        ' Ties go to PT2.
        If DistPP(Où, PT1) < DistPP(Où, PT2) Then
            Return PT1
        Else
            Return PT2
        End If
    End Function


End Module
