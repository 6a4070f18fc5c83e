' Extends the curve structure CourbeLT, a chain of cubic segments through the nodes Lieu with
' per-segment start and end tangents Tangentes0 and Tangentes1. It adds plane intersection,
' length, offsetting and trimming, plus three constructors. It also defines Surface, a grid built
' from a collection of such curves. Offsetting and trimming resample the curve through PointU into
' new nodes, then call Tangenter and Valider on them. Surface.Valider builds cross curves through
' the generators at evenly spaced parameters and samples them into Trame, and IsoU builds one such
' cross curve on demand.
Option Strict Off
Option Explicit On
Imports System.Math
Partial Module ModuleGéométrie

    Partial Structure CourbeLT

        Public ReadOnly Property Uplan(ByVal Pln As Plan) As Collection
            Get
                'Intersection d'un plan et d'une courbe
                Dim Ax, Bx, Cx, Dx, Ay, By, Cy, Dy, Az, Bz, Cz, Dz As Double
                Dim A, B, C, D As Double
                Dim I As Integer
                Dim U As Double
                Dim Ux, Ut As New Collection
                For I = 1 To Tangentes0.Count
                    ' Hermite form: B works out to 3·Lieu(I+1) − 3·Lieu(I) − 2·Tangentes0(I) −
                    ' Tangentes1(I), C is the start tangent and D the start node, so t = 0 gives
                    ' Lieu(I) and t = 1 gives Lieu(I+1). Lieu must therefore hold one more node
                    ' than Tangentes0 holds segments.
                    Ax = Tangentes0(I).x + Tangentes1(I).x + 2 * Lieu(I).x - 2 * Lieu(I + 1).x
                    Bx = Lieu(I + 1).x - (Ax + Tangentes0(I).x + Lieu(I).x)
                    Cx = Tangentes0(I).x
                    Dx = Lieu(I).x

                    Ay = Tangentes0(I).y + Tangentes1(I).y + 2 * Lieu(I).y - 2 * Lieu(I + 1).y
                    By = Lieu(I + 1).y - (Ay + Tangentes0(I).y + Lieu(I).y)
                    Cy = Tangentes0(I).y
                    Dy = Lieu(I).y

                    Az = Tangentes0(I).z + Tangentes1(I).z + 2 * Lieu(I).z - 2 * Lieu(I + 1).z
                    Bz = Lieu(I + 1).z - (Az + Tangentes0(I).z + Lieu(I).z)
                    Cz = Tangentes0(I).z
                    Dz = Lieu(I).z

                    ' Dotting each coefficient with the plane coefficients (a, b, c) and
                    ' subtracting Pln.D turns the point-on-plane condition into one scalar cubic
                    ' in t.
                    A = Pln.a * Ax + Pln.b * Ay + Pln.c * Az
                    B = Pln.a * Bx + Pln.b * By + Pln.c * Bz
                    C = Pln.a * Cx + Pln.b * Cy + Pln.c * Cz
                    D = Pln.a * Dx + Pln.b * Dy + Pln.c * Dz - Pln.D

                    Ux = RacineDegré3(A, B, C, D)
                    For Each U In Ux
                        ' Roots in [0, 1] are mapped to the global parameter (I − 1 + U) / N: with
                        ' 4 segments, root 0.5 in segment 2 gives 0.375. Both ends are inclusive,
                        ' so a root at a shared node can be reported by both neighbouring
                        ' segments.
                        If U >= 0 And U <= 1 Then Ut.Add((I - 1 + U) / Tangentes0.Count)
                    Next U
                Next I

                Uplan = Ut
            End Get
        End Property

        ''' <summary>
        ''' Sums straight distances between consecutive entries of Points, not Lieu, and gives zero
        ''' when there are fewer than two points.
        ''' </summary>
        Public ReadOnly Property Longueur() As Double
            Get
                Dim I As Integer
                Dim D As Double
                If Points.Count > 0 Then
                    For I = 1 To Points.Count - 1
                        D = D + DistPP(Points(I), Points(I + 1))
                    Next I
                End If
                Longueur = D
            End Get
        End Property

        Public ReadOnly Property Parallèle(ByVal Distance As Double, ByVal Où As Coordonnées, ByVal Dess1 As Dessin) As CourbeLT
            Get
                'Création de la courbe parallèle située du côté du point Où
                Dim Ecart As Double
                Dim P0 As Coordonnées
                Dim P1 As Coordonnées
                Dim P2 As Coordonnées
                Dim D0 As Vecteur
                Dim D1 As Vecteur
                Dim V As Vecteur
                Dim V1, V2 As Vecteur
                Dim X As Double
                Dim U As Double
                ' Offsets are measured in the plane whose normal is the third column of
                ' Dess1.Matrice; both side candidates are built and the one closer to Où is
                ' returned.
                Dim Nrm As New Vecteur(Dess1.Matrice(0, 2), Dess1.Matrice(1, 2), Dess1.Matrice(2, 2))
                Dim Crb As New CourbeLT(New Collection)
                Dim CrbC As New CourbeLT(New Collection)
                Dim CrbP As CourbeLT
                Ecart = 0.0001

                ' Step is about 2 / Points.Count, rounded so that 1 / X is an even whole number:
                ' with 50 points, 1 / (2 · 0.04) = 12.5 truncates to 12, giving X = 1/24.
                X = 2 / Points.Count
                X = 1 / (2 * Int(1 / (2 * X)))
                P0 = PointU(0)
                P1 = PointU(Ecart)
                D0 = New Vecteur(P0, P1)
                ' The chord crossed with the view normal is perpendicular to both, so it lies in
                ' the view plane; +V feeds Crb and −V feeds CrbC.
                V = ProdVect(D0, Nrm)
                V.Longueur = Distance
                P0 = New Coordonnées(Lieu(1).X + V.X, Lieu(1).Y + V.Y, Lieu(1).Z + V.Z)
                Crb.Lieu.Add(P0)
                P0 = New Coordonnées(Lieu(1).X - V.X, Lieu(1).Y - V.Y, Lieu(1).Z - V.Z)
                CrbC.Lieu.Add(P0)
                ' Ecart in the bound keeps the last interior sample 1 − X despite rounding in the
                ' accumulated step; with X = 1/24 the samples are 1/24 to 23/24, while u = 0 and u
                ' = 1 use one-sided differences.
                For U = X To 1 + Ecart - X Step X
                    P0 = PointU(U - Ecart)
                    P1 = PointU(U)
                    P2 = PointU(U + Ecart)
                    D0 = New Vecteur(P0, P1)
                    D1 = New Vecteur(P1, P2)
                    ' Perpendiculars of the backward and forward chords around U are both used to
                    ' form the offset direction at that sample.
                    V1 = ProdVect(D0, Nrm)
                    V2 = ProdVect(D1, Nrm)
                    V = New Vecteur(V1, V2)
                    V.Longueur = Distance
                    P0 = New Coordonnées(P1.X + V.X, P1.Y + V.Y, P1.Z + V.Z)
                    Crb.Lieu.Add(P0)
                    P0 = New Coordonnées(P1.X - V.X, P1.Y - V.Y, P1.Z - V.Z)
                    CrbC.Lieu.Add(P0)
                Next
                P0 = PointU(1 - Ecart)
                P1 = PointU(1)
                D0 = New Vecteur(P0, P1)
                V = ProdVect(D0, Nrm)
                V.Longueur = Distance
                P0 = New Coordonnées(P1.X + V.X, P1.Y + V.Y, P1.Z + V.Z)
                ' For a closed curve, with first and last nodes within 1e-6, the first offset
                ' point is replaced by its midpoint with the end offset point, and that same
                ' midpoint is appended, so the offset closes on itself.
                If DistPP(Lieu(1), Lieu(Lieu.Count)) < 0.000001 Then
                    P0 = Milieu(Crb.Lieu(1), P0)
                    Crb.Lieu.Remove(1)
                    ' Passing 1 as the Before argument reinserts the point at the head of the
                    ' one-based collection.
                    Crb.Lieu.Add(P0, , 1)
                End If
                Crb.Lieu.Add(P0)

                P0 = New Coordonnées(P1.X - V.X, P1.Y - V.Y, P1.Z - V.Z)
                If DistPP(Lieu(1), Lieu(Lieu.Count)) < 0.000001 Then
                    P0 = Milieu(CrbC.Lieu(1), P0)
                    CrbC.Lieu.Remove(1)
                    CrbC.Lieu.Add(P0, , 1)
                End If
                CrbC.Lieu.Add(P0)
                Crb.Tangenter()
                Crb.Valider()
                CrbC.Tangenter()
                CrbC.Valider()
                If DistPtElément(Où, Crb) < DistPtElément(Où, CrbC) Then
                    CrbP = Crb
                Else
                    CrbP = CrbC
                End If

                ' Only the chosen curve receives the source appearance; it is made visible, passed
                ' through Approximer and validated again.
                CrbP.Couleur = Couleur
                CrbP.Largeur = Largeur
                CrbP.Style = Style
                CrbP.Visible = True
                CrbP.Approximer()
                CrbP.Valider()
                Parallèle = CrbP
            End Get
        End Property


        Public Sub limiter(ByVal Limite As Coordonnées, ByVal Où As Coordonnées, Optional ByVal Reste As Boolean = False)
            Dim Compte As Integer
            Dim Ux As New Collection
            ' Keeps the part on Où's side of Limite, or the opposite part when Reste is True;
            ' nothing changes unless Limite's parameter lies strictly inside (0, 1).
            Dim U_Lim As Double = uPoint(Limite)
            Dim U_Où As Double = uPoint(Où)
            Dim X As Double
            ' Node cap for the Approximer loop: twice the node count before trimming.
            Compte = Me.Lieu.Count * 2
            If U_Lim > 0 And U_Lim < 1 Then
                X = 2 / Points.Count
                If Reste Then
                    If U_Où < U_Lim Then
                        Dim U As Double
                        ' Sampling stops half a step before the end, whose exact point is appended
                        ' after the loop, so no sample lands almost on it. With 40 points, X =
                        ' 0.05 and keeping 0.3–1 gives 0.3, 0.35 … 0.95, then 1.
                        For U = U_Lim To 1 - X / 2 Step X
                            Ux.Add(Me.PointU(U))
                        Next
                        Ux.Add(Me.PointU(1))
                    Else
                        Dim U As Double
                        For U = 0 To U_Lim - X / 2 Step X
                            Ux.Add(Me.PointU(U))
                        Next
                        Ux.Add(Me.PointU(U_Lim))
                    End If
                Else
                    Dim U As Double
                    If U_Où < U_Lim Then

                        For U = 0 To U_Lim - X / 2 Step X
                            Ux.Add(Me.PointU(U))
                        Next
                        Ux.Add(Me.PointU(U_Lim))

                    Else

                        For U = U_Lim To 1 - X / 2 Step X
                            Ux.Add(Me.PointU(U))
                        Next
                        Ux.Add(Me.PointU(1))
                    End If
                End If
                ' The samples become the new nodes, so the tangents are rebuilt before
                ' approximating.
                Me.Lieu = Ux
                Me.Tangenter()
                ' Runs Approximer at least once and repeats while the nodes exceed Compte.
                Do
                    Me.Approximer()
                Loop While Me.Lieu.Count > Compte
                Me.Valider()
            End If
        End Sub

        'Nouveau 
        Public Sub New(ByVal Points As Collection)

            Style = StyleContinu
            Couleur = CouleurParDéfaut
            CouleurTg = Color.Black
            Largeur = 1
            ' The caller's collection becomes Lieu without copying, so later changes to it show in
            ' the curve.
            Lieu = Points
            Tangentes0 = New Collection
            Tangentes1 = New Collection
            Visible = False
            Me.Tangenter()
            Me.Valider()

        End Sub

        'Copie
        Public Sub New(ByVal CLT As Object)
            ' CLT is used late-bound and may be any object exposing Lieu, the two tangent
            ' collections, CouleurTg, Style, Largeur and Visible. The three collections are
            ' rebuilt item by item so the copy shares none with the source; Couleur is reset to
            ' the default rather than copied.
            Dim P1, P2, P3 As Coordonnées
            Me.Lieu = New Collection
            For Each P1 In CLT.Lieu
                Lieu.Add(P1)
            Next
            Tangentes0 = New Collection
            For Each P2 In CLT.Tangentes0
                Tangentes0.Add(P2)
            Next
            Tangentes1 = New Collection
            For Each P3 In CLT.Tangentes1
                Tangentes1.Add(P3)
            Next
            Me.Valider()
            Couleur = CouleurParDéfaut
            CouleurTg = CLT.CouleurTg
            Style = CLT.Style
            Largeur = CLT.Largeur
            Visible = CLT.Visible
        End Sub

        Public Sub New(ByVal Drt As ModuleGéométrie.Droite, Crd As Coordonnées, Pas As Double, Spires As Double)
            ' Each step applies the displacement built from Drt and π/6, its translation
            ' lengthened by Pas/12 along Drt's unit direction, so twelve steps advance by Pas.
            Dim DP1 As New Déplacement(Drt, (PI / 6))
            DP1.Vecteur.X = DP1.Vecteur.X + (Pas / 12) * (Drt.Pt1.X - Drt.Pt0.X) / Drt.Longueur
            DP1.Vecteur.Y = DP1.Vecteur.Y + (Pas / 12) * (Drt.Pt1.Y - Drt.Pt0.Y) / Drt.Longueur
            DP1.Vecteur.Z = DP1.Vecteur.Z + (Pas / 12) * (Drt.Pt1.Z - Drt.Pt0.Z) / Drt.Longueur
            Me.Lieu = New Collection
            Me.Lieu.Add(Crd)


            ' One node per π/6 up to 2π·Spires, plus the start: Spires = 2 gives 24 steps and 25
            ' nodes spanning 2·Pas.
            For Indice As Double = PI / 6 To 2 * PI * Spires Step (PI / 6)
                Crd = Déplace(Crd, DP1.Matrice, DP1.Vecteur)
                Me.Lieu.Add(Crd)
            Next

            Me.Tangenter()
            Me.Valider()
            Me.Style = StyleContinu
            Me.Couleur = CouleurParDéfaut
            Me.CouleurTg = CouleurParDéfaut
            Me.Largeur = 1
        End Sub

    End Structure

    Partial Structure Surface
        Public Génératrices As Collection
        ''' <summary>
        ''' Filled by Valider: first index is the cross curve (u), second the sample along it (v),
        ''' both from 0.
        ''' </summary>
        Public Trame(,) As ModuleGéométrie.Coordonnées
        Public CouleurContours As Color
        Public CouleurIsos As Color
        Public StyleContours() As Single
        Public StyleIsos() As Single
        Public Largeur As Single
        Public Visible As Boolean

        Default Public ReadOnly Property IsoU(ByVal u As Double) As CourbeLT
            Get
                Dim nbp As Integer
                Dim Ic_sur_U As New CourbeLT(New Collection)
                With Ic_sur_U
                    For nbp = 1 To Génératrices.Count
                        ' One node per generator, in collection order, at that generator's
                        ' PointU(u).
                        .Lieu.Add(Génératrices(nbp).PointU(u))
                    Next

                    .Tangenter()
                    .Valider()
                    .Style = StyleMixte
                    .Visible = True
                End With
                IsoU = Ic_sur_U
            End Get
        End Property

        Public Sub New(ByVal Géné As Collection)
            Génératrices = Géné
            CouleurContours = Color.Black
            CouleurIsos = Color.Black
            StyleContours = StyleContinu
            StyleIsos = StyleContinu
            Largeur = 1

        End Sub

        Public Function Valider() As Boolean
            'Crée une Trame pour la surface courante

            Dim I, N, Nsurs, Nréf As Integer
            Dim Cloisons As New Collection
            Dim u, v As Double
            Dim Ic As CourbeLT
            Dim P As Object

            ' Fewer than two generators cannot form a cross curve, so it returns False and leaves
            ' Trame unchanged.
            If Génératrices.Count < 2 Then
                Valider = False
                Exit Function
            End If
            Valider = True

            'Recherche du nombre maximum d'intervalles des génératrices
            For Each P In Génératrices
                If P.Intervalles > Nsurs Then Nsurs = P.Intervalles
            Next

            ' Nsurs is the largest generator interval count; the half-step slack keeps u = 1
            ' despite rounding, giving Nsurs + 1 cloisons, at u = 0, 1/3, 2/3, 1 when Nsurs = 3.
            For u = 0 To 1 + 0.5 / Nsurs Step 1 / Nsurs
                'Création des cloisons réglées
                Ic = New CourbeLT(New Collection)
                With Ic
                    For Each P In Génératrices
                        .Lieu.Add(P.PointU(u))
                    Next
                    .Tangenter()
                    .Valider()
                    'Détection du nombre maximum d'intervalles d'une cloison
                    If .Intervalles > Nréf Then Nréf = .Intervalles
                End With
                Cloisons.Add(Ic)
            Next

            'Remplissage de la Trame à partir des cloisons
            ReDim Trame(Nsurs, Nréf)
            ' Trame is (Nsurs + 1) × (Nréf + 1); cloison N + 1 of the one-based collection fills
            ' row N, sampled at v = I / Nréf, so Nréf = 5 gives v = 0, 0.2 … 1.
            For N = 0 To Cloisons.Count - 1
                For I = 0 To Nréf
                    v = I / Nréf
                    Trame(N, I) = Cloisons(N + 1).PointU(v)
                Next

            Next
        End Function

    End Structure

End Module
