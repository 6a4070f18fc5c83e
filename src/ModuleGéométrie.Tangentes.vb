Option Explicit On
Imports System.Math
Partial Module ModuleGéométrie

#Region "Tangentes"

    Function DrtTang2Crcl(ByVal Point1 As Coordonnées, ByVal point2 As Coordonnées, ByVal Crcl1 As Cercle, ByVal Crcl2 As Cercle, ByVal Dess1 As Dessin) As Droite
        Dim Dstc As Double
        Dim Drt As Droite
        Dim Crcl As Cercle
        Dim Co, Cn, Cs, pc2pdw, prctc1pdw As Coordonnées
        Dim VRct As Vecteur
        Dim Pc1, Pc2 As Coordonnées
        Dim Rct As Droite
        Dim Drt2 As Droite
        Dim Vect, vect2 As Vecteur

        'Les données doivent être dans le système de coordonnées intrinsèque
        Point1 = Déplace(Point1, Dess1.Matrice)
        point2 = Déplace(point2, Dess1.Matrice)

        'Le but de manoeuvre du déplacement est de s'abstraire des coordonnées de
        'visualisation en amenant le système de coordonnées intrinseque confondu avec
        'le système de coordonnée du dessin. 
        'Il faut donc retourner dasn le système de coordonnées intrinsseque pour les
        'dessins. Les coordonnées intrinsèques étant des interface humain/ordinateur

        Crcl1 = Monter(Crcl1, Dess1.Matrice)
        Crcl2 = Monter(Crcl2, Dess1.Matrice)
        Crcl = New Cercle(0, 2 * PI)
        Drt2 = New Droite(0, 1)
        Drt = Drt2
        Dstc = DistPP(Crcl1.Centre.Coor, Crcl2.Centre.Coor)

        ' This covers one circle inside the other, including internal contact at equality. Drt
        ' then stays the default Droite(0,1), and it is not passed through Démonter.
        If Dstc + Crcl1.Rayon <= Crcl2.Rayon Or Dstc + Crcl2.Rayon <= Crcl1.Rayon Then
            'cercle 2 est dans cercle 1 il n'y a pas de solution à ce problème
        Else
            ' Overlapping circles have only external tangents. Separated or touching circles go to
            ' the else branch, which builds both kinds.
            If Dstc < (Crcl1.Rayon + Crcl2.Rayon) Then
                'il y a intersection au sens mathématique de ces deux cercles
                'mais, physiquement, le dessin n'est pas possible car il faudrait
                'plusieurs calques pour le DAO actuel. (il faudrait que chaque
                'élément soit dans son propre calque) il faudrait donc que Donsol5 soit capable
                'de le tracer... ce qui n'est pas le cas.
                'cependant le cas de la tangente commune existe, et,
                'peut être dessiné (en épaisseur fil) avec donsol5
                'nous traiterons donc ce cas à part. 

                If Abs(Crcl1.Rayon - Crcl2.Rayon) < 0.0001 Then
                    ' epaisseur fil de si petite épaisseur, les deux cercles sont tangent
                    ' à une tangente commune
                    Rct.Pt0 = Crcl1.Centre.Coor
                    Rct.Pt1 = Crcl2.Centre.Coor
                    Rct.u0 = 0
                    Rct.u1 = 1

                    ' With equal radii the tangent is parallel to the centre line, shifted by the
                    ' radius toward Point1. If Point1 lies on the centre line the offset is zero
                    ' and the Longueur setter leaves it zero, so the result runs through the
                    ' centres.
                    prctc1pdw = ProjectPtDrt(Point1, Rct)
                    VRct.X = (Point1.X - prctc1pdw.X)
                    VRct.Y = (Point1.Y - prctc1pdw.Y)
                    VRct.Longueur = Crcl1.Rayon
                    Drt.Pt0.X = Crcl1.Centre.X + VRct.X
                    Drt.Pt0.Y = Crcl1.Centre.Y + VRct.Y
                    Drt.Pt0.Z = Point1.Z
                    Drt.Pt1.X = Crcl2.Centre.X + VRct.X
                    Drt.Pt1.Y = Crcl2.Centre.Y + VRct.Y
                    Drt.Pt1.Z = Point1.Z
                Else
                    'Drt2 est la droite qui passeraitpar le centre des deux cercles
                    'DrtRct est la droite qui passe par le centre des deux cercles
                    vect = New Vecteur(Crcl1.Centre, Crcl2.Centre)
                    VRct = vect
                    ' External centre of similitude: from the second centre, along the centre
                    ' line, by r2·d/(r1−r2). With r1=3, r2=1, d=4 it lies 2 beyond the second
                    ' centre and 6 from the first, and 6/2 = 3 = r1/r2. When r1<r2 the length is
                    ' negative, so the Longueur setter reverses the vector and the point falls on
                    ' the first circle's side. The 0.0001 test above keeps r1−r2 away from zero.
                    VRct.Longueur = (Crcl2.Rayon * Dstc) / (Crcl1.Rayon - Crcl2.Rayon)
                    Pc2.X = Crcl2.Centre.X + VRct.X
                    Pc2.Y = Crcl2.Centre.Y + VRct.Y
                    Pc2.Z = Crcl2.Centre.Z

                    'je veux donc faire un cercle par lequel passe cette droite
                    'donc la médiatrice de la corde entre les deux cercles
                    'puisque ses points sont à égale distance des deux cercles
                    'j'utilise la tangente passant par le centre de chaque cercle
                    'Drt sera la tangente passant par un point du cercle 1 
                    Crcl.Vecteur.X = (Pc2.X + Crcl1.Centre.X) / 2
                    Crcl.Vecteur.Y = (Pc2.Y + Crcl1.Centre.Y) / 2
                    Crcl.Vecteur.Z = Crcl2.Centre.Z
                    ' This circle has the segment from Pc2 to the first centre as its diameter.
                    ' Where it meets circle 1, the radius is perpendicular to the line from Pc2,
                    ' so that point is a tangent point.
                    Crcl.Rayon = DistPP(Pc2, Crcl.Centre.Coor)
                    Co = Intersect2Cercles(Crcl, Crcl1, Point1)

                    VRct = New Vecteur(Pc2, Co)
                    Vect = VRct
                    ' Scaling about Pc2 by r2/r1 maps the contact point on circle 1 onto the
                    ' contact point on circle 2 of the same tangent.
                    Pc1.X = Pc2.X + (Vect.X * Crcl2.Rayon / Crcl1.Rayon)
                    Pc1.Y = Pc2.Y + (Vect.Y * Crcl2.Rayon / Crcl1.Rayon)
                    Pc1.Z = Crcl2.Centre.Z


                    'Drt est la tangente au circle 1 par le point Co 
                    Drt.Pt0 = Co 'Drt passe par Co 
                    Drt.Pt1 = Pc1 'et par Pc1
                End If
            Else
                ' This is the same parallel offset, but it is kept in Co and Cn for the comparison
                ' below.
                If Abs(Crcl1.Rayon - Crcl2.Rayon) < 0.0001 Then
                    ' epaisseur trait de si petite épaisseur, les deux cercles sont 
                    ' tangent intérieurement à une tangente intérieure (ici une tangente commune)
                    Rct.Pt0 = Crcl1.Centre.Coor
                    Rct.Pt1 = Crcl2.Centre.Coor
                    Rct.u0 = 0
                    Rct.u1 = 1

                    prctc1pdw = ProjectPtDrt(Point1, Rct)
                    VRct.X = (Point1.X - prctc1pdw.X)
                    VRct.Y = (Point1.Y - prctc1pdw.Y)
                    VRct.Longueur = Crcl1.Rayon
                    Co.X = Crcl1.Centre.X + VRct.X
                    Co.Y = Crcl1.Centre.Y + VRct.Y
                    Co.Z = Crcl1.Centre.Z
                    Cn.X = Crcl2.Centre.X + VRct.X
                    Cn.Y = Crcl2.Centre.Y + VRct.Y
                    Cn.Z = Crcl2.Centre.Z
                Else
                    ' rayon différents les deux cercles sont 
                    ' tangent intérieurement à une tangente intérieure
                    'Drt2 est la droite qui passeraitpar le centre des deux cercles
                    'DrtRct est la droite qui passe par le centre des deux cercles
                    vect = New Vecteur(Crcl1.Centre, Crcl2.Centre)
                    VRct = vect
                    VRct.Longueur = (Crcl2.Rayon * Dstc) / (Crcl1.Rayon - Crcl2.Rayon)
                    Pc2.X = Crcl2.Centre.X + VRct.X
                    Pc2.Y = Crcl2.Centre.Y + VRct.Y
                    Pc2.Z = Crcl2.Centre.Z

                    'je veux donc faire un cercle par lequel passe cette droite
                    'donc la médiatrice de la corde entre les deux cercles
                    'puisque ses points sont à égale distance des deux cercles
                    'j'utilise la tangente passant par le cenrtre du cercle 1
                    'Drt sera la tangente passant par un point du cercle 1 
                    Crcl.Vecteur.X = (Pc2.X + Crcl1.Centre.X) / 2
                    Crcl.Vecteur.Y = (Pc2.Y + Crcl1.Centre.Y) / 2
                    Crcl.Vecteur.Z = Crcl1.Centre.Z
                    Crcl.Rayon = DistPP(Pc2, Crcl.Centre.Coor)
                    Co = Intersect2Cercles(Crcl, Crcl1, Point1)

                    VRct = New Vecteur(Pc2, Co)
                    Vect = VRct
                    Cn.X = Pc2.X + (Vect.X * Crcl2.Rayon / Crcl1.Rayon)
                    Cn.Y = Pc2.Y + (Vect.Y * Crcl2.Rayon / Crcl1.Rayon)
                    Cn.Z = Crcl2.Centre.Z

                End If
                'Drt2 est la droite qui passe par Pto par le centre du cercle1
                'DrtRct est la droite qui passe par le centre des deux cercles
                VRct = New Vecteur(Crcl1.Centre, Crcl2.Centre)
                Vect = VRct
                ' Internal centre of similitude, which lies between the centres at r2·d/(r1+r2)
                ' from the second one, hence the minus below. With r1=3, r2=1, d=8 it is 2 from
                ' the second centre and 6 from the first.
                VRct.Longueur = (Crcl2.Rayon * Dstc) / (Crcl1.Rayon + Crcl2.Rayon)
                Pc2.X = Crcl2.Centre.X - VRct.X
                Pc2.Y = Crcl2.Centre.Y - VRct.Y
                Pc2.Z = Crcl2.Centre.Z

                'je veux donc faire un cercle par lequel passe cette droite
                'donc la médiatrice de la corde entre les deux cercles
                'puisque ses points sont à égale distance des deux cercles
                'j'utilise la tangente passant par le cenrtre du cercle 1
                'Drt sera la tangente passant par un point du cercle 1 
                Crcl.Vecteur.X = (Pc2.X + Crcl1.Centre.X) / 2
                Crcl.Vecteur.Y = (Pc2.Y + Crcl1.Centre.Y) / 2
                Crcl.Vecteur.Z = Crcl2.Centre.Z
                Crcl.Rayon = DistPP(Pc2, Crcl.Centre.Coor)
                Cs = Intersect2Cercles(Crcl, Crcl1, Point1)

                VRct = New Vecteur(Pc2, Cs)
                vect2 = VRct
                ' The internal tangent crosses between the circles, so the second contact point is
                ' on the opposite side of Pc2, hence the minus sign.
                pc2pdw.X = Pc2.X - (vect2.X * Crcl2.Rayon / Crcl1.Rayon)
                pc2pdw.Y = Pc2.Y - (vect2.Y * Crcl2.Rayon / Crcl1.Rayon)
                pc2pdw.Z = Crcl2.Centre.Z

                ' Both an external and an internal tangent exist here. The pair of contact points
                ' with the smaller summed distance to the two pick points is kept.
                If DistPP(Point1, Co) + DistPP(point2, Cn) < _
                DistPP(Point1, Cs) + DistPP(point2, pc2pdw) Then
                    Drt.Pt0 = Co
                    Drt.Pt1 = Cn
                Else
                    Drt.Pt0 = Cs
                    Drt.Pt1 = pc2pdw
                End If

            End If
            ' This returns to the drawing system and is reached only when a tangent was built.
            Drt = Démonter(Drt, Dess1.Matrice)
        End If
        Return Drt
    End Function

    Function DrtTangCrcl(ByVal PTg As Coordonnées, ByVal Pcl As Coordonnées, ByVal Crcl As Cercle, ByVal Dess1 As Dessin) As Droite
        'les données doivent (désormais) être dans le système intrinsèque
        PTg = Déplace(PTg, Dess1.Matrice)
        Pcl = Déplace(Pcl, Dess1.Matrice)
        Crcl = Monter(Crcl, Dess1.Matrice)

        Dim Dw As Coordonnées
        Dim c2dw As Vecteur
        Dim Pcl2 As Cercle
        Dim Drt As Droite
        Dw = PTg
        c2dw = New Vecteur(Dw, Crcl.Centre.Coor)
        Pcl2 = New Cercle(0, 2 * PI)

        ' A point inside or on the circle leaves Drt unassigned, so a default Droite is returned
        ' without conversion.
        If DistPP(Dw, Crcl.Centre.Coor) <= Crcl.Rayon Then
            'le point est dans le cercle ou sur le cercle  il n'y a pas de solutions
        Else
            'le point e tla tangence sont à l'exterieur du cercle.
            'on forme donc le cercle 2 de longueur Rayon/2, et ce cercle coupe le cercle 1
            'en deux point le point de la tangente se trouve sur le cercle (1 ou 2)
            'si ce sont les points 1 et 2 on prend 1
            'si ce sont les points 3 et 4 on prend 4
            Pcl2.Vecteur.X = Dw.X + c2dw.X / 2
            Pcl2.Vecteur.Y = Dw.Y + c2dw.Y / 2
            Pcl2.Vecteur.Z = Crcl.Centre.Z
            ' Circle on the segment from the point to the centre as diameter; it meets the circle
            ' at the tangent points. For a point 5 from a centre with radius 3, this circle has
            ' radius 2.5 and the tangent points are 4 from the point.
            Pcl2.Rayon = c2dw.Longueur / 2

            'le cercle Pcl2 coupe le cercle crcl en doux points il suffit de 
            'choisir celui du bon quadrant, celui qui est homorphe au quadrant du point
            Drt = New Droite(0, 1)
            Drt.Pt0 = Intersect2Cercles(Pcl2, Crcl, Pcl) 'Drt passe par Co et par Dw="PTg"
            Drt.Pt1 = PTg 'Drt passe par Co et par Dw
            Drt = Démonter(Drt, Dess1.Matrice)
        End If
        Return Drt
    End Function

    Function CercleTangentDroiteCentre(ByVal Drt As Droite, ByVal Pt As Point3D, ByVal Dess1 As Dessin) As Cercle
        Dim C1 As Cercle
        ' ReDim gives C1 its own array and the loop copies the values, so changing the circle's
        ' matrix leaves the drawing's unchanged. Dess1.Matrice must be at least 3 by 3. Unlike the
        ' other routines, Pt and Drt are used without Monter or Déplace.
        ReDim C1.Matrice(2, 2)
        Dim i, j As Integer
        For i = 0 To 2
            For j = 0 To 2
                C1.Matrice(i, j) = Dess1.Matrice(i, j)
            Next
        Next
        Dim V As Vecteur
        V = New Vecteur(Pt.X, Pt.Y, Pt.Z)
        C1.Vecteur = V
        C1.Rayon = DistPD(Pt.Coor, Drt)
        Return C1
    End Function

    Function CercleTangent2droites(ByVal Drt1 As Droite, ByVal Pcl1 As Coordonnées, ByVal Drt2 As Droite, _
    ByVal Pcl2 As Coordonnées, ByVal Ray As Double, ByVal Ds1 As Dessin) As Cercle
        'les données doivent (désormais) être dans le système intrinsèque
        Drt1 = Monter(Drt1, Ds1.Matrice)
        Drt2 = Monter(Drt2, Ds1.Matrice)
        Pcl1 = Déplace(Pcl1, Ds1.Matrice)
        Pcl2 = Déplace(Pcl2, Ds1.Matrice)
        Dim Ao As Coordonnées
        Dim Crcl As Cercle
        Crcl = New Cercle(0, 2 * PI)
        Dim c1dws, c2dws As Coordonnées
        Dim D1, D2 As Droite
        Dim V1, V2 As Vecteur
        ' Each line is shifted by Ray toward the side where the other line's pick point lies. The
        ' shifted lines then meet at the centre of the circle of radius Ray. Only X and Y are
        ' shifted, and the shifted lines keep Z at zero.
        c1dws = ProjectPtDrt(Pcl2, Drt1)
        c2dws = ProjectPtDrt(Pcl1, Drt2)
        V1 = New Vecteur(c1dws, Pcl2)
        V2 = New Vecteur(c2dws, Pcl1)
        V1.Longueur = Ray
        V2.Longueur = Ray
        D1.Pt0.X = Drt1.Pt0.X + V1.X
        D1.Pt0.Y = Drt1.Pt0.Y + V1.Y
        D1.Pt1.X = Drt1.Pt1.X + V1.X
        D1.Pt1.Y = Drt1.Pt1.Y + V1.y
        D1.u0 = 0
        D1.u1 = 1
        D2.Pt0.X = Drt2.Pt0.X + V2.X
        D2.Pt0.Y = Drt2.Pt0.Y + V2.Y
        D2.Pt1.X = Drt2.Pt1.X + V2.X
        D2.Pt1.Y = Drt2.Pt1.Y + V2.Y
        D2.u0 = 0
        D2.u1 = 1
        Ao = Intersect2droites(D1, D2, Pcl1)

        Crcl.Rayon = DistPD(Ao, Drt1)
        Crcl.Vecteur.X = Ao.X
        Crcl.Vecteur.Y = Ao.Y
        ' The centre's Z comes from the drawing depth, not from the lines.
        Crcl.Vecteur.Z = Ds1.Profondeur
        Crcl = Démonter(Crcl, Ds1.Matrice)
        Return Crcl
    End Function

    Function CercleTangentdroiteCercle(ByVal Drt As Droite, ByVal DrtOù As Coordonnées, _
    ByVal Crcl As Cercle, ByVal CrclOù As Coordonnées, ByVal Ray As Double, _
    ByVal Ds1 As Dessin) As Cercle
        'raoûte l'intégration du dessin au système de coordonnées intrinsèque
        Drt = Monter(Drt, Ds1.Matrice)
        Crcl = Monter(Crcl, Ds1.Matrice)

        DrtOù = Déplace(DrtOù, Ds1.Matrice)
        CrclOù = Déplace(CrclOù, Ds1.Matrice)

        'construction du cercle Crcl3
        Dim Crcl3 As Cercle
        Dim signe As Integer
        Crcl3 = New Cercle(0, 2 * PI)
        Dim Ao, Cp As Coordonnées
        Dim Drt2 As Droite
        Drt2 = New Droite(0, 1)
        Dim Vdws As Vecteur
        Cp = ProjectPtDrt(CrclOù, Drt)
        Vdws = New Vecteur(Cp, CrclOù)
        Vdws.Longueur = Ray
        Drt2.Pt0.X = Drt.Pt0.X + Vdws.X
        Drt2.Pt0.Y = Drt.Pt0.Y + Vdws.Y
        Drt2.Pt1.X = Drt.Pt1.X + Vdws.X
        Drt2.Pt1.Y = Drt.Pt1.Y + Vdws.Y
        Dim Crcl2 As Cercle
        Crcl2 = New Cercle(0, 2 * PI)
        Crcl2.Vecteur = New Vecteur(Crcl.Centre.Coor.X, Crcl.Centre.Coor.Y, Crcl.Centre.Z)
        ' The sign is +1 when the line's pick point lies outside the circle, giving external
        ' contact on a concentric circle of radius r+Ray. It is −1 inside, giving r−Ray, and 0 on
        ' the circle, leaving radius r. With r=10 and Ray=2 the radius is 12 or 8.
        signe = Math.Sign(DistPP(DrtOù, Crcl.Centre.Coor) - Crcl.Rayon)
        Crcl2.Rayon = Crcl.Rayon + Ray * signe
        Ao = IntersectDroiteCercle(Drt2, Crcl2, DrtOù)
        Crcl3.Rayon = DistPD(Ao, Drt)
        Crcl3.Vecteur.X = Ao.X
        Crcl3.Vecteur.Y = Ao.Y
        Crcl3.Vecteur.Z = Ao.Z
        Crcl3 = Démonter(Crcl3, Ds1.Matrice)

        Return Crcl3
    End Function

    Function CercleTangent2Cercles(ByVal Crcl1 As Cercle, ByVal Où1 As Coordonnées, ByVal Crcl2 As Cercle, _
    ByVal Où2 As Coordonnées, ByVal Ray As Double, ByVal Ds1 As Dessin) As Cercle


        Dim Crcl3, CrclA, CrclB As Cercle
        Dim Ao, Co As Coordonnées

        'raoûte l'intégration du dessin au système de coordonnées intrinsèque
        Crcl1 = Monter(Crcl1, Ds1.Matrice)
        Crcl2 = Monter(Crcl2, Ds1.Matrice)

        Où1 = Déplace(Où1, Ds1.Matrice)
        Où2 = Déplace(Où2, Ds1.Matrice)

        'construction du cercle Crcl3
        Crcl3 = New Cercle(0, 2 * PI)

        CrclA = New Cercle(0, 2 * PI)
        CrclB = New Cercle(0, 2 * PI)

        CrclA.Vecteur = New Vecteur(Crcl1.Centre.X, Crcl1.Centre.Y, Crcl1.Centre.Z)
        CrclB.Vecteur = New Vecteur(Crcl2.Centre.X, Crcl2.Centre.Y, Crcl2.Centre.Z)
        ' Each circle grows or shrinks by Ray depending on whether the other circle's pick point
        ' lies outside or inside it. The centre sought lies on both resulting circles.
        CrclA.Rayon = Crcl1.Rayon + Ray * Sign(DistPP(Où2, Crcl1.Centre.Coor) - Crcl1.Rayon)
        ' A zero or negative radius, as when Ray is not smaller than the radius for internal
        ' contact, returns the blank circle without conversion.
        CrclB.Rayon = Crcl2.Rayon + Ray * Sign(DistPP(Où1, Crcl2.Centre.Coor) - Crcl2.Rayon)

        'vérification physique de la position des cercles
        If CrclA.Rayon <= 0 Or CrclB.Rayon <= 0 Then Return Crcl3

        'intersection des cercles fictifs
        Ao = Milieu(Où1, Où2)
        Co = Intersect2Cercles(CrclA, CrclB, Ao)
        ' A result equal to the hint point is taken as no intersection, and the blank circle is
        ' returned.
        If Ao.X = Co.X And Ao.Y = Co.Y And Ao.Z = Co.Z Then Return Crcl3

        Crcl3.Vecteur = New Vecteur(Co.X, Co.Y, Co.Z)
        Crcl3.Rayon = Ray

        'écrit les coordonnées dans le système de coordonnées
        'du dessin   i.e:  inverse de la méthode 'monter'
        Crcl3 = Démonter(Crcl3, Ds1.Matrice)

        Return Crcl3
    End Function

    Function Milieu(ByVal Coor1 As Coordonnées, ByVal Coor2 As Coordonnées) As Coordonnées
        Milieu.X = (Coor1.X + Coor2.X) / 2
        Milieu.Y = (Coor1.Y + Coor2.Y) / 2
        Milieu.Z = (Coor1.Z + Coor2.Z) / 2
    End Function

    Function CercleTangent3droites(ByVal Drt1 As Droite, ByVal Où1 As Coordonnées, ByVal Drt2 As Droite, _
    ByVal Où2 As Coordonnées, ByVal Drt3 As Droite, ByVal Où3 As Coordonnées, ByVal Ds1 As Dessin) As Cercle


        Dim Co As Coordonnées
        Dim Crcl As Cercle
        Dim Drt4, Drt5 As Droite

        'raoûte l'intégration du dessin au système de coordonnées intrinsèque
        Drt1 = Monter(Drt1, Ds1.Matrice)
        Drt2 = Monter(Drt2, Ds1.Matrice)
        Drt3 = Monter(Drt3, Ds1.Matrice)

        Où1 = Déplace(Où1, Ds1.Matrice)
        Où2 = Déplace(Où2, Ds1.Matrice)
        Où3 = Déplace(Où3, Ds1.Matrice)

        'construction du cercle Crcl
        Crcl = New Cercle(0, 2 * PI)

        ' The centre is equidistant from the three lines, so it lies where two bisectors meet. Où2
        ' belongs to both bisectors and serves as the hint.
        Drt4 = Bissectrice(Drt1, Où1, Drt2, Où2)
        Drt5 = Bissectrice(Drt2, Où2, Drt3, Où3)
        Co = New Coordonnées
        Co = Intersect2droites(Drt4, Drt5, Où2)

        Crcl.Vecteur = New Vecteur(Co.X, Co.Y, Ds1.Profondeur)
        ' The radius is measured to Drt1 only, relying on the centre being equidistant from all
        ' three lines.
        Crcl.Rayon = DistPD(Crcl.Centre.Coor, Drt1)

        'écrit les coordonnées dans le système de coordonnées
        'du dessin   i.e:  inverse de la méthode 'monter'
        Crcl = Démonter(Crcl, Ds1.Matrice)

        Return Crcl
    End Function
    Function Bissectrice(ByVal drt1 As Droite, ByVal Où1 As Coordonnées, ByVal Drt2 As Droite, _
    ByVal Où2 As Coordonnées) As Droite
        Dim Ao As Coordonnées
        Ao = Intersect2droites(drt1, Drt2, Où1)
        Dim V1, V2 As Vecteur
        V1 = New Vecteur(Ao, Où1)
        V2 = New Vecteur(Ao, Où2)
        ' Giving both vectors the same length makes their sum the diagonal of a rhombus, which
        ' halves the angle between the picks. The sum of the lengths is nonzero unless both are
        ' zero; lengths 3 and 4 both become 7.
        V1.Longueur = V1.Longueur + V2.Longueur
        ' This reads V1's new length, so it must come after the line above. If Où1 equals Ao, V1
        ' stays zero, V2 is then set to zero, and the bisector collapses to a point.
        V2.Longueur = V1.Longueur
        Bissectrice.Pt0 = Ao
        Bissectrice.Pt1.X = Ao.X + V1.X + V2.X
        Bissectrice.Pt1.Y = Ao.Y + V1.Y + V2.Y
        Bissectrice.Pt1.Z = Ao.Z + V1.Z + V2.Z
    End Function

#End Region

#Region "Structures de base de modélisations : Point3D, Vecteurs, Sphères, plans"

    Structure Coordonnées
        Dim X As Double
        Dim Y As Double
        Dim Z As Double
        ''' <summary>
        ''' The arguments go through CDbl, so anything convertible to Double is accepted and
        ''' anything else throws InvalidCastException.
        ''' </summary>
        Sub New(ByVal abscisse As Object, ByVal Ordonnée As Object, ByVal Cote As Object)
            X = CDbl(abscisse)
            Y = CDbl(Ordonnée)
            Z = CDbl(Cote)
        End Sub
    End Structure
    Structure Point3D
        Dim Coor As Coordonnées
        Dim Couleur As System.Drawing.Color
        Dim Style As Single()
        Dim Visible As Boolean
        Public Property X() As Double
            Get
                Return Coor.X
            End Get
            Set(ByVal Value As Double)
                Coor.X = Value
            End Set
        End Property
        Public Property Y() As Double
            Get
                Return Coor.Y
            End Get
            Set(ByVal Value As Double)
                Coor.Y = Value
            End Set
        End Property
        Public Property Z() As Double
            Get
                Return Coor.Z
            End Get
            Set(ByVal Value As Double)
                Coor.Z = Value
            End Set
        End Property
        Sub New(ByVal Abscisse As Double, ByVal Ordonnée As Double, ByVal Cote As Double)
            X = Abscisse
            Y = Ordonnée
            Z = Cote
            Couleur = CouleurParDéfaut
            Visible = True
        End Sub
        Sub New(ByVal Coordonnées As Coordonnées)
            Coor = Coordonnées
            Couleur = CouleurParDéfaut
            Visible = True
        End Sub
    End Structure
    Structure Vecteur
        Dim X As Double
        Dim Y As Double
        Dim Z As Double
        Property Longueur() As Double
            Get
                Return Math.Sqrt(X ^ 2 + Y ^ 2 + Z ^ 2)
            End Get
            Set(ByVal Value As Double)
                Dim L As Double = Math.Sqrt(X ^ 2 + Y ^ 2 + Z ^ 2)
                ' A zero vector stays zero rather than dividing by zero. A negative value reverses
                ' the direction.
                If L = 0 Then Exit Property
                X = X * Value / L
                Y = Y * Value / L
                Z = Z * Value / L
            End Set
        End Property
        Sub New(ByVal Origine As Point3D, ByVal Extrémité As Point3D)
            X = Extrémité.X - Origine.X
            Y = Extrémité.Y - Origine.Y
            Z = Extrémité.Z - Origine.Z
        End Sub
        Sub New(ByVal Origine As Coordonnées, ByVal Extrémité As Coordonnées)
            X = Extrémité.X - Origine.X
            Y = Extrémité.Y - Origine.Y
            Z = Extrémité.Z - Origine.Z
        End Sub
        Sub New(ByVal V1 As Vecteur, ByVal V2 As Vecteur)
            X = V1.X + V2.X
            Y = V1.Y + V2.Y
            Z = V1.Z + V2.Z
        End Sub
        Sub New(ByVal Vx As Double, ByVal Vy As Double, ByVal Vz As Double)
            X = Vx : Y = Vy : Z = Vz
        End Sub
    End Structure
    Partial Structure Plan
        Dim Style As Single()
    End Structure

#End Region


End Module
