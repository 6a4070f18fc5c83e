' Handles the click-by-click steps of several drawing commands on the form: a circle of given
' radius tangent to two elements, a circle tangent to three lines, a parallel curve through a
' point, splitting a line, circle or curve at a point, copying a curve's points as separate
' points, and toggling the grid. Menu handlers set Mode, the help keyword, a hint and sometimes
' the context menu, and the per-click methods then fill shared form fields one pick at a time. A
' slot counts as filled when its Visible flag is set, or, for Elément1 and Elément2, when it is no
' longer a bare Object. Once every pick is in, the method builds the result, adds it to Géométrie,
' calls PetitPoucet and Refresh, then puts fresh empty objects back and empties Sauf so the next
' click starts the command over. Rep, the shared index returned by Repère, is what Géométrie.Item
' and Géométrie.Remove are called with.
Imports Vallevo.ModuleGéométrie

Partial Public Class Planche
    Inherits System.Windows.Forms.Form

#Region " Module repère "
#End Region

#Region " Quadrillage "

#End Region

    ''' <summary>
    ''' Each call handles one click, and the first two picks fill Elément1 and Elément2. When both
    ''' slots are filled, the user is asked for a radius, and a full circle of that radius is added
    ''' where the two elements, each offset by the radius, cross.
    ''' </summary>
    Private Sub CercleTangent2(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
        ' Static keeps the two pick locations across calls, because each element is picked on a
        ' separate click. Both are used later as side hints for Parallèle and, through their
        ' midpoint, for Intersection.
        Static T1, T2 As Coordonnées
        Dim C As Cercle
        Dim E1 As EditeurLongueur
        Dim Elem1, Elem2 As Object
        ' The kinds that may be picked. The code after Repère relies on E then holding the kind
        ' actually found, or "Rien".
        Dim E As String = "Droite Cercle Courbe de Bézier Courbe JaltaRio"
        Rep = Repère(E, Où, Près, Sauf, Dans)
        ' The picked index is collected in Sauf, which is handed to every later Repère call of
        ' this command and replaced by a new Collection when the command ends or is cancelled.
        Sauf.Add(Rep)
        ' A bare Object in Elément1 or Elément2 marks an empty slot. The first pick fills
        ' Elément1, and the next fills Elément2. A click near no element picks none.
        If E = "Rien" Then
        ElseIf Elément1.GetType.ToString = "System.Object" Then
            Elément1 = Géométrie.Item(Rep)
            T1 = Où
            Voir(Elément1)
        Else
            Elément2 = Géométrie.Item(Rep)
            T2 = Où
            Voir(Elément2)
        End If
        Dim O As Coordonnées
        If E = "Rien" And Defpoint(X, Y, Z, H, V) Then
            Point1 = New Point3D(X, Y, Z)
            If Elément1.GetType.ToString = "System.Obj then" Then
            Else
            End If
        End If


        ' Nothing is built until both slots hold a picked element.
        If Not Elément1.GetType.ToString = "System.Object" And Not Elément2.GetType.ToString = "System.Object" Then

            E1 = New EditeurLongueur
            E1.Aide("Tangent (cercle 2D)")
            E1.Text = "RAYON"
            E1.Nombre = Rayon1
            ' A ShowDialog result of 1 is DialogResult.OK. Cancelling, or entering 0, clears both
            ' slots, the Sauf list and the selection, so no circle is made.
            If E1.ShowDialog = 1 And E1.Nombre <> 0 Then
                ' A negative entry is accepted as its magnitude, so -5 gives a radius of 5, and
                ' the value is kept in Rayon1 as the next default.
                Rayon1 = Math.Abs(E1.Nombre)
            Else
                Elément1 = New Object
                Elément2 = New Object
                Sauf = New Collection
                EntitésSélectionnées = New Collection
                Refresh()
                E1.Dispose()
                Exit Sub
            End If
            E1.Dispose()

            ' Each element is offset by the radius toward the side where the other one was picked.
            ' The circle's center is taken from the crossing of the two offsets, with the midpoint
            ' of the picks passed as a hint.
            Elem1 = Elément1.Parallèle(Rayon1, T2, Dessin1)
            Elem2 = Elément2.Parallèle(Rayon1, T1, Dessin1)
            O = Intersection(Elem1, Elem2, Dessin1, Milieu(T1, T2))
            With C
                ' The angle range 0 to 2π makes a full circle.
                C = New Cercle(0, 2 * Math.PI)
                Dim Vect As New Vecteur(O.X, O.Y, O.Z)
                C.Vecteur = Vect
                C.Rayon = Rayon1
                Inverse(Dessin1.Matrice, C.Matrice)
                C.Couleur = CouleurParDéfaut
                C.Visible = True
                C.Valider(36)
                Géométrie.Add(C)
                PetitPoucet()
                Refresh()
                ' Empties the slots and Sauf so the next click starts a new tangent circle.
                Elément1 = New Object
                Elément2 = New Object
                Sauf = New Collection
            End With

        End If

    End Sub

    ''' <summary>
    ''' Every item is made visible first, so that items hidden for an earlier mode come back. Then
    ''' the current Mode hides the kinds it cannot work on. Any mode not listed keeps every item.
    ''' </summary>
    Private Sub MenuSélectionner_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuSélectionner.Popup

        Dim M As MenuItem
        For Each M In MenuSélectionner.MenuItems
            M.Visible = True
        Next
        Select Case Mode
            Case "Importer: Projection 3D > 2D"
                MnuSélectionnerCotes.Visible = False
                MnuSélectionnerTextes.Visible = False

            Case "Trait : Fort"
                MnuSélectionnerPoints.Visible = False
                MnuSélectionnerCotes.Visible = False
                MnuSélectionnerTextes.Visible = False
            Case "Trait : Pointillé"
                MnuSélectionnerPoints.Visible = False
                MnuSélectionnerCotes.Visible = False
                MnuSélectionnerTextes.Visible = False
            Case "Trait : Mixte"
                MnuSélectionnerPoints.Visible = False
                MnuSélectionnerCotes.Visible = False
                MnuSélectionnerTextes.Visible = False
            Case "Trait : Fin"
                MnuSélectionnerPoints.Visible = False
                MnuSélectionnerCotes.Visible = False
                MnuSélectionnerTextes.Visible = False
            Case "Segmenter"
                MnuSélectionnerPoints.Visible = False
                MnuSélectionnerCotes.Visible = False
                MnuSélectionnerTextes.Visible = False
            Case "Limiter"
                MnuSélectionnerPoints.Visible = False
                MnuSélectionnerCotes.Visible = False
                MnuSélectionnerTextes.Visible = False
            Case "Raccorder"
                MnuSélectionnerPoints.Visible = False
                MnuSélectionnerCotes.Visible = False
                MnuSélectionnerTextes.Visible = False
            Case "Copier"
                MnuSélectionnerCotes.Visible = False
                MnuSélectionnerTextes.Visible = False
            Case "Déplacer"
                MnuSélectionnerCotes.Visible = False
                MnuSélectionnerTextes.Visible = False

        End Select
        HelpProvider1.SetHelpKeyword(Me, "Menu de sélection filtrée")
    End Sub
    ''' <summary>
    ''' Three fresh lines start out not visible, and Cercle3droites reads that as an empty slot.
    ''' This resets any lines left from an earlier attempt.
    ''' </summary>
    Private Sub MnuCercleTangent3droites_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCercleTangent3droites.Click
        D1 = New Droite(0, 1)
        D2 = New Droite(0, 1)
        D3 = New Droite(0, 1)
        Mode = "Cercle tangent 3 Droites"
        HelpProvider1.SetHelpKeyword(Me, "Trois droites (cercle 2D)")
        AfficheInfoBulle("Création de cercle tangent:" & vbCr & "Sélection trois droites")
    End Sub

    ''' <summary>
    ''' The lines are ByRef, so every pick is written back into the caller's variables between
    ''' clicks. Only lines can be picked, and the fourth click after the three picks are in builds
    ''' the circle.
    ''' </summary>
    Private Sub Cercle3droites(ByRef D1 As ModuleGéométrie.Droite, ByRef D2 As ModuleGéométrie.Droite, ByRef d3 As ModuleGéométrie.Droite)
        ' Static keeps the three pick locations between clicks. They go to CercleTangent3droites
        ' next to each line.
        Static N, P, Q As Coordonnées
        Rep = Repère("Droite", Où, Près, Sauf, Dans)
        Sauf.Add(Rep)
        If Not D1.Visible Then
            D1 = Géométrie.Item(Rep)
            N = Où
            Voir(D1)
        ElseIf Not D2.Visible Then
            D2 = Géométrie.Item(Rep)
            P = Où
            Voir(D2)
        ElseIf Not d3.Visible Then
            d3 = Géométrie.Item(Rep)
            Q = Où
        End If
        ' All three slots are filled, so the circle is built, added, and the slots and Sauf are
        ' reset for the next circle.
        If D1.Visible And D2.Visible And d3.Visible Then
            Dim C As Cercle = CercleTangent3droites(D1, N, D2, P, d3, Q, Dessin1)
            C.Visible = True
            Géométrie.Add(C)
            PetitPoucet()
            Refresh()
            D1 = New Droite(0, 1)
            D2 = New Droite(0, 1)
            d3 = New Droite(0, 1)
            Sauf = New Collection
        End If
    End Sub

    Private Sub MnuCourbeParallèle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCourbeParallèle.Click
        Mode = "Courbe parallèle"
        HelpProvider1.SetHelpKeyword(Me, "Courbe parallèle (2D)")
        AfficheInfoBulle("Création de courbe parallèle:" & vbCr & "Sélectionnner une courbe" & vbCr & "et un point de passage")

    End Sub

    ''' <summary>
    ''' The first click picks a Bézier or JaltaRio curve, and a later click gives the point the
    ''' parallel must pass through. The distance is then confirmed in a dialog.
    ''' </summary>
    Private Sub CourbeParallèle(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
        Dim Distance As Double
        Dim E As String = ""
        ' Once a curve is held, E is not set to the curve kinds, so the next click falls through
        ' to the point branch.
        If Not Bézier1.Visible And Not CourbeLT1.Visible Then
            E = "Courbe de Bézier Courbe JaltaRio"
        End If
        Rep = Repère(E, Où, Près, , Dans)
        If E = "Courbe de Bézier" Then
            Bézier1 = Géométrie.Item(Rep)
            Voir(Bézier1)
        ElseIf E = "Courbe JaltaRio" Then
            CourbeLT1 = Géométrie.Item(Rep)
            Voir(CourbeLT1)
        ElseIf Not Point1.Visible Then
            If Defpoint(X, Y, Z, H, V) Then
                Point1 = New Point3D(X, Y, Z)
                Point1.Visible = True
                Voir(Point1)
            End If
        End If
        ' The dialog opens with the point's current distance to the curve as its default. Cancel
        ' gives 0, which adds nothing and clears the selection, and both slots are reset either
        ' way.
        If Point1.Visible And Bézier1.Visible Then
            Distance = DistPtElément(Point1.Coor, Bézier1)
            Dim E1 As New EditeurLongueur
            E1.Aide("Courbe parallèle (2D)")
            E1.Text = "DISTANCE"
            E1.Nombre = Distance
            If E1.ShowDialog = 1 Then
                Distance = E1.Nombre
            Else
                Distance = 0
            End If
            E1.Dispose()


            If Not Distance = 0 Then
                Géométrie.Add(Bézier1.Parallèle(Distance, Point1.Coor, Dessin1))
                PetitPoucet()
            Else
                EntitésSélectionnées = New Collection
            End If
            Point1 = New Point3D
            Bézier1 = New Bézier(New Collection)
            Refresh()
        End If
        ' Same sequence as the Bézier case, run for a JaltaRio curve.
        If Point1.Visible And CourbeLT1.Visible Then
            Distance = DistPtElément(Point1.Coor, CourbeLT1)
            Dim E1 As New EditeurLongueur
            E1.Aide("Courbe parallèle (2D)")
            E1.Text = "DISTANCE"
            E1.Nombre = Distance
            If E1.ShowDialog = 1 Then
                Distance = E1.Nombre
            Else
                Distance = 0
            End If
            E1.Dispose()


            If Not Distance = 0 Then
                Géométrie.Add(CourbeLT1.Parallèle(Distance, Point1.Coor, Dessin1))
                PetitPoucet()
            Else
                EntitésSélectionnées = New Collection
            End If
            Point1 = New Point3D
            CourbeLT1 = New CourbeLT(New Collection)
            Refresh()
        End If

    End Sub

    Private Sub MnuModifierSegmenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuModifierSegmenter.Click
        Mode = "Segmenter"
        HelpProvider1.SetHelpKeyword(Me, "Segmenter")
        AfficheInfoBulle("SEGMENTER : Sélectionner une" & vbCr & "droite, un cercle ou une courbe," & vbCr & " et un point de coupure")
        Me.ContextMenu = MenuSélectionner
        ' Entités is the list of kinds Segmenter lets Repère pick on the first click.
        Entités = "Droite Cercle Courbe de Bézier Courbe JaltaRio"
    End Sub

    ''' <summary>
    ''' The first click picks the element to cut, and the second gives the cut point. The element is
    ''' then removed from Géométrie and replaced by two pieces that keep its colour, width and
    ''' style.
    ''' </summary>
    Private Sub Segmenter(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
        ' Static keeps the picked element's index from the first click, because Géométrie.Remove
        ' is only called on the second.
        Static RepEtape As Integer
        Dim A, D As Double
        Dim E As String
        E = Entités
        ' Once an element is held, E is forced to "Rien", so the second click is read as a point
        ' and not as another element.
        If Droite1.Visible Or Cercle1.Visible Or Bézier1.Visible Or CourbeLT1.Visible Then E = "Rien"
        Rep = Repère(E, Où, Près, Sauf, Dans)
        Sauf.Add(Rep)
        Select Case E
            Case "Rien"
                If Defpoint(X, Y, Z, H, V) Then
                    Point1 = New Point3D(X, Y, Z)
                    Point1.Visible = True
                    Voir(Point1)
                End If
            Case "Droite"
                Droite1 = Géométrie.Item(Rep)
                Voir(Droite1)
                RepEtape = Rep
            Case "Cercle"
                Cercle1 = Géométrie.Item(Rep)
                Voir(Cercle1)
                RepEtape = Rep
            Case "Courbe de Bézier"
                Bézier1 = Géométrie.Item(Rep)
                Voir(Bézier1)
                RepEtape = Rep
            Case "Courbe JaltaRio"
                CourbeLT1 = Géométrie.Item(Rep)
                Voir(CourbeLT1)
                RepEtape = Rep
        End Select
        If Point1.Visible Then
            If Droite1.Visible Then
                ' The cut happens only when the point's parameter lies strictly between u0 and u1.
                ' For example, with u0 = 0, u1 = 1 and D = 0.3, the pieces run from the origin to
                ' the point at 0.3, and from there to the end. A click at or beyond an end leaves
                ' the line whole and clears the selection.
                D = Droite1.Upoint(Point1.Coor)
                If D > Droite1.u0 And D < Droite1.u1 Then
                    Dim D1 As Droite
                    D1 = New Droite(0, 1)
                    D1.Pt0 = Droite1.Origine.Coor
                    D1.Pt1 = Droite1(D)
                    D1.Couleur = Droite1.Couleur
                    D1.Largeur = Droite1.Largeur
                    D1.Style = Droite1.Style
                    D1.Visible = True
                    Dim D2 As Droite
                    D2 = New Droite(0, 1)
                    D2.Pt0 = Droite1(D)
                    D2.Pt1 = Droite1.Extrémité.Coor
                    D2.Couleur = Droite1.Couleur
                    D2.Largeur = Droite1.Largeur
                    D2.Style = Droite1.Style
                    D2.Visible = True
                    Géométrie.Remove(RepEtape)
                    Géométrie.Add(D1)
                    Géométrie.Add(D2)
                    PetitPoucet()
                Else
                    EntitésSélectionnées = New Collection
                End If
                Point1 = New Point3D
                Droite1 = New Droite(0, 1)
                Sauf = New Collection
                Refresh()
            End If
            If Cercle1.Visible Then
                ' The cut happens only for an angle strictly inside Alpha0 to Alpha1. For an arc
                ' from 0 to π cut at A = π/3, the pieces are 0 to π/3 and π/3 to π, and both share
                ' the matrix, center vector and radius.
                A = Cercle1.AlphaPoint(Point1.Coor)
                If A > Cercle1.Alpha0 And A < Cercle1.Alpha1 Then
                    Dim C1 As New Cercle(Cercle1.Alpha0, A)
                    C1.Matrice = Cercle1.Matrice
                    C1.Vecteur = Cercle1.Vecteur
                    C1.Rayon = Cercle1.Rayon
                    C1.Style = Cercle1.Style
                    C1.Couleur = Cercle1.Couleur
                    C1.Largeur = Cercle1.Largeur
                    C1.Visible = True
                    C1.Valider(36)
                    Dim C2 As New Cercle(A, Cercle1.Alpha1)
                    C2.Matrice = Cercle1.Matrice
                    C2.Vecteur = Cercle1.Vecteur
                    C2.Rayon = Cercle1.Rayon
                    C2.Style = Cercle1.Style
                    C2.Couleur = Cercle1.Couleur
                    C2.Largeur = Cercle1.Largeur
                    C2.Visible = True
                    C2.Valider(36)
                    Géométrie.Remove(RepEtape)
                    Géométrie.Add(C1)
                    Géométrie.Add(C2)
                    PetitPoucet()
                Else
                    EntitésSélectionnées = New Collection
                End If
                Point1 = New Point3D
                Cercle1 = New Cercle(0, 2 * Math.PI)
                Sauf = New Collection
                Refresh()
            End If
            ' A Bézier is first turned into a JaltaRio curve and cleared, so the next block splits
            ' it. These two blocks must stay in this order.
            If Bézier1.Visible Then
                CourbeLT1 = Bézier1.MiCô
                CourbeLT1.Visible = True
                Bézier1 = New Bézier
            End If
            ' The parameter runs from 0 to 1. Each half is rebuilt by sampling the source curve at
            ' steps of 1 / Points.Count, and the cut point is added at the end of the first half
            ' and the start of the second.
            If CourbeLT1.Visible Then
                D = CourbeLT1.Upoint(Point1.Coor)
                If D > 0 And D < 1 Then
                    Dim CourbeLT11, CourbeLT12 As CourbeLT
                    CourbeLT11 = New CourbeLT(New Collection)
                    CourbeLT12 = New CourbeLT(New Collection)
                    ' With 4 points, I = 0.25. Cutting at D = 0.6, the first loop samples 0 and
                    ' 0.25 and then adds 0.6. The second loop samples only 0.6, because its next
                    ' step of 0.85 passes 0.75, and then adds 1.
                    Dim I As Double = 1 / CourbeLT1.Points.Count
                    Dim j As Double
                    For j = 0 To D - I Step I
                        CourbeLT11.Lieu.Add(CourbeLT1(j))
                    Next j
                    CourbeLT11.Lieu.Add(CourbeLT1(D))

                    For j = D To 1 - I Step I
                        CourbeLT12.Lieu.Add(CourbeLT1(j))
                    Next j
                    CourbeLT12.Lieu.Add(CourbeLT1(1))
                    CourbeLT11.Tangenter()

                    ' Each half is thinned until it holds at most four times as many Lieu points
                    ' as the source curve, so the pieces keep a comparable density.
                    Do
                        CourbeLT11.Approximer()
                    Loop While CourbeLT11.Lieu.Count > CourbeLT1.Lieu.Count * 4

                    CourbeLT11.Valider()
                    CourbeLT11.Style = CourbeLT1.Style
                    CourbeLT11.Couleur = CourbeLT1.Couleur
                    CourbeLT11.Largeur = CourbeLT1.Largeur
                    CourbeLT11.Visible = True

                    CourbeLT12.Tangenter()

                    Do
                        CourbeLT12.Approximer()
                    Loop While CourbeLT12.Lieu.Count > CourbeLT1.Lieu.Count * 4

                    CourbeLT12.Valider()
                    CourbeLT12.Style = CourbeLT1.Style
                    CourbeLT12.Couleur = CourbeLT1.Couleur
                    CourbeLT12.Largeur = CourbeLT1.Largeur
                    CourbeLT12.Visible = True

                    ' The original is removed by the index saved on the first click, before the
                    ' two halves are added.
                    Géométrie.Remove(RepEtape)
                    Géométrie.Add(CourbeLT11)
                    Géométrie.Add(CourbeLT12)
                    PetitPoucet()
                Else
                    EntitésSélectionnées = New Collection
                End If
                Point1 = New Point3D
                CourbeLT1 = New CourbeLT(New Collection)
                Sauf = New Collection
                Refresh()
            End If

        End If

    End Sub

    Private Sub MnuPointsLieu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPointsLieu.Click
        Mode = "Lieu de courbe"
    End Sub

    ''' <summary>
    ''' Adds a separate Point3D to Géométrie for each point of the picked curve and leaves the curve
    ''' itself in place.
    ''' </summary>
    Private Sub LieuDeCourbe()
        Dim P As Coordonnées
        Dim E As String = "Courbe JaltaRio Courbe de Bézier"
        Rep = Repère(E, Où, Près, , Dans)
        ' A JaltaRio curve contributes its Points, while a Bézier contributes its Lieu points.
        If E = "Courbe JaltaRio" Then
            CourbeLT1 = Géométrie.Item(Rep)
            For Each P In CourbeLT1.Points
                Géométrie.Add(New Point3D(P))
            Next
        End If
        If E = "Courbe de Bézier" Then
            Bézier1 = Géométrie.Item(Rep)
            For Each P In Bézier1.Lieu
                Géométrie.Add(New Point3D(P))
            Next
        End If
        Refresh()

    End Sub

    ''' <summary>
    ''' Toggles the grid each time. The grid context menu is attached only when the grid is being
    ''' turned on, and turning it off leaves the context menu as it was.
    ''' </summary>
    Private Sub MnuAffichageCadrillage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuAffichageCadrillage.Click
        Dessin1.CadrillageActif = Not Dessin1.CadrillageActif
        HelpProvider1.SetHelpKeyword(Me, "Quadrillage")
        If Dessin1.CadrillageActif Then
            AfficheInfoBulle("Cadrillage actif")
            Me.ContextMenu = MenuQuadrillage
        End If
        Refresh()

    End Sub

End Class
