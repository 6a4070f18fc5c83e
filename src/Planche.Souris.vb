' Drags and edits the entity currently open for editing on the form's drawing. Dessin1_Bougée runs
' on every pointer move with the button held. It reshapes the line, circle, LT curve, Bézier net,
' symbol link or position, dimension or text that the current Mode names, then redraws it.
' Dessin1_Stopée, on release, turns each drag Mode back into its idle Mode, so both handlers must
' use the same mode strings. The menu handlers change a line's length, colour or direction, or set
' Mode. EditerOrigineDroite and EditerExtrémitéDroite then put a picked point at one end of
' Droite1. Every branch clears EntitésSélectionnées before Voir draws the edited entity.
Imports System.Math
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.win32

Partial Public Class Planche
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Visual Basic names ignore case, so inside Dessin1_Bougée the parameter Z hides this field,
    ''' and Z there is always the pointer's third coordinate.
    ''' </summary>
    Private z As Integer

#Region " Code généré par le Concepteur de Windows Form "


#End Region

    ''' <summary>
    ''' X, Y, Z are the pointer in model coordinates and H, V are its position in the drawing plane;
    ''' curves use X, Y, Z, while symbols, dimensions and texts use H, V with Dessin1.Profondeur as
    ''' depth.
    ''' </summary>
    Private Sub Dessin1_Bougée(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double) Handles Dessin1.Bougée
        '###########################################################################################################################################################################
        '#----Survient avec chaque déplacement horizontal et/ou vertical date du déplacement de la souris avec le bouton appuyé
        '###########################################################################################################################################################################
        HV.Text = (Round(H) & "               " & Round(V))

        ' Only the drag modes listed below react; for any other Mode the move just updates the HV
        ' readout.
        Select Case Mode
            Case "Editer Droite Down"
                ' TypEdit picks the grip being dragged: 0 moves the origin, 1 moves the extremity,
                ' and any other value translates the whole line.
                If TypEdit = 0 Then
                    'le point origine
                    Droite1.Pt0 = New Coordonnées(X, Y, Z)
                ElseIf TypEdit = 1 Then
                    'le point extrémité
                    Droite1.Pt1 = New Coordonnées(X, Y, Z)
                Else
                    '---------------------------------------déplace globalement la droite en gardant le même vecteur
                    Dim CV As Vecteur = New Vecteur(Droite1.Pt0, Droite1.Pt1)
                    ' CV is taken before either end moves, so both halves use the original vector
                    ' and the midpoint lands on the pointer; e.g. Pt0 (0,0,0), Pt1 (4,2,0),
                    ' pointer (10,10,0) gives CV (4,2,0), Pt0 (8,9,0), Pt1 (12,11,0).
                    Droite1.Pt0.X = X - (CV.X / 2)
                    Droite1.Pt0.Y = Y - (CV.Y / 2)
                    Droite1.Pt0.Z = Z - (CV.Z / 2)

                    Droite1.Pt1.X = X + (CV.X / 2)
                    Droite1.Pt1.Y = Y + (CV.Y / 2)
                    Droite1.Pt1.Z = Z + (CV.Z / 2)
                End If
                ' The selection is emptied before Voir so that only the edited entity is shown as
                ' selected.
                EntitésSélectionnées = New Collection
                Voir(Droite1)
                Me.Refresh()

            Case "Editer Cercle Down"
                'le centre
                If TypEdit = 0 Then
                    ' Only the centre moves here, and Rayon keeps its value, so the circle follows
                    ' the pointer at the same size.
                    Cercle1.Vecteur.X = X
                    Cercle1.Vecteur.Y = Y
                    Cercle1.Vecteur.Z = Z
                    '---------------------------------------le rayon
                ElseIf TypEdit = 1 Then
                    ' The radius becomes the pointer's distance from the centre; centre (0,0,0)
                    ' and pointer (3,4,0) give Rayon 5.
                    Cercle1.Rayon = DistPP(Cercle1.Centre.Coor, New Coordonnées(X, Y, Z))
                    '---------------------------------------l'origine
                ElseIf TypEdit = 2 Then
                    ' The value the circle's default member returns for the pointer becomes
                    ' Alpha0; TypEdit 3 does the same for Alpha1.
                    Cercle1.Alpha0 = Cercle1(New Coordonnées(X, Y, Z))
                    '---------------------------------------l'extrémité
                ElseIf TypEdit = 3 Then
                    Cercle1.Alpha1 = Cercle1(New Coordonnées(X, Y, Z))
                End If

                ' A radius of zero or less, e.g. the pointer exactly on the centre, stops before
                ' Valider and Voir, so that degenerate circle is neither validated nor drawn.
                If Cercle1.Rayon <= 0 Then Exit Sub
                EntitésSélectionnées = New Collection
                Cercle1.Valider(36)
                Voir(Cercle1)
                Me.Refresh()

            Case "Editer Courbe LT Down"
                Dim PtA As Coordonnées = New Coordonnées 'un point de la courbe
                Dim PtI As Coordonnées = New Coordonnées 'une tangente intérieure
                Dim Norm0 As Double  ' sa norme
                Dim Norm1 As Double  ' son conjugué
                ' Collection indices start at 1, so IdEdit 0 means no grip is chosen.
                If IdEdit = 0 Then Exit Sub
                '--------------------------------------le point amont de la courbe
                If TypEdit = 0 Then
                    ' PtI is the stored incoming tangent at point IdEdit; PtA is the outgoing
                    ' tangent of the previous point, which exists only when IdEdit is 2 or more.
                    If CourbeLT1.Tangentes0.Count < IdEdit Then Exit Sub
                    PtI = CourbeLT1.Tangentes0.Item(IdEdit)
                    If IdEdit - 1 > 0 Then PtA = CourbeLT1.Tangentes1.Item(IdEdit - 1)
                    'calcule la nouvelle tangente
                    PtI.X = 2 * (X - CourbeLT1.Lieu(IdEdit).X)
                    PtI.Y = 2 * (Y - CourbeLT1.Lieu(IdEdit).Y)
                    PtI.Z = 2 * (Z - CourbeLT1.Lieu(IdEdit).Z)
                    'définit le module de la tangente amont
                    Norm0 = Sqrt(PtI.X ^ 2 + PtI.Y ^ 2 + PtI.Z ^ 2)
                    Norm1 = Sqrt(PtA.X ^ 2 + PtA.Y ^ 2 + PtA.Z ^ 2)
                    ' The previous outgoing tangent is turned to PtI's direction but keeps its own
                    ' length; PtI (6,8,0), norm 10, and old PtA norm 5 give PtA (3,4,0). A
                    ' zero-length PtI leaves PtA as it was.
                    If IdEdit - 1 > 0 And Norm0 <> 0 Then
                        PtA.X = PtI.X * Norm1 / Norm0
                        PtA.Y = PtI.Y * Norm1 / Norm0
                        PtA.Z = PtI.Z * Norm1 / Norm0
                    End If
                    ' Remove followed by Add with the Before argument at the same index is how an
                    ' entry is replaced inside the Collection.
                    CourbeLT1.Tangentes0.Remove(IdEdit)
                    CourbeLT1.Tangentes0.Add(PtI, , IdEdit)
                    If IdEdit - 1 > 0 Then
                        CourbeLT1.Tangentes1.Remove(IdEdit - 1)
                        CourbeLT1.Tangentes1.Add(PtA, , IdEdit - 1)
                    End If

                ElseIf TypEdit = 1 Then
                    ' TypEdit 1 drags the outgoing tangent of point IdEdit, whose grip is placed
                    ' relative to the next point, IdEdit + 1.
                    If CourbeLT1.Tangentes1.Count < IdEdit Then Exit Sub
                    PtA = CourbeLT1.Tangentes1.Item(IdEdit)
                    'If CourbeLT1.tangentes1 And CourbeLT1.tangentes0 have the same number of elements
                    If IdEdit + 1 <= CourbeLT1.Tangentes0.Count Then PtI = CourbeLT1.Tangentes0.Item(IdEdit + 1)
                    'calcule la nouvelle tangente
                    PtA.X = -2 * (X - CourbeLT1.Lieu(IdEdit + 1).X)
                    PtA.Y = -2 * (Y - CourbeLT1.Lieu(IdEdit + 1).Y)
                    PtA.Z = -2 * (Z - CourbeLT1.Lieu(IdEdit + 1).Z)
                    'définit le module de la tangente amont
                    Norm0 = Sqrt(PtI.X ^ 2 + PtI.Y ^ 2 + PtI.Z ^ 2)
                    Norm1 = Sqrt(PtA.X ^ 2 + PtA.Y ^ 2 + PtA.Z ^ 2)
                    ' Symmetrically, the next point's incoming tangent keeps its norm and takes
                    ' PtA's direction, and it is written back only when that tangent exists and
                    ' PtA is not zero.
                    If IdEdit + 1 <= CourbeLT1.Tangentes0.Count And Norm1 <> 0 Then
                        PtI.X = PtA.X * Norm0 / Norm1
                        PtI.Y = PtA.Y * Norm0 / Norm1
                        PtI.Z = PtA.Z * Norm0 / Norm1
                        CourbeLT1.Tangentes0.Remove(IdEdit + 1)
                        CourbeLT1.Tangentes0.Add(PtI, , IdEdit + 1)
                    End If
                    CourbeLT1.Tangentes1.Remove(IdEdit)
                    CourbeLT1.Tangentes1.Add(PtA, , IdEdit)

                Else
                    ' Any other TypEdit moves the curve point itself to the pointer and leaves
                    ' both tangent lists untouched.
                    If CourbeLT1.Lieu.Count < IdEdit Then Exit Sub
                    PtI.X = X
                    PtI.Y = Y
                    PtI.Z = Z
                    CourbeLT1.Lieu.Remove(IdEdit)
                    CourbeLT1.Lieu.Add(PtI, , IdEdit)
                End If
                ' ValiderRapide runs after every change, whichever of the three lists was changed.
                CourbeLT1.ValiderRapide()
                EntitésSélectionnées = New Collection
                Voir(CourbeLT1)
                Me.Refresh()

            Case "Editer Bézier Down"
                Dim P As Coordonnées = New Coordonnées
                P.X = X
                P.Y = Y
                P.Z = Z
                ' Control point IdEdit of the net is replaced by the pointer with no bounds check,
                ' then the surface is rebuilt by Valider.
                Bézier1.Réseau.Remove(IdEdit)
                Bézier1.Réseau.Add(P, , IdEdit)
                Bézier1.Valider()
                EntitésSélectionnées = New Collection
                Voir(Bézier1)
                Me.Refresh()

            Case "Edit lien référent"
                ' Entry 3 must be present; it is recognised by the full runtime type name of the
                ' nested ModuleGéométrie classes, and other types leave the link unchanged.
                If Symbole1.LienRéférent.Count > 2 Then
                    Select Case Symbole1.LienRéférent(3).GetType.ToString
                        Case "Vallevo.ModuleGéométrie+Droite"
                            Dim D3 As Droite = Symbole1.LienRéférent(3)
                            Dim D3H As Coordonnées = New Coordonnées(H, V, Dessin1.Profondeur)
                            ' Upoint gives the line parameter of the pointer and the default
                            ' member turns it back into a point, so the new entry lies on the
                            ' line.
                            D3H = D3(D3.Upoint(D3H))
                            ' Entry 4 is removed and the new point is appended at the end of the
                            ' collection.
                            Symbole1.LienRéférent.Remove(4)
                            Symbole1.LienRéférent.Add(D3H)
                        Case "Vallevo.ModuleGéométrie+Cercle"
                            Dim C3 As Cercle = Symbole1.LienRéférent(3)
                            Dim C3H As Coordonnées = New Coordonnées(H, V, Dessin1.Profondeur)
                            Dim Alph As Double = C3.AlphaPoint(C3H)
                            ' The point is accepted only when its angle lies strictly between
                            ' Alpha0 and Alpha1, in either order; with Alpha0 0, Alpha1 1.5 and
                            ' Alph 2 the link stays as it was, but the symbol is still redrawn.
                            If (Alph > C3.Alpha0 And Alph < C3.Alpha1) Or (Alph > C3.Alpha1 And Alph < C3.Alpha0) Then
                                C3H = C3.PointAlpha(Alph)
                                Symbole1.LienRéférent.Remove(4)
                                Symbole1.LienRéférent.Add(C3H)
                            End If
                    End Select

                    EntitésSélectionnées = New Collection
                    Voir(Symbole1)
                    Me.Refresh()
                End If

            Case "Edit lien principal"
                ' Same projection as the branch above, applied to LienPrincipal instead of
                ' LienRéférent.
                If Symbole1.LienPrincipal.Count > 2 Then
                    Select Case Symbole1.LienPrincipal(3).GetType.ToString
                        Case "Vallevo.ModuleGéométrie+Droite"
                            Dim D3 As Droite = Symbole1.LienPrincipal(3)
                            Dim D3H As Coordonnées = New Coordonnées(H, V, Dessin1.Profondeur)
                            D3H = D3(D3.Upoint(D3H))
                            Symbole1.LienPrincipal.Remove(4)
                            Symbole1.LienPrincipal.Add(D3H)
                        Case "Vallevo.ModuleGéométrie+Cercle"
                            Dim C3 As Cercle = Symbole1.LienPrincipal(3)
                            Dim C3H As Coordonnées = New Coordonnées(H, V, Dessin1.Profondeur)
                            Dim Alph As Double = C3.AlphaPoint(C3H)
                            If (Alph > C3.Alpha0 And Alph < C3.Alpha1) Or (Alph > C3.Alpha1 And Alph < C3.Alpha0) Then
                                C3H = C3.PointAlpha(Alph)
                                Symbole1.LienPrincipal.Remove(4)
                                Symbole1.LienPrincipal.Add(C3H)
                            End If
                    End Select
                    EntitésSélectionnées = New Collection
                    Voir(Symbole1)
                    Me.Refresh()
                End If

            Case "Edit position symbole"
                'cas où le repère est lié à une droite
                'position Horizontal/Vertical/Angle
                If Symbole1.HVA = "A" And Symbole1.LienPrincipal.Count >= 2 Then
                    If Symbole1.LienPrincipal(2).GetType.ToString = "Vallevo.ModuleGéométrie+Droite" Then
                        Dim D3 As Droite = Symbole1.LienPrincipal(2)
                        Dim D3H As Coordonnées = New Coordonnées(H, V, Dessin1.Profondeur)
                        Dim D3HA As Coordonnées = D3(D3.Upoint(D3H))
                        Symbole1.Position = New Vecteur(D3HA.X, D3HA.Y, D3HA.Z)
                    End If
                    'position Horizontal/Vertical
                ElseIf Symbole1.HVA = "HVA" And Symbole1.LienPrincipal.Count = 2 Then
                    If Symbole1.LienPrincipal(2).GetType.ToString = "Vallevo.ModuleGéométrie+Droite" Then
                        Dim D3 As Droite = Symbole1.LienPrincipal(2)
                        Dim D3H As Coordonnées = New Coordonnées(H, V, Dessin1.Profondeur)
                        Dim D3HA As Coordonnées = D3(D3.Upoint(D3H))
                        Symbole1.Position = New Vecteur(D3HA.X, D3HA.Y, D3HA.Z)
                    Else
                        Symbole1.Position = New Vecteur(H, V, Dessin1.Profondeur)
                    End If
                    'position Horizontal/Vertical
                Else
                    ' Free placement: the symbol goes to the pointer at the drawing depth.
                    Symbole1.Position = New Vecteur(H, V, Dessin1.Profondeur)
                End If
                EntitésSélectionnées = New Collection
                Voir(Symbole1)
                Me.Refresh()

            Case "Glisser/déposer une cote"
                ' Both dimension modes move the dimension through ReplaceCote with the plane
                ' coordinates; unlike the curve branches, these do not call Me.Refresh.
                ReplaceCote(H, V)
                EntitésSélectionnées = New Collection
                Voir(Cote1)

            Case "Ajuster une cote"
                ReplaceCote(H, V)
                EntitésSélectionnées = New Collection
                Voir(Cote1)

            Case "Glisser/déposer un texte"
                ' Both text modes move the text the same way through ReplaceTexte.
                ReplaceTexte(H, V)
                EntitésSélectionnées = New Collection
                Voir(Texte1)

            Case "Ajuster un texte"
                ReplaceTexte(H, V)
                EntitésSélectionnées = New Collection
                Voir(Texte1)
        End Select
    End Sub

    ''' <summary>
    ''' Each drag mode maps back to the mode it was entered from; the two dimension and two text
    ''' modes return to different modes, and any other Mode is left unchanged.
    ''' </summary>
    Private Sub Dessin1_Stopée() Handles Dessin1.Stopée
        '#################################################################################################################################
        '#----Survient lorsque le bouton de la souris est relevé
        '#################################################################################################################################
        Select Case Mode
            Case "Editer Droite Down" : Mode = "Editer Droite"
            Case "Editer Cercle Down" : Mode = "Editer Cercle"
            Case "Editer Courbe LT Down" : Mode = "Editer Courbe JaltaRio"
            Case "Editer Bézier Down" : Mode = "Editer Courbe Bézier"

            Case "Edit lien référent" : Mode = "Symbole"
            Case "Edit lien principal" : Mode = "Symbole"
            Case "Edit position symbole" : Mode = "Symbole"

            Case "Glisser/déposer une cote" : Mode = "Editer cote"
            Case "Ajuster une cote" : Mode = "Cote"

            Case "Glisser/déposer un texte" : Mode = "Editer texte"
            Case "Ajuster un texte" : Mode = "Texte"

        End Select
    End Sub


    ''' <summary>
    ''' A dialog asks for the new length; the line keeps its origin and direction, and its extremity
    ''' is moved.
    ''' </summary>
    Private Sub MnuModifDroiteLongueur_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuModifDroiteLongueur.Click
        '###############################################################################################################################################
        '#----Survient lorsque l'utilisateur sélectionne l'option MnuModifDroiteLongueur du sous-menu MnuModifDroite
        '###############################################################################################################################################
        Dim nouvd2 As New EditeurLongueur
        nouvd2.Text = "LONGUEUR" 'définir ici les propriétés de nouvd2
        nouvd2.Aide("Longeur (modifier une droite en 2D)")
        Dim d As Double
        Do
            ' The dialog is refilled with the current length on each pass, and the loop repeats
            ' while the value is zero or negative; Cancel refreshes, disposes the dialog and
            ' leaves the line unchanged.
            nouvd2.Nombre = Droite1.Longueur
            If nouvd2.ShowDialog = Windows.Forms.DialogResult.OK Then d = nouvd2.Nombre Else d = 1 : Me.Refresh() : nouvd2.Dispose() : Exit Sub '##################################### 28/06/2011
        Loop While d <= 0
        ' Pt0 and Pt1 are reset to the line's Origine and Extrémité coordinates, with parameters 0
        ' and 1, before the length is measured again.
        Droite1.Pt0 = Droite1.Origine.Coor
        Droite1.u0 = 0
        Droite1.Pt1 = Droite1.Extrémité.Coor
        Droite1.u1 = 1

        Dim C2 As Double = Droite1.Longueur
        ' The extremity is moved along the unit direction; Pt0 (0,0,0), Pt1 (3,4,0), C2 5 and d 10
        ' give Pt1 (6,8,0). A line of zero length is left as is, which avoids dividing by zero.
        If C2 > 0 Then
            Droite1.Pt1.X = Droite1.Pt0.X + d * (Droite1.Pt1.X - Droite1.Pt0.X) / C2
            Droite1.Pt1.Y = Droite1.Pt0.Y + d * (Droite1.Pt1.Y - Droite1.Pt0.Y) / C2
            Droite1.Pt1.Z = Droite1.Pt0.Z + d * (Droite1.Pt1.Z - Droite1.Pt0.Z) / C2
        End If
        EntitésSélectionnées = New Collection
        Voir(Droite1)
        nouvd2.Dispose()
    End Sub

    Private Sub MnuModifDroiteCouleur_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuModifDroiteCouleur.Click
        '###############################################################################################################################################
        '#----Survient lorsque l'utilisateur sélectionne l'option MnuModifDroiteCouleur du sous-menu MnuModifDroite
        '###############################################################################################################################################
        ColorDialog1.Color = Droite1.Couleur
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The paper colour is refused with a message and no change, and cancelling the dialog
            ' also changes nothing.
            If ColorDialog1.Color.Equals(CouleurPapier) Then
                MsgBox("Il n'est pas judicieux d'utiliser cette couleur" & Chr(13) & "C'est la couleur du fond", MsgBoxStyle.Information, "ATTENTION")
                Exit Sub
            End If
            Droite1.Couleur = ColorDialog1.Color
            ' The recoloured line replaces entry Iédit of Géométrie, and PetitPoucet runs after
            ' the change.
            Géométrie.Remove(Iédit)
            Géométrie.Add(Droite1, , Iédit)
            PetitPoucet()

            ' After saving, editing ends: Mode, context menu, help and tooltip switch back to
            ' selection.
            Mode = "Editer"
            Me.ContextMenu = MenuSélectionner
            Me.HelpProvider1.SetHelpKeyword(Me, "Editer un élément graphique en 2D")
            AfficheInfoBulle("EDITER: Sélectionner" & Chr(13) & "Une droite, un cercle, une courbe," & Chr(13) & "une cote, ou un texte")
            ' Droite1 becomes a new Droite(0, 1), so later edits no longer act on the line just
            ' stored.
            Dim newD As New Droite(0, 1)
            Droite1 = newD
            Me.Refresh() '############################################################################################################31/10/2011
        End If
    End Sub

    Private Sub MnuModifDroiteSens_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuModifDroiteSens.Click
        '###############################################################################################################################################
        '#----Survient lorsque l'utilisateur sélectionne l'option MnuModifDroiteSens du sous-menu MnuModifDroite
        '###############################################################################################################################################
        Dim C0 As Coordonnées = Droite1.Pt0
        Droite1.Pt0 = Droite1.Pt1
        Droite1.Pt1 = C0
        EntitésSélectionnées = New Collection
        Voir(Droite1)
    End Sub


    Private Sub MnuModifDroiteOrigine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuModifDroiteOrigine.Click
        ' Only Mode, tooltip and help change here; the origin itself is set by EditerOrigineDroite
        ' once a point is picked.
        Mode = "Editer Origine Droite"
        AfficheInfoBulle("Sélectionner un point" & Chr(13) & "comme Origine de la droite")
        Me.HelpProvider1.SetHelpKeyword(Me, "Origine (modifier une droite en 2D)")
    End Sub

    Private Sub MnuModifDroiteExtrémité_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuModifDroiteExtrémité.Click
        ' Likewise, the extremity is set later by EditerExtrémitéDroite.
        Mode = "Editer Extrémité Droite"
        AfficheInfoBulle("Sélectionner un point" & Chr(13) & "comme Extrémité de la droite")
        Me.HelpProvider1.SetHelpKeyword(Me, "Extrémité (modifier une droite en 2D)")
    End Sub

    Private Sub EditerOrigineDroite(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
        '################################################################################################################################################
        '#----Survient lorsque l'utilisateur sélectionne l'option MnuModifDroiteOrigine du sous-menu MnuModifDroite
        '#----et ensuite sélectionne un point de la Géométrie
        '################################################################################################################################################
        If Defpoint(X, Y, Z, H, V) = True Then
            Point1 = New Point3D(X, Y, Z)
            Droite1.Pt0 = Point1.Coor
            Droite1.u0 = 0 'on donne cette valeur bien que cette donnée ne soit peut 
            'pas utile, car on doit avoir une cohérence dans les données
            EntitésSélectionnées = New Collection
            Voir(Droite1)
            ' Setting Mode to "Editer Droite" ends the pick, so the next click no longer moves the
            ' origin.
            Mode = "Editer Droite"
        End If
    End Sub

    Private Sub EditerExtrémitéDroite(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
        '################################################################################################################################################
        '#----Survient lorsque l'utilisateur sélectionne l'option MnuModifDroiteExtrémité du sous-menu MnuModifDroite
        '#----et ensuite sélectionne un point de la Géométrie
        '################################################################################################################################################
        If Defpoint(X, Y, Z, H, V) = True Then
            Point1 = New Point3D(X, Y, Z)
            Droite1.Pt1 = Point1.Coor
            Droite1.u1 = 1 'on donne cette valeur bien que cette donnée ne soit peut 
            'pas utile, car on doit avoir une cohérence dans les données
            EntitésSélectionnées = New Collection
            Voir(Droite1)
            Mode = "Editer Droite"
        End If
    End Sub


End Class
