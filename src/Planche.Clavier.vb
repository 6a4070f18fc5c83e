' Routes keyboard input on the drawing form. Escape cancels the current command and resets the
' working entities. Enter commits the command named by the Mode string into the Géométrie
' collection, and the zoom, arrow and function keys change the view held by Dessin1 or capture the
' screen. Géométrie is a 1-based Collection addressed through index lists (Dessin1.Dans, Dans,
' Effacés, Iédit), and each element's runtime type name becomes a label tested against the Entités
' string to decide whether it is affected. The Shift field carries the previous key event's Shift
' state for F2, and ProcessDialogKey lets the arrow keys reach this handler.
Imports System.Runtime.InteropServices

Partial Public Class Planche
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Dispatches on the key code. Every branch except F2 and the early Exit Sub paths ends by
    ''' storing e.Shift into the Shift field, so the next key event can see whether Shift was held.
    ''' </summary>
    Private Sub Planche_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                'Annule la commande en cours
                If Traçabilité.Count > 1 And EntitésSélectionnées.Count = 0 Then
                    'Enlève le dernier enregistrement dans Traçabilité 
                    'et remet comme géométrie son avant-dernier enregistrement
                    Traçabilité.Remove(Traçabilité.Count)
                    ' A fresh Collection is filled item by item, so later Add or Remove calls on
                    ' Géométrie do not change the snapshot kept in Traçabilité. The elements
                    ' themselves are the same objects the snapshot holds.
                    Géométrie = New Collection
                    Dim CopieGéométrie As Collection = Traçabilité(Traçabilité.Count)
                    For i As Integer = 1 To CopieGéométrie.Count
                        Géométrie.Add(CopieGéométrie(i))
                    Next
                End If
                ' Every working entity is rebuilt empty so that no half-built line, circle, curve,
                ' dimension, text, zone or symbol is drawn after the cancel.
                Point1 = New Point3D
                Point2 = New Point3D
                Point3 = New Point3D
                Droite1 = New Droite
                ' The arguments 0 and 2π give the working circle a full turn as its default arc.
                Cercle1 = New Cercle(0.0#, 6.283185307179586)
                Bézier1 = New Bézier(New Collection)
                CourbeLT1 = New CourbeLT(New Collection)
                Cote1 = New Cote
                Texte1 = New Texte
                Zone1 = New Zone
                Symbole1 = New Symbole
                ' Sauf and the selection are emptied so that the next pick starts from the whole
                ' drawing.
                Sauf = New Collection
                EntitésSélectionnées = New Collection
                Refresh()
                ' InStr matches any Mode containing the word, so every "Editer ..." sub-mode falls
                ' back to plain Editer along with the two point-replacement modes.
                If InStr(Mode, "Editer") > 0 _
                    Or Mode = "Remplacer Point Courbe JaltaRio" _
                    Or Mode = "Remplacer Point Courbe Bézier" Then
                    Mode = "Editer"
                    HelpProvider1.SetHelpKeyword(Me, "Editer un élément graphique en 2D")
                    AfficheInfoBulle("EDITER: Sélectionner" & Chr(13) & "Une droite, un cercle, une courbe," & Chr(13) _
                                     & "une cote, ou un texte" & Chr(13) & "une zone, ou un symbole")
                    Me.ContextMenu = Nothing
                End If
                ' Leaving symbol placement also returns to Editer with the same tooltip and no
                ' context menu.
                If Mode = "Symbole" Then
                    Mode = "Editer"
                    AfficheInfoBulle("EDITER: Sélectionner" & Chr(13) & "Une droite, un cercle, une courbe," & Chr(13) _
                                     & "une cote, ou un texte" & Chr(13) & "une zone, ou un symbole")
                    Me.ContextMenu = Nothing
                End If
                Contour = New Collection
                ' Contour is cleared and capture mode on the drawing control is turned off, so no
                ' outline keeps collecting picks after the cancel.
                Dessin1.ModeCapture = False
            Case Keys.Enter
                'Valide la commande en cours
                Select Case Mode
                    ' Commits the curve built so far with the default colour, then starts an empty
                    ' one. Point1 and Sauf are reset so the next click begins a new curve.
                    Case "Courbe JaltaRio"
                        CourbeLT1.Couleur = CouleurParDéfaut
                        CourbeLT1.Visible = True
                        Géométrie.Add(CourbeLT1)
                        PetitPoucet()
                        Point1 = New Point3D
                        CourbeLT1 = New CourbeLT(New Collection)
                        Sauf = New Collection
                    Case "Courbe de Bézier"
                        ' A curve with no control point is not stored (its empty Lieu breaks later picks).
                        If Bézier1.Réseau.Count = 0 Then Exit Select
                        Bézier1.Couleur = CouleurParDéfaut
                        Bézier1.Visible = True
                        Géométrie.Add(Bézier1)
                        PetitPoucet()
                        Point1 = New Point3D
                        Bézier1 = New Bézier(New Collection)
                        Sauf = New Collection
                    Case "Cote"
                        ' Exit Sub leaves without calling Refresh and without updating the Shift
                        ' field. A dimension with an empty Tag is never stored.
                        If Cote1.Tag = "" Then Exit Sub
                        ' A colour chosen earlier is kept, and only an unset (Empty) colour is
                        ' replaced by the default.
                        If Cote1.Couleur.Equals(Color.Empty) Then Cote1.Couleur = CouleurParDéfaut
                        Cote1.Visible = True
                        Géométrie.Add(Cote1)
                        PetitPoucet()
                        Cote1 = New Cote
                        ' The three dimension-orientation menu items are hidden again once the
                        ' dimension is stored.
                        MnuCoteHorizontale.Visible = False
                        MnuCoteVerticale.Visible = False
                        MnuCoteOblique.Visible = False
                    Case "Texte"
                        ' Same rule as for dimensions: a text with an empty Tag is not stored and
                        ' the handler exits at once.
                        If Texte1.Tag = "" Then Exit Sub
                        If Texte1.Couleur.Equals(Color.Empty) Then Texte1.Couleur = CouleurParDéfaut
                        Texte1.Visible = True
                        Géométrie.Add(Texte1)
                        PetitPoucet()
                        Texte1 = New Texte
                    ' Removing the element at Iédit and inserting the edited copy before that same
                    ' index keeps the element at its original position, so other indices into
                    ' Géométrie stay valid.
                    Case "Editer Droite"
                        Géométrie.Remove(Iédit)
                        Géométrie.Add(Droite1, , Iédit)
                        PetitPoucet()
                        Mode = "Editer"
                        Me.ContextMenu = MenuSélectionner
                        HelpProvider1.SetHelpKeyword(Me, "Editer un élément graphique en 2D")
                        AfficheInfoBulle("EDITER: Sélectionner" & Chr(13) & "Une droite, un cercle, une courbe," & Chr(13) _
                                         & "une cote, ou un texte")
                        Droite1 = New Droite
                    Case "Editer Cercle"
                        Géométrie.Remove(Iédit)
                        Géométrie.Add(Cercle1, , Iédit)
                        PetitPoucet()
                        Mode = "Editer"
                        Me.ContextMenu = MenuSélectionner
                        HelpProvider1.SetHelpKeyword(Me, "Editer un élément graphique en 2D")
                        AfficheInfoBulle("EDITER: Sélectionner" & Chr(13) & "Une droite, un cercle, une courbe," & Chr(13) _
                                         & "une cote, ou un texte")
                        Cercle1 = New Cercle
                    Case "Editer Courbe JaltaRio"
                        CourbeLT1.Visible = True
                        ' Valider is called before the curve is put back into Géométrie, so the
                        ' stored curve is the validated one.
                        CourbeLT1.Valider()
                        Géométrie.Remove(Iédit)
                        Géométrie.Add(CourbeLT1, , Iédit)
                        PetitPoucet()
                        Mode = "Editer"
                        Me.ContextMenu = MenuSélectionner
                        HelpProvider1.SetHelpKeyword(Me, "Editer un élément graphique en 2D")
                        AfficheInfoBulle("EDITER: Sélectionner" & Chr(13) & "Une droite, un cercle, une courbe," & Chr(13) _
                                         & "une cote, ou un texte")
                        CourbeLT1 = New CourbeLT(New Collection)
                    Case "Editer Courbe Bézier"
                        Bézier1.Visible = True
                        ' As for the other curve type, Valider runs before the curve replaces the
                        ' original at Iédit.
                        Bézier1.Valider()
                        Géométrie.Remove(Iédit)
                        Géométrie.Add(Bézier1, , Iédit)
                        PetitPoucet()
                        Mode = "Editer"
                        Me.ContextMenu = MenuSélectionner
                        HelpProvider1.SetHelpKeyword(Me, "Editer un élément graphique en 2D")
                        AfficheInfoBulle("EDITER: Sélectionner" & Chr(13) & "Une droite, un cercle, une courbe," & Chr(13) _
                                         & "une cote, ou un texte")
                        Bézier1 = New Bézier(New Collection)
                    Case "Editer texte"
                        Texte1.Visible = True

                        Géométrie.Remove(Iédit)
                        Géométrie.Add(Texte1, , Iédit)
                        PetitPoucet()
                        Mode = "Editer"
                        Me.ContextMenu = MenuSélectionner
                        HelpProvider1.SetHelpKeyword(Me, "Editer un élément graphique en 2D")
                        AfficheInfoBulle("EDITER: Sélectionner" & Chr(13) & "Une droite, un cercle, une courbe," & Chr(13) _
                                         & "une cote, ou un texte")
                        Texte1 = New Texte
                    Case "Editer cote"
                        Cote1.Visible = True

                        Géométrie.Remove(Iédit)
                        Géométrie.Add(Cote1, , Iédit)
                        PetitPoucet()
                        Mode = "Editer"
                        Me.ContextMenu = MenuSélectionner
                        HelpProvider1.SetHelpKeyword(Me, "Editer un élément graphique en 2D")
                        AfficheInfoBulle("EDITER: Sélectionner" & Chr(13) & "Une droite, un cercle, une courbe," & Chr(13) _
                                         & "une cote, ou un texte")
                        Cote1 = New Cote

                    ' Hides instead of deleting. Each picked index's runtime type name is mapped
                    ' to the label used in Entités, and only kinds whose label occurs in Entités
                    ' are made invisible and re-inserted at the same index.
                    Case "Effacer"
                        For Each i As Integer In Dessin1.Dans
                            Dim Géo As Object = Géométrie(i)
                            Dim Géométrie2 As String = Géo.GetType().ToString
                            If Géométrie2 = "Vallevo.ModuleGéométrie+Point3D" Then Géométrie2 = "Point"
                            If Géométrie2 = "Vallevo.ModuleGéométrie+Droite" Then Géométrie2 = "Droite"
                            If Géométrie2 = "Vallevo.ModuleGéométrie+Cercle" Then Géométrie2 = "Cercle"
                            If Géométrie2 = "Vallevo.ModuleGéométrie+Bézier" Then Géométrie2 = "Courbe de Bézier"
                            If Géométrie2 = "Vallevo.ModuleGéométrie+CourbeLT" Then Géométrie2 = "Courbe JaltaRio"
                            If Géométrie2 = "Vallevo.ModuleGéométrie+Texte" Then Géométrie2 = "Texte"
                            If Géométrie2 = "Vallevo.ModuleGéométrie+Cote" Then Géométrie2 = "Cote"
                            If Géométrie2 = "Vallevo.ModuleGéométrie+Zone" Then Géométrie2 = "Zone"
                            If Géométrie2 = "Vallevo.ModuleGéométrie+Symbole" Then Géométrie2 = "Symbole"

                            ' InStr is a substring test, so Entités can list several kinds in one
                            ' string. A type name with no mapping keeps its full name and is
                            ' unlikely to occur in Entités.
                            If InStr(Entités, Géométrie2) > 0 Then
                                Géo.Visible = False
                                Géométrie.Remove(i)
                                Géométrie.Add(Géo, , i)
                            End If
                        Next
                        PetitPoucet()
                    ' The reverse of Effacer: elements listed in Effacés whose kind appears in
                    ' Entités are made visible again in place.
                    Case "Rappeler"
                        For Each i As Integer In Effacés
                            Dim Géo As Object = Géométrie(i)
                            Dim Géométrie2 As String = Géo.GetType().ToString
                            If Géométrie2 = "Vallevo.ModuleGéométrie+Point3D" Then Géométrie2 = "Point"
                            If Géométrie2 = "Vallevo.ModuleGéométrie+Droite" Then Géométrie2 = "Droite"
                            If Géométrie2 = "Vallevo.ModuleGéométrie+Cercle" Then Géométrie2 = "Cercle"
                            If Géométrie2 = "Vallevo.ModuleGéométrie+Bézier" Then Géométrie2 = "Courbe de Bézier"
                            If Géométrie2 = "Vallevo.ModuleGéométrie+CourbeLT" Then Géométrie2 = "Courbe JaltaRio"
                            If Géométrie2 = "Vallevo.ModuleGéométrie+Texte" Then Géométrie2 = "Texte"
                            If Géométrie2 = "Vallevo.ModuleGéométrie+Cote" Then Géométrie2 = "Cote"
                            If Géométrie2 = "Vallevo.ModuleGéométrie+Zone" Then Géométrie2 = "Zone"
                            If Géométrie2 = "Vallevo.ModuleGéométrie+Symbole" Then Géométrie2 = "Symbole"

                            If InStr(Entités, Géométrie2) > 0 Then
                                Géo.Visible = True
                                Géométrie.Remove(i)
                                Géométrie.Add(Géo, , i)
                            End If
                        Next
                        PetitPoucet()
                    ' Builds a new collection that keeps an element unless all three hold: it is
                    ' hidden, its kind is listed in Entités, and its index appears in Effacés. For
                    ' example, a hidden Droite at index 4, with 4 in Effacés and "Droite" in
                    ' Entités, is dropped.
                    Case "Supprimer"
                        Dim Géométrie2 As New Collection
                        For i As Integer = 1 To Géométrie.Count()
                            Dim Supprimé As Boolean = False
                            For Each j As Integer In Effacés
                                If i = j Then Supprimé = True
                            Next
                            Dim Géo1 As Object = Géométrie(i)

                            Dim Géométrie3 As String = Géo1.GetType().ToString
                            If Géométrie3 = "Vallevo.ModuleGéométrie+Point3D" Then Géométrie3 = "Point"
                            If Géométrie3 = "Vallevo.ModuleGéométrie+Droite" Then Géométrie3 = "Droite"
                            If Géométrie3 = "Vallevo.ModuleGéométrie+Cercle" Then Géométrie3 = "Cercle"
                            If Géométrie3 = "Vallevo.ModuleGéométrie+Bézier" Then Géométrie3 = "Courbe de Bézier"
                            If Géométrie3 = "Vallevo.ModuleGéométrie+CourbeLT" Then Géométrie3 = "Courbe JaltaRio"
                            If Géométrie3 = "Vallevo.ModuleGéométrie+Texte" Then Géométrie3 = "Texte"
                            If Géométrie3 = "Vallevo.ModuleGéométrie+Cote" Then Géométrie3 = "Cote"
                            If Géométrie3 = "Vallevo.ModuleGéométrie+Zone" Then Géométrie3 = "Zone"
                            If Géométrie3 = "Vallevo.ModuleGéométrie+Symbole" Then Géométrie3 = "Symbole"
                            If Géo1.Visible Or InStr(Entités, Géométrie3) = 0 Or Supprimé = False Then Géométrie2.Add(Géo1)
                        Next
                        ' Swapping in the rebuilt collection renumbers every element after a
                        ' dropped one.
                        Géométrie = Géométrie2
                        PetitPoucet()

                    ' Applies Déplacement1 through Transformer to the elements listed in Dans,
                    ' then to those in Effacés. When Copie is set, the element is also appended at
                    ' the end before the transform. Texte and Cote have no mapping in this branch,
                    ' so they keep their full type name when looked up in Entités.
                    Case "Déplacer"
                        For Each i As Integer In Dans
                            Dim Géo As Object = Géométrie(i)
                            Dim Géométrie2 As String = Géo.GetType().ToString
                            If Géométrie2 = "Vallevo.ModuleGéométrie+Point3D" Then Géométrie2 = "Point"
                            If Géométrie2 = "Vallevo.ModuleGéométrie+Droite" Then Géométrie2 = "Droite"
                            If Géométrie2 = "Vallevo.ModuleGéométrie+Cercle" Then Géométrie2 = "Cercle"
                            If Géométrie2 = "Vallevo.ModuleGéométrie+Bézier" Then Géométrie2 = "Courbe de Bézier"
                            If Géométrie2 = "Vallevo.ModuleGéométrie+CourbeLT" Then Géométrie2 = "Courbe JaltaRio"
                            If Géométrie2 = "Vallevo.ModuleGéométrie+Zone" Then Géométrie2 = "Zone"
                            If Géométrie2 = "Vallevo.ModuleGéométrie+Symbole" Then Géométrie2 = "Symbole"

                            If InStr(Entités, Géométrie2) > 0 Then
                                If Copie Then Géométrie.Add(Géo)
                                Transformer(Géo, Déplacement1)
                                Géométrie.Remove(i)
                                Géométrie.Add(Géo, , i)
                            End If
                        Next
                        For Each i As Integer In Effacés
                            Dim Géo As Object = Géométrie(i)
                            Dim Géométrie2 As String = Géo.GetType().ToString
                            If Géométrie2 = "Vallevo.ModuleGéométrie+Point3D" Then Géométrie2 = "Point"
                            If Géométrie2 = "Vallevo.ModuleGéométrie+Droite" Then Géométrie2 = "Droite"
                            If Géométrie2 = "Vallevo.ModuleGéométrie+Cercle" Then Géométrie2 = "Cercle"
                            If Géométrie2 = "Vallevo.ModuleGéométrie+Bézier" Then Géométrie2 = "Courbe de Bézier"
                            If Géométrie2 = "Vallevo.ModuleGéométrie+CourbeLT" Then Géométrie2 = "Courbe JaltaRio"
                            If Géométrie2 = "Vallevo.ModuleGéométrie+Zone" Then Géométrie2 = "Zone"
                            If Géométrie2 = "Vallevo.ModuleGéométrie+Symbole" Then Géométrie2 = "Symbole"

                            If InStr(Entités, Géométrie2) > 0 Then
                                If Copie Then Géométrie.Add(Géo)
                                Transformer(Géo, Déplacement1)
                                Géométrie.Remove(i)
                                Géométrie.Add(Géo, , i)
                            End If
                        Next
                        PetitPoucet()
                    Case "Hachures"
                        ' Hachurer and CentreDeGravité consume Contour, which is then emptied
                        ' together with Sauf so the next outline starts fresh.
                        Hachurer()
                        Contour = New Collection
                        Sauf = New Collection
                        PetitPoucet()
                    Case "Centre de gravité"
                        CentreDeGravité()
                        Contour = New Collection
                        Sauf = New Collection
                        PetitPoucet()
                    Case "Zone"
                        ' With no contour elements the zone is not built. This also avoids the
                        ' division by Contour.Count below.
                        If Contour.Count() = 0 Then Exit Select

                        If CouleurImposée.Equals(Color.Empty) Then
                            ' Starts from black and adds each element's colour divided by the
                            ' element count, giving the mean colour. For example, two elements
                            ' with red 200 and 100 give r = 0 + 200/2 = 100, then 100 + 100/2 =
                            ' 150. Each component is capped at 255, and CByte rounds to the
                            ' nearest byte.
                            CouleurContour = Color.FromArgb(0, 0, 0)
                            'ATTENTION: ce n'est qu'une convenTion à 50% entre les couleurs retenues
                            ' affectées aux différents éléments du contour
                            For Each c As Object In Contour
                                Dim r, g, b As Double
                                r = CouleurContour.R + c.Couleur.R / Contour.Count()
                                If r > 255 Then r = 255
                                g = CouleurContour.G + c.Couleur.G / Contour.Count()
                                If g > 255 Then g = 255
                                b = CouleurContour.B + c.Couleur.B / Contour.Count()
                                If b > 255 Then b = 255
                                CouleurContour = Color.FromArgb(CByte(r), CByte(g), CByte(b))
                            Next
                        Else
                            ' A colour imposed beforehand overrides the averaged one and is reset
                            ' to Empty once the zone is stored.
                            CouleurContour = CouleurImposée
                        End If
                        ' Contour2D turns the picked contour into a 2D outline through the drawing
                        ' control. The zone then receives the colour, visibility, opacity and the
                        ' form's Tag.
                        Zone1 = New Zone(Contour2D(Contour, Dessin1), CouleurContour, True, Opacité, Me.Tag)
                        Géométrie.Add(Zone1)
                        PetitPoucet()
                        Zone1 = New Zone
                        Contour = New Collection
                        Sauf = New Collection
                        CouleurImposée = Color.Empty
                    Case "Symbole"
                        ' Refuses to store a symbol while any of its texts still reads "0,000".
                        ' The message asks the user to set the tolerance first, and Exit Sub skips
                        ' Refresh.
                        For Each o As Texte In Symbole1.Ecritures
                            If o.Chaine = "0,000" Then
                                MsgBox("L'intervale de tolérance est nul" & Chr(13) _
                                    & "Utiliser le menu contextuel (click droit)" & Chr(13) _
                                    & "pour documenter sa valeur", MsgBoxStyle.Information, "ATTENTION")
                                Exit Sub
                            End If
                        Next
                        Géométrie.Add(Symbole1)
                        PetitPoucet()
                        ' The next working symbol is built again from the template at
                        ' ISymboleCliqué, so repeated Enter presses keep placing the same kind of
                        ' symbol.
                        Symbole1 = New Symbole(Symboles(ISymboleCliqué))

                    Case "Capture"
                        Dim compte = New ScreenShoter
                        ' ShotScreen is called on the type. The image is written as BMP only when
                        ' the user confirms a file name, and both the bitmap and the dialog are
                        ' disposed either way.
                        Dim Bmp As Bitmap = ScreenShoter.ShotScreen()
                        'While consulting file options.
                        Dim sfd As New SaveFileDialog
                        sfd.Filter = "Fichier image (Bitmap) (*.bmp)|*.bmp"
                        If sfd.ShowDialog = DialogResult.OK Then Bmp.Save(sfd.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
                        'Disposing both Bitmap And SaveFileDialog (clear memory)
                        Bmp.Dispose()
                        sfd.Dispose()
                        compte = Nothing
                End Select
                Refresh()

            Case Keys.Add
                ' Zooms in by 10% about the centre of PictureBox1. The formula keeps the screen
                ' centre fixed: with a width of 800, H0 = 100 and k = 1.1, H0 becomes 400 + (100 −
                ' 400) × 1.1 = 70. dH and dV scale by the same factor.
                Dim Coefficient As Double = 1.1
                Dessin1.dH = Dessin1.dH * Coefficient
                Dessin1.dV = Dessin1.dV * Coefficient
                Dessin1.H0 = Dessin1.PictureBox1.Width / 2 + (Dessin1.H0 - Dessin1.PictureBox1.Width / 2) * Coefficient
                Dessin1.V0 = Dessin1.PictureBox1.Height / 2 + (Dessin1.V0 - Dessin1.PictureBox1.Height / 2) * Coefficient
                Dessin1.Zoom = Dessin1.Zoom * Coefficient
                ' RapportGlobal is the product of drawing scale, screen scale and zoom, and it
                ' must be recomputed after every zoom change.
                Dessin1.RapportGlobal = Dessin1.EchDessin * Dessin1.EchEcran * Dessin1.Zoom
                Refresh()
            Case Keys.Subtract
                ' Zooms out by the inverse factor, so one Add followed by one Subtract returns to
                ' the same view unless the floor below applies.
                Dim Coefficient As Double = 1 / 1.1
                Dessin1.dH = Dessin1.dH * Coefficient
                Dessin1.dV = Dessin1.dV * Coefficient
                Dessin1.H0 = Dessin1.PictureBox1.Width / 2 + (Dessin1.H0 - Dessin1.PictureBox1.Width / 2) * Coefficient
                Dessin1.V0 = Dessin1.PictureBox1.Height / 2 + (Dessin1.V0 - Dessin1.PictureBox1.Height / 2) * Coefficient
                Dessin1.Zoom = Dessin1.Zoom * Coefficient
                ' Zoom never drops below 1. At that floor the pan is cleared and the origin
                ' returns to the centring values times the screen scale, which restores the
                ' initial framing.
                If Dessin1.Zoom < 1 Then
                    Dessin1.Zoom = 1
                    Dessin1.dH = 0
                    Dessin1.dV = 0
                    Dessin1.H0 = Dessin1.CentrageH * Dessin1.EchEcran
                    Dessin1.V0 = Dessin1.CentrageV * Dessin1.EchEcran
                End If
                Dessin1.RapportGlobal = Dessin1.EchDessin * Dessin1.EchEcran * Dessin1.Zoom
                Refresh()
            Case 187 'touche "+" sans translation (majuscule+"=")
                ' Zooms in only when Shift is held, using the same centre-preserving formula as
                ' Keys.Add.
                If e.Shift Then
                    Dim Coefficient As Double = 1.1
                    Dessin1.dH = Dessin1.dH * Coefficient
                    Dessin1.dV = Dessin1.dV * Coefficient
                    Dessin1.H0 = Dessin1.PictureBox1.Width / 2 + (Dessin1.H0 - Dessin1.PictureBox1.Width / 2) * Coefficient
                    Dessin1.V0 = Dessin1.PictureBox1.Height / 2 + (Dessin1.V0 - Dessin1.PictureBox1.Height / 2) * Coefficient
                    Dessin1.Zoom = Dessin1.Zoom * Coefficient
                    Dessin1.RapportGlobal = Dessin1.EchDessin * Dessin1.EchEcran * Dessin1.Zoom
                    Refresh()
                End If
            Case 54 'touche "-" sans translation (pavé "-")
                ' Zooms out only without Shift, with the same floor at zoom 1 as Keys.Subtract.
                If Not e.Shift Then
                    Dim Coefficient As Double = 1 / 1.1
                    Dessin1.dH = Dessin1.dH * Coefficient
                    Dessin1.dV = Dessin1.dV * Coefficient
                    Dessin1.H0 = Dessin1.PictureBox1.Width / 2 + (Dessin1.H0 - Dessin1.PictureBox1.Width / 2) * Coefficient
                    Dessin1.V0 = Dessin1.PictureBox1.Height / 2 + (Dessin1.V0 - Dessin1.PictureBox1.Height / 2) * Coefficient
                    Dessin1.Zoom = Dessin1.Zoom * Coefficient
                    If Dessin1.Zoom < 1 Then
                        Dessin1.Zoom = 1
                        Dessin1.dH = 0
                        Dessin1.dV = 0
                        Dessin1.H0 = Dessin1.CentrageH * Dessin1.EchEcran
                        Dessin1.V0 = Dessin1.CentrageV * Dessin1.EchEcran
                    End If
                    Dessin1.RapportGlobal = Dessin1.EchDessin * Dessin1.EchEcran * Dessin1.Zoom
                    Refresh()
                End If
            Case Keys.Up
                ' Each arrow press pans by 10 units through dV or dH.
                Dessin1.dV += 10
                Refresh()
            Case Keys.Down
                Dessin1.dV -= 10
                Refresh()
            Case Keys.Right
                Dessin1.dH += 10
                Refresh()
            Case Keys.Left
                Dessin1.dH -= 10
                Refresh()
            Case Keys.F2
                ' Shift here is the state stored by the previous key event. Pressing Shift then F2
                ' works because the Shift key's own KeyDown stores True first.
                If Shift Then
                    ' Toggles the hidden MnuPointsLieu menu. Hiding needs nothing more, while
                    ' showing it requires the text typed into the InputBox to match a fixed word.
                    If MnuPointsLieu.Visible Then
                        MnuPointsLieu.Visible = False
                    Else
                        Dim A As String = InputBox("Mot de passe", "")
                        If A = "modepas" Then MnuPointsLieu.Visible = True
                    End If
                End If
                ' Shift is cleared and the handler exits before the final assignment, so a second
                ' F2 without a new Shift press does nothing.
                Shift = False
                Exit Sub
            Case Keys.F12
                ' Same screen capture and BMP save as the "Capture" mode of Enter, available at
                ' any time.
                Dim compte = New ScreenShoter
                Dim Bmp As Bitmap = ScreenShoter.ShotScreen()
                'While consulting file options.
                Dim sfd As New SaveFileDialog
                sfd.Filter = "Fichier image (Bitmap) (*.bmp)|*.bmp"
                If sfd.ShowDialog = DialogResult.OK Then Bmp.Save(sfd.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
                'Disposing both Bitmap And SaveFileDialog (clear memory)
                Bmp.Dispose()
                sfd.Dispose()
                compte = Nothing

        End Select
        ' Recorded for the next key event, which F2 relies on.
        Shift = e.Shift
    End Sub

    ''' <summary>
    ''' Arrow keys are normally taken by the form as focus navigation before KeyDown is raised.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        ' The arrows pan the drawing (Planche_KeyDown) instead of moving the focus to the next control.
        If (keyData And Keys.KeyCode) >= Keys.Left And (keyData And Keys.KeyCode) <= Keys.Down Then Return False
        ' All other keys keep the standard dialog-key handling.
        Return MyBase.ProcessDialogKey(keyData)
    End Function

End Class
