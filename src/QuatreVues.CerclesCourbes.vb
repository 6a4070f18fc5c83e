' Construction commands for the form that build lines, circles and curves from the user's picks.
' Each routine handles one pick. It calls Repère with the kinds of entity it accepts at Où,
' branches on the kind name left in NatureRép, and stores what was picked in shared working fields
' such as Point1, Droite1, Cercle1, Plan1, Bézier1 and CourbeLT1. Those fields keep their values
' between calls, and commands that need several picks use their Visible flags to mark which inputs
' are already chosen. Once the inputs are complete, the routine adds the new entity to Géométrie,
' calls PetitPoucet, replaces the working fields with fresh objects and calls Refresh.
Imports System.Math
Imports Vallevo.ModuleGéométrie
Partial Public Class QuatreVues
    Inherits System.Windows.Forms.Form

    Private Sub DroiteTangente()
        ' The branches below each match one kind name, so a branch runs only when Repère leaves
        ' one of these names in NatureRép.
        Dim NatureRép = "Cercle Courbe JaltaRio Courbe de Bézier"
        Dim ObjEntrant, Normale, BA, Tangente As Vecteur
        Dim DrTang As Droite
        Dim ii As Integer
        Dim u As Double
        Rep = Repère(NatureRép, Où, Près, , Dans)
        Select Case NatureRép
            Case "Cercle"
                ' The normal is taken from the third row of the circle's Matrice.
                Cercle1 = Géométrie.Item(Rep) : Normale = New Vecteur(Cercle1.Matrice(2, 0), Cercle1.Matrice(2, 1), Cercle1.Matrice(2, 2))
                ' The cross product of the normal and the centre-to-Où vector is perpendicular to
                ' both, so the tangent lies in the circle's plane at right angles to the radius.
                BA = New Vecteur(Cercle1.Centre.Coor, Où) : Tangente = ProdVect(Normale, BA) : With Droite1
                    ' The line passes through Où and Où+Tangente, and its parameter runs from -100
                    ' to 100 in steps of the tangent's length.
                    .Pt0 = Où : .Pt1.X = .Pt0.X + Tangente.X : .Pt1.Y = .Pt0.Y + Tangente.Y : .Pt1.Z = .Pt0.Z + Tangente.Z : .u0 = -100 : .u1 = 100
                    .Couleur = CouleurParDéfaut : .Style = StyleContinu : .Visible = True : Géométrie.Add(Droite1)
                End With : PetitPoucet() : DrTang = New Droite : Droite1 = DrTang : Cercle1 = New Cercle(0, 2 * PI) : Refresh()
            Case "Courbe JaltaRio"
                CourbeLT1 = Géométrie.Item(Rep) : ii = 0 : DrTang = New Droite
                ' This scans consecutive point pairs, starting at index 1, for the segment on
                ' which Upoint gives Où a u between 0 and 1. If none qualifies, the loop stops on
                ' the last segment. For example, with 4 points it tries segments 1-2, 2-3 and 3-4
                ' at most.
                Do
                    ii += 1 : DrTang.Pt0 = CourbeLT1.Points.Item(ii) : DrTang.Pt1 = CourbeLT1.Points.Item(ii + 1)
                    u = DrTang.Upoint(Où)
                Loop Until ii = CourbeLT1.Points.Count - 1 Or (u >= 0 And u <= 1)
                ' The tangent is the chord of the chosen segment, not a derivative of the curve.
                ObjEntrant = New Vecteur(DrTang.Pt0, DrTang.Pt1) : Tangente = ObjEntrant : With Droite1
                    .Pt0 = Où : .Pt1.X = .Pt0.X + Tangente.X : .Pt1.Y = .Pt0.Y + Tangente.Y : .Pt1.Z = .Pt0.Z + Tangente.Z : .u0 = -100 : .u1 = 100
                    .Couleur = CouleurParDéfaut : .Style = StyleContinu : .Visible = True : Géométrie.Add(Droite1)
                End With : PetitPoucet() : DrTang = New Droite : Droite1 = DrTang : CourbeLT1 = New CourbeLT(New Collection) : Refresh()
            Case "Courbe de Bézier"
                Bézier1 = Géométrie.Item(Rep) : ii = 0 : DrTang = New Droite
                Do
                    ' This is the same segment search as for the JaltaRio curve, bounded by
                    ' NbPoints instead of Points.Count.
                    ii += 1 : DrTang.Pt0 = Bézier1.Points(ii) : DrTang.Pt1 = Bézier1.Points(ii + 1)
                    u = DrTang.Upoint(Où)
                Loop Until ii = Bézier1.NbPoints - 1 Or (u >= 0 And u <= 1)
                ObjEntrant = New Vecteur(DrTang.Pt0, DrTang.Pt1) : Tangente = ObjEntrant : With Droite1
                    .Pt0 = Où : .Pt1.X = .Pt0.X + Tangente.X : .Pt1.Y = .Pt0.Y + Tangente.Y : .Pt1.Z = .Pt0.Z + Tangente.Z : .u0 = -100 : .u1 = 100
                    .Couleur = CouleurParDéfaut : .Style = StyleContinu : .Visible = True : Géométrie.Add(Droite1)
                End With : PetitPoucet() : DrTang = New Droite : Droite1 = DrTang : Bézier1 = New Bézier(New Collection) : Refresh()
        End Select
    End Sub
    Private Sub DroiteIntersection()
        Dim NatureRép As String = "Plan"
        Rep = Repère(NatureRép, Où, Près, , Dans)
        Select Case NatureRép
            ' This command takes two picks. The first stores the plane in Plan1 and sets
            ' Plan1.Visible, and the second intersects Plan1 with the newly picked plane.
            Case "Plan" : If Plan1.Visible Then
                    Voir(Géométrie.Item(Rep)) : Droite1 = Int2Pln(Plan1, Géométrie.Item(Rep)) : Géométrie.Add(Droite1) : PetitPoucet()
                    ' Resetting Plan1 clears its Visible flag, so the next pick starts a new pair.
                    Dim P As New Droite() : Droite1 = P : Dim pP As New Plan() : Plan1 = pP : Refresh()
                Else : Plan1 = Géométrie.Item(Rep) : Plan1.Visible = True : Voir(Plan1)
                End If
        End Select
    End Sub
    Private Sub CercleAxePoint(ByVal Vue As Vue, ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
        Dim NatureRép As String = ""
        Dim Saisie As EditeurLongueur
        ' When Vue is Nothing, the pick is treated as a point without calling Repère.
        If Vue Is Nothing Then : NatureRép = "Point"
        Else
            ' Only the kinds still missing are offered, so the point and the axis can be picked in
            ' either order over two calls.
            If Not Point1.Visible Then NatureRép += "Point Origine Extrémité Centre"
            If Not Droite1.Visible Then NatureRép += "Droite"
            Rep = Repère(NatureRép, Où, Près, , Dans)
            Select Case NatureRép
                Case "Origine", "Extrémité", "Centre" : Point1 = New Point3D(Où)
                Case "Point" : Point1 = Géométrie.Item(Rep) : Point1.Visible = True
                ' An empty pick ("Rien") becomes a point only if PointageOK accepts the screen
                ' position.
                Case "Rien" : If PointageOK(Vue, X, Y, Z) Then NatureRép = "Point"
                Case "Droite" : Droite1 = Géométrie.Item(Rep) : Droite1.Visible = True : Voir(Droite1)
            End Select
        End If
        If NatureRép = "Point" Or NatureRép = "Origine" Or NatureRép = "Extrémité" Or NatureRép = "Centre" Then EntitésSélectionnées = New Collection : Voir(Point1) : Point1.Visible = True
        If Point1.Visible = True And Droite1.Visible = True Then
            ' When the point lies within 1 of the axis, a radius is asked for, defaulting to the
            ' last Rayon1. Otherwise 0 is passed as the radius.
            If DistPD(Point1.Coor, Droite1) < 1 Then
                Saisie = New EditeurLongueur() : Saisie.Text = "RAYON" : Saisie.Effacer() : Saisie.Nombre = Rayon1 : Saisie.Aide("Cercle Axe + point (3D)")
                If Saisie.ShowDialog() = DialogResult.OK And Saisie.Nombre > 0 Then
                    Rayon1 = Saisie.Nombre : Cercle1 = New Cercle(Droite1, Point1, Rayon1)
                Else : Point1 = New Point3D : Droite1 = New Droite() : EntitésSélectionnées = New Collection : Saisie.Dispose() : Exit Sub
                End If : Saisie.Dispose()
            Else : Cercle1 = New Cercle(Droite1, Point1, 0)
            End If
            Géométrie.Add(Cercle1) : PetitPoucet() : Point1 = New Point3D : Droite1 = New Droite : Cercle1 = New Cercle : Refresh()
        End If
    End Sub
    Private Sub Cercle3Points(ByVal Vue As Vue, ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
        Dim NatureRép As String = ""
        If Vue Is Nothing Then : NatureRép = "Point"
        Else : NatureRép = "Point Origine Extrémité Centre" : Rep = Repère(NatureRép, Où, Près, Sauf, Dans)
            Select Case NatureRép
                Case "Origine", "Extrémité", "Centre" : Point1 = New Point3D(Où)
                Case "Point" : Point1 = Géométrie.Item(Rep) : Point1.Visible = True : Sauf.Add(Rep)
                Case "Rien" : If PointageOK(Vue, X, Y, Z) Then NatureRép = "Point"
            End Select
        End If
        If NatureRép = "Point" Or NatureRép = "Origine" Or NatureRép = "Extrémité" Or NatureRép = "Centre" Then
            EffaceRappel() : Voir(Point1) : Point1.Visible = True
            ' The first point goes to Point2 and the second to Point3. The third stays in Point1
            ' and the circle is built from Point2, Point3 and Point1 in that order.
            If Not Point2.Visible Then : Point2 = Point1
            ElseIf Not Point3.Visible Then : Point3 = Point1
            Else
                Cercle1 = New Cercle(Point2, Point3, Point1)
                ' The circle is added only if its Rayon is positive. The inputs are cleared either
                ' way.
                If Cercle1.Rayon > 0 Then : Cercle1.Visible = True : Géométrie.Add(Cercle1) : PetitPoucet() : End If
                ' Sauf collects the keys of the points picked for this circle and is emptied once
                ' the circle is finished.
                Sauf = New Collection : Point1 = New Point3D : Point2 = New Point3D : Point3 = New Point3D : EntitésSélectionnées = New Collection : Refresh()
            End If
        End If

    End Sub
    Private Sub CercleConcentrique()
        Dim NatureRép As String = "Cercle"
        Rep = Repère(NatureRép, Où, Près, , Dans)
        Select Case NatureRép
            Case "Cercle"
                Cercle1 = Géométrie.Item(Rep) : Voir(Cercle1)
                Dim Saisie As New EditeurLongueur : Saisie.Text = "RAYON" : Saisie.Aide("Cercle concentrique (3D)")
                Dim R As Double
                ' The dialog is shown again, preset to the current radius, until the value entered
                ' is positive and differs from the existing radius. Cancelling clears the
                ' selection and exits.
                Do
                    Saisie.Nombre = Cercle1.Rayon
                    If Saisie.ShowDialog = DialogResult.OK Then : R = Saisie.Nombre
                    Else : R = 1 : EntitésSélectionnées = New Collection : Cercle1 = New Cercle() : Refresh() : Saisie.Dispose() : Exit Sub
                    End If
                Loop Until R > 0 And R <> Cercle1.Rayon
                Saisie.Dispose()
                If R > 0 And R <> Cercle1.Rayon Then
                    ' This sets the radius on Cercle1, which is the object returned by
                    ' Géométrie.Item(Rep), and then adds it to Géométrie.
                    Cercle1.Rayon = R : Cercle1.Valider() : Cercle1.Visible = True : Géométrie.Add(Cercle1) : PetitPoucet() : Refresh()
                End If
        End Select
    End Sub
    Private Sub CourbeBézier(ByVal Vue As Vue, ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
        Dim NatureRép As String = "Point Origine Extrémité Centre"
        If Vue Is Nothing Then : NatureRép = "Point"
        Else
            Rep = Repère(NatureRép, Où, Près, , Dans)
            Select Case NatureRép
                Case "Origine", "Extrémité", "Centre" : Point1 = New Point3D(Où)
                Case "Point" : Point1 = Géométrie.Item(Rep) : Point1.Visible = True : Sauf.Add(Rep)
                Case "Rien" : If PointageOK(Vue, X, Y, Z) Then NatureRép = "Point"
            End Select
        End If
        If NatureRép = "Point" Or NatureRép = "Origine" Or NatureRép = "Extrémité" Or NatureRép = "Centre" Then
            ' Each accepted pick appends its coordinates to the control net. Nothing in this
            ' routine empties the net.
            Bézier1.Réseau.Add(Point1.Coor)
            ' From the third point onward, the curve is validated and drawn after each pick.
            ' Before that, only the point is shown.
            If Bézier1.Réseau.Count > 2 Then : EntitésSélectionnées = New Collection : Bézier1.Valider() : Voir(Bézier1)
            Else : EffaceRappel() : Voir(Point1)
            End If
        End If
    End Sub
    Private Sub SurfaceBézier()
        Dim NatureRép As String = "Courbe de Bézier"
        Rep = Repère(NatureRép, Où, Près, , Dans)
        Select Case NatureRép
            ' Each picked Bézier curve adds its net to the surface's list of nets, and its key is
            ' recorded in Construction. No surface is built here.
            Case "Courbe de Bézier" : Voir(Géométrie.Item(Rep)) : SurfaceBézier1.Réseaux.Add(Géométrie.Item(Rep).Réseau) : Construction.Add(Rep)
        End Select
    End Sub
    Private Sub CourbeDalrator(ByVal Vue As Vue, ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
        Dim NatureRép As String = "Point Origine Extrémité Centre"
        If Vue Is Nothing Then : NatureRép = "Point"
        Else
            Rep = Repère(NatureRép, Où, Près, , Dans)
            Select Case NatureRép
                Case "Origine", "Extrémité", "Centre" : Point1 = New Point3D(Où)
                Case "Point" : Point1 = Géométrie.Item(Rep) : Point1.Visible = True : Sauf.Add(Rep)
                Case "Rien" : If PointageOK(Vue, X, Y, Z) Then NatureRép = "Point"
            End Select
        End If
        If NatureRép = "Point" Or NatureRép = "Origine" Or NatureRép = "Extrémité" Or NatureRép = "Centre" Then
            CourbeLT1.Lieu.Add(Point1.Coor)
            ' From the third point onward, Tangenter runs before Valider on every pick.
            If CourbeLT1.Lieu.Count > 2 Then : EntitésSélectionnées = New Collection : CourbeLT1.Tangenter() : CourbeLT1.Valider() : Voir(CourbeLT1)
            Else : EffaceRappel() : Voir(Point1)
            End If
        End If
    End Sub
    Private Sub CourbeIsoU()
        Dim NatureRép = "Surface JaltaRio Surface Bézier"
        Dim Saisie As New EditeurValeur
        Dim u As Double
        Rep = Repère(NatureRép, Où, Près, , Dans)
        Select Case NatureRép
            Case "Surface JaltaRio"
                Surface1 = Géométrie.Item(Rep) : Voir(Surface1) : Saisie.Text = "0 <= u <= 1" : Saisie.Nombre = 0.5
                If Saisie.ShowDialog() = DialogResult.OK Then
                    u = Saisie.Nombre
                    ' Out-of-range input is clamped, so 1.3 becomes 1 and -0.2 becomes 0.
                    If u < 0 Then u = 0
                    If u > 1 Then u = 1
                    CourbeLT1 = Surface1.IsoU(u) : Géométrie.Add(CourbeLT1) : PetitPoucet() : Refresh()
                Else : EntitésSélectionnées = New Collection : Refresh() : Saisie.Dispose() : Exit Sub
                End If

            Case "Surface Bézier"
                SurfaceBézier1 = Géométrie.Item(Rep) : Voir(SurfaceBézier1) : Saisie.Text = "0 <= u <= 1" : Saisie.Nombre = 0.5
                If Saisie.ShowDialog() = DialogResult.OK Then
                    u = Saisie.Nombre
                    ' The value is clamped to [0, 1] in the same way as for the JaltaRio surface.
                    If u < 0 Then u = 0
                    If u > 1 Then u = 1
                    Bézier1 = SurfaceBézier1.IsoU(u) : Géométrie.Add(Bézier1) : PetitPoucet() : Refresh()
                Else : EntitésSélectionnées = New Collection : Refresh() : Saisie.Dispose() : Exit Sub
                End If
        End Select : Saisie.Dispose()
    End Sub
    Private Sub CourbeIsoV()
        Dim NatureRép = "Surface JaltaRio Surface Bézier"
        Dim Saisie As New EditeurValeur
        Dim v As Double, Objet As Object
        Rep = Repère(NatureRép, Où, Près, , Dans)
        Select Case NatureRép
            Case "Surface JaltaRio"
                Surface1 = Géométrie.Item(Rep) : Voir(Surface1) : Saisie.Text = "0 <= v <= 1" : Saisie.Nombre = 0.5
                If Saisie.ShowDialog() = DialogResult.OK Then
                    v = Saisie.Nombre
                    If v < 0 Then v = 0
                    If v > 1 Then v = 1
                    CourbeLT1 = Surface1.IsoV(v) : Géométrie.Add(CourbeLT1) : PetitPoucet() : Refresh()
                Else : EntitésSélectionnées = New Collection : Refresh() : Saisie.Dispose() : Exit Sub
                End If
            Case "Surface Bézier"
                SurfaceBézier1 = Géométrie.Item(Rep) : Voir(SurfaceBézier1) : Saisie.Text = "0 <= v <= 1" : Saisie.Nombre = 0.5
                If Saisie.ShowDialog() = DialogResult.OK Then
                    v = Saisie.Nombre
                    If v < 0 Then v = 0
                    If v > 1 Then v = 1
                    ' IsoV on a Bézier surface returns Object, so the result is matched by its
                    ' full type name. The "+" marks types nested in ModuleGéométrie.
                    Objet = SurfaceBézier1.IsoV(v)
                    If Objet.GetType().ToString = "Vallevo.ModuleGéométrie+Bézier" Then
                        Bézier1 = Objet
                        ' The curve is added only when it comes back visible. A result of any
                        ' other type is dropped, although PetitPoucet and Refresh still run.
                        If Bézier1.Visible Then Géométrie.Add(Bézier1)
                    ElseIf Objet.GetType().ToString = "Vallevo.ModuleGéométrie+CourbeLT" Then
                        CourbeLT1 = Objet
                        If CourbeLT1.Visible Then Géométrie.Add(CourbeLT1)
                    End If : PetitPoucet() : Refresh()
                Else : EntitésSélectionnées = New Collection : Refresh() : Saisie.Dispose() : Exit Sub
                End If
        End Select : Saisie.Dispose()
    End Sub

End Class
