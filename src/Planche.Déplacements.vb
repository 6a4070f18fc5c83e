' Builds, records and applies geometric moves on the 2D drawing form. Menu handlers set Mode, a
' tooltip and a help keyword. The Déplacement… methods then take a picked point or line, build a
' Déplacement (rotation, reflection, homothety, or the inverse of the current one), store it in
' Déplacement1, append it to Déplacements and switch Mode to "Déplacer". Transformer applies one
' Déplacement to one entity, choosing its path from the runtime type name. Zone edges and symbol
' anchors are unwrapped with Dessin1.Matrice, moved, and rewrapped with it. Copie, Angle1 and the
' static ratio keep their values from one call to the next.
Imports System.Drawing.Drawing2D
Imports System.math

Partial Public Class Planche

#Region " Code généré par le Concepteur Windows Form "

    Inherits System.Windows.Forms.Form

#End Region

#Region " Dimensions paramétrables "


#End Region

#Region " Variables privées "

#End Region

#Region " Méthodes privées "

#Region " Déplacements "
    ''' <summary>
    ''' Entité is ByRef because the Monter branches put a new object in its place instead of editing
    ''' it, and callers see that replacement. Cases match on full nested type name strings, so a
    ''' type whose name does not match falls to Case Else.
    ''' </summary>
    Private Sub Transformer(ByRef Entité As Object, ByVal Transformation As Déplacement)
        Select Case Entité.GetType.ToString
            Case "Vallevo.ModuleGéométrie+Cercle"
                ' For a homothety, only Matrice(0,0) is read as the ratio. The centre still goes
                ' through the full matrix and vector, and Valider runs after Vecteur is set. Any
                ' other move of a circle goes whole through Monter.
                If Transformation.Typ = "Homothétie" Then ' Modifié 3.6.0.5
                    Entité.Rayon = Entité.Rayon * Transformation.Matrice(0, 0)
                    ' A negative ratio turns the circle half a turn: the radius is kept positive and
                    ' both angles gain π, so an arc keeps its place.
                    If Entité.Rayon < 0 Then Entité.Rayon = -Entité.Rayon : Entité.Alpha0 += PI : Entité.Alpha1 += PI
                    Dim CentreT As Coordonnées = Déplace(Entité.Centre.Coor, Transformation.Matrice, Transformation.Vecteur)
                    Entité.Vecteur = New Vecteur(CentreT.X, CentreT.Y, CentreT.Z)
                    Entité.Valider()
                Else
                    Entité = Monter(Entité, Transformation.Matrice, Transformation.Vecteur)
                End If
            Case "Vallevo.ModuleGéométrie+Zone"
                ' Each contour edge takes three steps: Démonter with the view matrix, Monter with
                ' the move, then Monter with the view matrix again. The results fill a new
                ' Collection that replaces Contour, so the zone's old edge objects are not kept.
                Dim Contour As New Microsoft.VisualBasic.Collection
                For Each ArrêtF As Object In Entité.Contour
                    Dim Arrêt As Object = Démonter(ArrêtF, Dessin1.Matrice)
                    Arrêt = Monter(Arrêt, Transformation.Matrice, Transformation.Vecteur)    ' Modifié 3.6.0.5
                    Contour.Add(Monter(Arrêt, Dessin1.Matrice))
                Next
                Entité.Contour = Contour
            Case "Vallevo.ModuleGéométrie+Symbole"   ' Modifié  4.1.0.0
                Dim Sym As ModuleGéométrie.Symbole = CType(Entité, ModuleGéométrie.Symbole)
                ' The position makes the same round trip on coordinates: Replace with
                ' Dessin1.Matrice, Déplace with the move, then Déplace with Dessin1.Matrice.
                Dim PointT As New Coordonnées(Sym.Position.X, Sym.Position.Y, Sym.Position.Z)
                PointT = Replace(PointT, Dessin1.Matrice)
                PointT = Déplace(PointT, Transformation.Matrice, Transformation.Vecteur)
                PointT = Déplace(PointT, Dessin1.Matrice)
                Entité.Position = New Vecteur(PointT.X, PointT.Y, PointT.Z)
                'Protéger le support principal
                If Sym.LienPrincipal(1) And (Sym.LienPrincipal.Count > 2) Then
                    ' The items are copied into a fresh Collection, which is edited and then
                    ' assigned back to the symbol.
                    Dim LienP As New Collection
                    For Each obj As Object In Sym.LienPrincipal
                        LienP.Add(obj)
                    Next
                    Dim support As Droite = CType(LienP(3), Droite)
                    support = Démonter(support, Dessin1.Matrice)
                    support = Monter(support, Transformation.Matrice, Transformation.Vecteur)    ' Modifié 3.6.0.5
                    support = Monter(support, Dessin1.Matrice)
                    ' Removing item 3 and adding with a Before index of 3 puts the moved support
                    ' back in its slot, keeping the order of the other items.
                    LienP.Remove(3)
                    LienP.Add(support, , 3)
                    PointT = LienP(4)
                    PointT = Replace(PointT, Dessin1.Matrice)
                    PointT = Déplace(PointT, Transformation.Matrice, Transformation.Vecteur)    ' Modifié 3.6.0.5
                    PointT = Déplace(PointT, Dessin1.Matrice)
                    LienP.Remove(4)
                    LienP.Add(PointT, , 4)
                    Entité.LienPrincipal = LienP
                End If
                'Protéger le support Réferent uniquement pour les textes et courbes MiCo
                If Sym.LienRéférent(1) And (Sym.LienRéférent.Count > 2) Then
                    Dim LienP As New Collection
                    For Each obj As Object In Sym.LienRéférent
                        LienP.Add(obj)
                    Next
                    Dim support As Droite = CType(LienP(3), Droite)
                    support = Démonter(support, Dessin1.Matrice)
                    support = Monter(support, Transformation.Matrice, Transformation.Vecteur)   ' Modifié 3.6.0.5
                    support = Monter(support, Dessin1.Matrice)
                    LienP.Remove(3)
                    LienP.Add(support, , 3)
                    PointT = LienP(4)
                    PointT = Replace(PointT, Dessin1.Matrice)
                    PointT = Déplace(PointT, Transformation.Matrice, Transformation.Vecteur) ' Modifié 3.6.0.5
                    PointT = Déplace(PointT, Dessin1.Matrice)
                    LienP.Remove(4)
                    LienP.Add(PointT, , 4)
                    Entité.LienRéférent = LienP
                End If
            ' Every other type goes whole through Monter with the move's matrix and vector. That
            ' includes lines, points and curves.
            Case Else
                Entité = Monter(Entité, Transformation.Matrice, Transformation.Vecteur)    ' Modifié 3.6.0.5
        End Select
    End Sub

#Region "Déplacements"
    Private Sub MnuDéplacementCopie_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDéplacementCopie.Click
        ' Copie flips on each click. Mode becomes "Déplacer" only when a Déplacement already
        ' exists; otherwise it is cleared, so no pick can apply a move that does not exist.
        Copie = Not (Copie)
        If Copie Then
            AfficheInfoBulle(Déplacement1.Nom & " avec copie")
        Else
            AfficheInfoBulle(Déplacement1.Nom & " sans copie")
        End If
        If Déplacements.Count > 0 Then
            Mode = "Déplacer"
        Else
            Mode = ""
        End If
        HelpProvider1.SetHelpKeyword(Me, "Avec ou sans copie (dessin 2D)")
    End Sub
    Private Sub MnuDéplacementInverse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDéplacementInverse.Click
        Mode = "Déplacer"
        HelpProvider1.SetHelpKeyword(Me, "Inverse (dessin 2D)")
        DéplacementInverse()
        If Copie Then
            AfficheInfoBulle("Sélectionner l'élément pour " & Déplacement1.Typ & " avec copie")
        Else
            AfficheInfoBulle("Sélectionner l'élément pour " & Déplacement1.Typ & " sans copie")
        End If
    End Sub
    ''' <summary>
    ''' Appends the inverse of Déplacement1 as a new entry and leaves earlier entries in place. Typ
    ''' is read first and written back at the end, so the inverse keeps the kind of the move it
    ''' undoes.
    ''' </summary>
    Private Sub DéplacementInverse()
        Dim Symbole As String = Déplacement1.Typ
        If Déplacement1.Typ = "Homothétie" Then '   Modifié 3.6.0.5
            Dim ValeurH As Double = Déplacement1.Matrice(0, 0)
            Dim VecteurH As Vecteur = Déplacement1.Vecteur
            ' Undoing the homothety divides the stored translation by -k, where k is the ratio.
            ' For k = 2, V becomes -0.5·V and the new ratio is 0.5. A ratio of 0 has no inverse.
            If ValeurH = 0 Then
                MsgBox("Pas d'inverse possible", 64, "Déplacement")
                Return
            End If
            VecteurH.X = -VecteurH.X / ValeurH
            VecteurH.Y = -VecteurH.Y / ValeurH
            VecteurH.Z = -VecteurH.Z / ValeurH
            Déplacement1 = New Déplacement(1 / ValeurH, New Coordonnées(0, 0, 0))
            Déplacement1.Vecteur = VecteurH
        ElseIf Déplacement1.Typ = "Symétrie" Then '   Modifié 3.6.0.5
            MsgBox("Pas d'inverse possible", 64, "Déplacement")
            Return
        Else
            ' For x' = M·x + V the inverse is x = M⁻¹·x' − M⁻¹·V. The matrix is inverted, the
            ' vector is mapped through M⁻¹ with a zero translation, and the result is negated.
            ' Example: M = identity and V = (5,0,0) give V = (−5,0,0).
            Dim Inverse(2, 2) As Double
            ModuleGéométrie.Inverse(Déplacement1.Matrice, Inverse)
            Dim OptiVecteur As New Coordonnées(Déplacement1.Vecteur.X, Déplacement1.Vecteur.Y, Déplacement1.Vecteur.Z)
            OptiVecteur = Déplace(OptiVecteur, Inverse, New Vecteur(0, 0, 0))
            Déplacement1 = New Déplacement(1, New Coordonnées(0, 0, 0))
            Déplacement1.Matrice = Inverse
            Déplacement1.Vecteur = New Vecteur(-OptiVecteur.X, -OptiVecteur.Y, -OptiVecteur.Z)
        End If
        ' The number is Count+1 taken before the Add, so it matches the new entry's 1-based
        ' position in Déplacements.
        Déplacement1.Nom = "Déplacement N°" & CStr(Déplacements.Count + 1) & " (" & Symbole & " Inverse)"
        Déplacement1.Typ = Symbole
        Déplacements.Add(Déplacement1)
        Me.Refresh()
    End Sub
    Private Sub MnuDéplacementRotation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDéplacementRotation.Click
        Mode = "Déplacement Rotation"
        AfficheInfoBulle("ROTATION: centre & angle")
        HelpProvider1.SetHelpKeyword(Me, "Rotation (dessin 2D)")
        Me.ContextMenu = Nothing
    End Sub
    ''' <summary>
    ''' sRep goes into Repère as a list of accepted kinds and is then compared with single kinds, so
    ''' Repère writes back the kind it found. "Rien" falls back to Defpoint with the click
    ''' coordinates.
    ''' </summary>
    Private Sub DéplacementRotation(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
        Dim Point3 As Point3D
        Dim sRep As String = "Point Origine Extrémité Centre"
        Rep = ModuleGéométrie.Repère(sRep, Où, Près, sauf, Dans)
        If sRep = "Origine" Or sRep = "Extrémité" Or sRep = "Centre" Then
            Point3 = New Point3D(Où)
            Point3.Visible = True
        ElseIf sRep = "Point" Then
            Point3 = CType(Géométrie.Item(Rep), Point3D)
            Point3.Visible = True
        ElseIf sRep = "Rien" Then
            If Defpoint(X, Y, Z, H, V) Then
                Point3 = New Point3D(X, Y, Z)
                Point3.Visible = True
            End If
        End If
        ' Visible is the signal that a centre was found; without one, nothing is recorded.
        If Point3.Visible Then
            Voir(Point3)
            ' The centre is taken into the view frame. A line through it along that frame's third
            ' axis, from −1000000 to 1000000, is built and then Démonter'd back. The rotation
            ' therefore turns about the axis through the centre that is perpendicular to the
            ' drawing.
            Point3.Coor = Déplace(Point3.Coor, Dessin1.Matrice)
            Dim Support As New Droite(0, 1)
            Support.Pt0 = New Coordonnées(Point3.X, Point3.Y, -1000000)
            Support.Pt1 = New Coordonnées(Point3.X, Point3.Y, 1000000)
            Support = Démonter(Support, Dessin1.Matrice)
            Dim Editeur1 As New EditeurAngle
            Editeur1.Text = "ANGLE"
            ' Angle1 survives between calls, so the dialog opens on the last angle. Cancel clears
            ' the selection and Droite1 and records no move.
            Editeur1.Nombre = Angle1
            If Editeur1.ShowDialog = DialogResult.OK Then
                Angle1 = Editeur1.Nombre
            Else
                EntitésSélectionnées = New Microsoft.VisualBasic.Collection
                Me.Refresh()
                Droite1 = New Droite(0, 1)
                Editeur1.Dispose()
                Exit Sub
            End If
            Déplacement1 = New Déplacement(Support, Angle1)
            Déplacement1.Nom = "Déplacement N°" & CStr(Déplacements.Count + 1) & " (Rotation)"
            Déplacement1.Typ = "Rotation"
            Déplacements.Add(Déplacement1)
            AfficheInfoBulle("Sélectionner l'élément à tourner")
            Me.ContextMenu = MenuSélectionner
            Me.Refresh()
            Mode = "Déplacer"
            Droite1 = New Droite(0, 1)
            Editeur1.Dispose()
        End If
    End Sub
    Private Sub MnuDéplacementSymétrie_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDéplacementSymétrie.Click
        Mode = "Déplacement Symétrie"
        AfficheInfoBulle("SYMETRIE: Sélectionner une droite")
        HelpProvider1.SetHelpKeyword(Me, "Symétrie (dessin 2D)")
        Me.ContextMenu = Nothing
    End Sub
    Private Sub DéplacementSymétrie()
        Dim sRep As String = "Droite"
        Rep = Repère(sRep, Où, Près, Nothing, Dans)
        If sRep = "Droite" Then
            Dim Support As Droite = CType(Géométrie.Item(Rep), Droite)
            ' Normal is Pt0 shifted by the third column of Dessin1.Matrice, so the plane holds the
            ' picked line and that direction. Example: with an identity matrix and a line along X
            ' through the origin, Normal is (0,0,1), the plane is XZ, and reflection flips Y.
            Dim Normal As New Coordonnées(Support.Pt0.X + Dessin1.Matrice(0, 2), _
                                            Support.Pt0.Y + Dessin1.Matrice(1, 2), _
                                            Support.Pt0.Z + Dessin1.Matrice(2, 2))
            Dim Plan1 As New Plan(Support.Pt0, Support.Pt1, Normal)
            Déplacement1 = New Déplacement(Plan1)
            Déplacement1.Nom = "Déplacement N°" & CStr(Déplacements.Count + 1) & " (Symétrie)"
            Déplacement1.Typ = "Symétrie"
            Déplacements.Add(Déplacement1)
            AfficheInfoBulle("Sélectionner l'élément à déplacer" & Chr(13) & Déplacement1.Nom)
            Voir(Support)
            Mode = "Déplacer"
            Me.ContextMenu = MenuSélectionner
        End If
    End Sub
    Private Sub MnuDéplacementHomothétie_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDéplacementHomothétie.Click
        Mode = "Déplacement Homothétie"
        AfficheInfoBulle("HOMOTHETIE: définir le centre et" & Chr(13) & "le rapport homothétique")
        HelpProvider1.SetHelpKeyword(Me, "Homothétie (dessin 2D)")
        Me.ContextMenu = Nothing
    End Sub
    Private Sub DéplacementHomothétie(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
        ' R is Static and starts at 1, so the ratio dialog reopens on the last value. Visual Basic
        ' ignores case, so r below is this same variable.
        Static R As Double = 1
        Dim sRep As String = ""
        sRep = "Point Origine Extrémité Centre"
        Rep = ModuleGéométrie.Repère(sRep, Où, Près, sauf, Dans)
        If sRep = "Origine" Or sRep = "Extrémité" Or sRep = "Centre" Then
            Point1 = New Point3D(Où)
        ElseIf sRep = "Point" Then
            Point1 = CType(Géométrie.Item(Rep), Point3D)
            Point1.Visible = True
            ' The picked point's key goes into sauf, the collection Repère receives alongside the
            ' accepted kinds.
            sauf.Add(Rep)
        ElseIf sRep = "Rien" Then
            If Defpoint(X, Y, Z, H, V) Then
                Point1 = New Point3D(X, Y, Z)
                ' Setting sRep to "Point" lets a typed point pass the check below. If Defpoint
                ' fails, sRep stays "Rien" and the call does nothing.
                sRep = "Point"
            End If
        End If
        If sRep = "Point" Or sRep = "Origine" Or sRep = "Extrémité" Or sRep = "Centre" Then
            EntitésSélectionnées = New Microsoft.VisualBasic.Collection
            Voir(Point1)
            Dim Editeur1 As New EditeurValeur
            Editeur1.Text = "RAPPORT"
            Editeur1.Nombre = r
            If Editeur1.ShowDialog = DialogResult.OK Then
                r = Editeur1.Nombre
                Déplacement1 = New Déplacement(r, Point1.Coor)
                Déplacement1.Nom = "Déplacement N°" & CStr(Déplacements.Count + 1) & " (Homothétie)"
                Déplacement1.Typ = "Homothétie"
                Déplacements.Add(Déplacement1)
                AfficheInfoBulle("Sélectionner l'élément à transformer" & Chr(13) & Déplacement1.Nom)
                EntitésSélectionnées = New Microsoft.VisualBasic.Collection
                Me.Refresh()
                Mode = "Déplacer"
                Me.ContextMenu = MenuSélectionner
                ' Point1 is set to Nothing on both OK and Cancel, so the next call starts without
                ' a centre.
                Point1 = Nothing
            Else
                Point1 = Nothing
                EntitésSélectionnées = New Microsoft.VisualBasic.Collection
                Me.Refresh()
            End If
            Editeur1.Dispose()
        End If
    End Sub
#End Region
#End Region

#Region " Edition "
    ''' <summary>
    ''' Entités lists the kinds accepted in "Editer" mode as one space-separated string. Multi-word
    ''' kinds such as Courbe de Bézier appear as several words.
    ''' </summary>
    Private Sub MnuModifierEditer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuModifierEditer.Click
        Mode = "Editer"
        HelpProvider1.SetHelpKeyword(Me, "Editer un élément graphique en 2D")
        AfficheInfoBulle("EDITER: Sélectionner" & Chr(13) & "Une roite, un cercle, une courbe," & Chr(13) & "une cote, un texte, une zone ou" & Chr(13) & "un symbole")
        Me.ContextMenu = MenuSélectionner
        Entités = "Point Droite Courbe de Bézier Courbe JaltaRio Cercle Cote Texte Zone Symbole"
    End Sub

#End Region
#End Region
End Class
