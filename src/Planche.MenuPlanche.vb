' Menu handlers of the drawing window for the board. Each select or click handler sets Mode, the
' context menu, the help keyword and a tooltip, or opens an editor dialog and applies its result
' to Dessin1. View changes (format, scale, rotation, mirror) act on Dessin1's fields and its
' Matrice, then call Dessin1.Encadrement or Refresh to redraw. The line builders take a picked
' point as X, Y, Z with its view coordinates H and V, build a Droite in the view plane, pass it
' through Démonter with Dessin1.Matrice, add it to Géométrie and call PetitPoucet before Refresh.
' Angle1 is shared: the rotation handler leaves it set, and the oblique line dialog starts from
' it.
Imports Vallevo.ModuleGéométrie
Imports System.Math
Partial Public Class Planche
    Inherits System.Windows.Forms.Form
    'Fenêtre graphique planche à dessin

#Region "Déclarations"
    Private f As Coordonnées

#End Region

#Region "Couleur couche"

    ''' <summary>
    ''' Gives CouleurParDéfaut to the element picked with the current Entités filter, by taking it
    ''' out of Géométrie, changing it and putting it back.
    ''' </summary>
    Private Sub TraitCouleur()
        'Attribue la couleur courante à l'objet pointé par la souris
        Dim ObjReptr As Object, Ent As Object = Entités
        ' Ent starts as the Entités filter and is compared after this call; Rep is the key or
        ' position used for the Item, Remove and Add calls below.
        Rep = Repère(Ent, Où, Près, Sauf, Dans)
        ' A result of "Rien" means nothing was picked, so Géométrie is left untouched.
        If Ent = "Rien" Then Exit Sub

        ObjReptr = Géométrie.Item(Rep)
        With ObjReptr
            .Couleur = CouleurParDéfaut
        End With
        Géométrie.Remove(Rep)

        ' Rep goes in Add's third argument, which is the Before position, not the key.
        Géométrie.Add(ObjReptr, , Rep)
        PetitPoucet()

        Refresh()

    End Sub

#End Region

#Region "MENU PLANCHE"

    Private Sub MnuPlanche_Select(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuPlanche.Select
        MenuInitialise()

        ContextMenu = Nothing
        ' Projection from 3D is offered only when Dessin1.Hors holds at least one element.
        If Dessin1.Hors.Count = 0 Then
            MnuPlanche3D.Enabled = False
        Else
            MnuPlanche3D.Enabled = True
        End If
        AfficheInfoBulle("Définition de la vue" & Chr(13) & "et du format de dessin")
        HelpProvider1.SetHelpKeyword(Me, "Planche")
        RecopierMenu(sender, MnuPlanche)
    End Sub


    ''' <summary>
    ''' Opens the format editor and, on OK with a non-zero width and height, lays out the toolbar
    ''' and the drawing area, then reformats Dessin1.
    ''' </summary>
    Private Sub MnuPlancheFormat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuPlancheFormat.Click

        HelpProvider1.SetHelpKeyword(Me, "Format")
        Dim FrmFormat As New EditeurFormat
        FrmFormat.Aide("Format")
        ContextMenu = Nothing
        FrmFormat.initialisation(Dessin1)

        If FrmFormat.ShowDialog() = DialogResult.OK Then
            ' A zero width or height abandons the change, and the layout stays as it was.
            If FrmFormat.Largeur = 0 Or FrmFormat.hauteur = 0 Then FrmFormat.Dispose() : Exit Sub

            ' A landscape format docks the toolbar at the top and a portrait or square one docks
            ' it at the left, and Dessin1 fills the rest of the client area. For example, 420 by
            ' 297 puts the toolbar on top, and Dessin1 starts at BarreOutils.Height.
            If FrmFormat.Largeur > FrmFormat.hauteur Then
                BarreOutils.Dock = Windows.Forms.DockStyle.Top
                Dessin1.Top = BarreOutils.Height
                Dessin1.Height = ClientSize.Height - BarreOutils.Height
                Dessin1.Left = 0
                Dessin1.Width = ClientSize.Width
            Else
                BarreOutils.Dock = Windows.Forms.DockStyle.Left
                Dessin1.Top = 0
                Dessin1.Height = ClientSize.Height
                Dessin1.Left = BarreOutils.Width
                Dessin1.Width = ClientSize.Width - BarreOutils.Width
            End If
            Dessin1.Reformater(FrmFormat.Largeur, FrmFormat.hauteur)
        End If
        FrmFormat.Dispose()
        Refresh()
    End Sub

    ''' <summary>
    ''' Edits the drawing scale, then recomputes the derived ratios whether the dialog was confirmed
    ''' or not.
    ''' </summary>
    Private Sub MnuPlancheEchelle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuPlancheEchelle.Click
        HelpProvider1.SetHelpKeyword(Me, "Echelle")

        Dim F2 As New EditeurEchelle
        F2.Aide("Echelle")
        ContextMenu = Nothing

        F2.Initialisation(Dessin1.EchDessin)
        If F2.ShowDialog() = DialogResult.OK Then
            Dessin1.EchDessin = F2.Echelle
        End If
        F2.Dispose()

        ' RapportGlobal combines drawing scale, screen scale and zoom, so every later conversion
        ' from drawing units to pixels depends on it.
        Dessin1.RapportGlobal = Dessin1.EchDessin * Dessin1.EchEcran * Dessin1.Zoom
        ' The pick tolerance PréciRep is expressed in screen units, so dividing by RapportGlobal
        ' gives it in drawing units. For example, with PréciRep 5, EchDessin 0.1, EchEcran 2 and
        ' Zoom 1, RapportGlobal is 0.2 and Près is 25.
        Près = PréciRep / Dessin1.RapportGlobal
        Dessin1.Encadrement()
        Refresh()
        F2.Dispose()

    End Sub

    Private Sub MnuPlancheTitre_Click( _
     ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuPlancheTitre.Click
        HelpProvider1.SetHelpKeyword(Me, "Titre")
        ContextMenu = Nothing
        ' The form's own Text holds the title while it is edited, so the window caption ends up
        ' showing the title too.
        Text = UCase(InputBox("Titre du dessin", "TITRE", Dessin1.Titre))
        ' Each double quote becomes two single quotes before the title is stored in Dessin1.
        Text = Text.Replace("""", "''")
        Dessin1.Titre = Text

        Refresh()
    End Sub

    Private Sub MnuPlancheOrigine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuPlancheOrigine.Click
        ' Only the mode and the tooltip change here; no geometry is touched.
        Mode = "Origine Vue"
        ContextMenu = Nothing
        AfficheInfoBulle("Origine de la vue :" & Chr(13) & "Position du référentiel dans le dessin")
        HelpProvider1.SetHelpKeyword(Me, "Origine")
    End Sub

    ''' <summary>
    ''' Turns the view by an angle from a dialog, refused while this window holds any dimension
    ''' (Cote) or text (Texte).
    ''' </summary>
    Private Sub MPlancheRotation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MPlancheRotation.Click
        HelpProvider1.SetHelpKeyword(Me, "Rotation planche")
        Dim present As Boolean, Q As Object, MRot(,) As Double, MNouv(,) As Double, FrmAngle As EditeurAngle

        present = False
        ContextMenu = Nothing
        ' Elements are matched on their full type name, nested in ModuleGéométrie, and only those
        ' whose Tag equals this form's Tag count.
        For Each Q In Géométrie
            Select Case Q.GetType.ToString
                Case "Vallevo.ModuleGéométrie+Cote"
                    Dim Q1 As New Cote
                    Q1 = Q
                    If Q1.Tag = Tag Then present = True
                Case "Vallevo.ModuleGéométrie+Texte"
                    Dim Q1 As New Texte
                    Q1 = Q
                    If Q1.Tag = Tag Then present = True
            End Select
        Next
        If present Then
            MsgBox("On ne peut pas pivoter un dessin avec des cotes ou des textes", _
            MsgBoxStyle.Information, "ATTENTION")
            Exit Sub
        End If

        FrmAngle = New EditeurAngle
        FrmAngle.Text = "ANGLE"
        ' The dialog offers a quarter turn by default.
        FrmAngle.Nombre = PI / 2
        If FrmAngle.ShowDialog() = DialogResult.OK Then

            ' The angle is negated before building the matrix. For example, PI/2 gives Angle1 =
            ' -PI/2, so cos is 0 and sin is -1, and MRot becomes rows (0, 1, 0), (-1, 0, 0), (0,
            ' 0, 1).
            Angle1 = -FrmAngle.Nombre
            ReDim MRot(0 To 2, 0 To 2)
            MRot(0, 0) = Cos(Angle1) : MRot(0, 1) = -Sin(Angle1)
            MRot(1, 0) = Sin(Angle1) : MRot(1, 1) = Cos(Angle1)
            MRot(2, 2) = 1
            ' The rotation multiplies the current Matrice on the right, so it adds to any earlier
            ' rotation or mirror instead of replacing it.
            ProdMat(MNouv, Dessin1.Matrice, MRot) : Dessin1.Matrice = MNouv
            Dessin1.Encadrement()
            Refresh()
        End If
        FrmAngle.Dispose()
    End Sub

    ''' <summary>
    ''' Mirrors the view with the same refusal rule as the rotation, then keeps depth and horizontal
    ''' centring consistent with the flipped matrix.
    ''' </summary>
    Private Sub MnuPlancheMiroir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuPlancheMiroir.Click
        HelpProvider1.SetHelpKeyword(Me, "Miroir")
        Dim present As Boolean, Q As Object, MRot(,) As Double, MNouv(,) As Double

        present = False
        ContextMenu = Nothing
        For Each Q In Géométrie
            Select Case Q.GetType.ToString
                Case "Vallevo.ModuleGéométrie+Cote"
                    Dim Q1 As New Cote
                    Q1 = Q
                    If Q1.Tag = Tag Then present = True
                Case "Vallevo.ModuleGéométrie+Texte"
                    Dim Q1 As New Texte
                    Q1 = Q
                    If Q1.Tag = Tag Then present = True
            End Select
        Next
        If present Then
            MsgBox("On ne peut pas retourner un dessin avec des cotes ou des textes", _
            MsgBoxStyle.Information, "ATTENTION")
            Exit Sub
        End If
        ReDim MRot(2, 2)
        ' Flips the first and third axes; the other entries stay zero after ReDim. The determinant
        ' is +1, so this is a half turn about the second axis.
        MRot(0, 0) = -1 : MRot(1, 1) = 1 : MRot(2, 2) = -1
        ProdMat(MNouv, Dessin1.Matrice, MRot) : Dessin1.Matrice = MNouv
        ' The third axis is reversed, so the drawing plane's depth changes sign to stay on the
        ' same plane.
        Dessin1.Profondeur = -Dessin1.Profondeur
        ' Horizontal centring is mirrored across the paper width. For example, LargeurPapier 420
        ' and CentrageH 100 give 320.
        Dessin1.CentrageH = Dessin1.LargeurPapier - Dessin1.CentrageH
        ' H0 is the same offset in screen units, recomputed from the new CentrageH with EchEcran
        ' and Zoom.
        Dessin1.H0 = (Dessin1.CentrageH * Dessin1.EchEcran * Dessin1.Zoom)
        Dessin1.Encadrement() : Refresh()
    End Sub

    Private Sub MnuAffichageCartouche_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuAffichageCartouche.Click
        Dessin1.VoirBordure = Not Dessin1.VoirBordure
        Refresh()
        HelpProvider1.SetHelpKeyword(Me, "Cadre et cartouche")
    End Sub

    ''' <summary>
    ''' Enters projection mode and shows the 3D elements. When Hors is empty, it still switches the
    ''' mode but only warns that there is nothing to project.
    ''' </summary>
    Private Sub MnuPlanche3D_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuPlanche3D.Click
        Mode = "Importer: Projection 3D > 2D"
        ContextMenu = MenuSélectionner
        Voir3D = True
        Refresh()
        HelpProvider1.SetHelpKeyword(Me, "Importer 3D")
        If Hors.Count = 0 Then
            AfficheInfoBulle("IMPORTER : Projection" & Chr(13) & "Il n'y a pas d'élément 3D" & Chr(13) & "à projeter dans le plan du dessin")
            Exit Sub
        End If
        AfficheInfoBulle("IMPORTER : Projection" & Chr(13) & "Sélectionner un élément 3D")
    End Sub

#End Region

#Region "MENU DEPLACEMENT 2D "

    Private Sub MnuDéplacement_Select(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDéplacement.Select
        MenuInitialise()
        ' The space-separated list of element kinds that picking accepts while this menu is
        ' active.
        Entités = "Point Droite Courbe de Bézier Courbe JaltaRio  Cercle Cote Texte Zone Symbole"
        ' Moving is armed only when at least one displacement is defined; otherwise Mode is
        ' cleared and the inverse entry is disabled.
        If Déplacements.Count > 0 Then
            Mode = "Déplacer"
            MnuDéplacementInverse.Enabled = True
        Else
            Mode = ""
            MnuDéplacementInverse.Enabled = False
        End If
        ' The menu entry shows the opposite of the current Copie state, since clicking it switches
        ' to that state.
        If Copie Then MnuDéplacementCopie.Text = "Sans copie" Else MnuDéplacementCopie.Text = "Avec copie"
        HelpProvider1.SetHelpKeyword(Me, "Déplacement / Transformation 2D")
        ContextMenu = MenuSélectionner
        If Déplacements.Count = 0 Then
            AfficheInfoBulle("Pas de déplacement défini" & Chr(13) & "Définir un déplacement")
        Else
            If Copie Then
                AfficheInfoBulle("Sélectionner l'élément à déplacer" & Chr(13) & Déplacement1.Nom & Chr(13) & "Avec copie")
            Else
                AfficheInfoBulle("Sélectionner l'élément à déplacer" & Chr(13) & Déplacement1.Nom & Chr(13) & "Sans copie")
            End If
        End If
        RecopierMenu(sender, MnuDéplacement)

    End Sub

#End Region

#Region "MODIFIER Un dessin"
    Private Sub MnuModifier_Select(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuModifier.Select
        MenuInitialise()
        ContextMenu = Nothing
        HelpProvider1.SetHelpKeyword(Me, "Modifier un dessin")
    End Sub
#End Region

#Region " Lignes "

#Region "Droites"

    Private Sub MnuDroite2Points_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDroite2Points.Click
        Mode = "Droite: 2 points"
        AfficheInfoBulle("Droite: 2 Points")
        HelpProvider1.SetHelpKeyword(Me, "Droite 2 points (2D)")
    End Sub

    ''' <summary>
    ''' Builds a segment in two clicks, with Droite1.Visible telling whether the first point is
    ''' already placed.
    ''' </summary>
    Private Sub Droite2Points(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)

        If Defpoint(X, Y, Z, H, V) = False Then Exit Sub
        If Droite1.Visible Then
            Droite1.Pt1 = New Coordonnées(X, Y, Z)
            ' A second point closer than 0.001 to the first is ignored, and the first point stays
            ' placed while the next click is awaited.
            If Droite1.Longueur < 0.001 Then Exit Sub
            Point1 = New Point3D
            Droite1.Couleur = CouleurParDéfaut
            Géométrie.Add(Droite1)
            PetitPoucet()
            ' A fresh Droite1 is created, not visible, so the next click starts a new segment
            ' instead of changing the one just stored.
            Droite1 = New Droite(0, 1)
            Refresh()
            Exit Sub
        End If

        ' First click: shows the point, stores it as Pt0 and makes the rubber-band segment
        ' visible.
        Voir(New Point3D(X, Y, Z))
        Droite1.Pt0 = New Coordonnées(X, Y, Z)
        Droite1.Visible = True
    End Sub


    Private Sub MnuDroiteVerticale_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDroiteVerticale.Click
        Mode = "Droite verticale"
        HelpProvider1.SetHelpKeyword(Me, "Droite verticale")
        AfficheInfoBulle("Création de droite verticale:" & Chr(13) & "définir un point de passage" & Chr(13) & "SHIFT = valeur numérique")
    End Sub

    ''' <summary>
    ''' Adds a vertical line through the picked H that spans the paper between its margins, in the
    ''' view plane at depth Profondeur.
    ''' </summary>
    Private Sub DroiteVerticale(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
        If Defpoint(X, Y, Z, H, V) = False Then Exit Sub
        Dim Dte As New Droite(0, 1)

        ' The bottom bound is (10 + CentrageV + Marge - HauteurPapier) / EchDessin and the top
        ' bound is (CentrageV - Marge) / EchDessin. For example, CentrageV 280, Marge 10,
        ' HauteurPapier 297 and EchDessin 1 give Y from 3 to 270.
        Dte.Pt0.X = H : Dte.Pt0.Y = (10 + Dessin1.CentrageV + Marge - Dessin1.HauteurPapier) / Dessin1.EchDessin
        Dte.Pt0.Z = Dessin1.Profondeur
        Dte.Pt1.X = H : Dte.Pt1.Y = (Dessin1.CentrageV - Marge) / Dessin1.EchDessin
        ' The segment is built in view coordinates, and Démonter with the view matrix gives the
        ' form stored in Géométrie.
        Dte.Pt1.Z = Dessin1.Profondeur : Dte = Démonter(Dte, Dessin1.Matrice)
        Dte.Couleur = CouleurParDéfaut : Dte.Largeur = 1 : Dte.Visible = True
        Géométrie.Add(Dte) : PetitPoucet() : Refresh()
    End Sub

    Private Sub MnuDroiteHorizontale_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDroiteHorizontale.Click
        Mode = "Droite horizontale"
        HelpProvider1.SetHelpKeyword(Me, "Droite horizontale")
        AfficheInfoBulle("Création de droite horizontale:" & Chr(13) & "définir un point de passage" & Chr(13) & "SHIFT = valeur numérique")
    End Sub

    Private Sub DroiteHorizontale(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
        If Defpoint(X, Y, Z, H, V) = False Then Exit Sub
        ' Spans from the right bound (LargeurPapier - CentrageH - Marge) / EchDessin to the left
        ' bound (Marge - CentrageH) / EchDessin. For example, 420, 100 and 10 give X from 310 to
        ' -90.
        Dim Dte As New Droite(0, 1) : Dte.Pt0.X = (Dessin1.LargeurPapier - (Dessin1.CentrageH + Marge)) / Dessin1.EchDessin
        Dte.Pt0.Y = V : Dte.Pt0.Z = Dessin1.Profondeur

        Dte.Pt1.X = (Marge - Dessin1.CentrageH) / Dessin1.EchDessin
        Dte.Pt1.Y = V : Dte.Pt1.Z = Dessin1.Profondeur
        Dte = Démonter(Dte, Dessin1.Matrice)
        Dte.Couleur = CouleurParDéfaut : Dte.Largeur = 1 : Dte.Visible = True
        Géométrie.Add(Dte) : PetitPoucet() : Refresh()

    End Sub

    Private Sub MnuDroiteOblique_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDroiteOblique.Click
        Mode = "Droite oblique"
        HelpProvider1.SetHelpKeyword(Me, "Droite oblique")
        AfficheInfoBulle("Création de droite oblique:" & Chr(13) & "définir un point de passage et" & Chr(13) & "un angle avec l'horizontale")
    End Sub

    ''' <summary>
    ''' Adds a line through the picked point at an angle from a dialog, clipped to the paper frame
    ''' used by the vertical and horizontal lines.
    ''' </summary>
    Private Sub DroiteOblique(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
        If Defpoint(X, Y, Z, H, V) = False Then Exit Sub
        Dim Dte As Droite
        Voir(New Point3D(X, Y, Z))
        Dim FrmAngle As New EditeurAngle
        FrmAngle.Aide("Droite oblique")
        FrmAngle.Text = "ANGLE" : FrmAngle.Nombre = Angle1
        ' Cancel clears the selection and leaves without adding anything; OK keeps the angle in
        ' Angle1 as the default for the next use.
        If FrmAngle.ShowDialog() = DialogResult.OK Then Angle1 = FrmAngle.Nombre Else EntitésSélectionnées = New Collection : Refresh() : FrmAngle.Dispose() : Exit Sub
        FrmAngle.Dispose()
        Dte = New Droite(0, 1)
        ' Both ends start a million units away along the direction, so clipping below always finds
        ' them outside the frame.
        Dte.Pt0.X = H - 1000000.0 * Cos(Angle1) : Dte.Pt0.Y = V - 1000000.0 * Sin(Angle1)
        Dte.Pt0.Z = Dessin1.Profondeur
        Dte.Pt1.X = H + 1000000.0 * Cos(Angle1) : Dte.Pt1.Y = V + 1000000.0 * Sin(Angle1)

        Dte.Pt1.Z = Dessin1.Profondeur
        ' First clamps X to the left and right bounds, recomputing Y on the same line; this is
        ' skipped for an exactly vertical direction, where it would divide by zero.
        If Cos(Angle1) <> 0 Then
            If Dte.Pt0.X < (Marge - Dessin1.CentrageH) / Dessin1.EchDessin Then
                Dte.Pt0.X = (Marge - Dessin1.CentrageH) / Dessin1.EchDessin
                ' Y follows the line's slope from the picked point: V plus (new X - H) times
                ' tan(Angle1).
                Dte.Pt0.Y = V - (H - (Dte.Pt0.X)) / Cos(Angle1) * Sin(Angle1)
            End If
            If Dte.Pt1.X < (Marge - Dessin1.CentrageH) / Dessin1.EchDessin Then
                Dte.Pt1.X = (Marge - Dessin1.CentrageH) / Dessin1.EchDessin
                Dte.Pt1.Y = V + ((Dte.Pt1.X) - H) / Cos(Angle1) * Sin(Angle1)
            End If

            If Dte.Pt0.X > (Dessin1.LargeurPapier - (Dessin1.CentrageH + Marge)) / Dessin1.EchDessin Then
                Dte.Pt0.X = (Dessin1.LargeurPapier - (Dessin1.CentrageH + Marge)) / Dessin1.EchDessin
                Dte.Pt0.Y = V - (H - (Dte.Pt0.X)) / Cos(Angle1) * Sin(Angle1)
            End If
            If Dte.Pt1.X > (Dessin1.LargeurPapier - (Dessin1.CentrageH + Marge)) / Dessin1.EchDessin Then
                Dte.Pt1.X = (Dessin1.LargeurPapier - (Dessin1.CentrageH + Marge)) / Dessin1.EchDessin
                Dte.Pt1.Y = V + ((Dte.Pt1.X) - H) / Cos(Angle1) * Sin(Angle1)
            End If
        End If

        ' Then clamps Y to the bottom and top bounds, recomputing X the same way; this is skipped
        ' for an exactly horizontal direction. For example, Angle1 = 0 through (0, 0) only clamps
        ' X, giving the same segment as a horizontal line.
        If Sin(Angle1) <> 0 Then
            If Dte.Pt0.Y < (10 + Dessin1.CentrageV + Marge - Dessin1.HauteurPapier) / Dessin1.EchDessin Then
                Dte.Pt0.Y = (10 + Dessin1.CentrageV + Marge - Dessin1.HauteurPapier) / Dessin1.EchDessin
                Dte.Pt0.X = H - (V - (Dte.Pt0.Y)) / Sin(Angle1) * Cos(Angle1)
            End If

            If Dte.Pt1.Y < (10 + Dessin1.CentrageV + Marge - Dessin1.HauteurPapier) / Dessin1.EchDessin Then
                Dte.Pt1.Y = (10 + Dessin1.CentrageV + Marge - Dessin1.HauteurPapier) / Dessin1.EchDessin
                Dte.Pt1.X = H + ((Dte.Pt1.Y) - V) / Sin(Angle1) * Cos(Angle1)
            End If

            If Dte.Pt0.Y > (Dessin1.CentrageV - Marge) / Dessin1.EchDessin Then
                Dte.Pt0.Y = (Dessin1.CentrageV - Marge) / Dessin1.EchDessin
                Dte.Pt0.X = H - (V - (Dte.Pt0.Y)) / Sin(Angle1) * Cos(Angle1)
            End If

            If Dte.Pt1.Y > (Dessin1.CentrageV - Marge) / Dessin1.EchDessin Then
                Dte.Pt1.Y = (Dessin1.CentrageV - Marge) / Dessin1.EchDessin
                Dte.Pt1.X = H + ((Dte.Pt1.Y) - V) / Sin(Angle1) * Cos(Angle1)
            End If
        End If

        Dte = Démonter(Dte, Dessin1.Matrice)
        Dte.Couleur = CouleurParDéfaut : Dte.Largeur = 1 : Dte.Visible = True
        Géométrie.Add(Dte) : PetitPoucet() : Refresh()
    End Sub

    ''' <summary>
    ''' Only selects the mode; the tooltip asks for a line and then a point.
    ''' </summary>
    Private Sub MnuDroiteParallèle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDroiteParallèle.Click
        Mode = "Droite parallèle"
        HelpProvider1.SetHelpKeyword(Me, "Droite parallèle (2D)")
        AfficheInfoBulle("Création de droite parallèle:" & Chr(13) & "Sélectionner une droite et" & Chr(13) & "un point de passage" & Chr(13) & "SHIFT = numérique")
    End Sub

#End Region

#End Region

End Class
