' Handles the display, move, edit and copy/paste menus of the four-view 3D form, plus the pick
' routines those menus lead to. Menu handlers only prepare state: Mode, the tooltip, the help
' keyword and the context menu. Effacer, Rappeler, Supprimer and Copier act on a picked element.
' Picks go through Repère, restricted to the index collections Dans (visible) and Effacés
' (hidden), which are built from the Visible flag of each Géométrie item. Automatic framing
' computes the bounding box of visible elements into Espace and then triggers the orientation
' reset. Recadrer lays out the four views around the cursor.
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Partial Public Class QuatreVues
    Inherits System.Windows.Forms.Form

#Region "Déclarations"

#End Region
#Region "init affichage"
    Private Sub QuatreVues_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        'initialisations pour pouvoir ensuite remplir les collections d'exclusion de crochets
        Dans = New Collection
        Effacés = New Collection
        ' Indices are 1-based, as Collection items are, and each index lands in exactly one of the
        ' two lists; they describe Géométrie only as it is now, so any removal or insertion makes
        ' them stale until this runs again.
        For I As Integer = 1 To Géométrie.Count
            If Géométrie.Item(I).Visible Then Dans.Add(I) Else Effacés.Add(I)
        Next
    End Sub
    Private Sub MnuAffichage_Select(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuAffichage.Select
        MenuInitialise()
        Entités = "Point Droite Courbe de Bézier Courbe JaltaRio Surface Bézier Surface JaltaRio Cercle Plan"
        AfficheInfoBulle("")
        HelpProvider1.SetHelpKeyword(Me, "Affichage 3D")
        ContextMenu = Nothing
        ' Dans and Effacés must be rebuilt before their Count decides the items' state: under Mono
        ' the window is not activated again when a dialog that built an element closes.
        QuatreVues_Activated(Me, EventArgs.Empty)
        ' Effacer is offered only when at least one element is visible, since its pick is limited
        ' to Dans.
        If Dans.Count = 0 Then
            MnuAffichageEffacer.Enabled = False
        Else
            MnuAffichageEffacer.Enabled = True
        End If
        ' Rappeler and Supprimer share one condition because both pick only among hidden elements
        ' (Effacés), so with nothing hidden neither could find a target.
        If Effacés.Count = 0 Then
            MnuAffichageRappeler.Enabled = False
            MnuAffichageSupprimer.Enabled = False
        Else
            MnuAffichageRappeler.Enabled = True
            MnuAffichageSupprimer.Enabled = True
        End If
        ' Keeps the check mark in step with the InfoBulle flag, which MnuAffichageInfoBulle_Click
        ' toggles.
        If InfoBulle = True Then MnuAffichageInfoBulle.Checked = True Else MnuAffichageInfoBulle.Checked = False
        RecopierMenu(sender, MnuAffichage)
    End Sub
    Private Sub MnuAffichageEffacer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuAffichageEffacer.Click
        ' Only records the pending action in Mode and shows visible elements (VoirEffacés False);
        ' the actual hiding happens in Effacer on a later pick.
        Mode = "Effacer"
        HelpProvider1.SetHelpKeyword(Me, "Effacer (affichage 3D)")
        AfficheInfoBulle("EFFACER:" & VB.Chr(13) & "Sélectionner les éléments à effacer")
        ContextMenu = MenuEffacer
        VoirEffacés = False
        Me.Refresh()
    End Sub
    Private Sub Effacer()
        Dim Temp2 As String

        Temp2 = Entités
        ' Repère works on a copy of Entités held in Temp2, with no exclusion list and only the
        ' indices in Dans as candidates, so only a visible element can be hidden; Temp2 coming
        ' back as "Rien" means nothing was picked and Géométrie is left untouched.
        Rep = Repère(Temp2, Où, Près, Nothing, Dans)
        If Temp2 <> "Rien" Then
            Dim Temp As Object
            Temp = Géométrie.Item(Rep)
            ' Removing and re-adding keeps the element at its index: with 5 items and Rep = 5,
            ' Count drops to 4, 5 > 4, so Add appends it back at 5; with Rep = 2, Count is 4 and
            ' Add before 2 puts it back at 2. Other elements' indices therefore do not move.
            Géométrie.Remove(Rep)
            Temp.Visible = False
            If Rep > Géométrie.Count Then
                Géométrie.Add(Temp)
            Else
                Géométrie.Add(Temp, , Rep)
            End If
        End If
        Me.Refresh()
        ' Every routine in this file that changes Géométrie ends with Refresh followed by
        ' PetitPoucet.
        PetitPoucet()
    End Sub
    Private Sub MnuAffichageRappeler_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuAffichageRappeler.Click
        Mode = "Rappeler"
        HelpProvider1.SetHelpKeyword(Me, "Rappeler (affichage 3D)")
        AfficheInfoBulle("RAPPELER:" & VB.Chr(13) & "Sélectionner les éléments à rappeler")
        ContextMenu = MenuEffacer
        ' VoirEffacés is True here, as for Supprimer, because the pick is made among hidden
        ' elements.
        VoirEffacés = True
        Me.Refresh()
    End Sub
    Private Sub Rappeler()
        Dim Temp2 As String = Entités
        ' Mirror of Effacer: candidates come from Effacés instead of Dans, and the element is put
        ' back at the same index with Visible set to True.
        Rep = Repère(Temp2, Où, Près, Nothing, Effacés)
        If Temp2 <> "Rien" Then
            Dim Temp As Object
            Temp = Géométrie.Item(Rep)
            Géométrie.Remove(Rep)
            Temp.Visible = True
            If Rep > Géométrie.Count Then
                Géométrie.Add(Temp)
            Else
                Géométrie.Add(Temp, , Rep)
            End If
        End If
        Me.Refresh()
        PetitPoucet()
    End Sub
    Private Sub MnuAffichageSupprimer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuAffichageSupprimer.Click
        Mode = "Supprimer"
        HelpProvider1.SetHelpKeyword(Me, "Supprimer (affichage 3D)")
        AfficheInfoBulle("SUPPRIMER:" & VB.Chr(13) & "Sélectionner les éléments à supprimer")
        ContextMenu = MenuEffacer
        VoirEffacés = True
        Me.Refresh()
    End Sub
    Private Sub Supprimer()
        Dim Temp As String
        Temp = Entités
        ' Supprimer picks only among hidden elements, so an element must first be hidden with
        ' Effacer before it can be deleted.
        Rep = Repère(Temp, Où, Près, Nothing, Effacés)
        If Temp <> "Rien" Then
            ' Unlike Effacer and Rappeler, this removes for good; every element after Rep shifts
            ' down one index, so the index lists no longer match Géométrie until
            ' QuatreVues_Activated rebuilds them.
            Géométrie.Remove(Rep)
        End If
        Me.Refresh()
        PetitPoucet()
    End Sub
    Private Sub MnuAffichageRecadrer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuAffichageRecadrer.Click
        Mode = "Recadrer"
        AfficheInfoBulle("RECADRER:" & VB.Chr(13) & "Positionner le croisement des vues")
        ContextMenu = Nothing
    End Sub
    Private Sub SélectionnerCadre()
        ' Recadrer reads the cursor position when it runs, so this must be reached while the
        ' cursor is on the chosen crossing point.
        Recadrer()
    End Sub
    Private Sub MnuAffichageAutomatique_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuAffichageAutomatique.Click
        'définit la volumétrie de l'ensemble des éléments géométriques
        Dim X As Integer
        Dim Point As ModuleGéométrie.Point3D
        Dim Droite As ModuleGéométrie.Droite
        Dim Cercle As ModuleGéométrie.Cercle
        Dim PCercle As ModuleGéométrie.Coordonnées
        Dim Bézier As ModuleGéométrie.Bézier
        Dim PolyBézier As ModuleGéométrie.Coordonnées
        Dim CourbeLT As ModuleGéométrie.CourbeLT
        Dim PCourbeLT As ModuleGéométrie.Coordonnées
        Dim SurfaceBézier As ModuleGéométrie.SurfaceBézier
        Dim SurfBézier As ModuleGéométrie.Coordonnées
        Dim Surface As ModuleGéométrie.Surface
        Dim Surf As ModuleGéométrie.Coordonnées
        ' Sentinels: the minima start far above and the maxima far below any expected coordinate,
        ' so the first visible point seen replaces them. If nothing contributes, the extents stay
        ' negative and the message below is shown.
        Dim Xmini As Double = 100000000
        Dim Xmaxi As Double = -100000000
        Dim Ymini As Double = 100000000
        Dim Ymaxi As Double = -100000000
        Dim Zmini As Double = 100000000
        Dim Zmaxi As Double = -100000000
        Dim Part As String ' type de la partie visée
        ' With an empty Géométrie there are no bounds to compute, so Espace keeps its previous
        ' values.
        If Géométrie.Count = 0 Then
            MsgBox("L'espace de travail ne peut être calculé car il n'y a pas d'élément géométrique", MsgBoxStyle.Information, "ESPACE DE TRAVAIL")
            Exit Sub
        End If
        For X = 1 To Géométrie.Count
            If Géométrie.Item(X).Visible Then
                ' The type is matched by its full name string; hidden elements, and types not
                ' listed below (such as Plan), leave the bounds unchanged.
                Part = Géométrie.Item(X).GetType.ToString
                Select Case Part
                    Case "Vallevo.ModuleGéométrie+Point3D"
                        Point = Géométrie.Item(X)
                        If Point.X < Xmini Then Xmini = Point.X
                        If Point.X > Xmaxi Then Xmaxi = Point.X
                        If Point.Y < Ymini Then Ymini = Point.Y
                        If Point.Y > Ymaxi Then Ymaxi = Point.Y
                        If Point.Z < Zmini Then Zmini = Point.Z
                        If Point.Z > Zmaxi Then Zmaxi = Point.Z
                    Case "Vallevo.ModuleGéométrie+Droite"
                        Droite = Géométrie.Item(X)
                        If Droite.Origine.X < Xmini Then Xmini = Droite.Origine.X
                        If Droite.Origine.X > Xmaxi Then Xmaxi = Droite.Origine.X
                        If Droite.Origine.Y < Ymini Then Ymini = Droite.Origine.Y
                        If Droite.Origine.Y > Ymaxi Then Ymaxi = Droite.Origine.Y
                        If Droite.Origine.Z < Zmini Then Zmini = Droite.Origine.Z
                        If Droite.Origine.Z > Zmaxi Then Zmaxi = Droite.Origine.Z
                        If Droite.Extrémité.X < Xmini Then Xmini = Droite.Extrémité.X
                        If Droite.Extrémité.X > Xmaxi Then Xmaxi = Droite.Extrémité.X
                        If Droite.Extrémité.Y < Ymini Then Ymini = Droite.Extrémité.Y
                        If Droite.Extrémité.Y > Ymaxi Then Ymaxi = Droite.Extrémité.Y
                        If Droite.Extrémité.Z < Zmini Then Zmini = Droite.Extrémité.Z
                        If Droite.Extrémité.Z > Zmaxi Then Zmaxi = Droite.Extrémité.Z
                    Case "Vallevo.ModuleGéométrie+Cercle"
                        Cercle = Géométrie.Item(X)
                        ' Cercle, Bézier, CourbeLT and both surface types are bounded by their
                        ' stored sample points (Points, Lieu, Trame), not by any analytic extent.
                        For Each PCercle In Cercle.Points
                            If PCercle.X < Xmini Then Xmini = PCercle.X
                            If PCercle.X > Xmaxi Then Xmaxi = PCercle.X
                            If PCercle.Y < Ymini Then Ymini = PCercle.Y
                            If PCercle.Y > Ymaxi Then Ymaxi = PCercle.Y
                            If PCercle.Z < Zmini Then Zmini = PCercle.Z
                            If PCercle.Z > Zmaxi Then Zmaxi = PCercle.Z
                        Next
                    Case "Vallevo.ModuleGéométrie+Bézier"
                        Bézier = Géométrie.Item(X)
                        For Each PolyBézier In Bézier.Lieu
                            If PolyBézier.X < Xmini Then Xmini = PolyBézier.X
                            If PolyBézier.X > Xmaxi Then Xmaxi = PolyBézier.X
                            If PolyBézier.Y < Ymini Then Ymini = PolyBézier.Y
                            If PolyBézier.Y > Ymaxi Then Ymaxi = PolyBézier.Y
                            If PolyBézier.Z < Zmini Then Zmini = PolyBézier.Z
                            If PolyBézier.Z > Zmaxi Then Zmaxi = PolyBézier.Z
                        Next
                    Case "Vallevo.ModuleGéométrie+CourbeLT"
                        CourbeLT = Géométrie.Item(X)
                        For Each PCourbeLT In CourbeLT.Points
                            If PCourbeLT.X < Xmini Then Xmini = PCourbeLT.X
                            If PCourbeLT.X > Xmaxi Then Xmaxi = PCourbeLT.X
                            If PCourbeLT.Y < Ymini Then Ymini = PCourbeLT.Y
                            If PCourbeLT.Y > Ymaxi Then Ymaxi = PCourbeLT.Y
                            If PCourbeLT.Z < Zmini Then Zmini = PCourbeLT.Z
                            If PCourbeLT.Z > Zmaxi Then Zmaxi = PCourbeLT.Z
                        Next
                    Case "Vallevo.ModuleGéométrie+SurfaceBézier"
                        SurfaceBézier = Géométrie.Item(X)
                        For Each SurfBézier In SurfaceBézier.Trame
                            If SurfBézier.X < Xmini Then Xmini = SurfBézier.X
                            If SurfBézier.X > Xmaxi Then Xmaxi = SurfBézier.X
                            If SurfBézier.Y < Ymini Then Ymini = SurfBézier.Y
                            If SurfBézier.Y > Ymaxi Then Ymaxi = SurfBézier.Y
                            If SurfBézier.Z < Zmini Then Zmini = SurfBézier.Z
                            If SurfBézier.Z > Zmaxi Then Zmaxi = SurfBézier.Z
                        Next
                    Case "Vallevo.ModuleGéométrie+Surface"
                        Surface = Géométrie.Item(X)
                        For Each Surf In Surface.Trame
                            If Surf.X < Xmini Then Xmini = Surf.X
                            If Surf.X > Xmaxi Then Xmaxi = Surf.X
                            If Surf.Y < Ymini Then Ymini = Surf.Y
                            If Surf.Y > Ymaxi Then Ymaxi = Surf.Y
                            If Surf.Z < Zmini Then Zmini = Surf.Z
                            If Surf.Z > Zmaxi Then Zmaxi = Surf.Z
                        Next
                End Select
            End If
        Next
        ' All three extents must be strictly positive. A set lying entirely in one plane, for
        ' example every point with Z = 0, gives Zmaxi - Zmini = 0 and is refused, leaving Espace
        ' unchanged.
        If Xmaxi - Xmini > 0 And Ymaxi - Ymini > 0 And Zmaxi - Zmini > 0 Then
            ' Each bound moves outward by 10 % of its own magnitude: Xmini = 20 gives 18, Xmini =
            ' -20 gives -22, Xmaxi = 50 gives 55, Xmaxi = -10 gives -9. A bound of exactly 0 stays
            ' 0 because Math.Sign(0) is 0.
            Espace.Xmini = Xmini * (1 - 0.1 * Math.Sign(Xmini))
            Espace.Xmaxi = Xmaxi * (1 + 0.1 * Math.Sign(Xmaxi))
            Espace.Ymini = Ymini * (1 - 0.1 * Math.Sign(Ymini))
            Espace.Ymaxi = Ymaxi * (1 + 0.1 * Math.Sign(Ymaxi))
            Espace.Zmini = Zmini * (1 - 0.1 * Math.Sign(Zmini))
            Espace.Zmaxi = Zmaxi * (1 + 0.1 * Math.Sign(Zmaxi))
            ' Applies the new Espace through the same path as the Initialiser menu, which resets
            ' the view matrices and calls Cadrage.
            MnuAffichageInitialiser.PerformClick()
        Else
            MsgBox("Les éléments géométriques de ce projet ne permettent pas de définir l'espace 3D", MsgBoxStyle.Information, "ESPACE 3D")
        End If
    End Sub
    Private Sub Recadrer()
        ' The cursor becomes the corner shared by the four views. Trace with the cursor at client
        ' (300, 250) and VueF.Top = 30: VueF is 300 wide and 220 high, VueD starts at 250 below it
        ' with the same width, VueG starts at x = 300 and takes the remaining width at VueF's
        ' height, and VueP fills the lower right using VueG's left and width and VueD's top and
        ' height.
        VueF.Width = PointToClient(Cursor.Position).X
        VueF.Height = PointToClient(Cursor.Position).Y - VueF.Top
        VueD.Top = VueF.Top + VueF.Height
        VueD.Width = VueF.Width
        ' VueD takes whatever height is left under VueF once the toolbar height is subtracted;
        ' VueP copies it, so the two lower views always share one height.
        VueD.Height = ClientSize.Height - BarreOutils.Height - VueF.Height
        VueG.Left = VueF.Width
        VueG.Width = ClientSize.Width - VueF.Width
        VueG.Height = VueF.Height
        VueP.Top = VueD.Top
        VueP.Left = VueG.Left
        VueP.Width = VueG.Width
        VueP.Height = VueD.Height
        VueFocalisée()
        Me.Refresh()
    End Sub
    Private Sub MnuAffichageInfoBulle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuAffichageInfoBulle.Click
        HelpProvider1.SetHelpKeyword(Me, "Info-bulles (affichage)")
        InfoBulle = Not InfoBulle
        If InfoBulle = False Then
            ' Turning tips off also clears any tip already attached by ToolTip1; turning them on
            ' shows a confirmation tip.
            ToolTip1.RemoveAll()
        Else
            AfficheInfoBulle("Info-bulles visibles")
        End If
    End Sub
#End Region
#Region "init déplacement"
    Private Sub MnuDepTranslation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDepTranslation.Click
        Mode = "Déplacement Translation"
        AfficheInfoBulle("Sélectionner le départ et arrivée de la translation")
        HelpProvider1.SetHelpKeyword(Me, "Translation 3D")
    End Sub
    Private Sub MnuDepRotation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDepRotation.Click
        Mode = "Déplacement Rotation"
        AfficheInfoBulle("Sélectionner l'axe")
        HelpProvider1.SetHelpKeyword(Me, "Rotation 3D")
    End Sub
    Private Sub MnuDepSymétrie_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDepSymétrie.Click
        Mode = "Déplacement Symétrie"
        AfficheInfoBulle("Sélectionner le plan de symétrie")
        HelpProvider1.SetHelpKeyword(Me, "Symétrie 3D")
    End Sub
    Private Sub MnuDepBalancement_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDepBalancement.Click
        Mode = "Déplacement Balancement"
        ' Each Déplacement mode here only sets Mode and the prompt; gathering the picks and
        ' building the displacement happen elsewhere, driven by Mode.
        AfficheInfoBulle("Sélectionner 3 points de départ" & Chr(13) & "et 3 points d'arrivée")
        HelpProvider1.SetHelpKeyword(Me, "Balancement 3D")
    End Sub
    Private Sub MnuDepHomothétie_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDepHomothétie.Click
        Mode = "Déplacement Homothétie"
        AfficheInfoBulle("Sélectionner un point de centre" & Chr(13) & "et taper la valeur du rapport")
        HelpProvider1.SetHelpKeyword(Me, "Homothétie 3D")
    End Sub
    Private Sub MnuDepSuite_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDepSuite.Click
        Mode = "Déplacer"
        AfficheInfoBulle("")
        HelpProvider1.SetHelpKeyword(Me, "Suite de déplacements")
        ' Suite and Activer are enabled by MnuDep_Select only when at least two displacements
        ' exist.
        DéplacementSuite()
    End Sub
    Private Sub MnuDepActiver_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDepActiver.Click
        Mode = "Déplacer"
        AfficheInfoBulle("")
        HelpProvider1.SetHelpKeyword(Me, "activer un déplacement")
        DéplacementDéfini()
    End Sub
    Private Sub MnuDepInverse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDepInverse.Click
        Mode = "Déplacer"
        HelpProvider1.SetHelpKeyword(Me, "Déplacement inverse")
        ' The prompt is built after DéplacementInverse so that it shows the name of Déplacement1
        ' as it stands after that call.
        DéplacementInverse()
        AfficheInfoBulle("Sélectionner l'élément à déplacer" & Chr(13) & Déplacement1.Nom)
    End Sub
    Private Sub MnuDepCopie_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDepCopie.Click
        ' Copie is a flag that alternates on each click; the menu caption is updated to the
        ' opposite wording only when MnuDep_Select runs again.
        Copie = Not Copie
        If Copie Then
            AfficheInfoBulle(Déplacement1.Nom & " avec copie")
        Else
            AfficheInfoBulle(Déplacement1.Nom & " sans copie")
        End If
        Mode = "Déplacer"
    End Sub
    Private Sub MnuDep_Select(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDep.Select
        HelpProvider1.SetHelpKeyword(Me, "Déplacer 3D")
        MenuInitialise()
        Entités = "Point Droite Courbe de Bézier Courbe JaltaRio Surface Bézier Surface JaltaRio Cercle Plan"
        ContextMenu = MenuEffacer
        ' Any defined displacement puts the form straight into "Déplacer" mode and allows the
        ' inverse; with none, Mode is cleared so that a pick does nothing.
        If Déplacements.Count > 0 Then
            Mode = "Déplacer"
            MnuDepInverse.Enabled = True
        Else
            Mode = ""
            MnuDepInverse.Enabled = False
        End If
        ' Activer and Suite need a choice or sequence of displacements, so they require at least
        ' two.
        If Déplacements.Count > 1 Then
            MnuDepActiver.Enabled = True
            MnuDepSuite.Enabled = True
        Else
            MnuDepActiver.Enabled = False
            MnuDepSuite.Enabled = False
        End If
        ' The caption names the action a click would switch to: "Sans copie" while copying is on,
        ' "Avec copie" while it is off.
        If Copie = True Then
            MnuDepCopie.Text = "Sans copie"
        Else
            MnuDepCopie.Text = "Avec copie"
        End If
        If Déplacements.Count = 0 Then
            AfficheInfoBulle("Pas de déplacement défini" & Chr(13) & "Définir un déplacement")
        Else
            AfficheInfoBulle("Sélectionner l'élément à déplacer" & Chr(13) & Déplacement1.Nom)
        End If
        RecopierMenu(sender, MnuDep)
    End Sub
#End Region
#Region "init Editer"
    Private Sub MnuEditer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuEditer.Click
        MenuInitialise()
        Mode = "Editer"
        ' Edit mode uses no Entités filter or context menu of its own; the prompt lists only
        ' Droite, Cercle and Courbe as editable.
        AfficheInfoBulle("Sélectionner un élément géométrique à modifier" & Chr(13) & "Droite Cercle Courbe")
        HelpProvider1.SetHelpKeyword(Me, "Menu Editer (3D)")
        ContextMenu = Nothing
    End Sub
#End Region
#Region "init Copier/Coller"
    Private Sub MnuCopier_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuCopier.Click
        MenuInitialise()
        Entités = "Point Droite Courbe de Bézier Courbe JaltaRio Surface Bézier Surface JaltaRio Cercle Plan"
        Mode = "Copier"
        AfficheInfoBulle("Sélectionner un élément géométrique " & Chr(13) & "à copier dans un autre projet")
        HelpProvider1.SetHelpKeyword(Me, Mode)
        ContextMenu = MenuEffacer
        ' Starting a copy session empties the copied list, so a later paste adds only elements
        ' picked since this click.
        ElémentsCopiés = New Collection
        EntitésSélectionnées = New Collection
    End Sub
    Private Sub Copier()
        Dim Temp2 As String
        Temp2 = Entités
        ' Sauf is passed to Repère as an exclusion list and each pick is added to it, so one
        ' element cannot be collected twice in a session; candidates are still limited to visible
        ' elements in Dans.
        Rep = Repère(Temp2, Où, Près, Sauf, Dans)
        If Temp2 = "Rien" Then Exit Sub
        Sauf.Add(Rep)
        Voir(Géométrie.Item(Rep))
        ' What is stored is the object returned by Géométrie.Item, and Coller adds those same
        ' objects.
        ElémentsCopiés.Add(Géométrie.Item(Rep))
    End Sub
    Private Sub MnuColler_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuColler.Click
        HelpProvider1.SetHelpKeyword(Me, "Coller")
        Dim NewElt As Object
        For Each NewElt In ElémentsCopiés
            ' Pasted elements are always appended at the end of Géométrie, in the order they were
            ' picked, so existing indices are unaffected.
            Géométrie.Add(NewElt)
        Next
        PetitPoucet()
        ElémentsCopiés = New Collection
        ' The list is emptied and the item disabled, so pressing again adds nothing until it is
        ' enabled again.
        MnuColler.Enabled = False
        Me.Refresh()
    End Sub
    Private Sub MnuAffichageInitialiser_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuAffichageInitialiser.Click
        ' Restores fixed orientations for the four views. Each matrix has orthonormal rows, so it
        ' rotates without scaling; VueD gets the identity.
        VueF.Matrice(0, 0) = 1
        VueF.Matrice(0, 1) = 0
        VueF.Matrice(0, 2) = 0
        VueF.Matrice(1, 0) = 0
        VueF.Matrice(1, 1) = 0
        VueF.Matrice(1, 2) = -1
        VueF.Matrice(2, 0) = 0
        VueF.Matrice(2, 1) = 1
        VueF.Matrice(2, 2) = 0
        VueG.Matrice(0, 0) = 0
        VueG.Matrice(0, 1) = 0
        VueG.Matrice(0, 2) = -1
        VueG.Matrice(1, 0) = -1
        VueG.Matrice(1, 1) = 0
        VueG.Matrice(1, 2) = 0
        VueG.Matrice(2, 0) = 0
        VueG.Matrice(2, 1) = 1
        VueG.Matrice(2, 2) = 0
        VueD.Matrice(0, 0) = 1
        VueD.Matrice(0, 1) = 0
        VueD.Matrice(0, 2) = 0
        VueD.Matrice(1, 0) = 0
        VueD.Matrice(1, 1) = 1
        VueD.Matrice(1, 2) = 0
        VueD.Matrice(2, 0) = 0
        VueD.Matrice(2, 1) = 0
        VueD.Matrice(2, 2) = 1
        ' The rows of VueP have length 1 (0.5 + 0.25 + 0.25 for the first) and are mutually
        ' perpendicular (-0.5 + 0.25 + 0.25 = 0 for the first two), which gives an oblique view
        ' without distortion.
        VueP.Matrice(0, 0) = -Math.Sqrt(2) / 2
        VueP.Matrice(0, 1) = -0.5
        VueP.Matrice(0, 2) = 0.5
        VueP.Matrice(1, 0) = Math.Sqrt(2) / 2
        VueP.Matrice(1, 1) = -0.5
        VueP.Matrice(1, 2) = 0.5
        VueP.Matrice(2, 0) = 0
        VueP.Matrice(2, 1) = Math.Sqrt(2) / 2
        VueP.Matrice(2, 2) = Math.Sqrt(2) / 2
        ' Cadrage runs after the matrices are set, so it works on the restored orientations and
        ' the current Espace.
        Cadrage()
        Me.Refresh()
    End Sub
    Private Sub MnuCourbeContour_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuCourbeContour.Click
        ' Like the displacement entries, these only set Mode and prompt for a surface pick; the
        ' contour or generatrix curves are produced when that pick is handled.
        Mode = "contour surface"
        AfficheInfoBulle("Contour: " & Chr(13) & "Sélectionner une surface")
        HelpProvider1.SetHelpKeyword(Me, "Contours (3D)")
    End Sub
    Private Sub MnuCourbesGénératrices_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuCourbesGénératrices.Click
        Mode = "génératrices surface"
        Me.AfficheInfoBulle("Génératrices: " & Chr(13) & "Sélectionner une surface")
        HelpProvider1.SetHelpKeyword(Me, "Génératrices")
    End Sub
#End Region
End Class
