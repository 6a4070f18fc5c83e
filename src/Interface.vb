' Provides the display-side geometry values: reference lines through a point, Bézier curves
' sampled into polylines, Bézier surfaces sampled into a point grid, planes as orthonormal frames,
' and parametric lines. A Bézier evaluates its control points in Réseau through PointU, and
' Valider turns that into the polyline Lieu. Length, projection, parameter lookup and offset
' curves all work on Lieu, so Valider must run before them. SurfaceBézier builds one Bézier per
' control row, crosses them at fixed parameters and fills Trame. Droite and Plan share the plane
' equation a·x+b·y+c·z = D, which Uplan and Udroite use for intersections.
Partial Module ModuleGéométrie

#Region "Structures de support à l'affichage"
    ''' <summary>
    ''' Holds three reference lines through one point, one along each axis, each running from
    ''' -100000·Unité to +100000·Unité on its own axis and keeping the point's other two
    ''' coordinates.
    ''' </summary>
    Public Structure Rappel
        Private Drtx, Drty, Drtz As Droite
        Public Sub New(ByVal Mat(,) As Double, ByVal Crdn As Coordonnées)
            ' When row i of Mat has zeros in both its first two columns, coordinate i of the point
            ' is moved out to 100000·Unité before the lines are built from it.
            If Mat(0, 0) = 0 And Mat(0, 1) = 0 Then Crdn.X = 100000 * Unité
            If Mat(1, 0) = 0 And Mat(1, 1) = 0 Then Crdn.Y = 100000 * Unité
            If Mat(2, 0) = 0 And Mat(2, 1) = 0 Then Crdn.Z = 100000 * Unité
            Drtx.Pt0 = Crdn
            Drtx.Pt1 = Crdn
            Drtx.Pt0.X = -100000 * Unité
            Drtx.Pt1.X = 100000 * Unité
            Drty.Pt0 = Crdn
            Drty.Pt1 = Crdn
            Drty.Pt0.Y = -100000 * Unité
            Drty.Pt1.Y = 100000 * Unité
            Drtz.Pt0 = Crdn
            Drtz.Pt1 = Crdn
            Drtz.Pt0.Z = -100000 * Unité
            Drtz.Pt1.Z = 100000 * Unité
            ' u0 = 0 and u1 = 1 make the whole Pt0–Pt1 span visible.
            Drtx.u0 = 0 : Drtx.u1 = 1
            Drty.u0 = 0 : Drty.u1 = 1
            Drtz.u0 = 0 : Drtz.u1 = 1
            Drtx.Couleur = CouleurLigneRappel
            Drty.Couleur = CouleurLigneRappel
            Drtz.Couleur = CouleurLigneRappel
            Drtx.Largeur = 1
            Drty.Largeur = 1
            Drtz.Largeur = 1
        End Sub
        Public ReadOnly Property DroiteX() As Droite
            Get
                Return Drtx
            End Get
        End Property
        Public ReadOnly Property DroiteY() As Droite
            Get
                Return Drty
            End Get
        End Property
        Public ReadOnly Property DroiteZ() As Droite
            Get
                Return Drtz
            End Get
        End Property
    End Structure
    ''' <summary>
    ''' Réseau holds the control points and Lieu holds the sampled polyline; every property reading
    ''' Lieu needs a prior successful Valider.
    ''' </summary>
    Public Structure Bézier
        Public Réseau, Lieu As Collection
        Public Couleur As Color
        Public Style() As Single
        Public StyleRéseau() As Single
        Public Largeur As Single
        Public u0, u1 As Double
        Public Visible As Boolean

        Public Function Valider() As Boolean
            ' A structure made without a constructor has u0 = u1 = 0, so this falls back to the
            ' full range 0..1.
            If u0 = 0 And u1 = 0 Then u1 = 1
            Dim ui As Double
            Dim C, A, B As Coordonnées
            Dim Vi, Vf, Q As Vecteur
            ui = u0
            ' Lieu is rebuilt from scratch on each call, so earlier samples never pile up.
            Lieu = New Collection
            If Réseau.Count = 0 Then Return False
            Valider = True
            ' One or two control points give a point or a straight segment, so they are copied
            ' unchanged.
            If Réseau.Count < 3 Then
                ' Mais s'il n'y a qu'un point ou une droite, c'est simple !
                For Each A In Réseau
                    Lieu.Add(A)
                Next A
                Exit Function
            End If
            C = Me.PointU(ui)
            Lieu.Add(C)
            ' Each outer pass moves ui in steps of 0.005 until the chord direction turns enough.
            ' The cross product of two unit vectors has a length equal to the sine of the angle
            ' between them, and the test compares that sine with the sine of one degree. Straight
            ' stretches therefore get few samples and bends get many.
            Do While ui < u1
                Do
                    ' Recherche de nouveaux points pour affiner la courbe au niveau des inflexions.
                    ' On s'arrête à une déflexion de 1° par 5/1000 de la longueur de la courbe.
                    ui += 0.005
                    A = Me.PointU(ui)
                    B = PointU(ui + 0.005)
                    Vi = New Vecteur(C, A)
                    Vi.Longueur = 1
                    Vf = New Vecteur(A, B)
                    Vf.Longueur = 1
                    Q = ProdVect(Vi, Vf)
                Loop Until Q.Longueur > 0.01745240643728351 Or ui > u1
                ' The sample that overshot u1 is left out, because the exact end point is added
                ' after the loop.
                If ui < u1 Then Lieu.Add(A)
                C = A
                A = B
            Loop
            ' The curve ends at u1, the last control point when u1 = 1. The loop stops short of
            ' it, so it is added here.
            Lieu.Add(Me.PointU(u1))
            ' Otherwise the True set earlier is returned.
            If Lieu.Count < 2 Then Return False
        End Function
        Public ReadOnly Property Longueur() As Double
            Get
                Dim VL As Double = 0, I As Integer
                If Lieu.Count > 0 Then
                    For I = 1 To Lieu.Count - 1
                        VL += DistPP(CType(Lieu(I), Coordonnées), CType(Lieu(I + 1), Coordonnées))
                    Next I
                End If
                Return VL
            End Get
        End Property
        Public Sub New(ByVal Points As Collection)
            u0 = 0 : u1 = 1
            Style = StyleContinu
            StyleRéseau = StyleMixte
            Couleur = CouleurParDéfaut
            Largeur = 1
            Visible = False
            Réseau = New Collection
            Dim A As Coordonnées
            For Each A In Points
                Réseau.Add(A)
            Next A
            ' Valider runs right away, so a curve built from points is ready to use. The (Ori,
            ' Ext) constructor leaves Lieu unset until Valider is called.
            Me.Valider()
        End Sub
        Public Sub New(ByVal Ori As Double, ByVal Ext As Double)
            u0 = Ori : u1 = Ext
            Style = StyleContinu
            StyleRéseau = StyleMixte
            Couleur = CouleurParDéfaut
            Largeur = 1
            Réseau = New Collection
        End Sub
        Public ReadOnly Property Taille() As Integer
            Get
                Return Me.Lieu.Count
            End Get
        End Property

        Default Public ReadOnly Property Points(ByVal Indice As Integer) As Coordonnées
            Get
                ' Out-of-range indices return Nothing instead of raising an error.
                If Indice < 1 Or Indice > Lieu.Count Then Return Nothing
                Return CType(Lieu(Indice), Coordonnées)
            End Get
        End Property
        Public ReadOnly Property NbPoints() As Integer
            Get
                Return Lieu.Count
            End Get
        End Property

        Public ReadOnly Property Intervalles() As Integer
            Get
                ' Number of polyline segments, but never less than 1. SurfaceBézier divides by
                ' this value, so a single-point curve cannot give a zero divisor.
                Intervalles = Me.Lieu.Count - 1
                If Intervalles < 1 Then Intervalles = 1
            End Get
        End Property
        Public ReadOnly Property PointU(ByVal u As Double) As Coordonnées
            Get
                ' Bernstein form: S = Σ C(n,p)·u^p·(1−u)^(n−p)·P(p+1), where n is one less than
                ' the number of control points. With three points and u = 0.5 the weights are
                ' 0.25, 0.5 and 0.25. Fewer than two control points return Nothing.
                Dim n, p As Short, f As Double, S As Coordonnées
                n = Me.Réseau.Count - 1
                If n < 1 Then Return Nothing
                S = New Coordonnées
                For p = 0 To n
                    f = Fact(n) / (Fact(p) * Fact(n - p))
                    S.X += f * u ^ p * (1 - u) ^ (n - p) * Me.Réseau(p + 1).X
                    S.Y += f * u ^ p * (1 - u) ^ (n - p) * Me.Réseau(p + 1).Y
                    S.Z += f * u ^ p * (1 - u) ^ (n - p) * Me.Réseau(p + 1).Z
                Next p
                Return S
            End Get
        End Property
        Public ReadOnly Property Upoint(ByVal Pt As Coordonnées) As Double
            Get
                ' Finds the Lieu segment whose projection foot lies inside it and is closest, then
                ' turns the segment index into a fraction of the polyline. With 5 points, segment
                ' 2 and E = 0.5, u = (2+0.5−1)/4 = 0.375. This is a position along the samples,
                ' not the PointU parameter.
                Dim DM As Double, X As Double = 1000000, I As Integer, E, u As Double, DR As Droite
                For I = 1 To Me.Lieu.Count - 1
                    DR = New Droite(0, 1)
                    DR.Pt0 = Me.Points(I) : DR.Pt1 = Points(I + 1)
                    E = DR.Upoint(Pt)
                    If E >= 0 And E <= 1 Then
                        DM = DistPD(Pt, DR)
                        If DM < X Then
                            X = DM
                            u = (I + E - 1) / (Me.Lieu.Count - 1)
                        End If
                    End If
                Next I
                ' When no segment held the foot (u still 0), the nearest vertex is used. Vertex J
                ' maps to (J−1)/(Count−1).
                If u = 0 Then
                    Dim J As Integer = 0, Co As Coordonnées
                    For Each Co In Me.Lieu
                        J += 1
                        DM = DistPP(Pt, Co)
                        If DM < X Then
                            X = DM
                            u = (J - 1) / (Me.Lieu.Count - 1)
                        End If
                    Next
                End If
                Return u
            End Get
        End Property
        Public ReadOnly Property Parallèle(ByVal Distance As Double, _
            ByVal Où As Coordonnées, ByVal Dess1 As Dessin) As CourbeLT
            Get
                ' Wraps Lieu in a CourbeLT and takes that type's offset curve.
                Return New CourbeLT(Me.Lieu).Parallèle(Distance, Où, Dess1)
            End Get
        End Property
        Public ReadOnly Property MiCô() As CourbeLT
            Get
                Dim CLT As New CourbeLT(Me.Lieu)
                MiCô = CLT
                ' Only Visible is carried over to the CourbeLT copy.
                MiCô.Visible = Me.Visible
            End Get
        End Property

        Public ReadOnly Property ProjPoint(ByVal Pt As Coordonnées) As Coordonnées
            Get
                ' X starts at 1000000 as a "nothing found" marker. The result is the closest foot
                ' point lying within a segment; if no foot lies within one, the nearest vertex is
                ' returned.
                Dim DM As Double, X As Double = 1000000, I As Integer, E As Double, C As Coordonnées, DR As Droite, CD As Coordonnées
                For I = 1 To Me.Lieu.Count - 1
                    DR = New Droite(0, 1)
                    DR.Pt0 = Me.Lieu(I)
                    DR.Pt1 = Me.Lieu(I + 1)
                    E = DR.Upoint(Pt)
                    If E >= 0 And E <= 1 Then
                        DM = DistPD(Pt, DR)
                        If DM < X Then X = DM : C = DR.PointU(E)
                    End If
                Next I
                If X = 1000000 Then
                    For Each CD In Me.Lieu
                        DM = DistPP(Pt, CD)
                        If DM < X Then X = DM : C = CD
                    Next CD
                End If
                Return C
            End Get
        End Property
    End Structure
    Partial Public Structure SurfaceBézier
        ''' <summary>
        ''' Each item of Réseaux is a collection of control points for one curve. Trame is the
        ''' sampled grid, with rows indexed by the U step and columns by J/InterV.
        ''' </summary>
        Public Réseaux As Collection
        Public Trame(,) As Coordonnées
        Public CouleurContours, CouleurRéseaux, CouleurIsos As Color
        Public StyleContours() As Single, StyleIsos() As Single
        Public Largeur As Single
        Public Visible As Boolean
        ' Rappel: Pour afficher la surface, on considère la Trame comme des facettes
        ' (carrés ou triangles selon le nombre de colonnes)
        Public Sub New(ByVal Résx As Collection)
            Réseaux = Résx
            CouleurContours = Color.Black
            CouleurRéseaux = Color.Black
            CouleurIsos = Color.Black
            StyleContours = StyleContinu
            StyleIsos = StyleContinu
            Largeur = 1
        End Sub
        Public Function Valider(Optional ByVal InterU As Integer = -1, Optional ByVal InterV As Integer = -1) As Boolean
            Dim I, J As Integer
            Dim Un, UDeux As Double
            Dim Objet As Object
            Dim Bz1 As Bézier
            Dim Rez, CL As Collection
            ' At least two control rows are needed before the rows can be crossed.
            If Réseaux.Count < 2 Then Return False
            Valider = True
            ' By default InterU is the largest segment count among the curves through each control
            ' row, so the finest curve sets the U resolution.
            If InterU = -1 Then
                For Each Objet In Réseaux
                    Bz1 = New Bézier(CType(Objet, Collection))
                    With Bz1
                        .Valider()
                        If .Intervalles > InterU Then InterU = .Intervalles
                    End With
                Next
            End If
            ' InterU contient le nb de facettes le long des réseaux de points de contrôle.
            Rez = New Collection
            ' The upper bound 1 + 0.5/InterU lets the last step reach 1 despite rounding in the
            ' repeated addition. With InterU = 4, Un takes the values 0, 0.25, 0.5, 0.75 and 1,
            ' which gives five cross-sections.
            For Un = 0 To 1 + 0.5 / InterU Step 1 / InterU
                Bz1 = New Bézier(New Collection)
                CL = New Collection
                For Each Objet In Réseaux
                    ' The point at Un on each control-row curve becomes one control point of a
                    ' cross-section curve. With only two rows, that cross-section is a straight
                    ' line.
                    With New Bézier(CType(Objet, Collection))
                        CL.Add(.PointU(Un))
                    End With
                Next
                Bz1 = New Bézier(CL)
                Rez.Add(Bz1)
            Next Un
            ' Nb rangées le long du réseaux de points.
            If InterV = -1 Then
                For Each Bz1 In Rez
                    With Bz1
                        .Valider()
                        If .Intervalles > InterV Then InterV = .Intervalles
                    End With
                Next Bz1
            End If
            ReDim Trame(0 To Rez.Count - 1, 0 To InterV)
            For I = 0 To Rez.Count - 1
                For J = 0 To InterV
                    UDeux = J / InterV
                    Trame(I, J) = Rez(I + 1).PointU(UDeux)
                Next J
            Next I
            ' Trame(,) contient les facettes
        End Function
    End Structure
    Partial Public Structure Plan
        ''' <summary>
        ''' Rows 0 and 1 are unit in-plane axes and row 2 is the unit normal. Décalage is a point of
        ''' the plane.
        ''' </summary>
        Public Matrice(,) As Double
        Public Décalage As Vecteur
        Public Couleur As Color
        Public Visible As Boolean

        Public Sub New(ByVal Crd As Coordonnées, ByVal Vct1 As Vecteur)
            Vct1.Longueur = 1
            Dim Vct, Vcr, Vx As Vecteur
            ' The helper axis depends on the largest component of the normal: Y when X leads, Z
            ' when Y leads, otherwise X. This keeps the helper far from parallel to the normal, so
            ' the cross product below is not near zero.
            If Math.Abs(Vct1.X) > Math.Abs(Vct1.Y) And Math.Abs(Vct1.X) > Math.Abs(Vct1.Z) Then Vct = New Vecteur(0, 1, 0) _
                Else If Math.Abs(Vct1.Y) > Math.Abs(Vct1.X) And Math.Abs(Vct1.Y) > Math.Abs(Vct1.Z) Then Vct = New Vecteur(0, 0, 1) _
                    Else Vct = New Vecteur(1, 0, 0)
            Vcr = ProdVect(Vct1, Vct)
            Vcr.Longueur = 1
            ' Vcr and Vct1 are perpendicular unit vectors, so their cross product is already unit
            ' length and completes a right-handed frame.
            Vx = ProdVect(Vcr, Vct1)
            Matrice = New Double(2, 2) {}
            Matrice(0, 0) = Vcr.X : Matrice(0, 1) = Vcr.Y : Matrice(0, 2) = Vcr.Z
            Matrice(1, 0) = Vx.X : Matrice(1, 1) = Vx.Y : Matrice(1, 2) = Vx.Z
            Matrice(2, 0) = Vct1.X : Matrice(2, 1) = Vct1.Y : Matrice(2, 2) = Vct1.Z
            Décalage.X = Crd.X : Décalage.Y = Crd.Y : Décalage.Z = Crd.Z
            Couleur = CouleurPlan
            Visible = True
        End Sub
        Public Sub New(ByVal Pt1 As Coordonnées, ByVal Pt2 As Coordonnées, ByVal Pt3 As Coordonnées)
            Dim VctX, VctY, VctZ As Vecteur
            VctX = New Vecteur(Pt1, Pt2)
            VctY = New Vecteur(Pt1, Pt3)
            VctZ = ProdVect(VctX, VctY)
            ' X and Z are normalized before Y is recomputed as Z×X, so Y comes out unit length and
            ' perpendicular to both.
            VctZ.Longueur = 1 : VctX.Longueur = 1
            VctY = ProdVect(VctZ, VctX)
            ' When the three points are collinear or coincide, the plane stays invisible and
            ' Matrice stays Nothing, so a, b, c and D return 0.
            If VctX.Longueur = 0 Or VctY.Longueur = 0 Or VctZ.Longueur = 0 Then Visible = False : Exit Sub
            Matrice = New Double(2, 2) {}
            Matrice(0, 0) = VctX.X : Matrice(0, 1) = VctX.Y : Matrice(0, 2) = VctX.Z
            Matrice(1, 0) = VctY.X : Matrice(1, 1) = VctY.Y : Matrice(1, 2) = VctY.Z
            Matrice(2, 0) = VctZ.X : Matrice(2, 1) = VctZ.Y : Matrice(2, 2) = VctZ.Z
            Décalage.X = Pt1.X : Décalage.Y = Pt1.Y : Décalage.Z = Pt1.Z
            Couleur = CouleurPlan
            Visible = True
        End Sub

        ''' <summary>
        ''' a, b and c are the normal components, read from row 2 of Matrice.
        ''' </summary>
        Public ReadOnly Property a() As Double
            Get
                If Matrice Is Nothing Then Exit Property
                Return Matrice(2, 0)
            End Get
        End Property
        Public ReadOnly Property b() As Double
            Get
                If Matrice Is Nothing Then Exit Property
                Return Matrice(2, 1)
            End Get
        End Property
        Public ReadOnly Property c() As Double
            Get
                If Matrice Is Nothing Then Exit Property
                Return Matrice(2, 2)
            End Get
        End Property
        Public ReadOnly Property D() As Double
            Get
                ' Distance du point O au plan défini par Matrice et Décalage.
                If Matrice Is Nothing Then Exit Property
                ' Because the normal is unit length, normal·Décalage gives the signed distance,
                ' and a·x + b·y + c·z = D for every point of the plane.
                Return Matrice(2, 0) * Décalage.X + Matrice(2, 1) * Décalage.Y + Matrice(2, 2) * Décalage.Z
            End Get
        End Property
    End Structure
    Public Structure Droite
        Public Pt0, Pt1 As Coordonnées
        Public u0, u1 As Double
        Public Couleur As Color
        Public Style() As Single
        Public Largeur As Single
        Public Visible As Boolean
        ''' <summary>
        ''' Always 1, which matches the Bézier member of the same name for code that treats both
        ''' alike.
        ''' </summary>
        Public ReadOnly Property Intervalles() As Integer
            Get
                Return 1
            End Get
        End Property
        ''' <summary>
        ''' Origine and Extrémité are the points at u0 and u1 on the Pt0→Pt1 line. Values outside
        ''' 0..1 extend past the defining points.
        ''' </summary>
        Public ReadOnly Property Origine() As Point3D
            Get
                Origine.X = u0 * (Pt1.X - Pt0.X) + Pt0.X
                Origine.Y = u0 * (Pt1.Y - Pt0.Y) + Pt0.Y
                Origine.Z = u0 * (Pt1.Z - Pt0.Z) + Pt0.Z
            End Get
        End Property
        Public ReadOnly Property Extrémité() As Point3D
            Get
                Extrémité.X = u1 * (Pt1.X - Pt0.X) + Pt0.X
                Extrémité.Y = u1 * (Pt1.Y - Pt0.Y) + Pt0.Y
                Extrémité.Z = u1 * (Pt1.Z - Pt0.Z) + Pt0.Z
            End Get
        End Property
        Default Public ReadOnly Property PointU(ByVal u As Double) As Coordonnées
            Get
                PointU.X = u * (Pt1.X - Pt0.X) + Pt0.X
                PointU.Y = u * (Pt1.Y - Pt0.Y) + Pt0.Y
                PointU.Z = u * (Pt1.Z - Pt0.Z) + Pt0.Z
            End Get
        End Property

        Public ReadOnly Property Upoint(ByVal Crd As Coordonnées) As Double
            Get
                ' Projection parameter t = (Pt0Pt1 · Pt0Crd) / |Pt0Pt1|². For Pt0 = (0,0,0), Pt1 =
                ' (2,0,0) and Crd = (1,5,0), t = 2/4 = 0.5. Pt0 and Pt1 must differ.
                Dim V1 As New Vecteur(Pt0, Pt1), V2 As New Vecteur(Pt0, Crd)
                Return ProdScal(V1, V2) / (V1.Longueur ^ 2)
            End Get
        End Property

        Public ReadOnly Property ProjPoint(ByVal Pt As Coordonnées)
            Get
                Return Me.PointU(Me.Upoint(Pt))
            End Get
        End Property

        Public ReadOnly Property Parallèle(ByVal Distance As Double, _
           ByVal Où As Coordonnées, ByVal Dess1 As Dessin) As Droite
            Get
                Dim D1 As New Droite(u0, u1), V1 As Vecteur, V2 As Vecteur, V4 As Vecteur, V3 As Vecteur
                V1 = New Vecteur(Pt0, Pt1)
                V2 = New Vecteur(Pt0, Où)
                ' V3 = (V1×V2)×V1 equals |V1|² times the part of V2 perpendicular to V1. It
                ' therefore lies in the plane of the line and Où, points toward Où, and after
                ' scaling moves the copy Distance toward that side. If Où is on the line, V3 is
                ' zero.
                V4 = ProdVect(V1, V2)
                V3 = ProdVect(V4, V1)
                V3.Longueur = Distance
                D1.Pt0.X = Pt0.X + V3.X : D1.Pt0.Y = Pt0.Y + V3.Y : D1.Pt0.Z = Pt0.Z + V3.Z
                D1.Pt1.X = Pt1.X + V3.X : D1.Pt1.Y = Pt1.Y + V3.Y : D1.Pt1.Z = Pt1.Z + V3.Z
                D1.Visible = True : D1.Couleur = CouleurParDéfaut : D1.Style = StyleContinu : D1.Largeur = EpaisseurTraitFin
                Return D1
            End Get
        End Property
        Public Sub limiter(ByVal Limite As Coordonnées, _
            ByVal Où As Coordonnées, Optional ByVal Reste As Boolean = False)
            Dim U, V As Double
            Dim PtA, PtB As Coordonnées
            ' U is the parameter of the cut point and V is the side Où is on. Without Reste the
            ' part containing Où is kept, and with Reste the opposite part is kept. For example,
            ' Limite at 0.6 and Où at 0.2 without Reste sets u1 = 0.6.
            U = Me.Upoint(Limite) : V = Me.Upoint(Où)
            If Reste Then
                If V < U Then Me.u0 = U Else Me.u1 = U
            Else
                If V < U Then Me.u1 = U Else Me.u0 = U
            End If
            PtA = Origine.Coor : PtB = Extrémité.Coor
            ' The kept range is fixed into new end points and u is reset to 0..1, so later
            ' parameters count along the shortened segment.
            Pt0 = PtA : Pt1 = PtB : u0 = 0 : u1 = 1
        End Sub
        Public Sub New(ByVal Ori As Double, ByVal Ext As Double)
            Pt0 = New Coordonnées
            Pt1 = New Coordonnées
            u0 = Ori : u1 = Ext
            Couleur = CouleurParDéfaut
            Style = StyleContinu
            Largeur = 1
            Visible = False
        End Sub

        Public ReadOnly Property Uplan(ByVal Pln As Plan) As Double
            Get
                ' Solving n·(P + t·d) = D gives t = (D − n·P)/(n·d), the parameter where the line
                ' meets the plane. A direction parallel to the plane returns −1.
                Dim VctP As New Vecteur(Me.Pt0.X, Me.Pt0.Y, Me.Pt0.Z)
                Dim VctD As New Vecteur(Me.Pt0, Me.Pt1)
                Dim VctN As New Vecteur(Pln.a, Pln.b, Pln.c)
                Dim dPV As Object = ProdScal(VctN, VctD)
                If dPV = 0 Then Return -1
                Return (Pln.D - ProdScal(VctN, VctP)) / dPV
            End Get
        End Property

        Public ReadOnly Property Longueur() As Double
            Get
                Return DistPP(Me.Pt0, Me.Pt1)
            End Get
        End Property
        Public ReadOnly Property Udroite(ByVal Drt As Droite) As Double
            Get
                Dim Pl As Plan, V0 As Vecteur, Vr As Vecteur
                Dim VD1 As New Vecteur(Me.Pt0, Me.Pt1)
                Dim VD2 As New Vecteur(Drt.Pt0, Drt.Pt1)
                ' VN1 is the common perpendicular of the two lines, and VN2 = VD2×VN1 is the
                ' normal of the plane that contains Drt and that perpendicular. Crossing this line
                ' with that plane gives the parameter of its point closest to Drt. The
                ' near-parallel test applies to the unnormalized VN2, so it scales with the
                ' segment lengths.
                Dim VN1 As Vecteur = ProdVect(VD1, VD2)
                Dim VN2 As Vecteur = ProdVect(VD2, VN1)
                If VN2.Longueur < 0.001 Then Return 1000000
                VN2.Longueur = 1
                Pl = New Plan(Drt.Pt0, VN2)
                V0 = New Vecteur(Me.Pt0.X, Me.Pt0.Y, Me.Pt0.Z)
                Return (Pl.D - ProdScal(V0, VN2)) / ProdScal(VD1, VN2)
            End Get
        End Property

        Public ReadOnly Property Milieu() As Coordonnées
            Get
                ' Midpoint of the visible part between u0 and u1, not of Pt0–Pt1.
                Return Me.PointU((u0 + u1) / 2)
            End Get
        End Property
    End Structure

#End Region
End Module
