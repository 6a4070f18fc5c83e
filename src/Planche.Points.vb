' Handles the toolbar of the 2D drawing sheet and the point commands of its right-click menu. A
' toolbar click resets the menus and stores a mode string in Mode, with the matching context menu,
' tooltip and help keyword. The point commands then append Point3D entries to the Géométrie
' collection and follow each addition with PetitPoucet and Refresh. The picking commands ask
' ModuleGéométrie.Repère for the element near the cursor, passing a space-separated list of
' accepted kinds in L and then testing L for the kind that was hit. The working fields Point1,
' Droite1, Cercle1, CourbeLT1 and Bézier1 carry state between clicks, and their Visible flag marks
' what has already been picked.
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Partial Public Class Planche
    Inherits System.Windows.Forms.Form


#Region "Actions Menu Future Barre d'outils"

#Region "Barre définition"

    ''' <summary>
    ''' Every tool starts from a blank state: the context menu is removed, the 3D view is switched
    ''' off and the menus are reinitialised, so a mode never keeps the previous mode's menu.
    ''' e.Button.Tag is an Object compared with strings, which Option Strict Off allows.
    ''' </summary>
    Private Sub BarreOutils_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles BarreOutils.ButtonClick
        ContextMenu = Nothing
        Voir3D = False
        MenuInitialise()
        Select Case e.Button.Tag
            Case "POINT"
                'Je pointe un point
                Mode = "Point: Pointage"
                ContextMenu = MenuPoint
                AfficheInfoBulle("Pointer dans la vue" & vbCr & "SHIFT = numérique")
                HelpProvider1.SetHelpKeyword(Me, "Bouton POINT (2D)")
            Case "DROITE"
                'Je définis une droite
                Mode = "Droite: 2 points"
                ContextMenu = MenuDroite
                AfficheInfoBulle("Droite: 2 Points")
                HelpProvider1.SetHelpKeyword(Me, "Bouton DROITE (2D)")
            Case "CERCLE"
                'Je définis un cercle
                Mode = "Cercle Centre+Point"
                ContextMenu = MenuCercle
                AfficheInfoBulle("Cercle: centre et point de la circonférence")
                HelpProvider1.SetHelpKeyword(Me, "Bouton CERCLE (2D)")
            Case "COURBE"
                'Je définis une courbe
                Mode = "Courbe JaltaRio"
                ContextMenu = MenuCourbe
                AfficheInfoBulle("Courbe MiCôSurf : Lieu des points de passage")
                HelpProvider1.SetHelpKeyword(Me, "Bouton COURBE (2D)")
            Case "COTE"
                'je coteeles éléments
                Mode = "Cote"
                ContextMenu = MenuCotes
                AfficheInfoBulle("Cote: Sélectionner les éléments à coter")
                HelpProvider1.SetHelpKeyword(Me, "Bouton COTE (2D)")
            Case "TEXTE"
                'J'écris un texte
                Fmère.HelpProvider1.SetHelpKeyword(Fmère, "Bouton TEXTE (2D)")
                Mode = "Texte"
                ' The last text is offered as the default. Every double quote is then replaced by
                ' two single quotes, so the stored string never holds a double quote character.
                Chaine = InputBox("Chaine de caractères à écrire", "TEXTE", Texte1.Chaine)
                If Majuscule Then Texte1.Chaine = UCase(Chaine) Else Texte1.Chaine = Chaine
                Texte1.Chaine = Texte1.Chaine.Replace("""", "''")
                ContextMenu = MenuTexte
                AfficheInfoBulle("Position du texte à écrire")
                HelpProvider1.SetHelpKeyword(Me, "Bouton TEXTE (2D)")
            Case "ZONE"
                'Je définis un contour de zone hachurage
                Mode = "Zone"
                ContextMenu = MenuZone
                AfficheInfoBulle("Zone: Sélectionner les éléments du contour")
                HelpProvider1.SetHelpKeyword(Me, "Bouton ZONE (2D)")
            Case "SYMBOLE" '  Symbole avec des normes
                ' Mode and menu change only when a symbol is accepted; on Cancel the context menu
                ' stays Nothing. On OK the help file switches to the normalisation help, keyed on
                ' the chosen symbol's name.
                Dim Catalogue As New CatalogueSymbole
                ContextMenu = Nothing
                If Catalogue.ShowDialog = DialogResult.OK Then
                    Mode = "Symbole"
                    ContextMenu = MenuSymbole
                    AfficheInfoBulle("Symbole: position")
                    HelpProvider1.HelpNamespace = ChmPath & "\Normalisation.chm"
                    HelpProvider1.SetHelpKeyword(Me, Symbole1.Nom)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Before Defpoint runs, the 1-based indices of every existing Point3D in Géométrie are
    ''' collected into Sauf. Sauf is emptied again afterwards, whether or not a point was defined.
    ''' The test compares the full runtime type name, so it matches only while the root namespace
    ''' and nesting read exactly as written.
    ''' </summary>
    Private Sub PointPointage(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
        Dim I As Integer
        Dim Pt As ModuleGéométrie.Point3D

        'Ancienne version mais avec les curseurs
        For I = 1 To Géométrie.Count
            If Géométrie.Item(I).GetType.ToString = "Vallevo.ModuleGéométrie+Point3D" Then Sauf.Add(I)
        Next
        ' On success the new point is appended and the selection is cleared before redrawing.
        If Defpoint(X, Y, Z, H, V) Then
            Géométrie.Add(New ModuleGéométrie.Point3D(X, Y, Z))
            EntitésSélectionnées = New Microsoft.VisualBasic.Collection
            Refresh()
            PetitPoucet()
        End If
        Sauf = New Microsoft.VisualBasic.Collection
    End Sub


#End Region

#Region "Menu Droit"


    ''' <summary>
    ''' On OK, the edited H and V together with the sheet depth give a position in the view plane.
    ''' Replace maps that position back to model coordinates through Dessin1.Matrice before it is
    ''' stored.
    ''' </summary>
    Private Sub PointCoordonnées(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
        With New EditeurHV
            .Aide("Point coordonnées numériques (2D)")
            .PositionHorizontale = H
            .PositionVerticale = V
            .Echelle = Dessin1.EchDessin
            .Matrice = Dessin1.Matrice
            .Profondeur = Dessin1.Profondeur
            If .ShowDialog = DialogResult.OK Then
                H = .PositionHorizontale
                V = .PositionVerticale
                Dim Position As ModuleGéométrie.Coordonnées = New ModuleGéométrie.Coordonnées(H, V, Dessin1.Profondeur)
                Position = ModuleGéométrie.Replace(Position, Dessin1.Matrice) ' Remettre en 3D
                Point1 = New ModuleGéométrie.Point3D(Position)
                Géométrie.Add(Point1)
                Point1 = Nothing
                PetitPoucet()
                Refresh()
            End If
            ' The dialog is disposed whether it was confirmed or cancelled.
            .Dispose()
        End With
    End Sub

    Private Sub PointMilieu() ' Milieu d'une droite
        Dim L As String = "Droite"
        ' The test on L below tells whether the pick found a line, so nothing is added when the
        ' cursor is elsewhere.
        Rep = ModuleGéométrie.Repère(L, Où, Près, Nothing, Dans)
        If L = "Droite" Then
            Droite1 = CType(Géométrie.Item(Rep), ModuleGéométrie.Droite)
            ' Assigning Nothing gives Point1 empty values before its fields are filled. Each
            ' coordinate is the mean of the two ends, for example ends (0,0,0) and (4,2,6) give
            ' (2,1,3).
            Point1 = Nothing
            Point1.Couleur = CouleurParDéfaut
            Point1.Visible = True
            Point1.X = (Droite1.Origine.X + Droite1.Extrémité.X) / 2
            Point1.Y = (Droite1.Origine.Y + Droite1.Extrémité.Y) / 2
            Point1.Z = (Droite1.Origine.Z + Droite1.Extrémité.Z) / 2
            Géométrie.Add(Point1)
            PetitPoucet()
            Refresh()
            Droite1 = New ModuleGéométrie.Droite(0, 1)
            Point1 = Nothing
        End If
    End Sub

    Private Sub PointCentre() ' Centre d'un objet
        Dim L As String = "Cercle Centre"
        Rep = ModuleGéométrie.Repère(L, Où, Près, Nothing, Dans)
        ' L starts as "Cercle Centre". A circle hit adds a copy of its Centre. A "Centre" hit
        ' creates the point at the location Où left by Repère.
        If L = "Cercle" Then
            Cercle1 = CType(Géométrie.Item(Rep), ModuleGéométrie.Cercle)
            Point1 = Cercle1.Centre
            Géométrie.Add(Point1)
            PetitPoucet()
            Refresh()
            Point1 = Nothing
        ElseIf L = "Centre" Then
            Point1 = New ModuleGéométrie.Point3D(Où)
            Géométrie.Add(Point1)
            PetitPoucet()
            Refresh()
            Point1 = Nothing
        End If
    End Sub

    Private Sub PointExtrémité() ' Extrémité d'une droite
        Dim L As String = "Origine Extrémité"
        Rep = ModuleGéométrie.Repère(L, Où, Près, Nothing, Dans)
        ' Either end of a line is accepted, and the point is placed at Où with the default colour.
        If L = "Origine" Or L = "Extrémité" Then
            Point1 = New ModuleGéométrie.Point3D(Où)
            Point1.Couleur = CouleurParDéfaut
            Point1.Visible = True
            Géométrie.Add(Point1)
            PetitPoucet()
            Refresh()
            Point1 = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Projection takes two picks in either order: a point and a line, circle, JaltaRio curve or
    ''' Bézier curve. Picks made on earlier calls are remembered through the Visible flags.
    ''' </summary>
    Private Sub PointProjeté() ' Projeté
        Dim L As String
        If Not Point1.Visible Then L = "Point"
        ' L lists only the kinds still missing. When L stays empty or unset, none of the cases
        ' below applies.
        If Not (Droite1.Visible Or Cercle1.Visible Or CourbeLT1.Visible Or Bézier1.Visible) Then L = L & "Droite Cercle Courbe JaltaRio Courbe de Bézier "
        Rep = ModuleGéométrie.Repère(L, Où, Près, Nothing, Dans)
        Select Case L
            Case "Point"
                Point1 = CType(Géométrie.Item(Rep), ModuleGéométrie.Point3D)
                Point1.Visible = True
                Voir(Point1)
            Case "Droite"
                Droite1 = CType(Géométrie.Item(Rep), ModuleGéométrie.Droite)
                Droite1.Visible = True
                ' A curve picked before the point is highlighted while the command waits. Once the
                ' point is known, the projection follows at once, so no highlight is needed.
                If Not Point1.Visible Then Voir(Droite1)
            Case "Cercle"
                Cercle1 = CType(Géométrie.Item(Rep), ModuleGéométrie.Cercle)
                Cercle1.Visible = True
                If Not Point1.Visible Then Voir(Cercle1)
            Case "Courbe JaltaRio"
                CourbeLT1 = CType(Géométrie.Item(Rep), ModuleGéométrie.CourbeLT)
                CourbeLT1.Visible = True
                If Not Point1.Visible Then Voir(CourbeLT1)
            Case "Courbe de Bézier"
                Bézier1 = CType(Géométrie.Item(Rep), ModuleGéométrie.Bézier)
                Bézier1.Visible = True
                If Not Point1.Visible Then Voir(Bézier1)
        End Select
        ' Without a point, the call ends here and the next click supplies the missing input.
        If Not Point1.Visible Then Exit Sub

        ' Each block below appends the projection and then clears its inputs, so the next call
        ' starts a fresh pair.
        If Droite1.Visible Then
            Point2 = New ModuleGéométrie.Point3D(ModuleGéométrie.ProjectPtDrt(Point1.Coor, Droite1))
            Géométrie.Add(Point2)
            PetitPoucet()
            Refresh()
            Point1 = Nothing
            Point2 = Nothing
            Droite1 = Nothing
        End If
        If Cercle1.Visible Then
            ' The circle's default member turns the point into a parameter on the circle, and
            ' PointAlpha turns that parameter back into the matching point of the circumference.
            Point2 = New ModuleGéométrie.Point3D(Cercle1.PointAlpha(Cercle1(Point1.Coor)))
            Géométrie.Add(Point2)
            PetitPoucet()
            Refresh()
            Point1 = Nothing
            Point2 = Nothing
            Cercle1 = Nothing
        End If
        If CourbeLT1.Visible Then
            Point2 = New ModuleGéométrie.Point3D(CourbeLT1.ProjPoint(Point1.Coor))
            Géométrie.Add(Point2)
            PetitPoucet()
            Refresh()
            Point1 = Nothing
            Point2 = Nothing
            CourbeLT1 = Nothing
        End If
        If Bézier1.Visible Then
            ' Upoint gives the curve parameter nearest the point, and PointU evaluates the Bézier
            ' curve at that parameter.
            Point2 = New ModuleGéométrie.Point3D(Bézier1.PointU(Bézier1.Upoint(Point1.Coor)))
            Géométrie.Add(Point2)
            PetitPoucet()
            Refresh()
            Point1 = Nothing
            Point2 = Nothing
            Bézier1 = Nothing
        End If

    End Sub

#End Region

#End Region

End Class
