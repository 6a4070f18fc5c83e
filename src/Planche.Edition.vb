' Starts editing a drawn entity on the Planche form and handles numeric editing of a straight
' line's ends. Editer finds the entity near the cursor, or falls back to the clicked zone. It then
' sets the shared edit state: Iédit indexes Géométrie, a working object such as Droite1 or Cercle1
' holds the entity, and Mode, the context menu, the tooltip and the help keyword switch to that
' entity type. EditerDroite relies on Editer having set Droite1 and Iédit. It picks which part of
' the line a point lies on and, with Shift held, edits it through an EditeurHV dialog before
' writing the line back into Géométrie.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Math

Partial Public Class Planche
    Inherits System.Windows.Forms.Form

#Region " Code généré par le Concepteur Windows Form "

#End Region

    Private Sub Editer()
        Dim Entité As String = Entités
        ' Repère receives the entity kinds to search plus Où, Près and Dans, and its result
        ' becomes the Géométrie index used by every branch below.
        Iédit = Repère(Entité, Où, Près, , Dans)
        ' When Entité holds "Rien" after the lookup, nothing was found near the cursor, so a
        ' clicked zone (IZoneCliquée) is edited instead, or the method stops after a redraw if
        ' there is none.
        If Entité = "Rien" Then
            Dessin1.Refresh()
            If IZoneCliquée = 0 Then Exit Sub
            Entité = "Zone"
            Iédit = IZoneCliquée
        End If
        ' Each branch shows the entity with Voir, keeps it in that type's working variable, and
        ' switches the mode, context menu, tooltip and help keyword to match.
        Select Case Entité
            Case "Courbe JaltaRio"
                Voir(Géométrie(Iédit))
                ' The JaltaRio and Bézier curves get new editing objects built from the stored
                ' entity, with colour (and for Bézier also style) copied over, while the other
                ' kinds assign the stored object itself.
                CourbeLT1 = New CourbeLT(Géométrie(Iédit))
                CourbeLT1.Couleur = Géométrie(Iédit).Couleur
                Mode = "Editer Courbe JaltaRio"
                Me.ContextMenu = MenuModifCourbeMiCô
                AfficheInfoBulle("Sélectionner un élément de la courbe à modifier" & vbCr & _
                    "Shift = valeurs numériques" & vbCr & "Click droit = menu")
                HelpProvider1.SetHelpKeyword(Me, "Editer une courbe MiCôSystème en 2D")
            Case "Courbe de Bézier"
                Voir(Géométrie(Iédit))
                Bézier1 = New Bézier(CType(Géométrie(Iédit).Réseau, Collection))
                Bézier1.Couleur = Géométrie(Iédit).Couleur
                Bézier1.Style = Géométrie(Iédit).Style
                Mode = "Editer Courbe Bézier"
                Me.ContextMenu = MenuModifCourbeBézier
                AfficheInfoBulle("Sélectionner un élément de la courbe à modifier" & vbCr & _
                    "Shift = valeurs numériques" & vbCr & "Click droit = menu")
                HelpProvider1.SetHelpKeyword(Me, "Editer une courbe de Bézier en 2D")
            Case "Droite"
                Voir(Géométrie(Iédit))
                Droite1 = Géométrie(Iédit)
                Mode = "Editer Droite"
                Me.ContextMenu = MenuModifDroite
                AfficheInfoBulle("Editer une droite:" & vbCr & "Déplacer l'origine ou l'extrémité" & vbCr & _
                    "Click droit = menu" & vbCr & "Shift = valeurs numériques")
                HelpProvider1.SetHelpKeyword(Me, "Editer une droite (2D)")
            Case "Cercle"
                Voir(Géométrie(Iédit))
                Cercle1 = Géométrie(Iédit)
                Mode = "Editer Cercle"
                Me.ContextMenu = MenuModifCercle
                AfficheInfoBulle("Editer un cercle: centre, rayon, limites" & vbCr & _
                    "Sélectionner un élément du cercle à modifier" & vbCr & _
                    "Click droit = menu" & vbCr & "Shift = valeurs numériques")
                HelpProvider1.SetHelpKeyword(Me, "Editer un cercle (2D)")
            Case "Texte"
                Voir(Géométrie(Iédit))
                Texte1 = Géométrie(Iédit)
                Mode = "Glisser/déposer un texte"
                Me.ContextMenu = MenuTexte
                AfficheInfoBulle("Editer un texte:" & vbCr & " Position, Police, Minuscules, Couleur, Alignement" & vbCr & _
                    "Menu contextuel: Click droit")
                HelpProvider1.SetHelpKeyword(Me, "Editer un texte")
            Case "Cote"
                Voir(Géométrie(Iédit))
                Cote1 = Géométrie(Iédit)
                Mode = "Glisser/déposer une cote"
                Me.ContextMenu = MenuCotes
                AfficheInfoBulle("Editer une cote:" & vbCr & " Position, Texte, Police, Décimales, Couleur" & vbCr & _
                    "Menu contextuel: Click droit")
                HelpProvider1.SetHelpKeyword(Me, "Editer une cote")
            Case "Zone"
                Voir(Géométrie(Iédit))
                Zone1 = Géométrie(Iédit)
                Me.ContextMenu = MenuZone
                AfficheInfoBulle("Editer une zone:" & vbCr & " Couleur, Transparente/Opaque, Dessus/dessous" & vbCr & _
                    "Menu contextuel: Click droit")
                HelpProvider1.SetHelpKeyword(Me, "Editer une zone")
            Case "Symbole"
                Voir(Géométrie(Iédit))
                ' PetitPoucet runs while the symbol is still in Géométrie, then the symbol is
                ' removed, so during "Symbole" mode it exists only as Symbole1.
                Symbole1 = Géométrie(Iédit)
                PetitPoucet()
                Géométrie.Remove(Iédit)
                Mode = "Symbole"
                Me.ContextMenu = MenuSymbole
                AfficheInfoBulle("Editer un symbole:" & vbCr & "Menu contextuel: Click droit")
                HelpProvider1.SetHelpKeyword(Me, "Editer un symbole")
        End Select
    End Sub

    ''' <summary>
    ''' Decides from the point X, Y, Z which part of Droite1 is being edited; H and V are not read
    ''' here.
    ''' </summary>
    Private Sub EditerDroite(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, _
        ByVal H As Double, ByVal V As Double)
        Dim AL As Double
        Dim Coordonnées As New Coordonnées(X, Y, Z)
        AL = Droite1.Upoint(Coordonnées)
        ' Upoint values below 0.3 select the origin (TypEdit 0), values above 0.7 the end (1), and
        ' anything between them, for example 0.5, gives 10, which edits the length.
        If AL < 0.3 Then
            TypEdit = 0
        ElseIf AL > 0.7 Then
            TypEdit = 1
        Else
            TypEdit = 10
        End If
        If Shift Then
            ' Shift is cleared at once, so the next click starts a drag again rather than
            ' reopening the dialog.
            Shift = False
            ' Monter and the dialog's matrix use the same Dessin1.Matrice, and Démonter undoes it
            ' afterwards, so the coordinates typed in relate to the current view.
            Droite1 = Monter(Droite1, Dessin1.Matrice)
            Dim EditeurHV1 As New EditeurHV()
            If TypEdit = 0 Then
                EditeurHV1.Aide("Origine (modifier une droite en 2D)")
                EditeurHV1.Text = "Origine"
                EditeurHV1.PositionHorizontale = Droite1.Pt0.X
                EditeurHV1.PositionVerticale = Droite1.Pt0.Y
                EditeurHV1.Echelle = Dessin1.EchDessin
                EditeurHV1.Matrice = Dessin1.Matrice
                EditeurHV1.Profondeur = Dessin1.Profondeur
                ' If the dialog is cancelled, the point is left unchanged, but the line is still
                ' written back below.
                If EditeurHV1.ShowDialog() = DialogResult.OK Then Droite1.Pt0 = New Coordonnées( _
                    EditeurHV1.PositionHorizontale, EditeurHV1.PositionVerticale, Dessin1.Profondeur)
            ElseIf TypEdit = 1 Then
                EditeurHV1.Aide("Extrémité (modifier une droite en 2D)")
                EditeurHV1.Text = "Extrémité"
                EditeurHV1.PositionHorizontale = Droite1.Pt1.X
                EditeurHV1.PositionVerticale = Droite1.Pt1.Y
                EditeurHV1.Echelle = Dessin1.EchDessin
                EditeurHV1.Matrice = Dessin1.Matrice
                EditeurHV1.Profondeur = Dessin1.Profondeur
                If EditeurHV1.ShowDialog() = DialogResult.OK Then Droite1.Pt1 = New Coordonnées( _
                    EditeurHV1.PositionHorizontale, EditeurHV1.PositionVerticale, Dessin1.Profondeur)
            Else
                ' For the middle of the line, the length menu item's handler does the work instead
                ' of a position dialog.
                MnuModifDroiteLongueur.PerformClick()
            End If
            Droite1 = Démonter(Droite1, Dessin1.Matrice)
            Droite1.Visible = True
            ' Remove then Add puts the line at the end of Géométrie, so Iédit is moved to that
            ' last position afterwards.
            Géométrie.Remove(Iédit)
            Géométrie.Add(Droite1)
            Iédit = Géométrie.Count
            PetitPoucet()
            Voir(Droite1)
            EditeurHV1.Dispose()
        Else
            ' Without Shift, only the mode changes, and TypEdit stays set for the mouse handling
            ' in that mode.
            Mode = "Editer Droite Down"
        End If
    End Sub

End Class
