' Builds a swept surface in two user picks: the first call stores a guide object (line, circle,
' CourbeLT or Bézier curve) and its type name, and the second takes a profile and places copies of
' it along that guide. ObjMoul, TypeMoul, ObjCréé and Sauf carry state between the two calls, so
' the method must run once for the guide and once more for the profile; the reset at the end
' returns it to the first step. For a line guide the profile is translated once by the line's
' vector. For curved guides the profile is expressed in a local frame at the guide's start with
' Démonter and rebuilt at each later station with Monter. Each finished Surface is validated, made
' visible, added to ModuleGlobal.Géométrie and repainted.
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic

Partial Public Class QuatreVues
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each call performs exactly one pick through Repère; whether it acts as the first or second
    ''' step depends only on whether ObjMoul is already set.
    ''' </summary>
    Private Sub Moulure()
        ' Space-separated type names Repère may offer. The string is checked again after the call,
        ' and finding "Rien" there ends the call before any state is touched.
        Dim PourUnDessinDeFil As String = "Droite Cercle Courbe JaltaRio Courbe de Bézier"
        Dim Obj1, Obj2 As Object
        Dim Z As ModuleGéométrie.Vecteur
        Dim Axe As New ModuleGéométrie.Vecteur
        ' Matrice is sized with ReDim inside each curved-guide case; rows 0, 1 and 2 always
        ' receive V, U and Z in that order.
        Dim Matrice(,) As Double
        Dim U, V As ModuleGéométrie.Vecteur
        Dim Centre As ModuleGéométrie.Vecteur

        ' Rep is the index of the picked object in ModuleGlobal.Géométrie. Sauf lists indexes that
        ' may not be picked, which on the second pick keeps the guide out of reach.
        Rep = ModuleGéométrie.Repère(PourUnDessinDeFil, Où, Près, Sauf, Dans)

        If PourUnDessinDeFil = "Rien" Then Exit Sub

        ' First step: remember the guide, show it, and keep its full runtime type name for the
        ' dispatch on the next call.
        If ObjMoul Is Nothing Then
            ObjMoul = ModuleGlobal.Géométrie.Item(Rep)
            Voir(ObjMoul)
            TypeMoul = ObjMoul.GetType.ToString
            ' Excluding the guide's index means the profile chosen next cannot be the same object.
            Sauf.Add(Rep)
        Else
            ' Second step: the exclusion list is emptied, then the newly picked object becomes the
            ' profile to sweep.
            Sauf = New Collection
            ObjCréé = ModuleGlobal.Géométrie.Item(Rep)
            Voir(ObjCréé)
            ' Dispatch compares full runtime type names, so a renamed type or namespace makes its
            ' guide build nothing. An unmatched name still reaches the reset below.
            Select Case TypeMoul
                Case "Vallevo.ModuleGéométrie+Droite"
                    ModuleGlobal.Droite1 = ObjMoul
                    ' Translation vector from the guide's Origine to its Extrémité. The profile is
                    ' moved by it once, giving two generatrices: the picked profile and its
                    ' shifted counterpart.
                    Dim Vecteur As New ModuleGéométrie.Vecteur(ModuleGlobal.Droite1.Origine, ModuleGlobal.Droite1.Extrémité)
                    ' The picked profile is the first generatrix, and the inner Select adds the
                    ' second. A profile type not listed there leaves Surface1 with one generatrix,
                    ' and it is never added to the geometry.
                    ModuleGlobal.Surface1 = New ModuleGéométrie.Surface(New Collection)
                    ModuleGlobal.Surface1.Génératrices.Add(ObjCréé)
                    Select Case ObjCréé.GetType.ToString
                        Case "Vallevo.ModuleGéométrie+Droite"
                            ModuleGlobal.Droite1 = ObjCréé
                            ' Both endpoints move by the same vector, so the line keeps its length
                            ' and direction.
                            ModuleGlobal.Droite1.Pt0.X = ModuleGlobal.Droite1.Pt0.X + Vecteur.X
                            ModuleGlobal.Droite1.Pt0.Y = ModuleGlobal.Droite1.Pt0.Y + Vecteur.Y
                            ModuleGlobal.Droite1.Pt0.Z = ModuleGlobal.Droite1.Pt0.Z + Vecteur.Z
                            ModuleGlobal.Droite1.Pt1.X = ModuleGlobal.Droite1.Pt1.X + Vecteur.X
                            ModuleGlobal.Droite1.Pt1.Y = ModuleGlobal.Droite1.Pt1.Y + Vecteur.Y
                            ModuleGlobal.Droite1.Pt1.Z = ModuleGlobal.Droite1.Pt1.Z + Vecteur.Z
                            ModuleGlobal.Surface1.Génératrices.Add(ModuleGlobal.Droite1)
                            ' Every case finishes in the same order: validate the surface, show
                            ' it, register it in Géométrie, call PetitPoucet, then repaint.
                            ModuleGlobal.Surface1.Valider()
                            ModuleGlobal.Surface1.Visible = True
                            ModuleGlobal.Géométrie.Add(ModuleGlobal.Surface1)
                            ModuleGlobal.PetitPoucet()
                            Refresh()
                            ' The shared Droite1 slot is replaced by a new default line once the
                            ' surface holds the shifted one.
                            ModuleGlobal.Droite1 = New ModuleGéométrie.Droite(0, 1)
                        Case "Vallevo.ModuleGéométrie+Cercle"
                            ModuleGlobal.Cercle1 = ObjCréé
                            ' For a circle profile, only its Vecteur member is offset by the
                            ' translation.
                            ModuleGlobal.Cercle1.Vecteur.X = ModuleGlobal.Cercle1.Vecteur.X + Vecteur.X
                            ModuleGlobal.Cercle1.Vecteur.Y = ModuleGlobal.Cercle1.Vecteur.Y + Vecteur.Y
                            ModuleGlobal.Cercle1.Vecteur.Z = ModuleGlobal.Cercle1.Vecteur.Z + Vecteur.Z
                            ModuleGlobal.Surface1.Génératrices.Add(ModuleGlobal.Cercle1)
                            ModuleGlobal.Surface1.Valider()
                            ModuleGlobal.Surface1.Visible = True
                            ModuleGlobal.Géométrie.Add(ModuleGlobal.Surface1)
                            ModuleGlobal.PetitPoucet()
                            Refresh()
                            ModuleGlobal.Cercle1 = New ModuleGéométrie.Cercle(0, 2 * Math.PI)

                        Case "Vallevo.ModuleGéométrie+CourbeLT"
                            ' A new CourbeLT is filled with each Lieu point shifted by the vector.
                            ' Tangents are copied unchanged, since a translation does not alter
                            ' directions, and Valider runs before the curve becomes a generatrix.
                            ModuleGlobal.CourbeLT1 = New ModuleGéométrie.CourbeLT(New Collection)
                            For Each PtCour As ModuleGéométrie.Coordonnées In ObjCréé.Lieu
                                PtCour.X = PtCour.X + Vecteur.X
                                PtCour.Y = PtCour.Y + Vecteur.Y
                                PtCour.Z = PtCour.Z + Vecteur.Z
                                ModuleGlobal.CourbeLT1.Lieu.Add(PtCour)
                            Next
                            ModuleGlobal.CourbeLT1.Tangentes0 = ObjCréé.Tangentes0
                            ModuleGlobal.CourbeLT1.Tangentes1 = ObjCréé.Tangentes1
                            ModuleGlobal.CourbeLT1.Valider()

                            ModuleGlobal.Surface1.Génératrices.Add(ModuleGlobal.CourbeLT1)
                            ModuleGlobal.Surface1.Valider()
                            ModuleGlobal.Surface1.Visible = True
                            ModuleGlobal.Géométrie.Add(ModuleGlobal.Surface1)
                            ModuleGlobal.PetitPoucet()
                            Refresh()
                            ModuleGlobal.CourbeLT1 = New ModuleGéométrie.CourbeLT(New Collection)

                        Case "Vallevo.ModuleGéométrie+Bézier"
                            ' Same pattern for a Bézier profile: each Réseau point is shifted into
                            ' a new curve, which is validated before use.
                            ModuleGlobal.Bézier1 = New ModuleGéométrie.Bézier(New Collection)
                            For Each PtCour As ModuleGéométrie.Coordonnées In ObjCréé.Réseau
                                PtCour.X = PtCour.X + Vecteur.X
                                PtCour.Y = PtCour.Y + Vecteur.Y
                                PtCour.Z = PtCour.Z + Vecteur.Z
                                ModuleGlobal.Bézier1.Réseau.Add(PtCour)
                            Next
                            ModuleGlobal.Bézier1.Valider()

                            ModuleGlobal.Surface1.Génératrices.Add(ModuleGlobal.Bézier1)
                            ModuleGlobal.Surface1.Valider()
                            ModuleGlobal.Surface1.Visible = True
                            ModuleGlobal.Géométrie.Add(ModuleGlobal.Surface1)
                            ModuleGlobal.PetitPoucet()
                            Refresh()
                            ModuleGlobal.Bézier1 = New ModuleGéométrie.Bézier(New Collection)

                    End Select
                ' Circle guide: at each station U is the unit vector from the station point toward
                ' the circle's Centre, and V comes from row 2 of the circle's Matrice and stays
                ' fixed for every station. Z is ProdVect(U, V).
                Case "Vallevo.ModuleGéométrie+Cercle"
                    Dim Pt0 As New ModuleGéométrie.Coordonnées
                    ModuleGlobal.Cercle1 = ObjMoul
                    Dim Ptpr As New ModuleGéométrie.Point3D(CType(ModuleGlobal.Cercle1.Points.Item(1), ModuleGéométrie.Coordonnées))
                    Centre = New ModuleGéométrie.Vecteur(Ptpr, ModuleGlobal.Cercle1.Centre)
                    U = Centre
                    U.Longueur = 1
                    V.X = ModuleGlobal.Cercle1.Matrice(2, 0)
                    V.Y = ModuleGlobal.Cercle1.Matrice(2, 1)
                    V.Z = ModuleGlobal.Cercle1.Matrice(2, 2)
                    Z = ModuleGéométrie.ProdVect(U, V)
                    ReDim Matrice(2, 2)
                    Matrice(0, 0) = V.X
                    Matrice(0, 1) = V.Y
                    Matrice(0, 2) = V.Z
                    Matrice(1, 0) = U.X
                    Matrice(1, 1) = U.Y
                    Matrice(1, 2) = U.Z
                    Matrice(2, 0) = Z.X
                    Matrice(2, 1) = Z.Y
                    Matrice(2, 2) = Z.Z
                    ' The start station's frame origin is the point at Alpha0, while its
                    ' directions come from Points item 1.
                    Pt0 = ModuleGlobal.Cercle1.PointAlpha(ModuleGlobal.Cercle1.Alpha0)
                    Centre = New ModuleGéométrie.Vecteur(Pt0.X, Pt0.Y, Pt0.Z)
                    Axe = Centre
                    ' Démonter expresses the profile relative to the start frame. Obj1 is reused
                    ' unchanged at every later station, so each copy keeps the same placement
                    ' relative to its own local frame.
                    Obj1 = ModuleGéométrie.Démonter(ObjCréé, Matrice, Axe)
                    ModuleGlobal.Surface1 = New ModuleGéométrie.Surface(New Collection)
                    ' The picked profile itself stands for the start station; only the later
                    ' stations receive mounted copies.
                    ModuleGlobal.Surface1.Génératrices.Add(ObjCréé)
                    ' Only odd indexes from 3 up to Count - 2 are visited. With 9 points the loop
                    ' takes 3, 5 and 7, and with the start and end stations the surface gets 5
                    ' generatrices; 10 points give the same three interior stations.
                    For I As Integer = 3 To ModuleGlobal.Cercle1.Points.Count - 2 Step 2
                        Ptpr = New ModuleGéométrie.Point3D(CType(ModuleGlobal.Cercle1.Points.Item(I), ModuleGéométrie.Coordonnées))
                        Centre = New ModuleGéométrie.Vecteur(Ptpr, ModuleGlobal.Cercle1.Centre)
                        U = Centre
                        U.Longueur = 1
                        Z = ModuleGéométrie.ProdVect(U, V)
                        Matrice(0, 0) = V.X
                        Matrice(0, 1) = V.Y
                        Matrice(0, 2) = V.Z
                        Matrice(1, 0) = U.X
                        Matrice(1, 1) = U.Y
                        Matrice(1, 2) = U.Z
                        Matrice(2, 0) = Z.X
                        Matrice(2, 1) = Z.Y
                        Matrice(2, 2) = Z.Z
                        Pt0 = ModuleGlobal.Cercle1.Points.Item(I)
                        Centre = New ModuleGéométrie.Vecteur(Pt0.X, Pt0.Y, Pt0.Z)
                        Axe = Centre
                        Obj2 = ModuleGéométrie.Monter(Obj1, Matrice, Axe)
                        ' Each intermediate copy is shown as soon as it is made.
                        Voir(Obj2)
                        ModuleGlobal.Surface1.Génératrices.Add(Obj2)
                    Next
                    ' End station: direction from the last point of Points, origin from PointAlpha
                    ' at Alpha1.
                    Ptpr = New ModuleGéométrie.Point3D(CType(ModuleGlobal.Cercle1.Points.Item(ModuleGlobal.Cercle1.Points.Count), ModuleGéométrie.Coordonnées))
                    Centre = New ModuleGéométrie.Vecteur(Ptpr, ModuleGlobal.Cercle1.Centre)
                    U = Centre
                    U.Longueur = 1
                    Z = ModuleGéométrie.ProdVect(U, V)
                    Matrice(0, 0) = V.X
                    Matrice(0, 1) = V.Y
                    Matrice(0, 2) = V.Z
                    Matrice(1, 0) = U.X
                    Matrice(1, 1) = U.Y
                    Matrice(1, 2) = U.Z
                    Matrice(2, 0) = Z.X
                    Matrice(2, 1) = Z.Y
                    Matrice(2, 2) = Z.Z
                    Pt0 = ModuleGlobal.Cercle1.PointAlpha(ModuleGlobal.Cercle1.Alpha1)
                    Centre = New ModuleGéométrie.Vecteur(Pt0.X, Pt0.Y, Pt0.Z)
                    Axe = Centre
                    Obj2 = ModuleGéométrie.Monter(Obj1, Matrice, Axe)
                    ModuleGlobal.Surface1.Génératrices.Add(Obj2)
                    ModuleGlobal.Surface1.Valider()
                    ModuleGlobal.Surface1.Visible = True
                    ModuleGlobal.Géométrie.Add(ModuleGlobal.Surface1)
                    ModuleGlobal.PetitPoucet()
                    Refresh()
                    ModuleGlobal.Cercle1 = New ModuleGéométrie.Cercle(0, 2 * Math.PI)
                ' CourbeLT guide: Z is the unit tangent at each station. The frame is carried from
                ' one station to the next by reusing the previous U as the seed.
                Case "Vallevo.ModuleGéométrie+CourbeLT"
                    ModuleGlobal.CourbeLT1 = ObjMoul
                    Centre = New ModuleGéométrie.Vecteur(ModuleGlobal.CourbeLT1.Tangentes0.Item(1).X, ModuleGlobal.CourbeLT1.Tangentes0.Item(1).Y, ModuleGlobal.CourbeLT1.Tangentes0.Item(1).Z)
                    Z = Centre
                    Z.Longueur = 1
                    ' The seed is an axis other than the tangent's dominant component. For
                    ' example, Z = (0.8, 0.6, 0) is led by X and gets U = (0, 1, 0). A tie such as
                    ' (0.6, 0.6, 0.52) passes neither strict test and falls through to (1, 0, 0).
                    If Math.Abs(Z.X) > Math.Abs(Z.Y) And Math.Abs(Z.X) > Math.Abs(Z.Z) Then
                        U = New ModuleGéométrie.Vecteur(0, 1, 0)
                    ElseIf Math.Abs(Z.Y) > Math.Abs(Z.X) And Math.Abs(Z.Y) > Math.Abs(Z.Z) Then
                        U = New ModuleGéométrie.Vecteur(0, 0, 1)
                    Else
                        U = New ModuleGéométrie.Vecteur(1, 0, 0)
                    End If
                    ' V is taken from Z and the seed and then normalised, and U is rebuilt from V
                    ' and Z. This ties U to the current tangent rather than to the seed axis.
                    V = ModuleGéométrie.ProdVect(Z, U)
                    V.Longueur = 1
                    U = ModuleGéométrie.ProdVect(V, Z)
                    ReDim Matrice(2, 2)
                    Matrice(0, 0) = V.X
                    Matrice(0, 1) = V.Y
                    Matrice(0, 2) = V.Z
                    Matrice(1, 0) = U.X
                    Matrice(1, 1) = U.Y
                    Matrice(1, 2) = U.Z
                    Matrice(2, 0) = Z.X
                    Matrice(2, 1) = Z.Y
                    Matrice(2, 2) = Z.Z
                    ' The start frame sits on the first Lieu point.
                    Axe.X = ModuleGlobal.CourbeLT1.Lieu.Item(1).X
                    Axe.Y = ModuleGlobal.CourbeLT1.Lieu.Item(1).Y
                    Axe.Z = ModuleGlobal.CourbeLT1.Lieu.Item(1).Z
                    Obj1 = ModuleGéométrie.Démonter(ObjCréé, Matrice, Axe)
                    ModuleGlobal.Surface1 = New ModuleGéométrie.Surface(New Collection)
                    ModuleGlobal.Surface1.Génératrices.Add(ObjCréé)
                    ' Interior stations run over Lieu items 2 to Count - 1, each using its own
                    ' Tangentes0 entry. A two-point curve skips the loop and gets only the start
                    ' and end copies.
                    For I As Integer = 2 To ModuleGlobal.CourbeLT1.Lieu.Count - 1
                        Centre = New ModuleGéométrie.Vecteur(ModuleGlobal.CourbeLT1.Tangentes0.Item(I).X, ModuleGlobal.CourbeLT1.Tangentes0.Item(I).Y, ModuleGlobal.CourbeLT1.Tangentes0.Item(I).Z)
                        Z = Centre
                        Z.Longueur = 1
                        ' Seeding with the previous station's U, rather than a fixed axis, carries
                        ' the orientation forward from station to station.
                        V = ModuleGéométrie.ProdVect(Z, U)
                        V.Longueur = 1
                        U = ModuleGéométrie.ProdVect(V, Z)
                        Matrice(0, 0) = V.X
                        Matrice(0, 1) = V.Y
                        Matrice(0, 2) = V.Z
                        Matrice(1, 0) = U.X
                        Matrice(1, 1) = U.Y
                        Matrice(1, 2) = U.Z
                        Matrice(2, 0) = Z.X
                        Matrice(2, 1) = Z.Y
                        Matrice(2, 2) = Z.Z
                        Axe.X = ModuleGlobal.CourbeLT1.Lieu.Item(I).X
                        Axe.Y = ModuleGlobal.CourbeLT1.Lieu.Item(I).Y
                        Axe.Z = ModuleGlobal.CourbeLT1.Lieu.Item(I).Z
                        Obj2 = ModuleGéométrie.Monter(Obj1, Matrice, Axe)
                        ModuleGlobal.Surface1.Génératrices.Add(Obj2)
                    Next
                    ' End station takes its direction from the last Tangentes1 entry and its
                    ' origin from the last item of Points.
                    Z.X = ModuleGlobal.CourbeLT1.Tangentes1.Item(ModuleGlobal.CourbeLT1.Tangentes1.Count).X
                    Z.Y = ModuleGlobal.CourbeLT1.Tangentes1.Item(ModuleGlobal.CourbeLT1.Tangentes1.Count).Y
                    Z.Z = ModuleGlobal.CourbeLT1.Tangentes1.Item(ModuleGlobal.CourbeLT1.Tangentes1.Count).Z
                    Z.Longueur = 1
                    V = ModuleGéométrie.ProdVect(Z, U)
                    V.Longueur = 1
                    U = ModuleGéométrie.ProdVect(V, Z)
                    Matrice(0, 0) = V.X
                    Matrice(0, 1) = V.Y
                    Matrice(0, 2) = V.Z
                    Matrice(1, 0) = U.X
                    Matrice(1, 1) = U.Y
                    Matrice(1, 2) = U.Z
                    Matrice(2, 0) = Z.X
                    Matrice(2, 1) = Z.Y
                    Matrice(2, 2) = Z.Z
                    Axe.X = ModuleGlobal.CourbeLT1.Points.Item(ModuleGlobal.CourbeLT1.Points.Count).X
                    Axe.Y = ModuleGlobal.CourbeLT1.Points.Item(ModuleGlobal.CourbeLT1.Points.Count).Y
                    Axe.Z = ModuleGlobal.CourbeLT1.Points.Item(ModuleGlobal.CourbeLT1.Points.Count).Z
                    Obj2 = ModuleGéométrie.Monter(Obj1, Matrice, Axe)
                    ModuleGlobal.Surface1.Génératrices.Add(Obj2)
                    ModuleGlobal.Surface1.Valider()
                    ModuleGlobal.Surface1.Visible = True
                    ModuleGlobal.Géométrie.Add(ModuleGlobal.Surface1)
                    ModuleGlobal.PetitPoucet()
                    Refresh()
                    ModuleGlobal.CourbeLT1 = New ModuleGéométrie.CourbeLT(New Collection)

                ' Bézier guide: the start direction is the leg from Réseau item 1 to item 2, and
                ' the frame is then propagated as for CourbeLT.
                Case "Vallevo.ModuleGéométrie+Bézier"
                    ModuleGlobal.Bézier1 = ObjMoul
                    Dim Ptpr As New ModuleGéométrie.Point3D(CType(ModuleGlobal.Bézier1.Réseau.Item(1), ModuleGéométrie.Coordonnées))
                    Dim Pt3 As ModuleGéométrie.Point3D
                    Dim Pt4 As ModuleGéométrie.Point3D
                    Dim Pt2 As ModuleGéométrie.Coordonnées
                    Centre = New ModuleGéométrie.Vecteur(Ptpr, New ModuleGéométrie.Point3D(CType(ModuleGlobal.Bézier1.Réseau.Item(2), ModuleGéométrie.Coordonnées)))
                    Z = Centre
                    Z.Longueur = 1
                    If Math.Abs(Z.X) > Math.Abs(Z.Y) And Math.Abs(Z.X) > Math.Abs(Z.Z) Then
                        U = New ModuleGéométrie.Vecteur(0, 1, 0)
                    ElseIf Math.Abs(Z.Y) > Math.Abs(Z.X) And Math.Abs(Z.Y) > Math.Abs(Z.Z) Then
                        U = New ModuleGéométrie.Vecteur(0, 0, 1)
                    Else
                        U = New ModuleGéométrie.Vecteur(1, 0, 0)
                    End If
                    V = ModuleGéométrie.ProdVect(Z, U)
                    V.Longueur = 1
                    U = ModuleGéométrie.ProdVect(V, Z)
                    ReDim Matrice(2, 2)
                    Matrice(0, 0) = V.X
                    Matrice(0, 1) = V.Y
                    Matrice(0, 2) = V.Z
                    Matrice(1, 0) = U.X
                    Matrice(1, 1) = U.Y
                    Matrice(1, 2) = U.Z
                    Matrice(2, 0) = Z.X
                    Matrice(2, 1) = Z.Y
                    Matrice(2, 2) = Z.Z
                    Axe.X = ModuleGlobal.Bézier1.Réseau.Item(1).X
                    Axe.Y = ModuleGlobal.Bézier1.Réseau.Item(1).Y
                    Axe.Z = ModuleGlobal.Bézier1.Réseau.Item(1).Z
                    Obj1 = ModuleGéométrie.Démonter(ObjCréé, Matrice, Axe)
                    ModuleGlobal.Surface1 = New ModuleGéométrie.Surface(New Collection)
                    ModuleGlobal.Surface1.Génératrices.Add(ObjCréé)
                    ' Interior stations use the curve's indexed points 2 to NbPoints - 1, with
                    ' direction from point I - 1 to point I + 1. With NbPoints = 5 the loop covers
                    ' 2, 3 and 4, giving 5 generatrices in all.
                    For I As Integer = 2 To ModuleGlobal.Bézier1.NbPoints - 1
                        Pt3 = New ModuleGéométrie.Point3D(ModuleGlobal.Bézier1(I - 1))
                        Pt4 = New ModuleGéométrie.Point3D(ModuleGlobal.Bézier1(I + 1))
                        Centre = New ModuleGéométrie.Vecteur(Pt3, Pt4)
                        Z = Centre
                        Z.Longueur = 1
                        V = ModuleGéométrie.ProdVect(Z, U)
                        V.Longueur = 1
                        U = ModuleGéométrie.ProdVect(V, Z)
                        Matrice(0, 0) = V.X
                        Matrice(0, 1) = V.Y
                        Matrice(0, 2) = V.Z
                        Matrice(1, 0) = U.X
                        Matrice(1, 1) = U.Y
                        Matrice(1, 2) = U.Z
                        Matrice(2, 0) = Z.X
                        Matrice(2, 1) = Z.Y
                        Matrice(2, 2) = Z.Z
                        Pt2 = ModuleGlobal.Bézier1(I)
                        Axe.X = Pt2.X
                        Pt2 = ModuleGlobal.Bézier1(I)
                        Axe.Y = Pt2.Y
                        Pt2 = ModuleGlobal.Bézier1(I)
                        Axe.Z = Pt2.Z
                        Obj2 = ModuleGéométrie.Monter(Obj1, Matrice, Axe)
                        ModuleGlobal.Surface1.Génératrices.Add(Obj2)
                    Next
                    ' End direction is the last leg of the Réseau, from its second-to-last item to
                    ' its last, and the origin is the last Réseau item.
                    Ptpr = New ModuleGéométrie.Point3D(CType(ModuleGlobal.Bézier1.Réseau.Item(ModuleGlobal.Bézier1.Réseau.Count - 1), ModuleGéométrie.Coordonnées))
                    Pt3 = New ModuleGéométrie.Point3D(ModuleGlobal.Bézier1.Réseau.Item(ModuleGlobal.Bézier1.Réseau.Count))
                    Centre = New ModuleGéométrie.Vecteur(Ptpr, Pt3)
                    Z = Centre
                    Z.Longueur = 1
                    V = ModuleGéométrie.ProdVect(Z, U)
                    V.Longueur = 1
                    U = ModuleGéométrie.ProdVect(V, Z)
                    Matrice(0, 0) = V.X
                    Matrice(0, 1) = V.Y
                    Matrice(0, 2) = V.Z
                    Matrice(1, 0) = U.X
                    Matrice(1, 1) = U.Y
                    Matrice(1, 2) = U.Z
                    Matrice(2, 0) = Z.X
                    Matrice(2, 1) = Z.Y
                    Matrice(2, 2) = Z.Z
                    Axe.X = ModuleGlobal.Bézier1.Réseau.Item(ModuleGlobal.Bézier1.Réseau.Count).X
                    Axe.Y = ModuleGlobal.Bézier1.Réseau.Item(ModuleGlobal.Bézier1.Réseau.Count).Y
                    Axe.Z = ModuleGlobal.Bézier1.Réseau.Item(ModuleGlobal.Bézier1.Réseau.Count).Z
                    Obj2 = ModuleGéométrie.Monter(Obj1, Matrice, Axe)
                    ModuleGlobal.Surface1.Génératrices.Add(Obj2)
                    ModuleGlobal.Surface1.Valider()
                    ModuleGlobal.Surface1.Visible = True
                    ModuleGlobal.Géométrie.Add(ModuleGlobal.Surface1)
                    ModuleGlobal.PetitPoucet()
                    Refresh()
                    ModuleGlobal.Bézier1 = New ModuleGéométrie.Bézier(New Collection)
            End Select
            ' Clearing these returns the next call to the guide-picking step, including when the
            ' guide type matched no case.
            ObjMoul = Nothing
            ObjCréé = Nothing
            TypeMoul = ""
        End If
    End Sub

End Class
