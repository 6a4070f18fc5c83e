Option Strict Off
Option Explicit On
Imports System.Math
Partial Module ModuleGéométrie

    Partial Public Structure SurfaceBézier
        Default Public ReadOnly Property IsoU(ByVal u As Double) As Bézier
            'Obtention d'une courbe iso-u de la surface
            Get
                Dim i As Integer
                Dim B As New Bézier(New Collection)
                With B
                    For i = 1 To Réseaux.Count
                        ' Each network is evaluated at u, and the resulting points become the
                        ' control points of the iso-u curve.
                        .Réseau.Add(New Bézier(Réseaux(i)).PointU(u))
                    Next
                    .Valider()
                    .Style = StyleMixte
                    .Visible = True
                End With
                Return B
            End Get
        End Property
        Public ReadOnly Property IsoV(ByVal v As Double)
            'Obtention d'une courbe iso-v de la surface
            'Retourne un objet de type Surface
            Get
                Dim i, nptsb As Integer
                ' Réseaux must hold at least one network. The transposition is used only when all
                ' networks have the same point count.
                nptsb = Réseaux.Item(1).Count
                Dim réseau As Collection, M As Collection
                For Each réseau In Réseaux
                    If réseau.Count <> nptsb Then GoTo faussebézier2
                Next
                ' The i-th point of every network forms network i, so IsoU of the new surface is
                ' the iso-v of this one.
                Dim p1 As New SurfaceBézier(New Collection)
                With p1
                    For i = 1 To nptsb
                        M = New Collection
                        For Each réseau In Réseaux
                            M.Add(réseau.Item(i))
                        Next
                        .Réseaux.Add(M)
                    Next
                End With
                Return p1.IsoU(v) 'En convertissant ainsi le résultat on peut uniquement visualiser la courbe sur
                'le calque où était Pt1.
faussebézier2:
                'Construction d'une surface quelconque
                Dim Nbgé As Integer
                Dim p2 As New Surface(New Collection)
                Dim u As Double
                ' Nbgé generatrices are taken at evenly spaced u. Example: UBound 20 gives 10
                ' generatrices at u = 0, 1/9, …, 1. Needs Nbgé ≥ 2.
                Nbgé = UBound(Trame, 1) / 2
                For i = 1 To Nbgé
                    u = (i - 1) / (Nbgé - 1)
                    p2.Génératrices.Add(Me.IsoU(u))
                Next
                Return p2.IsoU(v)
            End Get
        End Property
        Public ReadOnly Property UVPoint(ByVal Pt As Coordonnées) As Collection
            'Calcul des paramètres u et v tels que S(u,v) = Pt
            'Retourne un Collection contenant 2 valeur (u et v)
            Get
                Dim i, j As Integer
                Dim u, v, dist, d As Double
                Dim Col As New Collection
                dist = 10000000
                ' Finds the nearest grid node only, with no refinement, so u and v are multiples
                ' of 1/UBound. Example: UBound 10 and i = 3 give u = 0.3. Ties keep the first
                ' node. A point farther than 1E7 from every node yields u = v = 0.
                For i = 0 To UBound(Trame, 1)
                    For j = 0 To UBound(Trame, 2)
                        d = DistPP(Pt, Trame(i, j))
                        If d < dist Then
                            dist = d
                            u = i / UBound(Trame, 1)
                            v = j / UBound(Trame, 2)
                        End If
                    Next j
                Next i
                ' Item 1 is u, item 2 is v.
                Col.Add(u)
                Col.Add(v)
                Return Col
            End Get
        End Property
        Public ReadOnly Property PointUV(ByVal u As Double, ByVal v As Double) As Coordonnées
            'Calcul du point pour les valeurs données
            Get
                Return Me.IsoU(u).PointU(v)
            End Get
        End Property

        Public Property Couleur() As Color
            Get
                ' The setter gives contours and isos the same colour. The getter returns the iso
                ' colour.
                Return CouleurIsos
            End Get
            Set(ByVal value As Color)
                CouleurContours = value
                CouleurIsos = value
            End Set
        End Property
    End Structure

    Partial Public Structure CourbeLT    'Courbes Lieu de points / Tangentes
        Dim Lieu As Collection
        Dim Tangentes0 As Collection 'Tangentes au 1er point de chaque arc
        Dim Tangentes1 As Collection 'Tangentes au 2e point de chaque arc
        Dim Points As Collection 'Points de tracé
        Dim Couleur As Color
        Dim CouleurTg As Color
        Dim Style() As Single
        Dim Largeur As Single
        Dim Visible As Boolean
        Public Function Tangenter() As Boolean
            'Détermination de Tangentes0 et Tangentes1 à partir
            'du lieu des points
            'Si des Pt successifs sont confondus, l'algorithme
            'a du mal à choisir la tangente, et donne un résultat douteux.
            'Il est donc préférable que la courbe ait des points non confondus
            'successifs, sinon il faut ajouter le choix d'une valeur
            'd'un coefficient pour la longueur des tangentes.
            Dim P, P0, P1, P2 As Coordonnées
            Tangenter = True
            Dim D1, D2, dx0, dy0, dz0, dx1, dy1, dz1 As Double
            Tangentes0 = New Collection
            Tangentes1 = New Collection
            ' Fewer than 2 points leaves both tangent collections empty and returns False. Every
            ' other case returns True.
            If Lieu.Count < 2 Then GoTo Fin
            Dim i, i1 As Integer
            Dim Vect0, Vect1, Vect01 As Vecteur
            Dim Pt0, Pt1 As Coordonnées
            Dim L1, L2 As Double
            If Lieu.Count = 2 Then
                With Pt0
                    'Tangentes sur courbe à deux points :
                    'C'est la droite entre ces deux points
                    .X = Lieu.Item(2).X - Lieu.Item(1).X
                    .Y = Lieu.Item(2).Y - Lieu.Item(1).Y
                    .Z = Lieu.Item(2).Z - Lieu.Item(1).Z
                    Tangentes0.Add(Pt0)
                    Tangentes1.Add(Pt0)
                End With
                Exit Function
            End If
            'Cas général :
            D1 = 2 * (Lieu.Item(2).x - Lieu.Item(1).x) + _
                    (Lieu.Item(1).x - Lieu.Item(3).x) / 2
            D2 = 2 * (Lieu.Item(2).y - Lieu.Item(1).y) + _
                (Lieu.Item(1).y - Lieu.Item(3).y) / 2
            dz0 = 2 * (Lieu.Item(2).z - Lieu.Item(1).z) + _
                    (Lieu.Item(1).z - Lieu.Item(3).z) / 2
            Tangentes0.Add(New Coordonnées(D1, D2, dz0)) 'Tangente en position 2
            dx1 = (Lieu.Item(3).x - Lieu.Item(1).x) / 2
            dy1 = (Lieu.Item(3).y - Lieu.Item(1).y) / 2
            dz1 = (Lieu.Item(3).z - Lieu.Item(1).z) / 2
            Tangentes1.Add(New Coordonnées(dx1, dy1, dz1))
            'Calcul de la tangente au début de chaque arc
            For i = 2 To Lieu.Count - 2
                P0 = CType(Lieu.Item(i - 1), Coordonnées)
                P1 = CType(Lieu.Item(i), Coordonnées)
                P = CType(Lieu.Item(i + 1), Coordonnées)
                P2 = CType(Lieu.Item(i + 2), Coordonnées)
                Vect0 = New Vecteur(P0, P)
                Vect1 = New Vecteur(P2, P1)
                Vect01 = New Vecteur(P1, P)
                ' L1 is the neighbour chord over this arc's chord, so the tangent keeps the
                ' direction P0→P and gets the length of P1→P. Example: |P−P0| = 4 and |P−P1| = 2
                ' give L1 = 2 and a tangent of length 2.
                L1 = Vect0.Longueur / Vect01.Longueur
                L2 = Vect1.Longueur / Vect01.Longueur
                D1 = (P.X - P0.X) / L1
                dx1 = (P2.X - P1.X) / L2
                D2 = (P.Y - P0.Y) / L1
                dy1 = (P2.Y - P1.Y) / L2
                dz0 = (P.Z - P0.Z) / L1
                dz1 = (P2.Z - P1.Z) / L2
                Tangentes0.Add(New Coordonnées(D1, D2, dz0))
                Tangentes1.Add(New Coordonnées(dx1, dy1, dz1))
            Next i
            'Tangente en dernière position sur la courbe
            D1 = (Lieu.Item(Lieu.Count).x - Lieu.Item(Lieu.Count - 2).x) / 2
            D2 = (Lieu.Item(Lieu.Count).y - Lieu.Item(Lieu.Count - 2).y) / 2
            dz0 = (Lieu.Item(Lieu.Count).z - Lieu.Item(Lieu.Count - 2).z) / 2
            Tangentes0.Add(New Coordonnées(D1, D2, dz0))
            dx1 = 2 * (Lieu.Item(Lieu.Count - 1).x - _
                    Lieu.Item(Lieu.Count).x) + _
                    (Lieu.Item(Lieu.Count).x - _
                    Lieu.Item(Lieu.Count - 2).x) / 2
            dy1 = 2 * (Lieu.Item(Lieu.Count - 1).y - _
                        Lieu.Item(Lieu.Count).y) + _
                        (Lieu.Item(Lieu.Count).y - _
                        Lieu.Item(Lieu.Count - 2).y) / 2
            dz1 = 2 * (Lieu.Item(Lieu.Count - 1).z - _
                        Lieu.Item(Lieu.Count).z) + _
                        (Lieu.Item(Lieu.Count).z - _
                        Lieu.Item(Lieu.Count - 2).z) / 2
            ' Negated so the end tangent points along the direction of travel, mirroring the first
            ' arc's start tangent.
            Tangentes1.Add(New Coordonnées(-dx1, -dy1, -dz1)) 'Tangente en position 5 (dernière)
            'Si P1 et P5 sont confondus, la tangente en P1 est colinéaire à
            'celle en P5 et de même module.
            If DistPP(Lieu.Item(1), Lieu.Item(Lieu.Count)) < 0.000001 Then
                i1 = Tangentes1.Count
                Pt0 = Tangentes0.Item(1)
                Pt1 = Tangentes1.Item(i1)
                Vect0 = New Vecteur(Pt0.X, Pt0.Y, Pt0.Z)
                Vect1 = New Vecteur(Pt1.X, Pt1.Y, Pt1.Z)
                Vect01 = New Vecteur(Vect0, Vect1)
                Vect01.Longueur = 1
                L1 = Sqrt(Pt0.X ^ 2 + Pt0.Y ^ 2 + Pt0.Z ^ 2)
                L2 = Sqrt(Pt1.X ^ 2 + Pt1.Y ^ 2 + Pt1.Z ^ 2)
                Pt0.X = Vect01.X * L1
                Pt0.Y = Vect01.Y * L1
                Pt0.Z = Vect01.Z * L1
                Pt1.X = Vect01.X * L2
                Pt1.Y = Vect01.Y * L2
                Pt1.Z = Vect01.Z * L2
                Tangentes0.Remove(1)
                Tangentes0.Add(Pt0, , 1)
                Tangentes1.Remove(i1)
                Tangentes1.Add(Pt1, , i1)
            End If
            Exit Function
Fin:
            Tangenter = False
        End Function

        Public Sub Valider()
            'Validation des points constituant la courbe
            Dim X As Double
            Dim i As Integer
            Dim A, B, C As Coordonnées
            Points = New Collection
            If Lieu.Count = 0 Then Exit Sub
            If Lieu.Count = 1 Then
                Points.Add(Lieu.Item(1))
                Exit Sub
            End If
            Points.Add(Lieu.Item(1)) 'Premier point
            Do While X < 0.996
                i = 0
                Dim AB, BC, P As Vecteur
                Do
                    i = i + 1
                    A = Me.PointU(X)
                    B = Me.PointU(X + 0.002 * i)
                    C = Me.PointU(X + 0.004 * i)
                    AB = New Vecteur(A, B)
                    With AB
                        .Longueur = 1
                    End With
                    BC = New Vecteur(B, C)
                    With BC
                        .Longueur = 1
                    End With
                    P = ProdVect(AB, BC)
                Loop Until P.Longueur > Sin(1 * PI / 180) Or X + 0.004 * i >= 1
                ' C is kept only below u = 1 because the end point is added after the loop.
                If X + 0.004 * i < 1 Then Points.Add(C)
                X = X + 0.004 * i
            Loop
            Points.Add(Me.PointU(1)) 'Dernier point
        End Sub

        Public Sub ValiderRapide()
            'Validation des points en respectant un pas de variation de u
            'Le résultat est moins bon que ValiderLieu
            Points = New Collection
            Dim u As Double = 0
            Do
                Points.Add(Me.PointU(u))
                u = u + 0.01
            Loop Until u >= 0.999
            Points.Add(Me.PointU(1))
        End Sub

        Public Sub Approximer()
            'Élimine des points et tangentes sans trop deformer la courbe:
            Dim T As Coordonnées
            ' Each pass removes Lieu(i) after earlier removals have shifted the list, so every
            ' other original point goes. With 5 points, i=2 drops P2 and i=3 drops P4, leaving P1,
            ' P3, P5. CInt rounds halves to even, so 4 points give i=2 only.
            For i As Integer = 2 To CInt((Lieu.Count + 1) / 2)
                ' Needs the tangents from Tangenter, one pair per arc. Stops once arc i no longer
                ' exists.
                If i <= Tangentes0.Count Then
                    Lieu.Remove(i)
                    T = Tangentes0.Item(i - 1)
                    Tangentes0.Remove(i - 1)
                    ' The merged arc spans two old arcs, so its start tangent is doubled. The
                    ' tangents at the removed point are dropped. Points is not refreshed here.
                    T.X = T.X * 2
                    T.Y = T.Y * 2
                    T.Z = T.Z * 2
                    Tangentes0.Add(T, , i - 1)
                    Tangentes0.Remove(i)
                    T = Tangentes1.Item(i)
                    Tangentes1.Remove(i)
                    T.X = T.X * 2
                    T.Y = T.Y * 2
                    T.Z = T.Z * 2
                    Tangentes1.Add(T, , i)
                    Tangentes1.Remove(i - 1)
                End If
            Next
        End Sub

        Public ReadOnly Property Intervalles() As Integer
            Get
                Dim i As Integer = Points.Count - 1
                ' Never below 1, so dividing by the interval count cannot divide by zero with 0 or
                ' 1 point.
                If i < 1 Then i = 1
                Return i
            End Get
        End Property
    End Structure

End Module
