' Moves geometric entities between a local frame and the global frame, and measures distances
' between picked lines and entities. Déplace applies a 3×3 matrix and then a translation; Replace
' undoes it by subtracting the translation and multiplying by the transpose. Monter and Démonter
' apply these to every point, tangent, centre or frame of an entity, choosing the case by runtime
' type name. ProdMat composes frames, and Inverse gives the transpose that Démonter uses for
' circle frames. The distance functions feed hit tests; DistPicto reads the shared Picto
' collection.
Partial Module ModuleGéométrie

#Region "Déclarations"

    ''' <summary>
    ''' Shared point list read only by DistPicto; each item is read late-bound through X and Y and
    ''' divided by Echelle.
    ''' </summary>
    Public Picto As Collection


#End Region

#Region "Fonctions associées à une matrice"

    ''' <summary>
    ''' The point is treated as a row vector times Matrice, then shifted, so Replace with the same
    ''' arguments gives the point back when Matrice is orthonormal. Example: with M(0,1)=1 and
    ''' M(1,0)=-1 (90° about Z), (1,0,0) becomes (0,1,0).
    ''' </summary>
    Public Function Déplace(ByVal Position As Coordonnées, ByVal Matrice(,) As Double, Optional ByVal Vecteur As Vecteur = Nothing) As Coordonnées
        ' A missing matrix returns the point untouched, so the translation is skipped as well.
        If Matrice Is Nothing Then Return Position
        Déplace = New Coordonnées : With Déplace
            .X = Position.X * Matrice(0, 0) + Position.Y * Matrice(1, 0) + Position.Z * Matrice(2, 0)
            .Y = Position.X * Matrice(0, 1) + Position.Y * Matrice(1, 1) + Position.Z * Matrice(2, 1)
            .Z = Position.X * Matrice(0, 2) + Position.Y * Matrice(1, 2) + Position.Z * Matrice(2, 2)
            ' The translation is added after the rotation, so Vecteur is expressed in the target
            ' frame.
            .X += Vecteur.X
            .Y += Vecteur.Y
            .Z += Vecteur.Z
        End With
    End Function

    ''' <summary>
    ''' Inverse of Déplace: it subtracts Vecteur first and then multiplies by the transpose of
    ''' Matrice. Continuing the 90° example, (0,1,0) with a zero vector gives X = 1·M(0,1) = 1 and Y
    ''' = 1·M(1,1) = 0, which is (1,0,0).
    ''' </summary>
    Public Function Replace(ByVal Position As Coordonnées, ByVal Matrice(,) As Double, Optional ByVal Vecteur As Vecteur = Nothing) As Coordonnées
        Dim PositionTempo As New Coordonnées

        With PositionTempo
            .X = Position.X - Vecteur.X
            .Y = Position.Y - Vecteur.Y
            .Z = Position.Z - Vecteur.Z
        End With
        With Replace
            ' Each result component is the dot product with a row of Matrice, so this is the
            ' transpose product. It only inverts Déplace when Matrice is orthonormal.
            .X = PositionTempo.X * Matrice(0, 0) + PositionTempo.Y * Matrice(0, 1) + PositionTempo.Z * Matrice(0, 2)
            .Y = PositionTempo.X * Matrice(1, 0) + PositionTempo.Y * Matrice(1, 1) + PositionTempo.Z * Matrice(1, 2)
            .Z = PositionTempo.X * Matrice(2, 0) + PositionTempo.Y * Matrice(2, 1) + PositionTempo.Z * Matrice(2, 2)
        End With
    End Function

    ''' <summary>
    ''' Dispatches on the full runtime type name string, so renaming the namespace, module or nested
    ''' types silently turns these cases into no-ops. Types with no case fall through and return
    ''' Entité unchanged.
    ''' </summary>
    Public Function Monter(ByVal Entité, ByVal Matrice, Optional ByVal Vecteur = Nothing) As Object
        Monter = Entité
        Dim VecteurNul As New Vecteur(0, 0, 0)
        Select Case Entité.GetType.ToString
            Case "Vallevo.ModuleGéométrie+Point3D"
                Dim Pt As Coordonnées = Déplace(Entité.Coor, Matrice, Vecteur)
                Dim Point As New Point3D(Pt)
                Return Point
            Case "Vallevo.ModuleGéométrie+Droite"
                Dim Dr As Droite = Entité
                Dr.Pt0 = Déplace(Dr.Pt0, Matrice, Vecteur)
                Dr.Pt1 = Déplace(Dr.Pt1, Matrice, Vecteur)
                Return Dr
            Case "Vallevo.ModuleGéométrie+Cercle"
                Dim C As Cercle = Entité
                Dim Cc As Cercle = C
                ' The circle's own frame is composed with the placement matrix.
                ProdMat(Cc.Matrice, C.Matrice, Matrice)
                ' A negative determinant means the composed frame is mirrored. Negating both arc
                ' angles and row 1 of the frame restores a positive determinant while tracing the
                ' same arc.
                If Déterminant(Cc.Matrice) < 0 Then
                    Cc.Alpha0 = -Cc.Alpha0 : Cc.Alpha1 = -Cc.Alpha1
                    Cc.Matrice(1, 0) = -Cc.Matrice(1, 0)
                    Cc.Matrice(1, 1) = -Cc.Matrice(1, 1)
                    Cc.Matrice(1, 2) = -Cc.Matrice(1, 2)
                End If
                ' The centre is stored as a Vecteur but moved as a point, so it gets both the
                ' rotation and the translation.
                Dim CentreTempo As Coordonnées = New Coordonnées(C.Vecteur.X, C.Vecteur.Y, C.Vecteur.Z)
                CentreTempo = Déplace(CentreTempo, Matrice, Vecteur)
                Cc.Vecteur = New Vecteur(CentreTempo.X, CentreTempo.Y, CentreTempo.Z)
                Cc.Rayon = C.Rayon
                ' 36 segments of 10° each.
                Cc.Valider(36) 'Division par 10°
                Return Cc
            Case "Vallevo.ModuleGéométrie+CourbeLT"
                Dim Lt As CourbeLT = Entité
                Dim Lc As CourbeLT = Lt
                'Points
                Lc.Lieu = New Collection
                Dim Pt As Coordonnées
                For Each Pt In Lt.Lieu
                    Lc.Lieu.Add(Déplace(Pt, Matrice, Vecteur))
                Next
                'Tangentes0
                Lc.Tangentes0 = New Collection
                Dim Pt0 As Coordonnées
                For Each Pt0 In Lt.Tangentes0
                    ' Tangents are directions, so they are rotated with the zero vector and never
                    ' translated.
                    Lc.Tangentes0.Add(Déplace(Pt0, Matrice, VecteurNul))
                Next
                'Tangentes1
                Lc.Tangentes1 = New Collection
                Dim Pt1 As Coordonnées
                For Each Pt1 In Lt.Tangentes1
                    Lc.Tangentes1.Add(Déplace(Pt1, Matrice, VecteurNul))
                Next
                Lc.Valider()
                Return Lc
            Case "Vallevo.ModuleGéométrie+Bézier"
                Dim Bz As Bézier = Entité
                Dim BzDépla As Bézier = Bz
                BzDépla.Réseau = New Collection
                Dim Pt As Coordonnées
                For Each Pt In Bz.Réseau
                    BzDépla.Réseau.Add(Déplace(Pt, Matrice, Vecteur))
                Next
                BzDépla.Valider()
                Return BzDépla
            Case "Vallevo.ModuleGéométrie+Surface"
                Dim Srf As Surface = Entité
                Dim SrfDépla As Surface = Srf
                SrfDépla.Génératrices = New Collection
                Dim CrbPtr As Object
                For Each CrbPtr In Srf.Génératrices
                    ' Generator curves are moved through the same dispatcher recursively, so any
                    ' curve type handled above can appear in a surface.
                    SrfDépla.Génératrices.Add(Monter(CrbPtr, Matrice, Vecteur))
                Next
                SrfDépla.Valider()
                Return SrfDépla
            Case "Vallevo.ModuleGéométrie+SurfaceBézier"
                Dim BzSrf As SurfaceBézier = Entité
                Dim BzSrfDépla As SurfaceBézier = BzSrf
                BzSrfDépla.Réseaux = New Collection
                Dim Réseau As Collection
                For Each Réseau In BzSrf.Réseaux
                    Dim CrbDépla As New Collection
                    Dim CrbPtr As Coordonnées
                    For Each CrbPtr In Réseau
                        CrbDépla.Add(Déplace(CrbPtr, Matrice, Vecteur))
                    Next
                    BzSrfDépla.Réseaux.Add(CrbDépla)
                Next
                ' Each control network is rebuilt point by point before the surface is validated.
                BzSrfDépla.Valider(-1, -1)
                Return BzSrfDépla
            Case "Vallevo.ModuleGéométrie+Plan"
                Dim Pl As Plan = Entité
                Dim Pn As Plan = Pl
                ' The plane's orientation is composed with Matrice, and its offset is then moved
                ' like a point.
                ProdMat(Pn.Matrice, Pl.Matrice, Matrice)
                Dim DécalageTempo As Coordonnées = New Coordonnées(Pl.Décalage.X, Pl.Décalage.Y, Pl.Décalage.Z)
                DécalageTempo = Déplace(DécalageTempo, Matrice, Vecteur)
                Pn.Décalage = New Vecteur(DécalageTempo.X, DécalageTempo.Y, DécalageTempo.Z)
                Return Pn
        End Select
    End Function

    ''' <summary>
    ''' Reverse of Monter for points, lines, circles, LT curves and Bézier curves only. Any other
    ''' type matches no case and the function returns Nothing. Circles, curves and Béziers are
    ''' rebuilt as new objects, with their display attributes copied across.
    ''' </summary>
    Public Function Démonter(ByVal Entité, ByVal Matrice, Optional ByVal Vecteur = Nothing) As Object
        Dim VecteurNul As New Vecteur(0, 0, 0)
        Select Case Entité.GetType.ToString
            Case "Vallevo.ModuleGéométrie+Point3D"
                Dim Pt As Coordonnées = Replace(Entité.Coor, Matrice, Vecteur)
                Dim Point As New Point3D(Pt)
                Return Point
            Case "Vallevo.ModuleGéométrie+Droite"
                Dim Dr As Droite = Entité
                Dr.Pt0 = Replace(Dr.Pt0, Matrice, Vecteur)
                Dr.Pt1 = Replace(Dr.Pt1, Matrice, Vecteur)
                Return Dr
            Case "Vallevo.ModuleGéométrie+Cercle"
                Dim C As Cercle = Entité
                ' The new circle keeps the original arc angles.
                Dim Cc As New Cercle(C.Alpha0, C.Alpha1)

                Dim Matrice2(,) As Double : ReDim Matrice2(2, 2)
                ' The transpose of Matrice undoes the rotation that Monter composed into the
                ' circle's frame.
                Inverse(Matrice, Matrice2)
                ProdMat(Cc.Matrice, C.Matrice, Matrice2)

                Dim CentreTempo As Coordonnées = New Coordonnées(C.Vecteur.X, C.Vecteur.Y, C.Vecteur.Z)
                CentreTempo = Replace(CentreTempo, Matrice, Vecteur)
                Cc.Vecteur = New Vecteur(CentreTempo.X, CentreTempo.Y, CentreTempo.Z)
                Cc.Rayon = C.Rayon
                ' Display attributes are read late-bound from Entité.
                Cc.Couleur = Entité.Couleur
                Cc.Largeur = Entité.Largeur
                Cc.Style = Entité.Style
                Cc.Visible = Entité.Visible
                Cc.Valider(36) 'Division par 10°
                Return Cc
            Case "Vallevo.ModuleGéométrie+CourbeLT"
                Dim Lt As CourbeLT = Entité
                Dim Lc As New CourbeLT(New Collection)
                'Points
                Dim Pt As Coordonnées
                For Each Pt In Lt.Lieu
                    Lc.Lieu.Add(Replace(Pt, Matrice, Vecteur))
                Next
                'Tangentes0
                Dim Pt0 As Coordonnées
                For Each Pt0 In Lt.Tangentes0
                    Lc.Tangentes0.Add(Replace(Pt0, Matrice, VecteurNul))
                Next
                'Tangentes1
                Dim Pt1 As Coordonnées
                For Each Pt1 In Lt.Tangentes1
                    Lc.Tangentes1.Add(Replace(Pt1, Matrice, VecteurNul))
                Next
                Lc.Couleur = Entité.Couleur
                Lc.Largeur = Entité.Largeur
                Lc.Style = Entité.Style
                Lc.Visible = Entité.Visible
                Lc.Valider()
                Return Lc
            Case "Vallevo.ModuleGéométrie+Bézier"
                Dim Bz As Bézier = Entité
                Dim BzDémonte As New Bézier(New Collection)
                Dim Pt As Coordonnées
                For Each Pt In Bz.Réseau
                    BzDémonte.Réseau.Add(Replace(Pt, Matrice, Vecteur))
                Next
                BzDémonte.Couleur = Entité.Couleur
                BzDémonte.Largeur = Entité.Largeur
                BzDémonte.Style = Entité.Style
                BzDémonte.Visible = Entité.Visible
                BzDémonte.Valider()
                Return BzDémonte
        End Select
    End Function

    ''' <summary>
    ''' Writes the transpose of Matrice1 into a fresh 3×3 array. The transpose equals the inverse
    ''' only for orthonormal matrices.
    ''' </summary>
    Public Sub Inverse(ByVal Matrice1(,) As Double, ByRef Matrice2(,) As Double)
        ReDim Matrice2(2, 2)
        For i As Byte = 0 To 2
            For J As Byte = 0 To 2
                Matrice2(i, J) = Matrice1(J, i)
            Next
        Next
    End Sub

    Public Function ProdScal(ByVal V1 As Vecteur, ByVal V2 As Vecteur) As Double
        Return V1.X * V2.X + V1.Y * V2.Y + V1.Z * V2.Z
    End Function

    ''' <summary>
    ''' Cross product, for example (1,0,0)×(0,1,0) = (0,0,1).
    ''' </summary>
    Public Function ProdVect(ByVal V1 As Vecteur, ByVal V2 As Vecteur) As Vecteur
        ProdVect.X = V1.Y * V2.Z - V1.Z * V2.Y
        ProdVect.Y = V1.Z * V2.X - V1.X * V2.Z
        ProdVect.Z = V1.X * V2.Y - V1.Y * V2.X
    End Function

    ''' <summary>
    ''' Computes Mat = Mat1 × Mat2 for 3×3 matrices.
    ''' </summary>
    Public Sub ProdMat(ByRef Mat(,) As Double, ByVal Mat1(,) As Double, ByVal Mat2(,) As Double)

        ' A missing left matrix acts as the identity. Because Mat1 is passed ByVal, this ReDim
        ' only affects the local copy.
        If Mat1 Is Nothing Then
            ReDim Mat1(2, 2)
            Mat1(0, 0) = 1
            Mat1(1, 1) = 1
            Mat1(2, 2) = 1
        End If

        ' A missing right matrix leaves Mat pointing at the same array as Mat1.
        If Mat2 Is Nothing Then Mat = Mat1 : Exit Sub

        ' ReDim allocates a new array before any element is written, so callers may pass the same
        ' array as Mat and Mat1, as Monter does. Mat1 still refers to the old values.
        ReDim Mat(2, 2)
        Mat(0, 0) = Mat1(0, 0) * Mat2(0, 0) + Mat1(0, 1) * Mat2(1, 0) + Mat1(0, 2) * Mat2(2, 0)
        Mat(1, 0) = Mat1(1, 0) * Mat2(0, 0) + Mat1(1, 1) * Mat2(1, 0) + Mat1(1, 2) * Mat2(2, 0)
        Mat(2, 0) = Mat1(2, 0) * Mat2(0, 0) + Mat1(2, 1) * Mat2(1, 0) + Mat1(2, 2) * Mat2(2, 0)
        Mat(0, 1) = Mat1(0, 0) * Mat2(0, 1) + Mat1(0, 1) * Mat2(1, 1) + Mat1(0, 2) * Mat2(2, 1)
        Mat(1, 1) = Mat1(1, 0) * Mat2(0, 1) + Mat1(1, 1) * Mat2(1, 1) + Mat1(1, 2) * Mat2(2, 1)
        Mat(2, 1) = Mat1(2, 0) * Mat2(0, 1) + Mat1(2, 1) * Mat2(1, 1) + Mat1(2, 2) * Mat2(2, 1)
        Mat(0, 2) = Mat1(0, 0) * Mat2(0, 2) + Mat1(0, 1) * Mat2(1, 2) + Mat1(0, 2) * Mat2(2, 2)
        Mat(1, 2) = Mat1(1, 0) * Mat2(0, 2) + Mat1(1, 1) * Mat2(1, 2) + Mat1(1, 2) * Mat2(2, 2)
        Mat(2, 2) = Mat1(2, 0) * Mat2(0, 2) + Mat1(2, 1) * Mat2(1, 2) + Mat1(2, 2) * Mat2(2, 2)
    End Sub

#End Region

#Region "Calculs de distances"

    'Distance Point-Point
    Public Function DistPP(ByVal P1 As Coordonnées, ByVal P2 As Coordonnées) As Double
        Return Math.Sqrt((P2.X - P1.X) ^ 2.0# + (P2.Y - P1.Y) ^ 2.0# + (P2.Z - P1.Z) ^ 2.0#)
    End Function

    'Distance Point-Droite
    Public Function DistPD(ByVal Crd As Coordonnées, ByVal Drt As Droite) As Double
        ' The length of the cross product of the direction and the offset to the point, divided by
        ' the direction length, gives the perpendicular distance to the infinite line.
        Dim VD As New Vecteur(Drt.Pt0, Drt.Pt1)
        Dim VP As New Vecteur(Drt.Pt0, Crd)
        Dim ProdVe As Vecteur = ProdVect(VD, VP)

        Return ProdVe.Longueur / VD.Longueur
    End Function

    'Distance Point-Plan
    Public Function DistPtPln(ByVal Pt As Point3D, ByVal Pln As Plan) As Double
        ' Signed value of the plane equation. It equals the true distance only when (a,b,c) has
        ' unit length, and its sign tells which side the point lies on.
        Return Pln.a * Pt.X + Pln.b * Pt.Y + Pln.c * Pt.Z - Pln.D
    End Function

    'Distance Picto-Courbe
    Public Function DistPicto(ByVal Pln As Plan, ByVal Drt As Droite) As Double
        Dim Vd As New Vecteur(Drt.Pt0, Drt.Pt1) : Dim VPln As New Vecteur(Pln.a, Pln.b, Pln.c)
        Dim PscDV As Double = ProdScal(Vd, VPln)
        ' A direction almost perpendicular to the normal means the line is parallel to the plane,
        ' so the large sentinel 1000000 is returned.
        If Math.Abs(PscDV) < 0.0000001 Then Return 1000000

        Dim DistMin As Double = 1000000 : Dim Dist As Double = 1000000
        Dim I As Coordonnées = IntDrtPln(Drt, Pln)
        Dim Distance As Double : Dim J As Coordonnées
        ' The intersection point is brought into the plane's local frame, where the scaled picto
        ' points lie at Z = 0.
        Dim II As Coordonnées = Replace(I, Pln.Matrice, Pln.Décalage)
        ' Only items 1 through Count - 1 are compared; the result is the smallest distance found,
        ' or 1000000 if none is compared.
        For n As Integer = 1 To Picto.Count - 1
            J.X = Picto.Item(n).X / Echelle
            J.Y = Picto.Item(n).y / Echelle : J.Z = 0
            Distance = DistPP(II, J)
            If Distance < DistMin Then
                DistMin = Distance : Dist = Distance
            End If
        Next
        Return Dist
    End Function

    'Distance Droite-Cercle
    Public Function DistDC(ByVal drt As Droite, ByVal Crc As Cercle, ByRef où As Coordonnées) As Double
        ' The line is cut with the circle's plane, and that point is then projected radially onto
        ' the circle.
        où = IntDrtPln(drt, Crc.Plan)

        Dim Dist As Double
        Dim VectTempo As New Vecteur(Crc.Centre.Coor, où)
        ' The gap is the absolute difference between the distance from the centre and the radius.
        ' Example: centre at the origin, radius 5 and intersection (6,8,0) give 10 − 5 = 5.
        Dist = Math.Abs(VectTempo.Longueur - Crc.Rayon)
        ' Rescaling the centre-to-point vector to the radius moves où onto the circle, here to
        ' (3,4,0).
        VectTempo.Longueur = Crc.Rayon

        où.X = Crc.Centre.X + VectTempo.X
        où.Y = Crc.Centre.Y + VectTempo.Y
        où.Z = Crc.Centre.Z + VectTempo.Z

        Return Dist
    End Function

    'Distance Droite-Bézier
    Public Function DistDrtBzr(ByVal Dclick As Droite, ByVal Bzr As Bézier, ByRef Où As Coordonnées) As Double
        Dim Droite As New Droite(0, 1), DistTempo, DistMin As Double, OuTempo As Coordonnées

        DistMin = 1000000
        ' Walks the control polygon: segment i joins Bzr(i) and Bzr(i+1). With Taille below 2
        ' nothing is tested, so 1000000 is returned and Où is left unchanged.
        For i As Integer = 1 To Bzr.Taille - 1
            Droite.Pt0 = Bzr(i)
            Droite.Pt1 = Bzr(i + 1)
            DistTempo = DistDD(Droite, Dclick, False, OuTempo)
            If DistTempo < DistMin Then DistMin = DistTempo : Où = OuTempo
            ' Each vertex is also tested against the picked line, so Où can be a control point
            ' rather than a point on a segment.
            DistTempo = DistPD(Bzr(i), Dclick)
            If DistTempo < DistMin Then DistMin = DistTempo : Où = Bzr(i)
        Next
        Return DistMin
    End Function

#End Region

End Module
