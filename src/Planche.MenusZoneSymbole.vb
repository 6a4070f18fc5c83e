' Handles the form's context-menu actions for zones, symbols, texts and dimensions, and computes a
' contour's centre of gravity by sweeping vertical lines across the sheet. The handlers work on
' shared fields of the form: Zone1, Symbole1, Texte1 and Cote1 hold the entity being edited, Iédit
' its 1-based index in the Géométrie collection, and Mode the current tool state. Zone edits
' replace the item in Géométrie and then call PetitPoucet and Refresh. Symbol, text and dimension
' edits clear EntitésSélectionnées and pass the entity to Voir. CentreDeGravité reads the Contour
' collection and appends the resulting point to Géométrie.
Imports System.Math
Imports System.Convert

Partial Public Class Planche
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

#End Region

#Region " Gestion de la couleur "


    ''' <summary>
    ''' The dialog opens on CouleurParDéfaut, not on the zone's current colour. CouleurImposée is
    ''' stored whatever the mode, but only in "Editer" mode is it applied to Zone1 at once.
    ''' </summary>
    Private Sub MnuZoneCouleur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuZoneCouleur.Click
        AfficheInfoBulle("Couleur")
        ColorDialog1.Color = CouleurParDéfaut
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            CouleurImposée = ColorDialog1.Color
            If Mode = "Editer" Then
                Zone1.Couleur = CouleurImposée
                ' Removing at Iédit and adding with Before:=Iédit puts the zone back at the same
                ' index, so its place in Géométrie's order is kept.
                Géométrie.Remove(Iédit)
                Géométrie.Add(Zone1, , Iédit)
                PetitPoucet()
                Me.Refresh()
            End If
        End If
    End Sub


    ''' <summary>
    ''' The opacity and layer-order items only appear while a zone is being edited. Their check
    ''' marks are rebuilt from Zone1.Transparence each time the menu opens.
    ''' </summary>
    Private Sub MenuZone_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuZone.Popup
        If Mode = "Editer" Then
            MnuZoneOpaque.Visible = True
            MnuZoneTransparent.Visible = True
            MnuZoneDessus.Visible = True
            MnuZoneDessous.Visible = True
            ' Any Transparence below 255 counts as transparent, so only exactly 255 checks the
            ' opaque item.
            If Zone1.Transparence < 255 Then
                MnuZoneOpaque.Checked = False
                MnuZoneTransparent.Checked = True
                Séparateur.Visible = False
            Else
                MnuZoneOpaque.Checked = True
                MnuZoneTransparent.Checked = False
                Séparateur.Visible = True
            End If
        Else
            MnuZoneOpaque.Visible = False
            MnuZoneTransparent.Visible = False
            Séparateur.Visible = False
            MnuZoneDessus.Visible = False
            MnuZoneDessous.Visible = False
        End If
        ' Sets the help topic for the zone menu whether or not the editing items are shown.
        HelpProvider1.SetHelpKeyword(Me, "Bouton ZONE (2D)")
    End Sub

    ''' <summary>
    ''' 255 is the value the popup treats as opaque, so the next popup checks MnuZoneOpaque.
    ''' </summary>
    Private Sub MnuZoneOpaque_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuZoneOpaque.Click
        Zone1.Transparence = 255
        Géométrie.Remove(Iédit)
        Géométrie.Add(Zone1, , Iédit)
        PetitPoucet()
        Me.Refresh()
        ' Clearing ContextMenu detaches the menu from the form once the action is done.
        Me.ContextMenu = Nothing
    End Sub

    Private Sub MnuZoneTransparent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuZoneTransparent.Click
        ' Opacité is applied as is; the popup shows the zone as transparent only if this value is
        ' below 255.
        Zone1.Transparence = Opacité
        Géométrie.Remove(Iédit)
        Géométrie.Add(Zone1, , Iédit)
        PetitPoucet()
        Me.Refresh()
        Me.ContextMenu = Nothing
    End Sub

    Private Sub MnuZoneDessus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuZoneDessus.Click
        Géométrie.Remove(Iédit)
        ' Add with no position appends the zone at the end of Géométrie, which is what this menu
        ' treats as on top.
        Géométrie.Add(Zone1)
        PetitPoucet()
        Me.Refresh()
        Me.ContextMenu = Nothing
    End Sub

    Private Sub MnuZoneDessous_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuZoneDessous.Click
        Géométrie.Remove(Iédit)
        ' Before:=1 inserts the zone as the first element of the 1-based collection, the opposite
        ' end from the on-top action.
        Géométrie.Add(Zone1, , 1)
        PetitPoucet()
        Me.Refresh()
        Me.ContextMenu = Nothing
    End Sub

#End Region

    ' ------------------------------------------------------------------------------



    Private Sub MenuSymbole_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuSymbole.Popup
        Dim I As Integer
        Dim Ecr As Texte
        ' The first five menu items are text slots; all are hidden, then one is shown for each
        ' écriture of the symbol.
        For I = 1 To 5
            MenuSymbole.MenuItems(I - 1).Visible = False
        Next

        For I = 1 To Symbole1.Ecritures.Count
            Ecr = Symbole1.Ecritures(I)
            MenuSymbole.MenuItems(I - 1).Text = Ecr.Tag
            MenuSymbole.MenuItems(I - 1).Visible = True
            SéparSymbole.Visible = True
        Next

        'Symbole d'un axe droit
        If Symbole1.HVA = "HV" Then


            ' A symbol whose HVA is "HV" offers horizontal or vertical placement instead of
            ' flipping direction.
            MnuSymboleHorizontal.Visible = True
            MnuSymboleVertical.Visible = True
            MnuSymboleSens.Visible = False

            ' The check marks use exact comparisons, which match because the click handlers store
            ' exactly 0 and -PI/2.
            If Symbole1.Orientation = 0 Then
                MnuSymboleHorizontal.Checked = True
            Else
                MnuSymboleHorizontal.Checked = False
            End If

            If Symbole1.Orientation = -PI / 2 Then
                MnuSymboleVertical.Checked = True
            Else
                MnuSymboleVertical.Checked = False
            End If

            'Symbole d'une flèche ou d'un feuilllet
        Else

            ' Any other HVA value offers the direction flip instead of horizontal/vertical.
            MnuSymboleHorizontal.Visible = False
            MnuSymboleVertical.Visible = False
            MnuSymboleSens.Visible = True

            If Symbole1.HVA = "HVA" Then
                ' With HVA "HVA" and four entries in LienPrincipal, the flip is hidden as well,
                ' leaving no orientation item.
                If Symbole1.LienPrincipal.Count = 4 Then
                    'c'est un cartouche qui à plusieurs assosciatif
                    MnuSymboleSens.Visible = False
                End If

            End If

        End If

    End Sub

    Private Sub MnuSymboleHorizontal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSymboleHorizontal.Click
        ' Zero is the angle the popup checks as horizontal.
        Symbole1.Orientation = 0
        EntitésSélectionnées = New Collection
        Voir(Symbole1)
    End Sub

    Private Sub MnuSymboleVertical_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSymboleVertical.Click
        ' -PI/2 is the angle the popup checks as vertical.
        Symbole1.Orientation = -PI / 2
        EntitésSélectionnées = New Collection
        Voir(Symbole1)
        Me.Refresh()
    End Sub

    Private Sub MnuSymboleSens_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSymboleSens.Click
        ' Adding PI turns the symbol round; the wrap below keeps the angle in [-PI/2, 3PI/2).
        ' Example: 0 gives PI (kept), and PI gives 2PI ≈ 6.28, which is at least 4.71 and wraps to
        ' 0.
        Symbole1.Orientation += PI
        If Symbole1.Orientation >= 3 * PI / 2 Then
            ' A second example: PI/2 becomes 3PI/2, which wraps to -PI/2, so repeated clicks swap
            ' between two opposite angles.
            Symbole1.Orientation -= 2 * PI
        End If
        EntitésSélectionnées = New Collection
        Voir(Symbole1)
        Me.Refresh()
    End Sub

    Private Sub MnuSymboleCouleur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSymboleCouleur.Click
        ' Black is the starting colour unless the symbol already has a non-empty colour. Only the
        ' stored colour changes; no redraw is requested.
        ColorDialog1.Color = Color.Black
        If Not Symbole1.Couleur.Equals(Color.Empty) Then
            ColorDialog1.Color = Symbole1.Couleur
        End If
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Symbole1.Couleur = ColorDialog1.Color
        End If
    End Sub


    ' ------------------------------------------------------------------------------
    '                                Le menu TEXTE
    ' ------------------------------------------------------------------------------

    Private Sub MnuTexteChaine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuTexteChaine.Click

        'Saisie du texte 
        Chaine = InputBox("Chaine de caractères à écrire", "TEXTE", Texte1.Chaine)
        ' When Majuscule is set the typed string is stored upper-cased. A cancelled InputBox
        ' returns an empty string, which is stored like any other input.
        If Majuscule Then
            Texte1.Chaine = UCase(Chaine)
        Else
            Texte1.Chaine = Chaine
        End If

        ' Each double quote becomes two single quotes. Example: 5" is stored as 5''.
        Texte1.Chaine = Texte1.Chaine.Replace(ControlChars.Quote, "''")
        EntitésSélectionnées = New Collection
        Voir(Texte1)

    End Sub

    Private Sub MnuTexte1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuTexte1.Click
        Dim EM As Texte 'ecriture modèle
        ' Edits the first écriture; the handler stops when the symbol has no Ecritures collection.
        If Symbole1.Ecritures Is Nothing Then Exit Sub
        EM = Symbole1.Ecritures(1)

        Dim EditeurTexte As New EditeurNorme
        ' The editor gets the Normalisation.chm path under ChmPath, the menu caption and the
        ' current string.
        EditeurTexte.Initialisation(ChmPath & "\Normalisation.chm", MnuTexte1.Text, EM.Chaine)
        If EditeurTexte.ShowDialog() = DialogResult.OK Then
            EM.Chaine = EditeurTexte.Réponse
        End If

        ' The replacements run whether the dialog was accepted or not. Double quotes become two
        ' single quotes, and dots become commas, so "12.5" is stored as "12,5".
        EM.Chaine = EM.Chaine.Replace(ControlChars.Quote, "''")
        EM.Chaine = EM.Chaine.Replace(".", ",")
        ' Removing index 1 and adding with Before:=1 puts the écriture back at the same position,
        ' so menu slot order still matches écriture order.
        Symbole1.Ecritures.Remove(1)
        Symbole1.Ecritures.Add(EM, , 1)
        EntitésSélectionnées = New Collection
        Voir(Symbole1)

    End Sub

    Private Sub MnuTexte2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuTexte2.Click
        Dim EM As Texte 'ecriture modèle

        ' Item 2 only exists when the symbol has at least two écritures; otherwise nothing
        ' happens.
        If Symbole1.Ecritures.Count < 2 Then Exit Sub
        ' The help topic is set to the slot's caption, which is the écriture's Tag.
        HelpProvider1.SetHelpKeyword(Me, MnuTexte2.Text)
        EM = Symbole1.Ecritures(2)

        Dim EditeurTexte As New EditeurNorme
        EditeurTexte.Initialisation(ChmPath & "\Normalisation.chm", MnuTexte2.Text, EM.Chaine)
        If EditeurTexte.ShowDialog() = DialogResult.OK Then
            EM.Chaine = EditeurTexte.Réponse
        End If

        ' The same quote and dot-to-comma replacements as the first slot apply, accepted or not.
        EM.Chaine = EM.Chaine.Replace(ControlChars.Quote, "''")
        EM.Chaine = EM.Chaine.Replace(".", ",")
        ' Re-inserted with Before:=2 so it stays the second écriture.
        Symbole1.Ecritures.Remove(2)
        Symbole1.Ecritures.Add(EM, , 2)
        EntitésSélectionnées = New Collection
        Voir(Symbole1)

    End Sub

    Private Sub MnuTexte3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuTexte3.Click
        Dim EM As Texte 'ecriture modèle

        ' Needs at least three écritures; the flow is the same as for slot 2.
        If Symbole1.Ecritures.Count < 3 Then Exit Sub
        HelpProvider1.SetHelpKeyword(Me, MnuTexte3.Text)
        EM = Symbole1.Ecritures(3)

        Dim EditeurTexte As New EditeurNorme
        EditeurTexte.Initialisation(ChmPath & "\Normalisation.chm", MnuTexte3.Text, EM.Chaine)
        If EditeurTexte.ShowDialog() = DialogResult.OK Then
            EM.Chaine = EditeurTexte.Réponse
        End If

        EM.Chaine = EM.Chaine.Replace(ControlChars.Quote, "''")
        EM.Chaine = EM.Chaine.Replace(".", ",")
        Symbole1.Ecritures.Remove(3)
        ' Re-inserted with Before:=3 to keep its position.
        Symbole1.Ecritures.Add(EM, , 3)
        EntitésSélectionnées = New Collection
        Voir(Symbole1)

    End Sub

    Private Sub MnuTexte4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuTexte4.Click
        Dim EM As Texte 'ecriture modèle

        ' Needs at least four écritures; the flow is the same as for slot 2.
        If Symbole1.Ecritures.Count < 4 Then Exit Sub
        HelpProvider1.SetHelpKeyword(Me, MnuTexte4.Text)
        EM = Symbole1.Ecritures(4)

        Dim EditeurTexte As New EditeurNorme
        EditeurTexte.Initialisation(ChmPath & "\Normalisation.chm", MnuTexte4.Text, EM.Chaine)
        If EditeurTexte.ShowDialog() = DialogResult.OK Then
            EM.Chaine = EditeurTexte.Réponse
        End If

        EM.Chaine = EM.Chaine.Replace(ControlChars.Quote, "''")
        EM.Chaine = EM.Chaine.Replace(".", ",")
        Symbole1.Ecritures.Remove(4)
        ' Re-inserted with Before:=4 to keep its position.
        Symbole1.Ecritures.Add(EM, , 4)
        EntitésSélectionnées = New Collection
        Voir(Symbole1)

    End Sub

    ' ------------------------------------------------------------------------------
    '                                Le menu COTATION 
    ' ------------------------------------------------------------------------------

    Private Sub MnuCoteAbsolu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCoteAbsolu.Click
        ' The check mark tracks whether Cote1.Text carries the "absolu" suffix.
        If MnuCoteAbsolu.Checked Then
            MnuCoteAbsolu.Checked = False
            ' Keeps the text before the first "absolu". Example: "12,5absolu" gives InStr 5, so
            ' Left keeps 4 characters, "12,5".
            Cote1.Text = Strings.Left(Cote1.Text, InStr(Cote1.Text, "absolu") - 1)
        Else
            MnuCoteAbsolu.Checked = True
            ' An empty Text gets the formatted value first (a length in the sheet's unit, as it
            ' is drawn), so the suffix follows a number. Unchecking afterwards leaves that number
            ' as explicit text, not an empty string.
            If Cote1.Text = "" Then Cote1.Text = Format(Cote1.Valeur / If(Cote1.Type = 32 Or Cote1.Type = 33, 1, Unité), Cote1.Format)
            ' The suffix is appended to whatever text is there, including the value filled in just
            ' above.
            Cote1.Text &= "absolu"
        End If
        EntitésSélectionnées = New Collection
        Voir(Cote1)
    End Sub

    Private Sub Planche_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
    End Sub

    ' ------------------------------------------------------------------------------
    '                                Le menu OUTIL 
    ' ------------------------------------------------------------------------------

    Private Sub MnuPointCentreGravité_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPointCentreGravité.Click
        ' Only switches to the centre-of-gravity mode and prompts the user to pick the contour
        ' elements. The computation itself is in CentreDeGravité, which reads Contour.
        Mode = "Centre de gravité"
        HelpProvider1.SetHelpKeyword(Me, "Centre de gravité")
        AfficheInfoBulle("Centre de gravité" & vbCr & "Sélectionner les éléments" & vbCr & "du contour")
    End Sub

    ''' <summary>
    ''' Sweeps vertical lines one paper unit apart across the sheet and intersects each with every
    ''' element of Contour. The hits on each line are sorted by Y and paired into chords inside the
    ''' outline. The centre is the chord-length-weighted mean of the chord midpoints, and Surf keeps
    ''' the summed chord lengths.
    ''' </summary>
    Private Sub CentreDeGravité()
        Dim C, D As ModuleGéométrie.Droite
        Dim Longueur, CG_X, CG_Y As Double
        Dim Q, Secteur As Double
        Dim L As Integer
        Dim PG As ModuleGéométrie.Coordonnées
        Dim Tab() As ModuleGéométrie.Coordonnées
        PG = New ModuleGéométrie.Coordonnées
        Surf = 0
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' Trouvons une droite qui passera par les mêmes X mais aléatoirement en Y 
        ' On aurait du prendre Y random et les X
        'On va balayer les X de gauche à droite en 1 pas de définition 
        D = New ModuleGéométrie.Droite(0, 1)
        With D
            .Pt0.Y = Dessin1.CentrageV / Dessin1.EchDessin
            .Pt0.Z = Dessin1.Profondeur
            .Pt1.Y = (Dessin1.CentrageV - Dessin1.HauteurPapier) / Dessin1.EchDessin
            .Pt1.Z = Dessin1.Profondeur
        End With
        Progression.Visible = True
        Progression.Minimum = 0
        ' The bar range equals the sheet width in model units. Example: LargeurPapier 210,
        ' CentrageH 10, EchDessin 2 gives (210-10)/2 + 10/2 = 105.
        Progression.Maximum = (Dessin1.LargeurPapier - Dessin1.CentrageH) / Dessin1.EchDessin + Dessin1.CentrageH / Dessin1.EchDessin
        ' Q runs in model X from the sheet's left edge (-CentrageH/EchDessin) to its right edge.
        ' The step of 1/EchDessin is one paper unit; in the example, Q goes from -5 to 100 by 0.5.
        For Q = -Dessin1.CentrageH / Dessin1.EchDessin To (Dessin1.LargeurPapier - Dessin1.CentrageH) / Dessin1.EchDessin Step 1 / Dessin1.EchDessin
            ' Shifting Q by CentrageH/EchDessin maps the sweep onto 0..Maximum, e.g. Q = -5 gives
            ' 0.
            Progression.Value = Q + Dessin1.CentrageH / Dessin1.EchDessin

            'Calculs pour la section 
            D.Pt0.X = Q
            D.Pt1.X = Q
            Dim PH As New ModuleGéométrie.Coordonnées(Q, 0, Dessin1.Profondeur)
            With PH
                Dim ListeCouple As New Collection
                For Each EE In Contour
                    ' Elements are matched by their full runtime type name, where '+' marks a
                    ' nested type. Elements of any other type add no intersections.
                    Select Case EE.GetType.ToString
                        Case "Vallevo.ModuleGéométrie+Droite"
                            ' Monter transforms the element with Dessin1.Matrice before X and Y
                            ' are compared with Q.
                            C = ModuleGéométrie.Monter(EE, Dessin1.Matrice)
                            ' The strict bounds only accept segments that truly span Q. Ends lying
                            ' exactly on Q and vertical segments are skipped, so the X difference
                            ' divided by below is never zero.
                            If Q > C.Pt0.X And Q < C.Pt1.X Or Q > C.Pt1.X And Q < C.Pt0.X Then
                                ' Linear interpolation along the segment. Example: from (0,0) to
                                ' (4,8) at Q = 1, Y = 0 + 1/4 × 8 = 2.
                                .Y = C.Pt0.Y + (Q - C.Pt0.X) / (C.Pt1.X - C.Pt0.X) * (C.Pt1.Y - C.Pt0.Y)
                                ListeCouple.Add(PH)
                            End If
                        Case "Vallevo.ModuleGéométrie+Cercle"
                            Dim Cr As ModuleGéométrie.Cercle = ModuleGéométrie.Monter(EE, Dessin1.Matrice)
                            C = New ModuleGéométrie.Droite(0, 1)
                            ' A circle is handled as the polyline through its Points, with each
                            ' consecutive pair L, L+1 forming one segment.
                            For L = 1 To Cr.Points.Count - 1
                                C.Pt0 = Cr.Points.Item(L)
                                C.Pt1 = Cr.Points.Item(L + 1)
                                If Q > C.Pt0.X And Q < C.Pt1.X Or Q > C.Pt1.X And Q < C.Pt0.X Then
                                    .Y = C.Pt0.Y + (Q - C.Pt0.X) / (C.Pt1.X - C.Pt0.X) * (C.Pt1.Y - C.Pt0.Y)
                                    ListeCouple.Add(PH)
                                End If
                            Next
                        Case "Vallevo.ModuleGéométrie+CourbeLT"
                            Dim CL As ModuleGéométrie.CourbeLT = ModuleGéométrie.Monter(EE, Dessin1.Matrice)
                            C = New ModuleGéométrie.Droite(0, 1)
                            ' The curve is handled the same way, through its Points.
                            For L = 1 To CL.Points.Count - 1
                                C.Pt0 = CL.Points.Item(L)
                                C.Pt1 = CL.Points.Item(L + 1)
                                If Q > C.Pt0.X And Q < C.Pt1.X Or Q > C.Pt1.X And Q < C.Pt0.X Then
                                    .Y = C.Pt0.Y + (Q - C.Pt0.X) / (C.Pt1.X - C.Pt0.X) * (C.Pt1.Y - C.Pt0.Y)
                                    ListeCouple.Add(PH)
                                End If
                            Next
                        Case "Vallevo.ModuleGéométrie+Bézier"
                            Dim B As ModuleGéométrie.Bézier = ModuleGéométrie.Monter(EE, Dessin1.Matrice)
                            C = New ModuleGéométrie.Droite(0, 1)
                            ' A Bézier is handled the same way, through the points in its Lieu.
                            For L = 1 To B.Lieu.Count - 1
                                C.Pt0 = B.Lieu.Item(L)
                                C.Pt1 = B.Lieu.Item(L + 1)
                                If Q > C.Pt0.X And Q < C.Pt1.X Or Q > C.Pt1.X And Q < C.Pt0.X Then
                                    .Y = C.Pt0.Y + (Q - C.Pt0.X) / (C.Pt1.X - C.Pt0.X) * (C.Pt1.Y - C.Pt0.Y)
                                    ListeCouple.Add(PH)
                                End If
                            Next
                    End Select
                    ' DoEvents keeps the form responsive during the long sweep. An emptied Contour
                    ' is taken as a stop request and jumps to Fin without adding a point.
                    Application.DoEvents()
                    If Contour.Count = 0 Then
                        ' L'utilisateur a interrompu !
                        GoTo Fin
                    End If
                Next

                ' ... On ordonne par Y croissant si pas déjà fait
                If Not ListeCouple.Count = 0 Then
                    ' The hits are copied into an array and bubble-sorted by ascending Y so that
                    ' consecutive hits bound the same interior span.
                    ReDim Tab(ListeCouple.Count - 1)
                    For K = 0 To UBound(Tab)
                        Tab(K) = ListeCouple.Item(K + 1)
                    Next
                    For L = 0 To UBound(Tab, 1)
                        For K = 0 To UBound(Tab, 1) - 1
                            If Tab(K).Y > Tab(K + 1).Y Then
                                Dim Tempo = Tab(K + 1)
                                Tab(K + 1) = Tab(K)
                                Tab(K) = Tempo
                            End If
                        Next
                    Next
                    ListeCouple = New Collection
                    For K = 0 To UBound(Tab)
                        ListeCouple.Add(Tab(K))
                    Next

                    ' Hits are paired 1-2, 3-4 and so on; an odd last hit is dropped. Example: Y
                    ' values 1, 3, 6, 9 give chords of length 2 and 3 with midpoints at 2 and 7.5.
                    For I = 1 To ListeCouple.Count Step 2
                        If I + 1 <= ListeCouple.Count Then
                            C = New ModuleGéométrie.Droite(0, 1)
                            C.Pt0 = ListeCouple.Item(I)
                            C.Pt1 = ListeCouple.Item(I + 1)
                            PG = C.Milieu
                            Longueur = C.Longueur
                            ' Each midpoint is weighted by its chord length, so longer spans pull
                            ' the centre harder.
                            CG_X += Longueur * PG.X
                            CG_Y += Longueur * PG.Y
                            Surf += Longueur
                        End If
                    Next
                End If
            End With
        Next

        Progression.Visible = False
        'Calcul du centre de gravité 
        Point1 = New ModuleGéométrie.Point3D
        ' Dividing the weighted sums by Surf, the total chord length, gives the centroid in the
        ' transformed plane.
        Point1.X = CG_X / Surf
        Point1.Y = CG_Y / Surf
        Point1.Z = Dessin1.Profondeur
        ' Démonter maps the point back through Dessin1.Matrice before it joins Géométrie.
        Point1 = ModuleGéométrie.Démonter(Point1, Dessin1.Matrice)
        Géométrie.Add(Point1)

' Both the normal end and the interrupted path restore the cursor and hide the progress bar here.
Fin:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Progression.Visible = False
    End Sub

    Private Sub MnuPlanche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPlanche.Click

    End Sub

    Private Sub Dessin1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Dessin1.Load

    End Sub
End Class
