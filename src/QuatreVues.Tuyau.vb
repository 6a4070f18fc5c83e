' Builds a tube surface of a chosen diameter around a picked line, circular arc, JaltaRio curve or
' Bézier curve. The user picks an entity through Repère and confirms a diameter in an
' EditeurLongueur dialog. The matching branch then places circles of radius Rayon1 along the path;
' in the arc and curve branches, each circle gets a 3x3 matrix whose third row follows the path
' direction at that spot. These circles become the generators of Surface1, which is validated,
' added to Géométrie and refreshed on screen. The form's working entity for that kind is then
' swapped for an empty one. Rayon1 outlives the call, so the dialog offers the last diameter used.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Public Class QuatreVues
    Inherits System.Windows.Forms.Form

    Private Sub Tuyau()
        Dim Generatrice As ModuleGéométrie.Cercle
        Dim Dis As New EditeurLongueur
        Dim Filtre As String
        Dim CL As ModuleGéométrie.CourbeLT
        Dim Bez As ModuleGéométrie.Bézier
        Dim Normale As ModuleGéométrie.Vecteur
        Dim X, Y, Z, V3 As ModuleGéométrie.Vecteur
        Dim Cer, Cir As ModuleGéométrie.Cercle
        Dim i As Integer

        ' Repère reads the picked kind back through Filtre, with "Rien" meaning nothing was
        ' picked; both Select Case blocks below depend on Repère replacing this list with a single
        ' kind name.
        Filtre = "Droite Cercle Courbe JaltaRio Courbe de Bézier"

        Rep = Repère(Filtre, Où, Près, Nothing, Dans)

        Select Case Filtre
            Case "Rien"
                Exit Sub
        End Select

        ' The picked entity is passed to Voir before the diameter is asked, so it is on screen
        ' while the dialog is open.
        Voir(Géométrie(Rep))

        '--- demander le diamètree ---
        Dis.Text = "DIAMETRE"
        ' The dialog works in diameter but the form keeps a radius: with Rayon1 = 5 the dialog
        ' shows 10, and entering 12 sets Rayon1 to 6.
        Dis.Nombre = Rayon1 * 2
        Dis.Aide("Tuyau")
        If Dis.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Rayon1 = Dis.Nombre / 2
            Me.Refresh()
            ' The wait cursor set here is restored only at the end of the method, after the chosen
            ' branch has built its surface.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Else
            ' On cancel the selection is cleared and the dialog is disposed here, because Exit Sub
            ' skips the Dispose at the end of the method.
            EntitésSélectionnées = New Collection
            Me.Refresh()
            Dis.Dispose() : Exit Sub
        End If
        '------------
        Select Case Filtre

            Case "Droite"
                Droite1 = Géométrie(Rep)
                With Droite1
                    ' A straight tube needs only two generators, one circle at each end point.
                    ' Both are built from the line itself with the same radius.
                    Cer = New ModuleGéométrie.Cercle(Droite1, New ModuleGéométrie.Point3D(Droite1.Pt0), Rayon1)
                    Generatrice = Cer
                    Surface1 = New ModuleGéométrie.Surface(New Collection)
                    Surface1.Génératrices.Add(Generatrice)
                    Cer = New ModuleGéométrie.Cercle(Droite1, New ModuleGéométrie.Point3D(Droite1.Pt1), Rayon1)
                    Generatrice = Cer
                    Surface1.Génératrices.Add(Generatrice)
                    Surface1.Valider()
                    Surface1.Visible = True
                    Géométrie.Add(Surface1)
                    PetitPoucet()
                    Me.Refresh()
                    ' Cercle1 is replaced with a full empty circle, from 0 to 2π, even in this
                    ' branch.
                    Cir = New ModuleGéométrie.Cercle(0, 2 * Math.PI)
                    Cercle1 = Cir
                End With

            Case "Cercle"
                Cercle1 = Géométrie(Rep)
                With Cercle1
                    '--- le vecteur normale
                    Dim Pt As New ModuleGéométrie.Point3D(CType(.Points(1), ModuleGéométrie.Coordonnées))
                    ' The vector from the first arc point to the centre, scaled to length 1, is
                    ' the radial direction at that point.
                    Dim Vect1 As New ModuleGéométrie.Vecteur(Pt, Cercle1.Centre)
                    Normale = Vect1
                    Normale.Longueur = 1
                    '---
                    V3.X = CType(.Matrice(2, 0), Double)
                    V3.Y = CType(.Matrice(2, 1), Double)
                    V3.Z = CType(.Matrice(2, 2), Double)

                    ' ProdVect is used as the cross product, so Z is perpendicular to both the
                    ' radial direction and V3, which makes it the arc's tangent there. The rows
                    ' below are V3, Normale, Z, with the tangent in the third row as in the curve
                    ' branches.
                    Z = ProdVect(Normale, V3)       '<-- correction provisoire
                    '---
                    Cir = New ModuleGéométrie.Cercle(0, 2 * Math.PI)
                    Generatrice = Cir

                    '--- la matrice du cercle primordial
                    Generatrice.Matrice(0, 0) = V3.X
                    Generatrice.Matrice(0, 1) = V3.Y
                    Generatrice.Matrice(0, 2) = V3.Z
                    Generatrice.Matrice(1, 0) = Normale.X
                    Generatrice.Matrice(1, 1) = Normale.Y
                    Generatrice.Matrice(1, 2) = Normale.Z
                    Generatrice.Matrice(2, 0) = Z.X
                    Generatrice.Matrice(2, 1) = Z.Y
                    Generatrice.Matrice(2, 2) = Z.Z
                    '---
                    Generatrice.Rayon = Rayon1
                    ' The first circle is centred on the arc point at Alpha0, while its
                    ' orientation comes from Points(1).
                    Dim C2 As Coordonnées = .PointAlpha(.Alpha0)
                    Dim V2 As New Vecteur(C2.X, C2.Y, C2.Z)
                    Generatrice.Vecteur = V2
                    Surface1 = New ModuleGéométrie.Surface(New Collection)
                    Generatrice.Valider(36)
                    Surface1.Génératrices.Add(Generatrice)
                    ' Only odd interior points get a circle. With 9 points, i takes the values 3,
                    ' 5 and 7, and the ends are handled separately. With 3 points or fewer the
                    ' loop does not run.
                    For i = 3 To .Points.Count - 2 Step 2
                        Cir = New ModuleGéométrie.Cercle(0, 2 * Math.PI)
                        Generatrice = Cir
                        '--- le vecteur normale
                        Pt = New ModuleGéométrie.Point3D(CType(.Points(i), ModuleGéométrie.Coordonnées))
                        Dim vect2 As New ModuleGéométrie.Vecteur(Pt, Cercle1.Centre)
                        Normale = vect2
                        Normale.Longueur = 1
                        '---
                        Z = ProdVect(Normale, V3)       '<-- correction provisoire
                        '--- la matrice du cercle primordial
                        Generatrice.Matrice(0, 0) = V3.X
                        Generatrice.Matrice(0, 1) = V3.Y
                        Generatrice.Matrice(0, 2) = V3.Z
                        Generatrice.Matrice(1, 0) = Normale.X
                        Generatrice.Matrice(1, 1) = Normale.Y
                        Generatrice.Matrice(1, 2) = Normale.Z
                        Generatrice.Matrice(2, 0) = Z.X
                        Generatrice.Matrice(2, 1) = Z.Y
                        Generatrice.Matrice(2, 2) = Z.Z
                        '---
                        Generatrice.Rayon = Rayon1
                        ' Each interior circle is centred directly on the arc point whose radial
                        ' direction it was oriented from.
                        Generatrice.Vecteur.X = .Points(i).X
                        Generatrice.Vecteur.Y = .Points(i).Y
                        Generatrice.Vecteur.Z = .Points(i).Z

                        Generatrice.Valider(36)
                        Surface1.Génératrices.Add(Generatrice)
                    Next
                    '---
                    Cir = New ModuleGéométrie.Cercle(0, 2 * Math.PI)
                    Generatrice = Cir
                    '--- le vecteur normale
                    Pt = New ModuleGéométrie.Point3D(CType(.Points(.Points.Count), ModuleGéométrie.Coordonnées))
                    Dim vect3 As New ModuleGéométrie.Vecteur(Pt, Cercle1.Centre)
                    Normale = vect3
                    Normale.Longueur = 1
                    '---
                    Z = ProdVect(Normale, V3)       '<-- correction provisoire
                    '---
                    Cir = New ModuleGéométrie.Cercle(0, 2 * Math.PI)
                    Generatrice = Cir
                    '--- la matrice du cercle primordial
                    Generatrice.Matrice(0, 0) = V3.X
                    Generatrice.Matrice(0, 1) = V3.Y
                    Generatrice.Matrice(0, 2) = V3.Z
                    Generatrice.Matrice(1, 0) = Normale.X
                    Generatrice.Matrice(1, 1) = Normale.Y
                    Generatrice.Matrice(1, 2) = Normale.Z
                    Generatrice.Matrice(2, 0) = Z.X
                    Generatrice.Matrice(2, 1) = Z.Y
                    Generatrice.Matrice(2, 2) = Z.Z
                    '---
                    Generatrice.Rayon = Rayon1
                    ' Using Alpha1 rather than the stored last point keeps the end circle at the
                    ' arc's angular end.
                    Dim C0 As Coordonnées = .PointAlpha(.Alpha1)
                    V2 = New Vecteur(C0.X, C0.Y, C0.Z)
                    Generatrice.Vecteur = V2
                    Generatrice.Valider(36)
                    Surface1.Génératrices.Add(Generatrice)
                    Surface1.Valider()
                    Surface1.Visible = True
                    Géométrie.Add(Surface1)
                    PetitPoucet()
                    Me.Refresh()
                    ' After the surface is stored, Cercle1 is reset so the next command does not
                    ' reuse the picked arc.
                    Cir = New ModuleGéométrie.Cercle(0, 2 * Math.PI)
                    Cercle1 = Cir
                End With

            Case "Courbe JaltaRio"
                CourbeLT1 = Géométrie(Rep)
                With CourbeLT1
                    ' The start direction comes from the first entry of Tangentes0 and is scaled
                    ' to a unit vector.
                    X = New ModuleGéométrie.Vecteur(.Tangentes0(1).X, .Tangentes0(1).Y, .Tangentes0(1).Z)
                    X.Longueur = 1
                    '--
                    If Math.Abs(X.X) > Math.Abs(X.Y) And Math.Abs(X.X) > Math.Abs(X.Z) Then
                        Y = New ModuleGéométrie.Vecteur(0, 1, 0)
                    ElseIf Math.Abs(X.Y) > Math.Abs(X.X) And Math.Abs(X.Y) > Math.Abs(X.Z) Then
                        Y = New ModuleGéométrie.Vecteur(0, 0, 1)
                    Else
                        Y = New ModuleGéométrie.Vecteur(1, 0, 0)
                    End If
                    '--
                    Z = ProdVect(X, Y)
                    Z.Longueur = 1
                    Y = ProdVect(Z, X)

                    Cer = New ModuleGéométrie.Cercle(0, 2 * Math.PI)
                    Generatrice = Cer
                    '--- la matrice du cercle primordial
                    Generatrice.Matrice(0, 0) = Z.X
                    Generatrice.Matrice(0, 1) = Z.Y
                    Generatrice.Matrice(0, 2) = Z.Z
                    Generatrice.Matrice(1, 0) = Y.X
                    Generatrice.Matrice(1, 1) = Y.Y
                    Generatrice.Matrice(1, 2) = Y.Z
                    Generatrice.Matrice(2, 0) = X.X
                    Generatrice.Matrice(2, 1) = X.Y
                    Generatrice.Matrice(2, 2) = X.Z
                    '---
                    Generatrice.Rayon = Rayon1
                    ' The first circle is centred on Lieu(1), while the interior and end circles
                    ' use Points.
                    Generatrice.Vecteur.X = .Lieu(1).X
                    Generatrice.Vecteur.Y = .Lieu(1).Y
                    Generatrice.Vecteur.Z = .Lieu(1).Z
                    Surface1 = New ModuleGéométrie.Surface(New Collection)
                    Generatrice.Valider(36)
                    Surface1.Génératrices.Add(Generatrice)
                    ' Interior points 2 to Count-1 each get a circle. With 5 points, i runs 2, 3,
                    ' 4. With 2 points there are only the two end circles.
                    For i = 2 To .Points.Count - 1
                        Cer = New ModuleGéométrie.Cercle(0, 2 * Math.PI)
                        Generatrice = Cer
                        ' The chord from the previous point to the next one is taken as the
                        ' tangent estimate at Points(i).
                        X = New ModuleGéométrie.Vecteur(New ModuleGéométrie.Point3D(CType(.Points(i - 1), ModuleGéométrie.Coordonnées)), New ModuleGéométrie.Point3D(CType(.Points(i + 1), ModuleGéométrie.Coordonnées)))
                        X.Longueur = 1
                        ' Building Z from the previous Y, then Y again from Z and X, carries the
                        ' frame along the curve. Successive circles therefore rotate only as much
                        ' as the tangent turns, instead of restarting from a fixed axis.
                        Z = ProdVect(X, Y)
                        Z.Longueur = 1
                        Y = ProdVect(Z, X)
                        Generatrice.Matrice(0, 0) = Z.X
                        Generatrice.Matrice(0, 1) = Z.Y
                        Generatrice.Matrice(0, 2) = Z.Z
                        Generatrice.Matrice(1, 0) = Y.X
                        Generatrice.Matrice(1, 1) = Y.Y
                        Generatrice.Matrice(1, 2) = Y.Z
                        Generatrice.Matrice(2, 0) = X.X
                        Generatrice.Matrice(2, 1) = X.Y
                        Generatrice.Matrice(2, 2) = X.Z
                        '---
                        Generatrice.Rayon = Rayon1
                        Generatrice.Vecteur.X = .Points(i).X
                        Generatrice.Vecteur.Y = .Points(i).Y
                        Generatrice.Vecteur.Z = .Points(i).Z
                        Generatrice.Valider(36)
                        Surface1.Génératrices.Add(Generatrice)
                    Next
                    Cer = New ModuleGéométrie.Cercle(0, 2 * Math.PI)
                    Generatrice = Cer
                    ' The end direction comes from the last entry of Tangentes1, and Y is carried
                    ' over from the last interior circle.
                    X.X = .Tangentes1(.Tangentes1.Count).X
                    X.Y = .Tangentes1(.Tangentes1.Count).Y
                    X.Z = .Tangentes1(.Tangentes1.Count).Z
                    X.Longueur = 1
                    '--
                    Z = ProdVect(X, Y)
                    Z.Longueur = 1
                    Y = ProdVect(Z, X)
                    Generatrice.Matrice(0, 0) = Z.X
                    Generatrice.Matrice(0, 1) = Z.Y
                    Generatrice.Matrice(0, 2) = Z.Z
                    Generatrice.Matrice(1, 0) = Y.X
                    Generatrice.Matrice(1, 1) = Y.Y
                    Generatrice.Matrice(1, 2) = Y.Z
                    Generatrice.Matrice(2, 0) = X.X
                    Generatrice.Matrice(2, 1) = X.Y
                    Generatrice.Matrice(2, 2) = X.Z
                    '---
                    Generatrice.Rayon = Rayon1
                    ' The final circle is centred on the last point of the curve.
                    Generatrice.Vecteur.X = .Points(.Points.Count).X
                    Generatrice.Vecteur.Y = .Points(.Points.Count).Y
                    Generatrice.Vecteur.Z = .Points(.Points.Count).Z
                    Generatrice.Valider(36)
                    Surface1.Génératrices.Add(Generatrice)
                    '-----------------------------------------
                    Surface1.Valider()
                    Surface1.Visible = True
                    Géométrie.Add(Surface1)
                    PetitPoucet()
                    Me.Refresh()
                    ' CourbeLT1 is replaced with an empty curve once its tube is stored.
                    CL = New ModuleGéométrie.CourbeLT(New Collection)
                    CourbeLT1 = CL
                End With

            Case "Courbe de Bézier"
                Bézier1 = Géométrie(Rep)
                With Bézier1
                    ' The start direction is the first control leg, Réseau(2) minus Réseau(1),
                    ' scaled to unit length.
                    X.X = .Réseau(2).X - .Réseau(1).X
                    X.Y = .Réseau(2).Y - .Réseau(1).Y
                    X.Z = .Réseau(2).Z - .Réseau(1).Z
                    X.Longueur = 1
                    ' This is the same seed-axis choice as the JaltaRio branch, so the first frame
                    ' is never built from two nearly parallel vectors.
                    If Math.Abs(X.X) > Math.Abs(X.Y) And Math.Abs(X.X) > Math.Abs(X.Z) Then
                        Y = New ModuleGéométrie.Vecteur(0, 1, 0)
                    ElseIf Math.Abs(X.Y) > Math.Abs(X.X) And Math.Abs(X.Y) > Math.Abs(X.Z) Then
                        Y = New ModuleGéométrie.Vecteur(0, 0, 1)
                    Else
                        Y = New ModuleGéométrie.Vecteur(1, 0, 0)
                    End If
                    Z = ProdVect(X, Y)
                    Z.Longueur = 1
                    Y = ProdVect(Z, X)
                    Cer = New ModuleGéométrie.Cercle(0, 2 * Math.PI)
                    Generatrice = Cer
                    '--- la matrice du cercle primordial
                    Generatrice.Matrice(0, 0) = Z.X
                    Generatrice.Matrice(0, 1) = Z.Y
                    Generatrice.Matrice(0, 2) = Z.Z
                    Generatrice.Matrice(1, 0) = Y.X
                    Generatrice.Matrice(1, 1) = Y.Y
                    Generatrice.Matrice(1, 2) = Y.Z
                    Generatrice.Matrice(2, 0) = X.X
                    Generatrice.Matrice(2, 1) = X.Y
                    Generatrice.Matrice(2, 2) = X.Z
                    '---
                    Generatrice.Rayon = Rayon1
                    ' The first circle is centred on the first control point.
                    Dim C4 As Coordonnées = .Réseau(1)
                    Generatrice.Vecteur = New Vecteur(C4.X, C4.Y, C4.Z)
                    Surface1 = New ModuleGéométrie.Surface(New Collection)
                    Generatrice.Valider(36)
                    Surface1.Génératrices.Add(Generatrice)
                    ' Every third index gets a circle. With NbPoints = 10, i runs 3 and 6, since
                    ' the limit is 8. The tangent at each one is the chord between its neighbours,
                    ' Bézier1(i-1) and Bézier1(i+1).
                    For i = 3 To .NbPoints - 2 Step 3
                        Cer = New ModuleGéométrie.Cercle(0, 2 * Math.PI)
                        Generatrice = Cer
                        X = New Vecteur(Bézier1(i - 1), Bézier1(i + 1))
                        X.Longueur = 1
                        ' As in the JaltaRio branch, the previous Y is carried forward to limit
                        ' twist between successive circles.
                        Z = ProdVect(X, Y)
                        Z.Longueur = 1
                        Y = ProdVect(Z, X)
                        Generatrice.Matrice(0, 0) = Z.X
                        Generatrice.Matrice(0, 1) = Z.Y
                        Generatrice.Matrice(0, 2) = Z.Z
                        Generatrice.Matrice(1, 0) = Y.X
                        Generatrice.Matrice(1, 1) = Y.Y
                        Generatrice.Matrice(1, 2) = Y.Z
                        Generatrice.Matrice(2, 0) = X.X
                        Generatrice.Matrice(2, 1) = X.Y
                        Generatrice.Matrice(2, 2) = X.Z
                        '---
                        Generatrice.Rayon = Rayon1
                        Generatrice.Vecteur.X = Bézier1(i).X
                        Generatrice.Vecteur.Y = Bézier1(i).Y
                        Generatrice.Vecteur.Z = Bézier1(i).Z
                        Generatrice.Valider(36)
                        Surface1.Génératrices.Add(Generatrice)
                    Next
                    Cer = New ModuleGéométrie.Cercle(0, 2 * Math.PI)
                    Generatrice = Cer
                    ' The end direction is the last control leg, from Réseau(Count-1) to
                    ' Réseau(Count).
                    X.X = .Réseau(.Réseau.Count).X - .Réseau(.Réseau.Count - 1).X
                    X.Y = .Réseau(.Réseau.Count).Y - .Réseau(.Réseau.Count - 1).Y
                    X.Z = .Réseau(.Réseau.Count).Z - .Réseau(.Réseau.Count - 1).Z
                    X.Longueur = 1
                    Z = ProdVect(X, Y)
                    Z.Longueur = 1
                    Y = ProdVect(Z, X)
                    Generatrice.Matrice(0, 0) = Z.X
                    Generatrice.Matrice(0, 1) = Z.Y
                    Generatrice.Matrice(0, 2) = Z.Z
                    Generatrice.Matrice(1, 0) = Y.X
                    Generatrice.Matrice(1, 1) = Y.Y
                    Generatrice.Matrice(1, 2) = Y.Z
                    Generatrice.Matrice(2, 0) = X.X
                    Generatrice.Matrice(2, 1) = X.Y
                    Generatrice.Matrice(2, 2) = X.Z
                    '---
                    Generatrice.Rayon = Rayon1
                    ' The last circle is centred on Bézier1(NbPoints), the final point reached
                    ' through the Bézier's own indexer.
                    Dim C7 As Coordonnées = Bézier1(.NbPoints)
                    Generatrice.Vecteur = New Vecteur(C7.X, C7.Y, C7.Z)
                    Generatrice.Valider(36)
                    Surface1.Génératrices.Add(Generatrice)
                    ' Each branch calls Surface1.Valider only after all generators are added, then
                    ' makes the surface visible, adds it to Géométrie, calls PetitPoucet and
                    ' refreshes, in that order.
                    Surface1.Valider()
                    Surface1.Visible = True
                    Géométrie.Add(Surface1)
                    PetitPoucet()
                    Me.Refresh()
                    ' Bézier1 is reset to an empty curve so the next command starts without a
                    ' picked Bézier.
                    Bez = New ModuleGéométrie.Bézier(New Collection)
                    Bézier1 = Bez
                End With

        End Select

        ' Surface1 is replaced with an empty surface so the next command starts with no
        ' generators.
        Surface1 = New ModuleGéométrie.Surface(New Collection)
        ' This restores the cursor set to wait after the dialog was accepted.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        ' The dialog is disposed on every path that gets past the diameter prompt, whichever kind
        ' was picked.
        Dis.Dispose()
    End Sub

End Class
