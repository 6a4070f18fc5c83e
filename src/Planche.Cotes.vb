' Fits a drawing sheet to the geometry's extent and builds dimensions on it one user pick at a
' time. Formatage projects the eight corners of the Espace box through Dessin1.Matrice, picks the
' paper orientation from the projected extent, lays out the toolbar and Dessin1, numbers the sheet
' and frames the view. AdaptEcran repeats the same layout and recomputes the pick tolerance.
' Cotation is called repeatedly: while Cote1.Type is zero or less, each call records one picked
' entity and may settle the type, and later calls place the text and compute the value. The menu
' handlers retype a two-point dimension, store the choice in OrientationCote and change the shared
' Police.
Imports Microsoft.VisualBasic

Partial Public Class Planche
    Inherits System.Windows.Forms.Form

    Sub Formatage()
        'ajuste la planche à l'extension de la géométrie
        'fixe le focal égal au centre du volume
        Dim VertX As New Collection, Coor As Coordonnées, Coor2 As Coordonnées, Sommet As Coordonnées
        ' The eight corners of the Espace box are collected so that their projections, rather than
        ' the raw 3D limits, give the sheet's 2D extent.
        VertX.Add(New Coordonnées(Espace.Xmini, Espace.Ymini, Espace.Zmini))
        VertX.Add(New Coordonnées(Espace.Xmini, Espace.Ymini, Espace.Zmaxi))
        VertX.Add(New Coordonnées(Espace.Xmini, Espace.Ymaxi, Espace.Zmini))
        VertX.Add(New Coordonnées(Espace.Xmini, Espace.Ymaxi, Espace.Zmaxi))
        VertX.Add(New Coordonnées(Espace.Xmaxi, Espace.Ymini, Espace.Zmini))
        VertX.Add(New Coordonnées(Espace.Xmaxi, Espace.Ymini, Espace.Zmaxi))
        VertX.Add(New Coordonnées(Espace.Xmaxi, Espace.Ymaxi, Espace.Zmini))
        VertX.Add(New Coordonnées(Espace.Xmaxi, Espace.Ymaxi, Espace.Zmaxi))
        Focal.X = (Espace.Xmaxi + Espace.Xmini) / 2
        Focal.Y = (Espace.Ymaxi + Espace.Ymini) / 2
        Focal.Z = (Espace.Zmaxi + Espace.Zmini) / 2

        ' Sentinel bounds: any projected corner inside ±1,000,000 replaces them on the first pass,
        ' so the loop ends with the true projected extent.
        Dim Xmax As Double = -1000000.0#, Xmin As Double = 1000000.0#
        Dim Ymax As Double = -1000000.0#, Ymin As Double = 1000000.0#
        For Each Sommet In VertX
            ' Projecting through Dessin1.Matrice means the extent depends on the current view, so
            ' a rotated view can change the orientation chosen below.
            Coor = Déplace(Sommet, Dessin1.Matrice)
            'trouver valeur max pour définir équilibre de ftgr
            If Coor.X > Xmax Then Xmax = Coor.X
            If Coor.X < Xmin Then Xmin = Coor.X
            If Coor.Y > Ymax Then Ymax = Coor.Y
            If Coor.Y < Ymin Then Ymin = Coor.Y
        Next Sommet

        'Creer le repère absolu matérialisant la planche
        If Xmax - Xmin >= Ymax - Ymin Then
            ' PaperSize is in hundredths of an inch, so ×25.4/100 gives millimetres (827 → about
            ' 210 mm). For a wider-than-tall extent the sheet width takes the paper's height,
            ' giving landscape. Sizes already set are kept, because only zero values are filled.
            If Dessin1.LargeurPapier = 0 Then Dessin1.LargeurPapier = Dessin1.PrintDocument1.DefaultPageSettings.PaperSize.Height * 25.4 / 100
            If Dessin1.HauteurPapier = 0 Then Dessin1.HauteurPapier = Dessin1.PrintDocument1.DefaultPageSettings.PaperSize.Width * 25.4 / 100
        Else
            If Dessin1.LargeurPapier = 0 Then Dessin1.LargeurPapier = Dessin1.PrintDocument1.DefaultPageSettings.PaperSize.Width * 25.4 / 100
            If Dessin1.HauteurPapier = 0 Then Dessin1.HauteurPapier = Dessin1.PrintDocument1.DefaultPageSettings.PaperSize.Height * 25.4 / 100
        End If

        ' A landscape sheet docks the toolbar on top and a portrait sheet docks it on the left,
        ' and Dessin1 fills the remaining client area in both cases.
        If Dessin1.LargeurPapier > Dessin1.HauteurPapier Then
            BarreOutils.Dock = DockStyle.Top
            Dessin1.Top = BarreOutils.Height
            Dessin1.Height = ClientSize.Height - BarreOutils.Height
            Dessin1.Left = 0
            Dessin1.Width = ClientSize.Width
        Else
            BarreOutils.Dock = DockStyle.Left
            Dessin1.Top = 0
            Dessin1.Height = ClientSize.Height
            Dessin1.Left = BarreOutils.Width
            Dessin1.Width = ClientSize.Width - BarreOutils.Width
        End If

        ' NuméroPlanche is incremented on each call, and the number is stored in Tag; Cotation
        ' later stamps each dimension with this Tag.
        NuméroPlanche += 1
        Me.Tag = NuméroPlanche
        Me.Text = "TITRE Planche N°" & Me.Tag
        Dessin1.Titre = Me.Text
        ' Cadrage receives the projected extent. RapportGlobal is read after it, and Près is
        ' derived from it, with 3 used when the ratio is zero.
        Dessin1.Cadrage(Xmin, Xmax, Ymin, Ymax)
        If Dessin1.RapportGlobal = 0 Then Près = 3 Else Près = PréciRep / Dessin1.RapportGlobal
    End Sub

    Sub AdaptEcran()
        ' This applies the same layout rule as Formatage, taking the paper sizes as already set.
        If Dessin1.LargeurPapier > Dessin1.HauteurPapier Then
            BarreOutils.Dock = DockStyle.Top
            Dessin1.Top = BarreOutils.Height
            Dessin1.Height = ClientSize.Height - BarreOutils.Height
            Dessin1.Left = 0
            Dessin1.Width = ClientSize.Width
        Else
            BarreOutils.Dock = DockStyle.Left
            Dessin1.Top = 0
            Dessin1.Height = ClientSize.Height
            Dessin1.Left = BarreOutils.Width
            Dessin1.Width = ClientSize.Width - BarreOutils.Width
        End If
        Dessin1.AdaptEcran()
        ' Près is recomputed after Dessin1.AdaptEcran because the global ratio may have changed.
        ' This line has no zero guard, unlike Formatage.
        Près = PréciRep / Dessin1.RapportGlobal
    End Sub

    ''' <summary>
    ''' Cotation works in two phases. While Cote1.Type ≤ 0, each call stores one picked entity and
    ''' returns. Once a type is set, each call uses Defpoint to place the text and refresh the
    ''' value.
    ''' </summary>
    Private Sub Cotation(ByVal X As Double, ByVal Y As Double, _
           ByVal Z As Double, ByVal H As Double, ByVal V As Double)
        'construction des côtes
        If Cote1.Type <= 0 Then
            Dim Arg = "Point Origine Extrémité Droite Cercle Centre"
            ' The space-separated list gives the entity kinds accepted for the pick. The
            ' single-word comparisons that follow only match when Arg comes back holding one kind,
            ' and Rep indexes Géométrie.
            Rep = Repère(Arg, Où, Près, Sauf, Dans)
            If Arg = "Point" _
                Or Arg = "Origine" _
                Or Arg = "Extrémité" _
                Or Arg = "Centre" Then
                If Arg = "Point" Then Point1 = Géométrie.Item(Rep)
                If Arg = "Origine" _
                    Or Arg = "Extrémité" _
                    Or Arg = "Centre" Then
                    ' For origin, end or centre picks, the point is built from the location Où
                    ' rather than from a Géométrie item.
                    Point1 = New Point3D(Où)
                End If
                ' Points fill PointA first and then PointB. Once both are visible, a further pick
                ' only hides the orientation menus again.
                If Not Cote1.PointA.Visible Then
                    Cote1.PointA = New Point3D(Déplace(Point1.Coor, Dessin1.Matrice))
                    Cote1.PointA.Visible = True
                    Voir(Point1)
                ElseIf Not Cote1.PointB.Visible Then
                    Cote1.PointB = New Point3D(Déplace(Point1.Coor, Dessin1.Matrice))
                    Cote1.PointB.Visible = True
                    Voir(Point1)
                    MnuCoteHorizontale.Visible = True
                    MnuCoteVerticale.Visible = True
                    MnuCoteOblique.Visible = True
                Else
                    MnuCoteHorizontale.Visible = False
                    MnuCoteVerticale.Visible = False
                    MnuCoteOblique.Visible = False
                End If
            End If
            ' Point1 is reset so that a later pick starts from a fresh point.
            Point1 = New Point3D
            If Arg = "Droite" Then
                ' Lines fill DroiteA and then DroiteB. A third line pick is ignored. A circle pick
                ' overwrites any earlier circle.
                If Not Cote1.DroiteA.Visible Then
                    Cote1.DroiteA = Monter(Géométrie.Item(Rep), Dessin1.Matrice)
                    Cote1.DroiteA.Visible = True
                    Voir(Géométrie.Item(Rep))
                ElseIf Not Cote1.DroiteB.Visible Then
                    Cote1.DroiteB = Monter(Géométrie.Item(Rep), Dessin1.Matrice)
                    Cote1.DroiteB.Visible = True
                    Voir(Géométrie.Item(Rep))
                End If
            End If
            If Arg = "Cercle" Then
                Cote1.Cercle = Monter(Géométrie.Item(Rep), Dessin1.Matrice)
                Cote1.Cercle.Visible = True
                Voir(Géométrie.Item(Rep))
            End If
            ' The type is decided from what has been filled. Two points take the orientation last
            ' chosen in the menus (1, 11 or 12). A point and a line give 2, two lines give 31 or
            ' 32, and a circle gives 41 or 42.
            If Cote1.PointA.Visible And Cote1.PointB.Visible Then
                Cote1.Type = OrientationCote
            ElseIf Cote1.PointA.Visible And Cote1.DroiteA.Visible Then
                Cote1.Type = 2
            ElseIf Cote1.DroiteA.Visible And Cote1.DroiteB.Visible Then
                Dim Vect1 As New Vecteur(Cote1.DroiteA.Pt0, Cote1.DroiteA.Pt1)
                Dim Vect2 As New Vecteur(Cote1.DroiteB.Pt0, Cote1.DroiteB.Pt1)
                Dim VectP As Vecteur = ProdVect(Vect1, Vect2)
                ' A cross product shorter than 1e-6 means the directions are treated as parallel,
                ' and the dimension is a distance (31). Otherwise it is an angle (32).
                If VectP.Longueur < 0.000001 Then
                    Cote1.Type = 31
                Else
                    Cote1.Type = 32
                End If
            ElseIf Cote1.Cercle.Visible Then
                ' A swept angle at or above this threshold takes type 41, valued as a diameter. A
                ' smaller sweep takes 42, valued as a radius.
                If Math.Abs(Cote1.Cercle.Alpha1 - Cote1.Cercle.Alpha0) >= 6.283185207179586 Then
                    Cote1.Type = 41
                Else
                    Cote1.Type = 42
                End If
            End If
            Exit Sub
        End If
        If Cote1.Type = 1 Or Cote1.Type = 11 Or Cote1.Type = 12 Then
            If Defpoint(X, Y, Z, H, V) Then
                ' PointCote.Visible marks the first placement. Only then is the text snapped
                ' relative to A and B; later calls keep the raw click.
                Cote1.PointTexte = New Point3D(H, V, Dessin1.Profondeur)
                If Not Cote1.PointCote.Visible Then
                    Cote1.PointCote.Visible = True
                    Select Case Cote1.Type
                        Case 1
                            Dim Vect1 As New Vecteur(Cote1.PointA, Cote1.PointB)
                            Dim Vect2 As New Vecteur(Cote1.PointA, Cote1.PointTexte)
                            Dim Proda As Vecteur = ProdVect(Vect1, Vect2)
                            Dim VectN As New Vecteur(0, 0, 0)
                            ' The normal to AB takes its side from the sign of the cross product,
                            ' which gives the clicked side. Example: A(0,0), B(10,0), click (3,5)
                            ' gives cross Z = 50, normal (0,10), length 5, and text at (5,5).
                            VectN.X = -Vect1.Y * Math.Sign(Proda.Z)
                            VectN.Y = Vect1.X * Math.Sign(Proda.Z)
                            Dim DroiAB As New Droite(0, 1)
                            DroiAB.Pt0 = Cote1.PointA.Coor
                            DroiAB.Pt1 = Cote1.PointB.Coor
                            VectN.Longueur = DistPD(Cote1.PointTexte.Coor, DroiAB)
                            Cote1.PointTexte.X = VectN.X + (DroiAB.Pt0.X + DroiAB.Pt1.X) / 2
                            Cote1.PointTexte.Y = VectN.Y + (DroiAB.Pt0.Y + DroiAB.Pt1.Y) / 2
                            Cote1.PointTexte.Z = Dessin1.Profondeur
                        ' A horizontal dimension centres the text on X and keeps the clicked Y. A
                        ' vertical dimension does the reverse.
                        Case 11
                            Cote1.PointTexte.X = (Cote1.PointA.X + Cote1.PointB.X) / 2
                        Case 12
                            Cote1.PointTexte.Y = (Cote1.PointA.Y + Cote1.PointB.Y) / 2
                    End Select
                End If
                ' The value is recomputed only when the text is empty or numeric, so a label the
                ' user has typed is kept.
                If Cote1.Text = "" Or IsNumeric(Cote1.Text) Then
                    Select Case Cote1.Type
                        Case 1
                            Cote1.Valeur = DistPP(Cote1.PointA.Coor, Cote1.PointB.Coor)
                            Cote1.Format = FormatCote
                        Case 11
                            Cote1.Valeur = Math.Abs(Cote1.PointB.X - Cote1.PointA.X)
                            Cote1.Format = FormatCote
                        Case 12
                            Cote1.Valeur = Math.Abs(Cote1.PointB.Y - Cote1.PointA.Y)
                            Cote1.Format = FormatCote
                    End Select
                End If
            End If
        ElseIf Cote1.Type = 2 Then '------------------------------------cote droite pt
            If Defpoint(X, Y, Z, H, V) Then
                Cote1.PointTexte = New Point3D(H, V, Dessin1.Profondeur)
                Cote1.Valeur = DistPD(Cote1.PointA.Coor, Cote1.DroiteA)
                Cote1.Format = FormatCote
            End If
        ElseIf Cote1.Type = 31 Then    ' cote droite droite paralles
            If Defpoint(X, Y, Z, H, V) Then
                Cote1.PointTexte = New Point3D(H, V, Dessin1.Profondeur)
                ' The lines are parallel, so the distance from any point of DroiteA to DroiteB
                ' gives the gap; Pt0 is used here.
                Cote1.Valeur = DistPD(Cote1.DroiteA.Pt0, Cote1.DroiteB)
                Cote1.Format = FormatCote
            End If
        ElseIf Cote1.Type = 32 Then    ' cote droite droite non paralles
            If Defpoint(X, Y, Z, H, V) Then
                Dim PtInt As Coordonnées, DroiA As Droite, PtIntA As Coordonnées, DroiB As Droite, PtIntB As Coordonnées
                Dim Vect1 As Vecteur, Vect2 As Vecteur
                ' The first click fixes PointCote. Later clicks move only the text, while the
                ' value is always rebuilt from PointCote.
                If Cote1.PointCote.Visible Then
                    Cote1.PointTexte = New Point3D(H, V, Dessin1.Profondeur)
                Else
                    Cote1.PointCote = New Point3D(H, V, Dessin1.Profondeur)
                    Cote1.PointCote.Visible = True
                    ' PtInt is where the two lines cross. PtIntA lies on DroiteB and PtIntB lies
                    ' on DroiteA, each found from a line built through PointCote, so the sector
                    ' measured depends on where PointCote was clicked.
                    PtInt = IntersectionDroites2D(Cote1.DroiteA, Cote1.DroiteB)
                    DroiA = DroitePara(Cote1.DroiteA, Cote1.PointCote)
                    PtIntA = IntersectionDroites2D(DroiA, Cote1.DroiteB)
                    DroiB = DroitePara(Cote1.DroiteB, Cote1.PointCote)
                    PtIntB = IntersectionDroites2D(DroiB, Cote1.DroiteA)
                    Vect1 = New Vecteur(PtInt, PtIntA)
                    Vect1.Longueur = 1
                    Vect2 = New Vecteur(PtInt, PtIntB)
                    Vect2.Longueur = 1
                    Dim VectN As New Vecteur(Vect1, Vect2)
                    ' The text starts at the clicked point's distance from PtInt, along the
                    ' direction built from the two unit vectors.
                    VectN.Longueur = DistPP(PtInt, Cote1.PointCote.Coor)
                    Cote1.PointTexte.X = PtInt.X + VectN.X
                    Cote1.PointTexte.Y = PtInt.Y + VectN.Y
                    Cote1.PointTexte.Z = PtInt.Z + VectN.Z
                End If
                DroiA = DroitePara(Cote1.DroiteA, Cote1.PointCote)
                PtIntA = IntersectionDroites2D(DroiA, Cote1.DroiteB)
                DroiB = DroitePara(Cote1.DroiteB, Cote1.PointCote)
                PtIntB = IntersectionDroites2D(DroiB, Cote1.DroiteA)
                PtInt = IntersectionDroites2D(Cote1.DroiteA, Cote1.DroiteB)
                Vect1 = New Vecteur(New Point3D(PtInt), New Point3D(PtIntA))
                ' Z is zeroed so the angle is measured in the drawing plane.
                Vect1.Z = 0
                Vect2 = New Vecteur(New Point3D(PtInt), New Point3D(PtIntB))
                Vect2.Z = 0
                ' Arccos of the normalised dot product, converted to degrees. For example, (1,0)
                ' and (0,1) give acos 0 = 90.
                Cote1.Valeur = 180 * Math.Acos(ProdScal(Vect1, Vect2) / (Vect1.Longueur * Vect2.Longueur)) / Math.PI
                Cote1.Format = FormatCote
            End If
        ElseIf Cote1.Type = 33 Then
            If Defpoint(X, Y, Z, H, V) Then
                Cote1.PointTexte = New Point3D(H, V, Dessin1.Profondeur)
            End If
        ElseIf Cote1.Type = 41 Then    'cote cercle
            If Defpoint(X, Y, Z, H, V) Then
                Cote1.PointTexte = New Point3D(H, V, Dessin1.Profondeur)
                Cote1.Valeur = Cote1.Cercle.Rayon * 2
                Cote1.Format = FormatCote
            End If
        ElseIf Cote1.Type = 42 Then    'cote cercle
            If Defpoint(X, Y, Z, H, V) Then
                Cote1.PointTexte = New Point3D(H, V, Dessin1.Profondeur)
                Cote1.Valeur = Cote1.Cercle.Rayon
                Cote1.Format = FormatCote
            End If
        End If
        ' Any typed dimension takes the sheet number, the current font and the arrow size. The
        ' selection is cleared before the dimension is redrawn, and the mode switches to
        ' adjusting.
        If Cote1.Type > 0 Then
            Cote1.Tag = Me.Tag
            Cote1.Police = Police
            Cote1.TailleDesFlèches = TailleDesFlèches
            EntitésSélectionnées = New Collection
            Voir(Cote1)
            Mode = "Ajuster une cote"
        End If
    End Sub

    Private Sub MnuCoteVerticale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCoteVerticale.Click
        ' OrientationCote is saved so that the next two-point dimension receives this type as soon
        ' as its second point is picked.
        OrientationCote = 12
        Cote1.Type = 12
        Cote1.Valeur = Math.Abs(Cote1.PointB.Y - Cote1.PointA.Y)
        If EntitésSélectionnées.Count > 0 Then
            ' Collection indices start at 1, so Item(Count) is the last selected entry. It is
            ' dropped only when its runtime type name is this dimension type, and Voir then draws
            ' Cote1 again.
            If EntitésSélectionnées.Item(EntitésSélectionnées.Count).GetType.ToString = "Vallevo.ModuleGéométrie+Cote" Then
                EntitésSélectionnées.Remove(EntitésSélectionnées.Count)
            End If
        End If
        Voir(Cote1)
    End Sub

    Private Sub MnuCoteHorizontale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCoteHorizontale.Click
        OrientationCote = 11
        Cote1.Type = 11   '--------------- cote horizontale
        ' The horizontal value is |Xb − Xa|; for example, A at X = 2 and B at X = 9 gives 7.
        Cote1.Valeur = Math.Abs(Cote1.PointB.X - Cote1.PointA.X)
        If EntitésSélectionnées.Count > 0 Then
            If EntitésSélectionnées.Item(EntitésSélectionnées.Count).GetType.ToString = "Vallevo.ModuleGéométrie+Cote" Then
                EntitésSélectionnées.Remove(EntitésSélectionnées.Count)
            End If
        End If
        Voir(Cote1)
    End Sub

    Private Sub MnuCoteOblique_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCoteOblique.Click
        OrientationCote = 1
        Cote1.Type = 1    '--------------- cote oblique
        ' The oblique value is the direct point-to-point distance, unlike the single-axis
        ' differences used by the other two menus.
        Cote1.Valeur = DistPP(Cote1.PointA.Coor, Cote1.PointB.Coor)
        If EntitésSélectionnées.Count > 0 Then
            If EntitésSélectionnées.Item(EntitésSélectionnées.Count).GetType.ToString = "Vallevo.ModuleGéométrie+Cote" Then
                EntitésSélectionnées.Remove(EntitésSélectionnées.Count)
            End If
        End If
        Voir(Cote1)
    End Sub

    Private Sub MnuCotePolice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCotePolice.Click
        AfficheInfoBulle("Editer une cote: Police de caractères")
        HelpProvider1.SetHelpKeyword(Me, "Police de caractères (Editer une cote)")
        ' The dialog opens on the current font. Police is then reassigned from the dialog, and the
        ' new font is applied to Cote1 and to later dimensions.
        FontDialog1.Font = Police
        FontDialog1.ShowDialog()
        Police = FontDialog1.Font
        Cote1.Police = Police
        EntitésSélectionnées = New Collection
        Voir(Cote1)
    End Sub

End Class
