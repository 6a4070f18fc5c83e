' Handles the editing menus and mouse callbacks for MiCô curves, Bézier curves, texts and
' dimensions on the Planche form. Each handler works on a shared working object (CourbeLT1,
' Bézier1, Texte1 or Cote1), changes it, and redraws it with Voir after clearing
' EntitésSélectionnées. The colour changes and the numeric point edit also commit the result: they
' swap the object back into Géométrie at index Iédit and then call PetitPoucet. Editing a Bézier
' point takes two steps. RepèreDansBézier runs before IdEdit is read, and then either the numeric
' editor or a later click, routed through Mode, writes the point at that index.
Partial Public Class Planche 
    Inherits System.Windows.Forms.Form

#Region " Fenêtre Windows Form Designer generated code "

    Private Sub MnuModifMiCôInverser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuModifMiCôInverser.Click
        Dim TmpEntités, EntLT, Tangentes As Collection, I As Integer, J As Integer, P As Coordonnées
        TmpEntités = New Collection : EntLT = New Collection : Tangentes = New Collection
        P = New Coordonnées
        ' Collections are 1-based, so Count+1-I walks from the last item to the first: a path
        ' A,B,C becomes C,B,A.
        For I = 1 To CourbeLT1.Lieu.Count
            TmpEntités.Add(CourbeLT1.Lieu(CourbeLT1.Lieu.Count + 1 - I))
        Next
        ' Both tangent lists are read with Tangentes0.Count, so Tangentes1 must hold at least that
        ' many items. Each list is reversed and negated, and the two lists change roles, because
        ' the start and end tangents of every segment swap when the direction flips.
        For J = 1 To CourbeLT1.Tangentes0.Count
            P = CType(CourbeLT1.Tangentes0.Item(CourbeLT1.Tangentes0.Count + 1 - J), Coordonnées) : Tangentes.Add(New Coordonnées(-P.X, -P.Y, -P.Z))
            P = CType(CourbeLT1.Tangentes1.Item(CourbeLT1.Tangentes1.Count + 1 - J), Coordonnées) : EntLT.Add(New Coordonnées(-P.X, -P.Y, -P.Z))
        Next
        ' Valider must run after all three collections are replaced, so the curve is rebuilt from
        ' the new order.
        CourbeLT1.Lieu = TmpEntités : CourbeLT1.Tangentes0 = EntLT : CourbeLT1.Tangentes1 = Tangentes : CourbeLT1.Valider()
        EntitésSélectionnées = New Collection : Voir(CourbeLT1)
        AfficheInfoBulle("Inverser le sens de la courbe")
        HelpProvider1.SetHelpKeyword(Me, "Inverser le sens d' une courbe MiCôSystème en 2D")
    End Sub

    Private Sub MnuModifMicoCouleur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuModifMicoCouleur.Click
        Me.ColorDialog1.Color = CourbeLT1.Couleur
        If Me.ColorDialog1.ShowDialog = DialogResult.OK Then
            ' The paper colour would make the curve invisible, so it is refused and nothing is
            ' changed.
            If Me.ColorDialog1.Color.Equals(CouleurPapier) Then
                MsgBox("Il n'est pas judicieux d'utiliser cette couleur" & vbCr & "C'est la couleur du fond", MsgBoxStyle.Information, "ATTENTION")
                Return
            End If
            CourbeLT1.Couleur = Me.ColorDialog1.Color
            ' Removing the entry at Iédit and inserting before that index puts the recoloured
            ' curve back in its place in Géométrie.
            CourbeLT1.Visible = True : CourbeLT1.Valider() : Géométrie.Remove(Iédit) : Géométrie.Add(CourbeLT1, , Iédit) : PetitPoucet()
            Mode = "Editer" : Me.ContextMenu = MenuSélectionner
            HelpProvider1.SetHelpKeyword(Me, "Editer un élément graphique en 2D")
            AfficheInfoBulle("EDITER: Sélectionner" & vbCr & _
                             "Une droite, un cercle, une courbe," & vbCr & _
                             "une cote, ou un texte")

            ' After the commit the working curve is replaced by an empty one, so the next edit
            ' cannot change the stored object.
            Dim TmpCourbeLT As New CourbeLT(New Collection)
            CourbeLT1 = TmpCourbeLT : Me.Refresh()
        End If
    End Sub

    Private Sub RemplacerPointCourbeBézier(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
        ' If Defpoint rejects the input, the replacement is dropped and Mode stays as it was.
        If Defpoint(X, Y, Z, H, V) Then
            Dim TmpPoint3D As New Point3D(X, Y, Z) : Point1 = TmpPoint3D
        Else : Exit Sub
        End If
        If Bézier1.Réseau.Count < IdEdit Then Exit Sub 'Ce point a disparu
        ' The control point is removed and reinserted at the same index, which keeps the order of
        ' the control network.
        Bézier1.Réseau.Remove(IdEdit) : Bézier1.Réseau.Add(Point1.Coor, , IdEdit) : Bézier1.Valider()
        EntitésSélectionnées = New Collection : Voir(Bézier1)
        Mode = "Editer Courbe Bézier"
        AfficheInfoBulle("Sélectionner un élément de la courbe à modifier" & vbCr & _
                         "Shift = valeurs numériques")
        HelpProvider1.SetHelpKeyword(Me, "Modifier un point du réseau sur une courbe de Bézier (2D)")
    End Sub

    Private Sub MenuModifCourbeBézier_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuModifCourbeBézier.Popup
        ' RepèreDansBézier runs first, so the menu caption shows the current IdEdit.
        RepèreDansBézier(Bézier1)
        Me.MnuModifBézierRemplacer.Text = "Remplacer le point N°" & IdEdit
        Me.AfficheInfoBulle("Modifier la courbe de Bézier")
    End Sub

    Private Sub MnuModifBézierRemplacer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuModifBézierRemplacer.Click
        Mode = "Remplacer Point Courbe Bézier"
        AfficheInfoBulle("Sélectionner un point" & vbCr & _
                         "Pour remplacer le point N°" & IdEdit)
        HelpProvider1.SetHelpKeyword(Me, "Modifier un point du réseau sur une courbe de Bézier (2D)")
    End Sub

    Private Sub EditerCourbeBézier()
        ' At least two control points are needed before any point can be edited.
        If Bézier1.Réseau.Count < 2 Then Exit Sub
        RepèreDansBézier(Bézier1)
        If Shift Then
            ' Shift is reset here, so only this edit uses the numeric editor and the next one goes
            ' back to the mouse.
            Shift = False
            AfficheInfoBulle("Sélectionner un point" & vbCr & _
                             "Pour remplacer le point N°" & IdEdit)
            HelpProvider1.SetHelpKeyword(Me, "Modifier un point du réseau sur une courbe de Bézier (2D)")

            Dim Editeur As New EditeurHV, Pt As New Coordonnées
            Pt = CType(Bézier1.Réseau.Item(IdEdit), Coordonnées)
            ' The point is moved into drawing-plane coordinates, because the dialog edits only the
            ' horizontal and vertical values.
            Pt = Déplace(Pt, Me.Dessin1.Matrice, Nothing)
            With Editeur
                .Aide("Modifier un point du réseau sur une courbe de Bézier (2D)")
                .Text = "Point N°" & IdEdit : .PositionHorizontale = Pt.X : .PositionVerticale = Pt.Y
                .Echelle = Me.Dessin1.EchDessin : .Matrice = Me.Dessin1.Matrice : .Profondeur = Me.Dessin1.Profondeur
                If .ShowDialog() = DialogResult.OK Then
                    ' The depth is always set to Dessin1.Profondeur, and Replace maps the point
                    ' back through the same matrix that Déplace used.
                    Dim TmpPoint As New Coordonnées(.PositionHorizontale, .PositionVerticale, Me.Dessin1.Profondeur)
                    Pt = TmpPoint : Pt = ModuleGéométrie.Replace(Pt, Me.Dessin1.Matrice, Nothing)
                    Bézier1.Réseau.Remove(IdEdit) : Bézier1.Réseau.Add(Pt, , IdEdit) : Bézier1.Valider()
                    Géométrie.Remove(Iédit) : Géométrie.Add(Bézier1, , Iédit) : PetitPoucet()
                    Voir(Bézier1)
                End If
                .Dispose()
            End With
        Else
            ' Without Shift, the point is chosen later by a mouse press that this mode routes.
            Mode = "Editer Bézier Down"

        End If
    End Sub

    Private Sub MnuModifBézierSens_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuModifBézierSens.Click
        Dim TmpEntités As New Collection, I As Integer
        ' This gives the same Count+1-I reversal as the MiCô curve, but a Bézier curve has no
        ' tangents to swap.
        For I = 1 To Bézier1.Réseau.Count
            TmpEntités.Add(Bézier1.Réseau.Item(Bézier1.Réseau.Count + 1 - I))
        Next
        Bézier1.Réseau = TmpEntités : Bézier1.Valider()
        EntitésSélectionnées = New Collection : Voir(Bézier1)
        AfficheInfoBulle("Inverser le sens de la courbe")
        HelpProvider1.SetHelpKeyword(Me, "Inverser le sens d' une courbe de Bézier (2D)")
    End Sub

    Private Sub MnuModifBézierCouleur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuModifBézierCouleur.Click
        Me.ColorDialog1.Color = Bézier1.Couleur
        If Me.ColorDialog1.ShowDialog = DialogResult.OK Then
            If Me.ColorDialog1.Color.Equals(CouleurPapier) Then
                MsgBox("Il n'est pas judicieux d'utiliser cette couleur" & vbCr & "C'est la couleur du fond", MsgBoxStyle.Information, "ATTENTION")
                Return
            End If
            Bézier1.Couleur = Me.ColorDialog1.Color
            Bézier1.Visible = True : Bézier1.Valider() : Géométrie.Remove(Iédit) : Géométrie.Add(Bézier1, , Iédit) : PetitPoucet()
            Mode = "Editer" : Me.ContextMenu = MenuSélectionner
            HelpProvider1.SetHelpKeyword(Me, "Editer un élément graphique en 2D")
            AfficheInfoBulle("EDITER: Sélectionner" & vbCr & _
                             "Une droite, un cercle, une courbe," & vbCr & _
                             "une cote, ou un texte")
            ' A fresh empty curve replaces the committed one, so later edits do not touch the
            ' object stored in Géométrie.
            Dim TmpBézier As New Bézier(New Collection)
            Bézier1 = TmpBézier : Me.Refresh()
        End If
    End Sub

    Private Sub ReplaceTexte(ByVal H As Double, ByVal V As Double)
        ' The text position uses the current drawing depth as Z, so the text lies in the active
        ' plane.
        Texte1.Position = New Coordonnées(H, V, Dessin1.Profondeur)
        EntitésSélectionnées = New Collection : Voir(Texte1)
    End Sub

    Private Sub ReplaceCote(ByVal H As Double, ByVal V As Double)
        Cote1.PointCote = New Point3D(H, V, Me.Dessin1.Profondeur)
        ' The text is anchored on the picked point itself.
        Cote1.PointTexte = Cote1.PointCote
        ' PointCote chooses the angle's sector, so the angle is measured again in that sector.
        If Cote1.Type = 32 Or Cote1.Type = 33 Then
            ' Each vector runs from the vertex along one arm, to where the parallel to the other
            ' line through PointCote meets that arm. Together they span the sector that contains
            ' the point.
            Dim PtInt As Coordonnées = IntersectionDroites2D(Cote1.DroiteA, Cote1.DroiteB)
            Dim Vect1 As New Vecteur(PtInt, IntersectionDroites2D(DroitePara(Cote1.DroiteA, Cote1.PointCote), Cote1.DroiteB))
            Dim Vect2 As New Vecteur(PtInt, IntersectionDroites2D(DroitePara(Cote1.DroiteB, Cote1.PointCote), Cote1.DroiteA))
            ' The Acos of the normalised dot product, converted to degrees, gives a value from 0
            ' to 180. For example, perpendicular arms give 90.
            Cote1.Valeur = 180 * Math.Acos(ProdScal(Vect1, Vect2) / (Vect1.Longueur * Vect2.Longueur)) / Math.PI
            ' Type 33 takes the reflex angle instead, so the perpendicular case becomes 360 - 90 =
            ' 270.
            If Cote1.Type = 33 Then Cote1.Valeur = 360.0 - Cote1.Valeur
        End If
        EntitésSélectionnées = New Collection : Voir(Cote1)
    End Sub

#End Region

End Class
