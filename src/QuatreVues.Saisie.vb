' Routes mouse input from the form's Vue controls into geometry construction and editing. A click
' is dispatched on the current Mode string to a routine, with the view and the model coordinates
' of the click passed to the routines that take them. A move event in one of the "Down" modes
' edits the entity held in CourbeLT1, Bézier1, Droite1 or Cercle1 and redisplays it. A stop event
' returns those modes to their plain editing modes. Dans and Effacés are rebuilt from Géométrie's
' Visible flags around every click, and focusing or pivoting recomputes each view's origin offsets
' so the point Focal sits at the view's centre.
Imports Vallevo.ModuleGlobal
Imports Vallevo.ModuleGéométrie

Partial Public Class QuatreVues
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Dans receives the 1-based Géométrie indices of visible entities and Effacés those of hidden
    ''' ones, so the routine dispatched below works from lists that match the current Visible flags.
    ''' </summary>
    Private Sub VueCliquée(ByVal Vue As Vue, ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
        Cursor.Current = Cursors.WaitCursor
        Dans = New Collection
        Effacés = New Collection
        Dim i As Integer
        Dim j As Integer
        Dim strMode As String
        For i = 1 To Géométrie.Count
            If Géométrie(i).Visible Then
                Dans.Add(i)
            Else
                Effacés.Add(i)
            End If
        Next
        ' Mode is compared exactly, including case and accents ("Point Milieu" but "Point
        ' pointage"), and a string matching no Case does nothing apart from the list rebuild and
        ' cursor reset.
        strMode = Mode
        Select Case strMode
            Case "Point pointage" : Call PointPointage(Vue, X, Y, Z)
            Case "Point Milieu" : Call PointMilieu()
            Case "Point Centre" : Call PointCentre()
            Case "Point Extrémité" : Call PointExtrémité()
            Case "Point projeté" : Call ProjectionElément()
            Case "Point Intersection" : Call PointIntersection()
            Case "Point/Plan" : Call PointSurPlan()
            Case "Point/Elément" : Call SurElément()
            Case "Droite 2 points" : Call Droite2Points(Vue, X, Y, Z)
            Case "Droite parallèle" : Call DroiteParallèle(Vue, X, Y, Z)
            Case "Droite perpendiculaire" : Call DroitePerpendiculaire(Vue, X, Y, Z)
            Case "Droite Tangente" : Call DroiteTangente()
            Case "Droite intersection" : Call DroiteIntersection()
            Case "Cercle Axe+Point" : Call CercleAxePoint(Vue, X, Y, Z)
            Case "Cercle 3 Points" : Call Cercle3Points(Vue, X, Y, Z)
            Case "Cercle concentrique" : Call CercleConcentrique()
            Case "Courbe de Bézier" : Call CourbeBézier(Vue, X, Y, Z)
            Case "Courbe JaltaRio" : Call CourbeDalrator(Vue, X, Y, Z)
            Case "Courbe intersection" : Call CourbesIntersection()
            Case "Iso U" : Call CourbeIsoU()
            Case "Iso V" : Call CourbeIsoV()
            Case "Courbe hélice" : Call CourbeHélice(Vue, X, Y, Z)
            Case "contour surface" : Call ContourSurface()
            Case "génératrices surface" : Call Génératrices()
            Case "Carreau de Bézier" : Call SurfaceBézier()
            Case "Surface JaltaRio" : Call SurfaceCôme()
            Case "Tuyau" : Call Tuyau()
            Case "Révolution" : Call Révolution()
            Case "Moulure" : Call Moulure()
            Case "Plan (Point & droite)" : Call PlanPointDroite(Vue, X, Y, Z)
            Case "Plan 3 points" : Call Plan3Points(Vue, X, Y, Z)
            Case "Plan de cercle" : Call PlanCercle()
            Case "Plan parallèle" : Call PlanParallèle(Vue, X, Y, Z)
            Case "Plan perpendiculaire" : Call PlanPerpendiculaire()
            Case "MiCôPlan" : Call PlancheDessin(Vue, X, Y, Z)
            Case "Effacer" : Call Effacer()
            Case "Rappeler" : Call Rappeler()
            Case "Supprimer" : Call Supprimer()
            Case "Recadrer" : Call SélectionnerCadre()
            Case "Déplacer" : Call Déplacer()
            Case "Déplacement Translation" : Call DéplacementTranslation(Vue, X, Y, Z)
            Case "Déplacement Rotation" : Call DéplacementRotation()
            Case "Déplacement Symétrie" : Call DéplacementSymétrie()
            Case "Déplacement Balancement" : Call DéplacementBalancement()
            Case "Déplacement Homothétie" : Call DéplacementHomothétie(Vue, X, Y, Z)
            Case "Editer" : Call Editer()
            Case "Editer Courbe JaltaRio" : Call EditerCourbeCôme()
            Case "Remplacer Point Courbe MiCôSurf" : Call RemplacerPointCourbeTalroVel(Vue, X, Y, Z)
            Case "Editer Courbe Bézier" : Call EditerCourbeBézier()
            Case "Remplacer Point Courbe Bézier" : Call RemplacerPointCourbeBézier(Vue, X, Y, Z)
            Case "Editer Cercle" : Call EditerCercle()
            Case "Editer centre" : Call EditerCentre(Vue, X, Y, Z)
            Case "Editer Origine Cercle" : Call EditerOrigineCercle()
            Case "Editer Extrémité Cercle" : Call EditerExtrémitéCercle()
            Case "Editer Droite" : Call EditerDroite()
            Case "Editer Origine Droite" : Call EditerOrigineDroite(Vue, X, Y, Z)
            Case "Editer Extrémité Droite" : Call EditerExtrémitéDroite(Vue, X, Y, Z)
            Case "Copier" : Call Copier()
            Case "Commande" : Call Commande()
        End Select

        ' Rebuilt after the dispatch because the called routine can change Géométrie or Visible
        ' flags, and later code reading Dans and Effacés must see the state after the call.
        Dans = New Collection
        Effacés = New Collection
        For j = 1 To Géométrie.Count
            If Géométrie(j).Visible Then
                Dans.Add(j)
            Else
                Effacés.Add(j)
            End If
        Next
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Acts only in the "Down" editing modes and "Editer cadrage". IdEdit picks the node or control
    ''' point being edited, and TypEdit picks what is edited: 0 and 1 select the tangent or endpoint
    ''' cases, and any other value selects the point or whole-entity case.
    ''' </summary>
    Private Sub VueBougée(ByVal Vue As Vue, ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
        Dim i1 As Double
        Dim i2 As Double
        Dim strMode As String
        Dim C0 As Coordonnées
        Dim C1 As Coordonnées
        Dim Pt As Coordonnées
        Dim Fixe As Vecteur
        strMode = Mode
        Select Case strMode
            Case "Editer Courbe LT Down"
                C0 = New Coordonnées
                C1 = New Coordonnées
                If TypEdit = 0 Then
                    ' An IdEdit past the end of the list exits without changing the curve or
                    ' redrawing.
                    If CourbeLT1.Tangentes0.Count < IdEdit Then
                        Exit Sub
                    End If
                    C0 = CourbeLT1.Tangentes0(IdEdit)
                    If IdEdit - 1 > 0 Then
                        C1 = CourbeLT1.Tangentes1(IdEdit - 1)
                    End If
                    ' Model coordinate k is overwritten only when Vue.Matrice(k,0) or
                    ' Vue.Matrice(k,1) is nonzero; otherwise it keeps its previous value. The
                    ' tangent is twice the vector from Lieu(IdEdit) to the cursor, so Lieu X=1 and
                    ' cursor X=4 give C0.X=6.
                    If Vue.Matrice(0, 0) <> 0 Or Vue.Matrice(0, 1) <> 0 Then C0.X = 2 * (X - CourbeLT1.Lieu(IdEdit).X)
                    If Vue.Matrice(1, 0) <> 0 Or Vue.Matrice(1, 1) <> 0 Then C0.Y = 2 * (Y - CourbeLT1.Lieu(IdEdit).Y)
                    If Vue.Matrice(2, 0) <> 0 Or Vue.Matrice(2, 1) <> 0 Then C0.Z = 2 * (Z - CourbeLT1.Lieu(IdEdit).z)
                    ' i1 is the new tangent's length and i2 the length of the previous segment's
                    ' outgoing tangent C1. C1 is turned to C0's direction while keeping its
                    ' length, e.g. C0=(6,0,0) and |C1|=3 give C1=(3,0,0). The step is skipped for
                    ' the first node, which has no previous segment, and when i1 is 0, which would
                    ' divide by zero.
                    i1 = Math.Sqrt(C0.X ^ 2 + C0.Y ^ 2 + C0.Z ^ 2)
                    i2 = Math.Sqrt(C1.X ^ 2 + C1.Y ^ 2 + C1.Z ^ 2)
                    If IdEdit - 1 > 0 And i1 <> 0 Then
                        C1.X = C0.X * i2 / i1
                        C1.Y = C0.Y * i2 / i1
                        C1.Z = C0.Z * i2 / i1
                    End If

                    ' The Collection entry is removed and the new value added with Before set to
                    ' the same index, since a Collection item cannot be assigned by index.
                    CourbeLT1.Tangentes0.Remove(IdEdit)
                    CourbeLT1.Tangentes0.Add(C0, , IdEdit)
                    If IdEdit - 1 > 0 Then
                        CourbeLT1.Tangentes1.Remove(IdEdit - 1)
                        CourbeLT1.Tangentes1.Add(C1, , IdEdit - 1)
                    End If
                ElseIf TypEdit = 1 Then
                    If CourbeLT1.Tangentes1.Count < IdEdit Then
                        Exit Sub
                    End If

                    C1 = CourbeLT1.Tangentes1(IdEdit)
                    If IdEdit + 1 <= CourbeLT1.Tangentes0.Count Then
                        C0 = CourbeLT1.Tangentes0(IdEdit + 1)
                    End If
                    ' The sign is reversed relative to TypEdit 0, so the tangent points from the
                    ' cursor toward Lieu(IdEdit+1): Lieu X=5 and cursor X=3 give C1.X=4. The next
                    ' node's incoming tangent is then turned to match while keeping its own
                    ' length, unless none exists or i2 is 0.
                    If Vue.Matrice(0, 0) <> 0 Or Vue.Matrice(0, 1) <> 0 Then C1.X = -2 * (X - CourbeLT1.Lieu(IdEdit + 1).X)
                    If Vue.Matrice(1, 0) <> 0 Or Vue.Matrice(1, 1) <> 0 Then C1.Y = -2 * (Y - CourbeLT1.Lieu(IdEdit + 1).Y)
                    If Vue.Matrice(2, 0) <> 0 Or Vue.Matrice(2, 1) <> 0 Then C1.Z = -2 * (Z - CourbeLT1.Lieu(IdEdit + 1).z)

                    i1 = Math.Sqrt(C0.X ^ 2 + C0.Y ^ 2 + C0.Z ^ 2)
                    i2 = Math.Sqrt(C1.X ^ 2 + C1.Y ^ 2 + C1.Z ^ 2)
                    If IdEdit + 1 <= CourbeLT1.Tangentes0.Count And i2 <> 0 Then
                        C0.X = C1.X * i1 / i2
                        C0.Y = C1.Y * i1 / i2
                        C0.Z = C1.Z * i1 / i2

                        CourbeLT1.Tangentes0.Remove(IdEdit + 1)
                        CourbeLT1.Tangentes0.Add(C0, , IdEdit + 1)
                    End If
                    CourbeLT1.Tangentes1.Remove(IdEdit)
                    CourbeLT1.Tangentes1.Add(C1, , IdEdit)
                Else
                    ' Neither tangent case applies, so the node Lieu(IdEdit) itself follows the
                    ' cursor on the coordinates this view shows.
                    If CourbeLT1.Lieu.Count < IdEdit Then
                        Exit Sub
                    End If

                    C0 = CourbeLT1.Lieu(IdEdit)
                    If Vue.Matrice(0, 0) <> 0 Or Vue.Matrice(0, 1) <> 0 Then C0.X = X
                    If Vue.Matrice(1, 0) <> 0 Or Vue.Matrice(1, 1) <> 0 Then C0.Y = Y
                    If Vue.Matrice(2, 0) <> 0 Or Vue.Matrice(2, 1) <> 0 Then C0.Z = Z

                    CourbeLT1.Lieu.Remove(IdEdit)
                    CourbeLT1.Lieu.Add(C0, , IdEdit)

                End If
                ' The curve is recomputed, the selection is cleared, and Voir redisplays the curve
                ' before the form repaints.
                CourbeLT1.ValiderRapide()
                EntitésSélectionnées = New Collection
                Call Voir(CourbeLT1)
                Me.Refresh()
            Case "Editer Bézier Down"
                Pt = New Coordonnées
                ' Control point IdEdit of the Bézier net follows the cursor on the shown
                ' coordinates, is put back at its index, and Valider recomputes the curve.
                Pt = Bézier1.Réseau(IdEdit)
                If Vue.Matrice(0, 0) <> 0 Or Vue.Matrice(0, 1) <> 0 Then Pt.X = X
                If Vue.Matrice(1, 0) <> 0 Or Vue.Matrice(1, 1) <> 0 Then Pt.Y = Y
                If Vue.Matrice(2, 0) <> 0 Or Vue.Matrice(2, 1) <> 0 Then Pt.Z = Z

                Bézier1.Réseau.Remove(IdEdit)
                Bézier1.Réseau.Add(Pt, , IdEdit)
                Bézier1.Valider()

                EntitésSélectionnées = New Collection
                Call Voir(Bézier1)
                Me.Refresh()
            Case "Editer Droite Down"
                ' TypEdit 0 moves Pt0 and sets u0 to 0, and TypEdit 1 moves Pt1 and sets u1 to 1.
                ' Any other value shifts the whole segment so that the cursor lies midway between
                ' the new endpoints.
                If TypEdit = 0 Then
                    If Vue.Matrice(0, 0) <> 0 Or Vue.Matrice(0, 1) <> 0 Then Droite1.Pt0.X = X
                    If Vue.Matrice(1, 0) <> 0 Or Vue.Matrice(1, 1) <> 0 Then Droite1.Pt0.Y = Y
                    If Vue.Matrice(2, 0) <> 0 Or Vue.Matrice(2, 1) <> 0 Then Droite1.Pt0.Z = Z
                    Droite1.u0 = 0
                ElseIf TypEdit = 1 Then
                    If Vue.Matrice(0, 0) <> 0 Or Vue.Matrice(0, 1) <> 0 Then Droite1.Pt1.X = X
                    If Vue.Matrice(1, 0) <> 0 Or Vue.Matrice(1, 1) <> 0 Then Droite1.Pt1.Y = Y
                    If Vue.Matrice(2, 0) <> 0 Or Vue.Matrice(2, 1) <> 0 Then Droite1.Pt1.Z = Z
                    Droite1.u1 = 1
                Else
                    ' Fixe is taken from both endpoints before either is overwritten, so both
                    ' halves use the same offset: Fixe.X=4 and cursor X=10 give Pt0.X=8 and
                    ' Pt1.X=12.
                    Fixe = New Vecteur(Droite1.Pt0, Droite1.Pt1)
                    If Vue.Matrice(0, 0) <> 0 Or Vue.Matrice(0, 1) <> 0 Then Droite1.Pt0.X = X - Fixe.X / 2
                    If Vue.Matrice(1, 0) <> 0 Or Vue.Matrice(1, 1) <> 0 Then Droite1.Pt0.Y = Y - Fixe.Y / 2
                    If Vue.Matrice(2, 0) <> 0 Or Vue.Matrice(2, 1) <> 0 Then Droite1.Pt0.Z = Z - Fixe.Z / 2
                    If Vue.Matrice(0, 0) <> 0 Or Vue.Matrice(0, 1) <> 0 Then Droite1.Pt1.X = X + Fixe.X / 2
                    If Vue.Matrice(1, 0) <> 0 Or Vue.Matrice(1, 1) <> 0 Then Droite1.Pt1.Y = Y + Fixe.Y / 2
                    If Vue.Matrice(2, 0) <> 0 Or Vue.Matrice(2, 1) <> 0 Then Droite1.Pt1.Z = Z + Fixe.Z / 2
                End If

                EntitésSélectionnées = New Collection
                Call Voir(Droite1)
                Me.Refresh()
            Case "Editer Cercle Down"
                ' Only TypEdit 0 changes the circle, setting Cercle1.Vecteur's shown coordinates
                ' to the cursor before Valider(36). Other values only clear the selection and
                ' redisplay.
                If TypEdit = 0 Then
                    If Vue.Matrice(0, 0) <> 0 Or Vue.Matrice(0, 1) <> 0 Then
                        Cercle1.Vecteur.X = X
                    End If
                    If Vue.Matrice(1, 0) <> 0 Or Vue.Matrice(1, 1) <> 0 Then
                        Cercle1.Vecteur.Y = Y
                    End If
                    If Vue.Matrice(2, 0) <> 0 Or Vue.Matrice(2, 1) <> 0 Then
                        Cercle1.Vecteur.Z = Z
                    End If
                    Cercle1.Valider(36)
                Else
                End If

                EntitésSélectionnées = New Collection
                Call Voir(Cercle1)
                Me.Refresh()
            ' Reframing runs on every move event while this mode is active.
            Case "Editer cadrage" : Call Recadrer()
        End Select
    End Sub

    ''' <summary>
    ''' Each "Down" mode goes back to the mode whose click started it, so the next click in
    ''' VueCliquée reaches the same editing routine again. "Editer cadrage" becomes "Recadrer", and
    ''' every other mode is left unchanged.
    ''' </summary>
    Private Sub VueStopée()
        If Mode = "Editer Courbe LT Down" Then Mode = "Editer Courbe JaltaRio"
        If Mode = "Editer Bézier Down" Then Mode = "Editer Courbe Bézier"
        If Mode = "Editer Droite Down" Then Mode = "Editer Droite"
        If Mode = "Editer Cercle Down" Then Mode = "Editer Cercle"
        If Mode = "Editer cadrage" Then Mode = "Recadrer"
    End Sub

    ''' <summary>
    ''' For each Vue among the form's direct controls, Focal.Coor is projected through the view's
    ''' matrix and H0 and V0 are set so the projected point lands at the view's centre at scale
    ''' Echelle. A width of 400, P.X=10 and Echelle=2 give H0 = 200 - 20 = 180.
    ''' </summary>
    Private Sub VueFocalisée()
        Dim Obj As Control
        Dim V As Vue
        Dim P As Coordonnées
        For Each Obj In Controls
            If TypeOf (Obj) Is Vue Then
                V = Obj
                P = Déplace(Focal.Coor, V.Matrice, New Vecteur)
                V.H0 = V.Width / 2 - P.X * Echelle
                V.V0 = V.Height / 2 - P.Y * Echelle
            End If
        Next
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Each view's matrix becomes the product that ProdMat forms from Rotation.Matrice and the
    ''' view's current matrix. The view is then recentred on Focal exactly as in VueFocalisée, so
    ''' the focal point stays at the centre after the rotation.
    ''' </summary>
    Private Sub VuePivotée(ByVal Rotation As Déplacement)
        Dim Obj As Control
        Dim V As Vue
        Dim P As Coordonnées
        Dim Mat(2, 2) As Double
        For Each Obj In Controls
            If TypeOf (Obj) Is Vue Then
                V = Obj
                ProdMat(Mat, Rotation.Matrice, V.Matrice)
                V.Matrice = Mat
                P = Déplace(Focal.Coor, V.Matrice, New Vecteur)
                V.H0 = V.Width / 2 - P.X * Echelle
                V.V0 = V.Height / 2 - P.Y * Echelle
            End If
        Next

        ' With On Error Resume Next, an error raised while the form repaints is ignored and the
        ' procedure returns normally.
        On Error Resume Next
        Me.Refresh()
    End Sub
End Class
