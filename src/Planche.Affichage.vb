' Handles the sheet's display and line-style menus: hiding, restoring and purging geometry, and
' copying picked geometry onto the drawing's current plane. The menu handlers set Mode, Entités,
' the context menu and a help keyword. Effacer, Rappeler, Supprimer and Importer3D each turn a
' click into an index Rep in the shared Géométrie collection through Repère. Hidden elements stay
' in Géométrie with Visible False. ListeEffacés rebuilds Effacés as the indices of those hidden
' elements that belong to this view, so it runs again after each edit that changes Géométrie. Each
' edit ends with PetitPoucet and Refresh.
Partial Public Class Planche
    Inherits System.Windows.Forms.Form

#Region "Importer3D"
    ''' <summary>
    ''' Copies the picked element onto the drawing's current plane. The element is raised into view
    ''' coordinates with Dessin1.Matrice, given Z = Dessin1.Profondeur, brought back to model
    ''' coordinates and appended to Géométrie as a new entry.
    ''' </summary>
    Private Sub Importer3D()

        'Importé à partir d'onBoutonPetitPoucet
        Dim DroitePt0 As Coordonnées
        Dim Pt0 As Point3D
        Dim Courbe As Droite
        Dim Cer As Cercle

        Dim Pt As Coordonnées
        Dim LaCourbe As CourbeLT
        Dim i As Integer
        Dim Rechercher As String = Entités

        ' Rechercher goes into Repère as the list of accepted kinds, and the Select below reads it
        ' afterwards, so it then names the kind picked; "Rien" adds nothing.
        Rep = Repère(Rechercher, Où, Près, , Hors)
        Select Case Rechercher
            Case "Rien"
            Case "Point"
                Pt0 = CType(Géométrie.Item(Rep), Point3D) 'Origine de la courbe,
                ' Example: a point at view Z 12 with Profondeur 0 keeps its view X and Y and gets
                ' view Z 0, then Replace maps it back through the same matrix.
                DroitePt0 = Déplace(Pt0.Coor, Dessin1.Matrice) 'déplacée par la matrice actuelle
                DroitePt0.Z = Dessin1.Profondeur
                Pt0 = New Point3D(Replace(DroitePt0, Dessin1.Matrice))
                Géométrie.Add(Pt0)
                Refresh()
                PetitPoucet()

            Case "Droite"
                Courbe = CType(Géométrie.Item(Rep), Droite) 'Elle-même
                Courbe = CType(Monter(Courbe, Dessin1.Matrice), Droite)
                Courbe.Pt0.Z = Dessin1.Profondeur
                Courbe.Pt1.Z = Dessin1.Profondeur
                Courbe = CType(Démonter(Courbe, Dessin1.Matrice), Droite)
                Courbe.Visible = True
                Géométrie.Add(Courbe)
                PetitPoucet()
                Me.Refresh()

            Case "Cercle"
                Cer = CType(Géométrie.Item(Rep), Cercle)
                Cer = CType(Monter(Cer, Dessin1.Matrice), Cercle)
                ' Only an exact 1 in the (2,2) entry of the raised circle's matrix keeps it as a
                ' Cercle with its Vecteur Z at the depth; any other value sends it down the Else
                ' branch.
                If Cer.Matrice(2, 2) = 1 Then
                    Cer.Vecteur.Z = Dessin1.Profondeur
                    Cer = CType(Démonter(Cer, Dessin1.Matrice), Cercle)
                    Géométrie.Add(Cer)
                    PetitPoucet()
                    Me.Refresh()
                Else
                    ' The circle is rebuilt as a CourbeLT through its Points, each moved to the
                    ' depth and mapped back by Replace. CourbeLT1 is shared form state, so it is
                    ' emptied before filling and again once the copy is stored.
                    CourbeLT1 = New CourbeLT(New Collection) 'Vidange le tuyau de la courbe
                    For Each Pt In Cer.Points
                        Pt.Z = Dessin1.Profondeur
                        Pt = Replace(Pt, Dessin1.Matrice)
                        CourbeLT1.Lieu.Add(Pt) 'Rempli la chapelet
                    Next
                    ' Only positions are copied from the circle, so Tangenter runs before Valider.
                    CourbeLT1.Tangenter()
                    CourbeLT1.Valider()
                    CourbeLT1.Visible = True
                    Géométrie.Add(CourbeLT1)
                    PetitPoucet()
                    Me.Refresh()
                    CourbeLT1 = New CourbeLT(New Collection) 'Vidange le tuyau de la courbe
                End If

            Case "Courbe JaltaRio" 'Correspond au LS grec
                LaCourbe = CType(Géométrie.Item(Rep), CourbeLT) 'Origine de la courbe à déplacer par la matrice actuelle
                LaCourbe = CType(Monter(LaCourbe, Dessin1.Matrice), CourbeLT)
                CourbeLT1 = New CourbeLT(New Collection) 'Destination de la future courbe; vidange le tuyau de cette dernière
                Dim TuyauA As New Coordonnées
                For i = 1 To LaCourbe.Lieu.Count 'recupérer les Points
                    TuyauA = CType(LaCourbe.Lieu.Item(i), Coordonnées)
                    TuyauA.Z = Dessin1.Profondeur
                    CourbeLT1.Lieu.Add(TuyauA)
                Next i
                For i = 1 To LaCourbe.Tangentes0.Count 'recupérer les Tangentes0
                    TuyauA = CType(LaCourbe.Tangentes0.Item(i), Coordonnées)
                    ' Tangents get Z 0 rather than the depth, because they are directions: a zero
                    ' Z keeps them parallel to the plane while the points move onto it.
                    TuyauA.Z = 0
                    CourbeLT1.Tangentes0.Add(TuyauA)
                Next i
                For i = 1 To LaCourbe.Tangentes1.Count
                    TuyauA = CType(LaCourbe.Tangentes1.Item(i), Coordonnées)
                    TuyauA.Z = 0
                    CourbeLT1.Tangentes1.Add(TuyauA)
                Next i
                ' The whole rebuilt curve returns to model coordinates in one Démonter call; the
                ' colour is then read from the source entry still at Géométrie.Item(Rep).
                CourbeLT1 = CType(Démonter(CourbeLT1, Dessin1.Matrice), CourbeLT)
                CourbeLT1.Valider()
                CourbeLT1.Visible = True
                CourbeLT1.Couleur = CType(Géométrie.Item(Rep).Couleur, System.Drawing.Color)
                Géométrie.Add(CourbeLT1)
                PetitPoucet() 'Efface le rideau de l'argenterie
                Me.Refresh() 'Tableau et dessin bleu
                CourbeLT1 = New CourbeLT(New Collection) 'Vidange le tuyau de la courbe

            Case "Courbe de Bézier"
                Dim LaCourbeB As Bézier
                Dim MPt As Coordonnées
                Dim BézierB As Bézier
                LaCourbeB = CType(Géométrie.Item(Rep), Bézier)
                LaCourbeB = CType(Monter(LaCourbeB, Dessin1.Matrice), Bézier)
                ' A fresh empty Bézier is put in the shared Bézier1 and filled with the control
                ' points of Réseau at the depth. After the copy is stored, Bézier1 is pointed at
                ' another empty curve, so the stored copy is no longer reachable through Bézier1.
                BézierB = New Bézier(New Collection)
                Bézier1 = BézierB
                MPt = Nothing
                For i = 1 To LaCourbeB.Réseau.Count
                    MPt = CType(LaCourbeB.Réseau.Item(i), Coordonnées)
                    MPt.Z = Dessin1.Profondeur
                    Bézier1.Réseau.Add(MPt)
                Next i
                Bézier1 = CType(Démonter(Bézier1, Dessin1.Matrice), Bézier)
                Bézier1.Valider()
                Bézier1.Visible = True
                Bézier1.Couleur = CType(Géométrie.Item(Rep).Couleur, System.Drawing.Color)
                Géométrie.Add(Bézier1)
                PetitPoucet()
                Me.Refresh()
                BézierB = New Bézier(New Collection)
                Bézier1 = BézierB

        End Select
    End Sub
#End Region

#Region "MenuAffichage"

    ''' <summary>
    ''' Runs when the Affichage menu opens. It resets the pick list to every kind and rebuilds
    ''' Effacés before the counts are tested. Effacer is enabled only when Dessin1.Dans has items,
    ''' and Rappeler and Supprimer only when Effacés has items. The check marks are then synced with
    ''' their flags.
    ''' </summary>
    Private Sub MnuAffichage_Select(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuAffichage.Select
        HelpProvider1.SetHelpKeyword(Me, "Affichage (dessin 2D)") : MenuInitialise()
        Me.ContextMenu = Nothing 'Aucun menu en accodéon en mode passif
        ' The type names are matched by InStr. "Courbe de Bézier" and "Courbe JaltaRio" hold
        ' spaces, so this is a plain string and not a split list.
        Entités = "Point Droite Courbe de Bézier Courbe JaltaRio Cercle Cote Texte Zone Symbole"
        ListeEffacés()
        If Dessin1.Dans.Count = 0 Then MnuAffichageEffacer.Enabled = False Else MnuAffichageEffacer.Enabled = True
        If Effacés.Count = 0 Then
            MnuAffichageRappeler.Enabled = False
            MnuAffichageSupprimer.Enabled = False
        Else : MnuAffichageRappeler.Enabled = True : MnuAffichageSupprimer.Enabled = True
        End If
        If VoirEffacés = True Then MnuAffichageEffacés.Checked = True Else MnuAffichageEffacés.Checked = False
        If Voir3D = True Then MnuAffichage3D.Checked = True Else MnuAffichage3D.Checked = False
        If InfoBulle = True Then MnuAffichageInfoBulle.Checked = True Else MnuAffichageInfoBulle.Checked = False
        If Dessin1.VoirBordure = True Then MnuAffichageCartouche.Checked = True Else MnuAffichageCartouche.Checked = False
        If Dessin1.CadrillageActif = True Then MnuAffichageCadrillage.Checked = True Else MnuAffichageCadrillage.Checked = False
        RecopierMenu(sender, MnuAffichage)
    End Sub

    ''' <summary>
    ''' Only arms the erase mode and the selection context menu; the pick itself is handled by
    ''' Effacer.
    ''' </summary>
    Private Sub MnuAffichageEffacer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuAffichageEffacer.Click
        Mode = "Effacer"
        Me.ContextMenu = MenuSélectionner 'Activation du contextMenu
        If VoirEffacés = True Then VoirEffacés = False : Me.Refresh() 'car -Entités Dans- est modifié par la fonction Repère pendant la lecture du repère; il faut donc réinitiliser le rideau avant de lire un nouveau repère
        AfficheInfoBulle("Sélectionner l'élément à effacer")
        HelpProvider1.SetHelpKeyword(Me, "Effacer (dessin 2D)")
    End Sub

    ''' <summary>
    ''' Hides the picked element and leaves it in Géométrie. Effacer passes Dans to Repère, while
    ''' Rappeler and Supprimer pass Effacés. If no element is hit but a zone was clicked and zones
    ''' are in Entités, the clicked zone index IZoneCliquée is used instead.
    ''' </summary>
    Private Sub Effacer()
        Dim ÉlémentCourbe As Object
        Dim Rechercher As Object = Entités
        Rep = Repère(Rechercher, Où, Près, Sauf, Dans)
        If Rechercher = "Rien" Then
            Dessin1.Refresh()
            If IZoneCliquée = 0 Then Exit Sub
            If InStr(Entités, "Zone") Then Rechercher = "Zone" : Rep = IZoneCliquée Else Exit Sub
        End If

        ÉlémentCourbe = Géométrie.Item(Rep)
        ÉlémentCourbe.Visible = False 'Il ne faut pas le détruire, trop d'attachements ailleurs,
        Géométrie.Remove(Rep) 'mais il faut l'effacer
        ' Removing and then re-inserting at the same index keeps Rep valid for every index-based
        ' list. Example with 5 items: for Rep 5, Count drops to 4, so the item is appended back at
        ' 5; for Rep 2, it is added before the new item 2 and lands at 2 again.
        If Rep > Géométrie.Count Then
            Géométrie.Add(ÉlémentCourbe)
        Else
            Géométrie.Add(ÉlémentCourbe, , Rep)
        End If

        PetitPoucet() 'Efface le rideau de l'argenterie
        Me.Refresh() 'Tableau et dessin bleu
        ListeEffacés() 'Met à jour la liste des éléments effacés
    End Sub

    ''' <summary>
    ''' Shows the hidden elements before picking, so the element to restore can be seen.
    ''' </summary>
    Private Sub MnuAffichageRappeler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuAffichageRappeler.Click
        Mode = "Rappeler"
        Me.ContextMenu = MenuSélectionner 'Activation du contextMenu
        If VoirEffacés = False Then VoirEffacés = True : Me.Refresh() 'car -Entités Dans- est modifié par la fonction Repère pendant la lecture du repère
        'dessiner les éléments supprimés de manière à les désigner
        AfficheInfoBulle("Sélectionner l'élément à rappeler")
        HelpProvider1.SetHelpKeyword(Me, "Rappeler (dessin 2D)")
    End Sub

    ''' <summary>
    ''' Mirrors Effacer on the hidden list: it picks among Effacés, sets Visible True and re-inserts
    ''' the element at the same index.
    ''' </summary>
    Private Sub Rappeler()
        Dim ÉlémentCourbe As Object
        Dim Rechercher As Object = Entités
        Rep = Repère(Rechercher, Où, Près, Sauf, Effacés)
        If Rechercher = "Rien" Then
            Dessin1.Refresh()
            If IZoneCliquée = 0 Then Exit Sub
            If InStr(Entités, "Zone") Then Rechercher = "Zone" : Rep = IZoneCliquée Else Exit Sub
        End If

        ÉlémentCourbe = Géométrie.Item(Rep)
        ÉlémentCourbe.Visible = True
        Géométrie.Remove(Rep) 'remplacement de l'élément par lui-même de manière à composer l'index et
        If Rep > Géométrie.Count Then
            Géométrie.Add(ÉlémentCourbe)
        Else
            Géométrie.Add(ÉlémentCourbe, , Rep) 'l'exploitation des éléments du tableau
        End If

        PetitPoucet() 'Efface le rideau de l'argenterie
        Me.Refresh() 'Tableau et dessin bleu
        ListeEffacés() 'Met à jour la liste des éléments effacés
    End Sub

    ''' <summary>
    ''' Effacés holds Géométrie indices, not elements. Geometric items count only if, after Déplace,
    ''' they lie at Dessin1.Profondeur within 0.000001. Annotation items count only if their Tag
    ''' equals this form's Tag.
    ''' </summary>
    Public Sub ListeEffacés() 'Fabrique Effacés à partir de la Collection Géométrie
        'Dans +:, Effacés :+ Géométrie Sauf(Dans)
        Dim i As Integer
        Dim Complet As Boolean
        Dim Pt0, Pt1, Centre As Coordonnées
        Dim Courbe As Bézier
        Dim Pt As Coordonnées
        Dim LaCourbeLT As CourbeLT
        Effacés = New Collection

        For i = 1 To Géométrie.Count
            If Not Géométrie.Item(i).Visible Then
                ' Kinds are matched on the full runtime name of types nested in ModuleGéométrie,
                ' so renaming or moving one of these types silently drops its hidden elements from
                ' Effacés.
                Select Case Géométrie.Item(i).GetType.ToString
                    Case "Vallevo.ModuleGéométrie+Point3D"
                        Pt0 = Déplace(CType(Géométrie.Item(i).Coor, Coordonnées), Dessin1.Matrice)
                        If Math.Abs(Pt0.Z - Dessin1.Profondeur) <= 0.000001 Then Effacés.Add(i)

                    Case "Vallevo.ModuleGéométrie+Droite"
                        Pt0 = Déplace(CType(Géométrie.Item(i).Pt0, Coordonnées), Dessin1.Matrice)
                        Pt1 = Déplace(CType(Géométrie.Item(i).Pt1, Coordonnées), Dessin1.Matrice)
                        If Math.Abs(Pt0.Z - Dessin1.Profondeur) <= 0.000001 And _
                            Math.Abs(Pt1.Z - Dessin1.Profondeur) <= 0.000001 _
                            Then Effacés.Add(i)

                    Case "Vallevo.ModuleGéométrie+Cercle"
                        Centre = Déplace(CType(Géométrie.Item(i).Centre.Coor, Coordonnées), Dessin1.Matrice)
                        ' A circle is listed only if its centre is on the plane and the combined
                        ' matrix's (2,2) entry is ±1 within tolerance. The sign is ignored here,
                        ' unlike the exact test for 1 in Importer3D.
                        If Math.Abs(Centre.Z - Dessin1.Profondeur) <= 0.000001 Then
                            Dim Matrice(2, 2) As Double
                            ProdMat(Matrice, Géométrie.Item(i).Matrice, Dessin1.Matrice)
                            If Math.Abs(Math.Abs(Matrice(2, 2)) - 1) <= 0.000001 Then Effacés.Add(i)
                        End If

                    Case "Vallevo.ModuleGéométrie+Bézier"
                        Courbe = CType(Géométrie.Item(i), Bézier)
                        Complet = True
                        ' One control point more than 0.000001 off the plane leaves the curve out.
                        ' An empty Réseau leaves Complet True, so that curve is listed.
                        For Each Pt In Courbe.Réseau
                            Pt = Déplace(Pt, Dessin1.Matrice)
                            If Math.Abs(Pt.Z - Dessin1.Profondeur) > 0.000001 Then Complet = False
                        Next Pt
                        If Complet = True Then Effacés.Add(i)

                    Case "Vallevo.ModuleGéométrie+CourbeLT" 'Correspond au LS grec
                        LaCourbeLT = CType(Géométrie.Item(i), CourbeLT)
                        Complet = True
                        For Each Pt In LaCourbeLT.Lieu
                            Pt = Déplace(Pt, Dessin1.Matrice)
                            If Math.Abs(Pt.Z - Dessin1.Profondeur) > 0.000001 Then Complet = False
                        Next Pt
                        If Complet = True Then Effacés.Add(i)

                    Case "Vallevo.ModuleGéométrie+Cote"
                        ' Dimensions, texts, zones and symbols have no depth test; their Tag alone
                        ' ties them to a sheet.
                        If Géométrie.Item(i).Tag = Me.Tag Then Effacés.Add(i)

                    Case "Vallevo.ModuleGéométrie+Texte"
                        If Géométrie.Item(i).Tag = Me.Tag Then Effacés.Add(i)

                    Case "Vallevo.ModuleGéométrie+Zone"
                        If Géométrie.Item(i).Tag = Me.Tag Then Effacés.Add(i)

                    Case "Vallevo.ModuleGéométrie+Symbole"
                        If Géométrie.Item(i).Tag = Me.Tag Then Effacés.Add(i)
                End Select
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Shows the hidden elements because Supprimer picks only among Effacés.
    ''' </summary>
    Private Sub MnuAffichageSupprimer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuAffichageSupprimer.Click
        Mode = "Supprimer"
        Me.ContextMenu = MenuSélectionner 'Activation du contextMenu
        If VoirEffacés = False Then VoirEffacés = True : Me.Refresh() 'car -Entités Dans- est modifié par la fonction Repère pendant la lecture du repère
        'dessiner les éléments supprimés de manière à les désigner
        AfficheInfoBulle("Sélectionner l'élément à Supprimer")
        HelpProvider1.SetHelpKeyword(Me, "Supprimer (dessin 2D)")
    End Sub

    ''' <summary>
    ''' Unlike Effacer, this truly removes the element, so every later index in Géométrie moves down
    ''' by one. Example: removing item 3 of 6 turns old item 6 into 5. ListeEffacés runs at the end
    ''' so Effacés follows the new numbering.
    ''' </summary>
    Private Sub Supprimer()
        Dim Rechercher As Object = Entités
        Rep = Repère(Rechercher, Où, Près, Sauf, Effacés)
        If Rechercher = "Rien" Then
            Dessin1.Refresh()
            If IZoneCliquée = 0 Then Exit Sub
            If InStr(Entités, "Zone") Then Rechercher = "Zone" : Rep = IZoneCliquée Else Exit Sub
        End If

        Géométrie.Remove(Rep)

        PetitPoucet() 'Efface le rideau de l'argenterie
        Me.Refresh() 'Tableau et dessin bleu
        ListeEffacés() 'Met à jour la liste des éléments effacés
    End Sub

    Private Sub MnuAffichageEffacés_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuAffichageEffacés.Click
        ' Each toggle only flips its flag and redraws; MnuAffichage_Select sets the check mark
        ' from the flag the next time the menu opens.
        VoirEffacés = Not VoirEffacés
        Me.Refresh()
        HelpProvider1.SetHelpKeyword(Me, "Tracer les éléménts effacés (dessin 2D)")
    End Sub

    Private Sub MnuAffichage3D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuAffichage3D.Click
        Voir3D = Not Voir3D
        Me.Refresh()
        HelpProvider1.SetHelpKeyword(Me, "Voir les éléments 3D dans un dessin 2D")
    End Sub

    Private Sub MnuAffichageInfoBulle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuAffichageInfoBulle.Click
        InfoBulle = Not InfoBulle
        Me.Refresh()
        HelpProvider1.SetHelpKeyword(Me, "Info-bulles (dessin 2D)")
    End Sub

#End Region

#Region "MenuTraits"

    Private Sub MnuTraitsForts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuTraitsForts.Click
        Mode = "Trait : Fort"
        ' The leading and doubled spaces do no harm because kinds are matched by InStr. Point,
        ' Cote, Texte, Zone and Symbole are left out, so only lines, curves and circles can be
        ' picked for a line style.
        Entités = " Droite Courbe de Bézier Courbe JaltaRio  Cercle"
        Me.ContextMenu = MenuSélectionner 'Activation du contextMenu
        AfficheInfoBulle("Nature de trait : FORT" & vbCr & "Sélectionner une droite, un cercle," & vbCr & "ou une courbe")
    End Sub

    Private Sub MnuTraitsPointillés_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuTraitsPointillés.Click
        Mode = "Trait : Pointillé"
        Entités = " Droite Courbe de Bézier Courbe JaltaRio  Cercle"
        Me.ContextMenu = MenuSélectionner 'Activation du contextMenu
        AfficheInfoBulle("Nature de trait : POINTILLE" & vbCr & "Sélectionner une droite, un cercle," & vbCr & "ou une courbe")
    End Sub

    Private Sub MnuTraitsMixtes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuTraitsMixtes.Click
        Mode = "Trait : Mixte"
        Entités = " Droite Courbe de Bézier Courbe JaltaRio  Cercle"
        Me.ContextMenu = MenuSélectionner 'Activation du contextMenu
        AfficheInfoBulle("Nature de trait : MIXTE" & vbCr & "Sélectionner une droite, un cercle," & vbCr & "ou une courbe")
    End Sub

    Private Sub MnuTraitsFins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuTraitsFins.Click
        Mode = "Trait : Fin"
        Entités = " Droite Courbe de Bézier Courbe JaltaRio  Cercle"
        Me.ContextMenu = MenuSélectionner 'Activation du contextMenu
        AfficheInfoBulle("Nature de trait : FIN" & vbCr & "Sélectionner une droite, un cercle," & vbCr & "ou une courbe")
    End Sub

    Private Sub MnuTraitCouleur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuTraitCouleur.Click

        AfficheInfoBulle("Couleur")
        ' The dialog opens on the current default colour, so cancelling it still arms the colour
        ' mode below with CouleurParDéfaut unchanged.
        ColorDialog1.Color = CouleurParDéfaut
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            ' Choosing the paper colour exits with a warning before Mode is set, so the previous
            ' mode stays active.
            If ColorDialog1.Color.Equals(CouleurPapier) Then
                MsgBox("Il n'est pas judicieux d'utiliser cette couleur" & vbCr & _
                        "C'est la couleur du fond", MsgBoxStyle.Information, "ATTENTION") : Exit Sub
            Else
                CouleurParDéfaut = ColorDialog1.Color
                ' The sum of each channel's distance to 255 measures darkness. Below 256 the
                ' colour is only warned about and is still kept. Example: (170,170,170) gives 85*3
                ' = 255 and warns, while (169,169,169) gives 258 and does not.
                If 255 - CouleurParDéfaut.R + (255 - CouleurParDéfaut.G) + (255 - CouleurParDéfaut.B) < 256 Then
                    MsgBox("Cette couleur claire n'est pas très adaptée pour un dessin sur fond blanc", _
                                            MsgBoxStyle.Information, "ATTENTION")
                End If
            End If
        End If
        Mode = "Traits de couleur"
        Me.ContextMenu = MenuSélectionner 'Activation du contextMenu
        AfficheInfoBulle("Couleur" & vbCr & "Sélectionner un élément")
    End Sub

#End Region

End Class
