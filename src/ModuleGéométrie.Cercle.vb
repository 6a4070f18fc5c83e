Option Strict Off
Option Explicit On
Imports System.Math
Imports VB = Microsoft.VisualBasic
Partial Module ModuleGéométrie
    Partial Public Structure Surface
        ''' <summary>Le domaine est normalisé et va de (0,0) à (1,1)</summary>
        Public ReadOnly Property IsoV(ByVal v As Double) As CourbeLT
            Get
                Dim Srf As New Surface(New VB.Collection)
                Dim Num As Integer
                ' Integer conversion rounds to even, so an upper bound of 20 gives 10 curves and 5
                ' gives 2. Num is at least 2, or u becomes 0/0 (a surface of straight generatrices
                ' has an upper bound of 1).
                Num = UBound(Trame, 1) / 2
                If Num < 2 Then Num = 2
                Dim n As Integer
                For n = 1 To Num
                    Dim u As Double
                    u = (n - 1) / (Num - 1)
                    ' Samples Num curves at evenly spaced u from 0 to 1 and uses them as
                    ' generators of a new surface. Reading that surface at v gives the curve
                    ' across them.
                    Srf.Génératrices.Add(Me(u))
                Next n
                Return Srf(v)
            End Get
        End Property
        Public ReadOnly Property UVPoint(ByVal Pt As Coordonnées) As VB.Collection
            Get
                Dim Dis, MinDis As Double
                ' A point farther than 10^7 from every node leaves the result at (0,0).
                MinDis = 10 ^ 7
                Dim UVPt As New VB.Collection
                Dim u, v As Integer
                Dim uc, vc As Double
                For u = 0 To UBound(Trame, 1)
                    For v = 0 To UBound(Trame, 2)
                        Dis = DistPP(Pt, Trame(u, v))
                        If Dis < MinDis Then
                            MinDis = Dis
                            ' Node indices are divided by the upper bounds. Example: node (5,10)
                            ' of an 11 by 21 grid gives (0.5, 0.5).
                            uc = u / UBound(Trame)
                            vc = v / UBound(Trame, 2)
                        End If
                    Next v
                Next u
                ' The collection is 1-based, with u at index 1 and v at index 2.
                UVPt.Add(uc)
                UVPt.Add(vc)
                Return UVPt
            End Get
        End Property
        ''' <summary>Le domaine est normalisé et va de (0,0) à (1,1)</summary>
        Public ReadOnly Property PointUV(ByVal u As Double, ByVal v As Double) As Coordonnées
            Get
                Return Me(u)(v)
            End Get
        End Property
        Public Property Couleur() As Color
            Get
                ' The getter returns only the iso colour. The setter assigns both colours.
                Return CouleurIsos
            End Get
            Set(ByVal value As Color)
                CouleurContours = value
                CouleurIsos = value
            End Set
        End Property
    End Structure
    Public Structure Cercle
        Dim Points As VB.Collection
        Public Rayon As Double
        Public Alpha0, Alpha1 As Double
        Dim Matrice(,) As Double
        Public Vecteur As Vecteur      ' Vecteur depuis l'origine à Centre
        Public Visible As Boolean
        Public Couleur As Color
        Public Largeur As Single
        Public Style() As Single
        Sub New(ByVal Ori As Double, ByVal Ext As Double)
            ' Cette procédure crée un nouvel objet cercle unitaire
            ' Centré sur l'origine, dans le plan (x,y).
            ' l'angle d'Origine est Ori, et l'angle d' Extrémité est Ext
            ' La matrice de passage est M33 (1,0,0)(0,1,0)(0,0,1)
            ' et le vecteur de passage [O]V est nul.
            Alpha0 = Ori
            Alpha1 = Ext
            ReDim Matrice(2, 2)
            Matrice(0, 0) = 1
            Matrice(1, 1) = 1
            Matrice(2, 2) = 1
            Vecteur = New Vecteur(0, 0, 0)
            Visible = False
            Couleur = CouleurParDéfaut
            Largeur = 1
            Style = StyleContinu
        End Sub
        Sub New(ByVal Drt As Droite, ByVal Pt As Point3D, Optional ByVal Ray As Double = 0)
            ' Cette procédure crée un nouvel objet cercle par passage par un point Pt (appartenanant à la droite Drt)
            ' le centre du cercle est le pied de la perpendiculaire
            ' le rayon est Ray si ce terme est présent, ou la distance
            ' l'angle d'Origine est 0, l'angle d' Extrémité est 2Pi
            Dim Ptt As Coordonnées
            Dim Dirx, Dirz, Diry As Vecteur
            Dirz = New Vecteur(Drt.Pt0, Drt.Pt1)
            Dirz.Longueur = 1
            ' Picks a helper axis far from the line direction so that the cross product below
            ' cannot vanish. When two components tie, the X axis is used.
            If Abs(Dirz.X) > Abs(Dirz.Y) And Abs(Dirz.X) > Abs(Dirz.Z) Then Diry = New Vecteur(0, 1, 0) : Dirx = Diry : GoTo XY ' On choisit un vecteur non colinéaire à (Pt0,Pt1)
            If Abs(Dirz.Y) > Abs(Dirz.X) And Abs(Dirz.Y) > Abs(Dirz.Z) Then Dirx = New Vecteur(0, 0, 1) : Diry = Dirx : GoTo XY
            Dirx = New Vecteur(1, 0, 0) : Diry = Dirx
XY:         Dirx = ProdVect(Dirz, Diry) : Dirx.Longueur = 1  ' On obtient un vecteur ortho à Drt
            ' Dirz and Dirx are unit length and orthogonal, so this product is already unit length
            ' and needs no rescaling.
            Diry = ProdVect(Dirx, Dirz)                      ' ainsi qu'un vecteur ortho à Drt et Dirx
            ReDim Matrice(2, 2)
            Matrice(0, 0) = Dirx.X : Matrice(0, 1) = Dirx.Y : Matrice(0, 2) = Dirx.Z
            Matrice(1, 0) = Diry.X : Matrice(1, 1) = Diry.Y : Matrice(1, 2) = Diry.Z
            Matrice(2, 0) = Dirz.X : Matrice(2, 1) = Dirz.Y : Matrice(2, 2) = Dirz.Z
            ' A radius of 0 means "use the distance from Pt to the line", so a zero radius cannot
            ' be requested.
            If Ray = 0 Then Rayon = DistPD(Pt.Coor, Drt) Else Rayon = Ray
            Alpha0 = 0 : Alpha1 = 2 * Pi
            Ptt = ProjectPtDrt(Pt.Coor, Drt)
            Vecteur.X = Ptt.X : Vecteur.Y = Ptt.Y : Vecteur.Z = Ptt.Z
            Valider()
            Visible = True
            Couleur = CouleurParDéfaut
            Largeur = 1
            Style = StyleContinu
        End Sub
        Sub New(ByVal Pt1 As Point3D, ByVal Pt2 As Point3D, ByVal Pt3 As Point3D)
            ' Cette procédure crée un nouvel objet cercle par passage par 3 points
            ' Si les trois points sont alignés, Rayon=0
            ' Si les trois points sont distincts, le centre du cercle est l'intersection des médiatrices
            Dim Md1, Md2 As Coordonnées
            Md1.X = (Pt1.X + Pt2.X) / 2
            Md1.Y = (Pt1.Y + Pt2.Y) / 2
            Md1.Z = (Pt1.Z + Pt2.Z) / 2
            Md2.X = (Pt1.X + Pt3.X) / 2
            Md2.Y = (Pt1.Y + Pt3.Y) / 2
            Md2.Z = (Pt1.Z + Pt3.Z) / 2
            Dim Dir1, Dir2 As Vecteur
            Dir1 = New Vecteur(Pt1, Pt2)
            Dir2 = New Vecteur(Pt1, Pt3)
            If Dir1.Longueur = 0 Or Dir2.Longueur = 0 Then GoTo Confondus
            Dim n1, n2, n3 As Plan
            Dim P3 As Point3D
            n1 = New Plan(Md1, Dir1) ' n1 passe par le milieu de Pt1Pt2 et lui est normal
            n2 = New Plan(Md2, Dir2)
            n3 = New Plan(Pt1.Coor, Pt2.Coor, Pt3.Coor)
            P3 = Int3Pl(n1, n2, n3)
            ' Int3Pl gives no single point when the three points are aligned, since their plane is
            ' then undefined.
            If Not P3.Visible Then GoTo Aligné ' P3 est le centre du cercle passant par Pt1, Pt2 et Pt3
            Vecteur.X = P3.X : Vecteur.Y = P3.Y : Vecteur.Z = P3.Z
            Matrice = n3.Matrice ' Le nouveau repère est identique à celui du plan (Pt1,Pt2,Pt3)
            Rayon = DistPP(P3.Coor, Pt2.Coor)
            Alpha0 = 0 : Alpha1 = 2 * Pi
            Valider()
            Visible = False
            Couleur = CouleurParDéfaut
            Largeur = 1
            Style = StyleContinu
            ' Keeps the success path from running into the error labels. On both error paths Rayon
            ' is 0 and Matrice and Points stay unset.
            Exit Sub

Aligné:     MsgBox("Points alignés", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "ATTENTION")
            Rayon = 0
            Exit Sub
Confondus:  MsgBox("Il faut 3 points distincts ", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "ATTENTION")
            Rayon = 0
        End Sub
        Public Sub Valider(Optional ByVal Np As Integer = 36)
            ' Cette procédure vérifie les bornes et calcule l'ensemble des points entre Alpha0 et Alpha1
            ' Il y aura Np portions. S'il n'y a pas de cercle, Points =rien
            ' Il y a donc Np+1 Points si Visible =vrai 
            If Rayon = 0 Then Exit Sub
            Dim Alpha, DevAlpha As Double
            Dim u As Coordonnées
            ' Equal angles mean a full turn.
            If Alpha1 = Alpha0 Then Alpha1 = Alpha0 + 2 * Pi
            ' Only one turn is removed, and only when the span exceeds 2*Pi by more than 1e-6.
            If Alpha1 - Alpha0 > 2 * Pi + 0.000001 Then Alpha1 = Alpha1 - 2 * Pi
            If Alpha0 - Alpha1 > 2 * Pi + 0.000001 Then Alpha0 = Alpha0 - 2 * Pi
            If Alpha0 > 2 * Pi And Alpha1 > 2 * Pi Then Alpha0 = Alpha0 - 2 * Pi : Alpha1 = Alpha1 - 2 * Pi
            If Alpha0 < -2 * Pi And Alpha1 < -2 * Pi Then Alpha0 = Alpha0 + 2 * Pi : Alpha1 = Alpha1 + 2 * Pi
            DevAlpha = Pi / Np
            If Alpha0 > Alpha1 Then DevAlpha = -DevAlpha
            Points = New VB.Collection
            For Alpha = Alpha0 To Alpha1 - DevAlpha / 2 Step DevAlpha
                u.X = Rayon * Cos(Alpha) : u.Y = Rayon * Sin(Alpha) : u.Z = 0
                u = Déplace(u, Matrice, Vecteur)
                Points.Add(u)
            Next Alpha
            u.X = Rayon * Cos(Alpha1) : u.Y = Rayon * Sin(Alpha1) : u.Z = 0
            u = Déplace(u, Matrice, Vecteur)
            Points.Add(u)
        End Sub
        Public ReadOnly Property Intervalles() As Integer
            Get
                ' Integer result under Option Strict Off. A full turn with the default Np has 73
                ' points, which gives 36.
                Return (Points.Count - 1) / 2
            End Get
        End Property
        Public ReadOnly Property Plan() As Plan
            Get
                Dim P3 As Point3D
                Dim V As Vecteur
                V = New Vecteur(Matrice(2, 0), Matrice(2, 1), Matrice(2, 2))
                P3 = New Point3D(Me.Vecteur.X, Me.Vecteur.Y, Me.Vecteur.Z)
                Plan = New Plan(P3.Coor, V)
            End Get
        End Property
        Public ReadOnly Property Centre() As Point3D
            Get
                Centre = New Point3D(Vecteur.X, Vecteur.Y, Vecteur.Z)
                Centre.Couleur = Color.Black
                Centre.Visible = True
            End Get
        End Property
        Default Public ReadOnly Property AlphaPoint(ByVal Pt As Coordonnées) As Double
            Get
                ' Cette fonction donne la valeur de l'angle Alpha, pour que Replace(Pt) soit le cercle
                ' le résultat est bien sûr compris entre 0 et 2*Pi
                Dim Pts As Coordonnées
                Dim X, R, Beta As Double
                Pts = Replace(Pt, Me.Matrice, Vecteur)
                R = Sqrt(Pts.X ^ 2 + Pts.Y ^ 2)
                If R <> 0 Then
                    ' Acos gives 0 to Pi, and the sign of Y extends this to (-Pi, Pi]. A point on
                    ' the axis gives 0.
                    Beta = System.Math.Acos(Pts.X / R)
                    If Pts.Y < 0 Then Beta = -Beta
                Else
                    Beta = 0
                End If
                X = Beta
                Do While Beta > Alpha0 And Beta > Alpha1
                    Beta = Beta - 2 * Pi
                Loop
                Do While Beta < Alpha0 And Beta < Alpha1
                    Beta = Beta + 2 * Pi
                Loop
                If Beta > Alpha0 And Beta > Alpha1 Then Beta = X
                Return Beta
            End Get
        End Property
        Public ReadOnly Property PointAlpha(ByVal Alpha As Double) As Coordonnées
            Get
                Dim Pts As Coordonnées
                Pts.X = Me.Rayon * System.Math.Cos(Alpha)
                Pts.Y = Me.Rayon * System.Math.Sin(Alpha)
                Pts.Z = 0
                Pts = Déplace(Pts, Me.Matrice, Me.Vecteur)
                Return Pts
            End Get
        End Property
        Public ReadOnly Property Longueur() As Double
            Get
                ' Example: R = 2 over Pi/2 gives Pi.
                Return Abs(Rayon * (Alpha1 - Alpha0))
            End Get
        End Property
        Public ReadOnly Property PointU(ByVal u As Double) As Coordonnées
            Get
                Dim Alpha As Double
                ' Linear in angle: u = 0 gives Alpha0 and u = 1 gives Alpha1.
                Alpha = Alpha0 + (Alpha1 - Alpha0) * u
                Return Me.PointAlpha(Alpha)
            End Get
        End Property
        Public ReadOnly Property ProjPoint(ByVal Pt As Coordonnées) As Coordonnées
            Get
                ' Cette fonction projette orthogonalement le point Pt sur le cercle et le renvoie
                Dim u, v As Coordonnées
                u = Replace(Pt, Me.Matrice, Vecteur)
                Dim X As Vecteur
                X = New Vecteur(u.X, u.Y, 0)
                ' Drops the local height and scales the radial direction to the radius.
                X.Longueur = Rayon
                v = New Coordonnées(X.X, X.Y, X.Z)
                u = v
                Return Déplace(u, Matrice, Vecteur)
            End Get
        End Property
        Public ReadOnly Property Parallèle(ByVal Distance As Double, ByVal Où As Coordonnées, ByVal Dess1 As Dessin) As Cercle
            Get
                ' Fonction qui donne une courbe 'cercle' parallèle à l'actuelle, orientée vers Où
                ' à une distance Distance (au choix de l'utilisateur).
                Dim Sens As Integer
                ' On cherche de quel côté (dedans, dehors) placer cette courbe
                Sens = Sign(DistPP(Où, Centre.Coor) - Rayon)
                Dim c As New Cercle(Alpha0, Alpha1)
                Parallèle = c
                ' Arrays are assigned by reference, so the parallel circle shares the same Matrice
                ' and Style arrays as this one.
                Parallèle.Matrice = Matrice
                Parallèle.Rayon = Rayon + Distance * Sens
                Parallèle.Vecteur = Vecteur
                Parallèle.Couleur = Couleur
                Parallèle.Largeur = Largeur
                Parallèle.Style = Style
                Parallèle.Visible = True
                Parallèle.Valider()
            End Get
        End Property
        Public ReadOnly Property MontageRapide(ByVal Mat(,) As Double, Optional ByVal Vect As Vecteur = Nothing) As Cercle
            Get
                ' En entrée, on donne la matrice de passage et le vecteur de décalage
                Dim Pt As Coordonnées
                Dim Centre As Vecteur
                ' L'objet Cercle porte deja la matrice et le vecteur de déplacement
                ' on veut calculer le NOUVEAU vecteur de deplacement
                Dim c As New Cercle(Alpha0, Alpha1)
                MontageRapide = c
                ProdMat(MontageRapide.Matrice, Matrice, Mat)
                ' A mirror in Mat makes the combined frame reversed. Negating both angles and the
                ' second row of the frame gives back the same points, since R·cos(-a)·x +
                ' R·sin(-a)·(-y) = R·cos(a)·x + R·sin(a)·y, and the frame is direct again.
                If Déterminant(MontageRapide.Matrice) < 0 Then MontageRapide.Alpha0 = -MontageRapide.Alpha0 : MontageRapide.Alpha1 = -MontageRapide.Alpha1 : MontageRapide.Matrice(1, 0) = -MontageRapide.Matrice(1, 0) : MontageRapide.Matrice(1, 1) = -MontageRapide.Matrice(1, 1) : MontageRapide.Matrice(1, 2) = -MontageRapide.Matrice(1, 2)
                Pt = New Coordonnées(Me.Vecteur.X, Me.Vecteur.Y, Me.Vecteur.Z)
                Pt = Déplace(Pt, Mat, Vect)
                Centre = New Vecteur(Pt.X, Pt.Y, Pt.Z)
                MontageRapide.Vecteur = Centre
                MontageRapide.Rayon = Rayon
                ' The same angle normalisation as in Valider.
                If MontageRapide.Alpha1 = MontageRapide.Alpha0 Then MontageRapide.Alpha1 = MontageRapide.Alpha0 + 2 * Pi
                If MontageRapide.Alpha1 - MontageRapide.Alpha0 > 2 * Pi + 0.000001 Then MontageRapide.Alpha1 = MontageRapide.Alpha1 - 2 * Pi
                If MontageRapide.Alpha0 - MontageRapide.Alpha1 > 2 * Pi + 0.000001 Then MontageRapide.Alpha0 = MontageRapide.Alpha0 - 2 * Pi
                If MontageRapide.Alpha0 > 2 * Pi And MontageRapide.Alpha1 > 2 * Pi Then MontageRapide.Alpha0 = MontageRapide.Alpha0 - 2 * Pi : MontageRapide.Alpha1 = MontageRapide.Alpha1 - 2 * Pi
                If MontageRapide.Alpha0 < -2 * Pi And MontageRapide.Alpha1 < -2 * Pi Then MontageRapide.Alpha0 = MontageRapide.Alpha0 + 2 * Pi : MontageRapide.Alpha1 = MontageRapide.Alpha1 + 2 * Pi
                ' Points gets only two entries, the start and a quarter turn later, and Valider is
                ' not called.
                MontageRapide.Points = New VB.Collection
                MontageRapide.Points.Add(MontageRapide.PointAlpha(MontageRapide.Alpha0))
                MontageRapide.Points.Add(MontageRapide.PointAlpha(MontageRapide.Alpha0 + Pi / 2))
            End Get
        End Property
        Public Sub limiter(ByVal Limite As Coordonnées, ByVal Où As Coordonnées, Optional ByVal Reste As Boolean = False)
            ' Cette fonction limite le Cercle C passant par le point Où
            ' A partir du point P. Le Reste est coupé si vrai. 
            Dim Alpha, Beta As Double
            Beta = Me.AlphaPoint(Où)
            Alpha = Me.AlphaPoint(Limite)
            If Reste = True Then
                ' These tests run one after another, so a later test sees the bounds already
                ' changed by an earlier one. With Reste True the end away from Où is kept. With
                ' False the part containing Où is kept.
                If Alpha > Alpha0 And Alpha < Beta Then Alpha1 = Alpha
                If Alpha < Alpha0 And Alpha > Beta Then Alpha1 = Alpha
                If Alpha < Alpha1 And Alpha > Beta Then Alpha0 = Alpha
                If Alpha > Alpha1 And Alpha < Beta Then Alpha0 = Alpha
            Else
                If Alpha > Alpha0 And Alpha < Beta Then Alpha0 = Alpha
                If Alpha < Alpha0 And Alpha > Beta Then Alpha0 = Alpha
                If Alpha < Alpha1 And Alpha > Beta Then Alpha1 = Alpha
                If Alpha > Alpha1 And Alpha < Beta Then Alpha1 = Alpha
            End If
            ' The limit lies outside the arc, so the arc is extended to it from the nearer end.
            ' The added or removed 2*Pi keeps the arc running in its original direction.
            If Alpha > Alpha0 And Alpha > Alpha1 Or Alpha < Alpha0 And Alpha < Alpha1 Then
                If DistPP(PointAlpha(Alpha0), Limite) < DistPP(PointAlpha(Alpha1), Limite) Then
                    If Alpha1 > Alpha0 Then
                        If Alpha < Alpha0 Then Alpha0 = Alpha Else Alpha0 = Alpha - 2 * Pi
                    Else
                        If Alpha > Alpha0 Then Alpha0 = Alpha Else Alpha0 = Alpha + 2 * Pi
                    End If
                Else
                    If Alpha1 > Alpha0 Then
                        If Alpha > Alpha1 Then Alpha1 = Alpha Else Alpha1 = Alpha + 2 * Pi
                    Else
                        If Alpha < Alpha1 Then Alpha1 = Alpha Else Alpha1 = Alpha - 2 * Pi
                    End If
                End If
            End If
            Valider()
        End Sub
    End Structure
    Public Structure Déplacement
        Public Matrice(,) As Double
        Public Vecteur As Vecteur  ' Vecteur depuis l'origine à Centre
        Public Nom As String       ' NomChamp si chargé de la BDD ou code choisi par l'utilisateur
        Public Typ As String       ' Type de paramètres, chargé de la BDD ou choisi par l'utilisateur
        Sub New(ByVal Homothétie As Double, ByVal Centre As Coordonnées)
            ' Cette procédure donne les paramètres de l'homothétie de rapport Homothétie et de centre Centre
            ReDim Matrice(2, 2)
            Matrice(0, 0) = Homothétie
            Matrice(1, 1) = Homothétie
            Matrice(2, 2) = Homothétie
            ' Vecteur = C - k·C, so P·k + Vecteur = C + k·(P - C) and the centre stays fixed.
            ' Example: with k = 2 and C = (1,0,0), the point (2,0,0) goes to (3,0,0).
            Vecteur = New Vecteur(Centre.X - Centre.X * Homothétie, Centre.Y - Homothétie * Centre.Y, Centre.Z - Homothétie * Centre.Z)
        End Sub
        Sub New(ByVal Drt As Droite, ByVal Angle As Double)
            ' Cette procédure construit une rotation
            Dim RotY(,) As Double
            Dim P0 As Coordonnées
            Dim M1(,), MI(2, 2) As Double
            Dim Mrot(2, 2) As Double
            ReDim Matrice(2, 2)
            Vecteur = New Vecteur()
            Dim Dirx, Dirz, Diry As Vecteur
            Dirz = New Vecteur(Drt.Pt0, Drt.Pt1)
            Dirz.Longueur = 1
            If Abs(Dirz.X) > Abs(Dirz.Y) And Abs(Dirz.X) > Abs(Dirz.Z) Then Diry = New Vecteur(0, 1, 0) : Dirx = Diry : GoTo XY ' On choisit un vecteur non colinéaire à (Pt0,Pt1)
            If Abs(Dirz.Y) > Abs(Dirz.X) And Abs(Dirz.Y) > Abs(Dirz.Z) Then Dirx = New Vecteur(0, 0, 1) : Diry = Dirx : GoTo XY
            Dirx = New Vecteur(1, 0, 0) : Diry = Dirx
XY:         Dirx = ProdVect(Dirz, Diry) : Dirx.Longueur = 1  ' On obtient un vecteur ortho à Drt
            Diry = ProdVect(Dirx, Dirz)
            ReDim M1(2, 2)
            M1(0, 0) = Dirx.X : M1(0, 1) = Dirx.Y : M1(0, 2) = Dirx.Z
            M1(1, 0) = Diry.X : M1(1, 1) = Diry.Y : M1(1, 2) = Diry.Z
            M1(2, 0) = Dirz.X : M1(2, 1) = Dirz.Y : M1(2, 2) = Dirz.Z
            ReDim RotY(2, 2)
            RotY(0, 0) = Cos(Angle) : RotY(0, 1) = -Sin(Angle)
            RotY(1, 0) = Sin(Angle) : RotY(1, 1) = Cos(Angle)
            RotY(2, 2) = 1
            Inverse(M1, MI)
            ' Goes into the local frame, turns about its third axis, which is the line direction,
            ' and comes back.
            ProdMat(Mrot, MI, RotY)
            ProdMat(Matrice, Mrot, M1)
            P0 = New Coordonnées(Drt.Pt0.X, Drt.Pt0.Y, Drt.Pt0.Z)
            ' Each component is the row vector P0 times one column of Matrice. So Vecteur = P0 -
            ' P0·Matrice, which leaves Drt.Pt0 fixed when a point is moved as P·Matrice + Vecteur.
            Vecteur.X = P0.X * Matrice(0, 0) + P0.Y * Matrice(1, 0) + P0.Z * Matrice(2, 0)
            Vecteur.X = P0.X - Vecteur.X
            Vecteur.Y = P0.X * Matrice(0, 1) + P0.Y * Matrice(1, 1) + P0.Z * Matrice(2, 1)
            Vecteur.Y = P0.Y - Vecteur.Y
            Vecteur.Z = P0.X * Matrice(0, 2) + P0.Y * Matrice(1, 2) + P0.Z * Matrice(2, 2)
            Vecteur.Z = P0.Z - Vecteur.Z
        End Sub
        Sub New(ByVal Pln As Plan)
            ' Cette procédure construit la symétrie par rapport au plan Pln.Matrice
            Dim [Rem], Déc As Coordonnées
            Dim M1, M2 As Double(,)
            ' A plane without a matrix leaves Matrice as Nothing.
            If Pln.Matrice Is Nothing Then Exit Sub
            ReDim M1(2, 2)
            Dim i, j As Integer
            ' Copies the plane matrix because row 2 is negated below. Arrays are reference types,
            ' so working on Pln.Matrice directly would change the plane itself.
            For i = 0 To 2
                For j = 0 To 2
                    M1(i, j) = Pln.Matrice(i, j)
                Next j
            Next i
            Inverse(M1, M2)
            ' The inverse is taken before the third axis is negated. The product then sends the
            ' frame's third axis to its opposite and keeps the other two.
            M1(2, 0) = -M1(2, 0) : M1(2, 1) = -M1(2, 1) : M1(2, 2) = -M1(2, 2)
            ProdMat(Matrice, M2, M1)
            Déc = New Coordonnées(Pln.Décalage.X, Pln.Décalage.Y, Pln.Décalage.Z)
            [Rem] = Déplace(Déc, Matrice, New Vecteur(0, 0, 0))
            ' Vecteur = Déc - Déc·Matrice, so the plane's offset point maps onto itself.
            Vecteur = New Vecteur([Rem], Déc)
        End Sub
        Sub New(ByVal Plan1 As Plan, ByVal Plan2 As Plan)
            ' Cette procédure consrtuit le déplacement du Plan1 sur le Plan2
            Dim [Rem], Déc As Coordonnées
            Dim M1(2, 2) As Double
            Inverse(Plan1.Matrice, M1)
            ProdMat(Matrice, M1, Plan2.Matrice)
            Déc = New Coordonnées(Plan1.Décalage.X, Plan1.Décalage.Y, Plan1.Décalage.Z)
            [Rem] = Déplace(Déc, Matrice, New Vecteur(0, 0, 0))
            Déc = New Coordonnées(Plan2.Décalage.X, Plan2.Décalage.Y, Plan2.Décalage.Z)
            ' Plan1's offset, moved by Matrice and then by Vecteur, lands on Plan2's offset.
            Vecteur = New Vecteur([Rem], Déc)
        End Sub
    End Structure
    Public Structure Symbole
        Public Nom As String          ' Le nom du symbole
        '   Représente un symbole. Une bibliothèque de symbole est chargée à l’ouverture du programme et
        '   comprend divers champs réutilisables dans le programme. Par exemple, dans un projet de planification, la
        '   main d’œuvre et les matériaux seraient des symboles. Pour un plan de plate-forme d’exploration, une
        '   tranchée ou un forage seraient des symboles.
        Public Tag As String          ' Le Tag ou étiquette de ce symbole
        Public Géométrie As VB.Collection ' La liste des Lignes ou Cercles inclus
        Public Ecritures As VB.Collection ' Des textes venant compléter l'image graphique, sans variable associée
        Public HVA As String          ' La direction (HauteurVariableAzimuthale) de lecture du texte
        Public Orientation As Double ' L'angle de la Base absolue et du Contexte local
        Public Position As Vecteur    ' Les coordonnées du point d'insertion du graphique dans le Contexte local 
        Public Xmin, Xmax, Ymin, Ymax As Double ' Les domaines d'appartenance des points
        Public Couleur As Color    ' La couleur privilégiée pour la mise en page du symbole
        Public Visible As Boolean  ' Permet de masquer le symbole
        'Champs liés au symbole
        Public LienPrincipal As VB.Collection ' Selon le symbole (ex : activités), peut être l’information principale nécessaire au symbole
        Public LienRéférent As VB.Collection  ' Peut être une variable (ex : numéro de forage pour un traçage de forage)
        Sub New(ByVal Modèle As Symbole)
            ' Cette procédure copie le symbole Modèle en augmentant le tableau de champs par un champ NOM CH associé à NOM SYMB
            Nom = Modèle.Nom
            Tag = Modèle.Tag
            ' The lists are new collections, so adding or removing items in the copy leaves the
            ' model's lists unchanged.
            Géométrie = New VB.Collection
            ' Modèle.Géométrie must be set. Ecritures and both Lien lists are checked for Nothing,
            ' but this one is not.
            For Each Obj In Modèle.Géométrie
                Géométrie.Add(Obj)
            Next Obj
            Ecritures = New VB.Collection
            If Not Modèle.Ecritures Is Nothing Then
                For Each Text As Texte In Modèle.Ecritures
                    Ecritures.Add(Text)
                Next Text
            End If
            HVA = Modèle.HVA
            Orientation = Modèle.Orientation
            Xmin = Modèle.Xmin
            Xmax = Modèle.Xmax
            Ymin = Modèle.Ymin
            Ymax = Modèle.Ymax
            Couleur = Modèle.Couleur
            Visible = Modèle.Visible
            ' LienPrincipal and LienRéférent stay Nothing when the model's are Nothing, whereas
            ' Ecritures always becomes a collection.
            If Not Modèle.LienPrincipal Is Nothing Then
                LienPrincipal = New VB.Collection
                For Each Ch In Modèle.LienPrincipal
                    Me.LienPrincipal.Add(Ch)
                Next Ch
            End If
            If Not Modèle.LienRéférent Is Nothing Then
                LienRéférent = New VB.Collection
                For Each Ch In Modèle.LienRéférent
                    Me.LienRéférent.Add(Ch)
                Next Ch
            End If
        End Sub
    End Structure
    ''' <summary>Structure définissant une zone</summary>
    Public Structure Zone
        Public Contour As Collection ' Liste de Ligne délimitant la zone
        Public Couleur As Color    ' Couleur de remplir
        Public Visible As Boolean  ' Visibilité de la zone
        Public Transparence As Byte  ' Transparence de la zone
        Public Tag As String           ' Étiquette de la zone
        Public Sub New(ByVal Cont As VB.Collection, ByVal Coul As Color, ByVal Vis As Boolean, ByVal Trans As Byte, ByVal Tg As String)
            ' Cette procédure crée une nouvelle zone 
            Contour = Cont
            Couleur = Coul
            Visible = Vis
            Transparence = Trans
            Tag = Tg
        End Sub
    End Structure
    ''' <summary>structure définissant un texte</summary>
    Public Structure Texte
        Public Position As Coordonnées
        Public Chaine As String
        Public Couleur As Color
        Public Visible As Boolean
        Public Tag As String
        Public Police As Font
        Public Alignement As Byte
        Sub New(ByVal Pos As Coordonnées, ByVal Chain As String, ByVal Coul As Color, ByVal Vis As Boolean, ByVal Tague As String, ByVal Polce As Font, ByVal Align As Byte)
            'Cette procédure crée un nouveau Texte
            Position = Pos
            Chaine = Chain
            Couleur = Coul
            Visible = Vis
            Tag = Tague
            Police = Polce
            Alignement = Align
        End Sub
    End Structure
    ''' <summary>structure pour définir une ellipse</summary>
    Public Structure Ellipse
        Public XCentre, YCentre As Double ' Coordonnées du centre de l'ellipse
        Public Orientation As Double      ' Orientation du grand axe par rapport à l'horizontale
        Public Rapport As Double          ' Rapport du petit axe sur le grand axe
        Public Rayon As Double            ' Rayon du grand axe (ou axe Est-Ouest)
        Public u0, u1 As Double           ' Longueur du secteur circulaire générateur, exprimé en radian 
        Public Couleur As Color
        Public Style() As Single
        Public Largeur As Single    ' Largeur de la ligne
        Public ReadOnly Property Courbe() As CourbeLT
            Get
                ' On créé une courbe de lieu CourbeLT, qui décrit l'ellipse
                Dim u As Double     ' Repère l'angle dans la transformation
                Dim Coord As Coordonnées ' Permet de calculer les coordonnées des points
                Dim Du As Double  ' Permet de varier l'angle u d'un même pas
                Dim CrblT As New CourbeLT(New VB.Collection)
                CrblT.Couleur = Couleur
                CrblT.CouleurTg = CouleurTangente
                CrblT.Largeur = Largeur
                CrblT.Style = Style
                CrblT.Visible = True
                With Coord
                    ' Paramétrisation : coordonnées x et y du contour de l'ellipse
                    Du = Pi / 18 ' Pour dessiner 36 sous-ensembles, il faut un pas de rotation de 10° par étape
                    ' The step is 10°, so a full turn gives 36 segments and 37 points. When u1
                    ' equals u0 the loop is skipped and only one point is added.
                    If u1 < u0 Then Du = -Du
                    For u = u0 To u1 - Du / 2 Step Du
                        ' The point (R·cos u, R·Rapport·sin u) is turned by Orientation and then
                        ' moved to the centre. The result goes in X and Z, and Y is never set.
                        ' Example: Orientation 0, R = 4, Rapport 0.5 and u = Pi/2 give (XCentre,
                        ' YCentre + 2).
                        .X = XCentre + Rayon * System.Math.Cos(u) * Math.Cos(Orientation) - Rayon * System.Math.Sin(u) * Rapport * Math.Sin(Orientation)
                        .Z = YCentre + Rayon * System.Math.Cos(u) * Math.Sin(Orientation) + Rayon * System.Math.Sin(u) * Rapport * Math.Cos(Orientation)
                        CrblT.Lieu.Add(Coord)
                    Next u
                    .X = XCentre + Rayon * System.Math.Cos(u1) * Math.Cos(Orientation) - Rayon * System.Math.Sin(u1) * Rapport * Math.Sin(Orientation)
                    .Z = YCentre + Rayon * System.Math.Cos(u1) * Math.Sin(Orientation) + Rayon * System.Math.Sin(u1) * Rapport * Math.Cos(Orientation)
                    CrblT.Lieu.Add(Coord)
                    CrblT.Tangenter()
                    CrblT.Valider()
                    Return CrblT
                End With
            End Get
        End Property
    End Structure
End Module
