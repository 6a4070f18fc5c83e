' Interactive handlers that change a circle's end angle or a line's end points, and that define
' and apply moves to picked entities. Each pick goes through Repère, which narrows the
' space-separated list of accepted kinds in M down to the kind found (or "Rien"), returns its
' index in Géométrie in Rep, and leaves in Où the position of a found origin, end or centre.
' Results pass between calls through form-level state such as Point1, Point2, Droite1, Plan1 and
' Déplacement1, and each handler sets Mode to a string naming the next step. The three
' Déplacement… routines register a transformation in Déplacements and set Mode to "Déplacer",
' after which Déplacer applies Déplacement1 through Transformer to the clicked entity.
Imports System.Math
Imports System.Drawing.Drawing2D
Imports Vallevo.ModuleGlobal

Partial Public Class QuatreVues
    Inherits System.Windows.Forms.Form

#Region " Code généré par le Concepteur Windows Form "

#End Region

#Region "Déclarations"
#End Region

    Private Sub EditerExtrémitéCercle()
        Dim M As String
        '*******************************************
        '*   EDITION D'UNE EXTREMITE DE CERCLE     *
        '*******************************************
        M = "Point Origine Extrémité Centre"
        Rep = Repère(M, Où, Près, , Dans)
        If M = "Point" Then
            Point1 = (Géométrie.Item(Rep)) ' OK si pas "Rien"
        Else
            If M = "Origine" Or M = "Extrémité" Or M = "Centre" Then
                Point1 = New Point3D(Où)
            ElseIf M = "Rien" Then
                ' An empty pick falls back to a point computed by IntDrtPln from DClick and the
                ' circle's plane, and is then handled as a picked point.
                Point1 = New Point3D(IntDrtPln(DClick, Cercle1.Plan))
                M = "Point"
            End If
        End If
        If M = "Point" Or M = "Origine" Or M = "Extrémité" Or M = "Centre" Then
            ' This routine assigns only Alpha1: AlphaPoint turns the picked coordinates into an
            ' angle on Cercle1, so Alpha0, the radius and the centre stay as they were.
            Cercle1.Alpha1 = Cercle1.AlphaPoint(Point1.Coor)
            Cercle1.Valider(36)
            ' The selection is emptied before Voir redraws the edited circle, and Mode returns to
            ' circle editing so the next pick selects another element.
            EntitésSélectionnées = New Collection
            Voir(Cercle1)
            Mode = "Editer Cercle"
            AfficheInfoBulle("Sélectionner un élément du cercle à modifier" & vbCr & "Shift = valeurs numériques")
            HelpProvider1.SetHelpKeyword(Me, "Editer cercle")
        End If
    End Sub
    Private Sub EditerDroite()
        Dim D As Double, X As Double
        '*******************************************
        '*   EDITION SOMMAIRE D'UNE DROITE         *
        '*             AU CLIC DROIT               *
        '*******************************************
        D = DistDD(Droite1, DClick, True, Où) 'où= projection du clic sur la droite
        ' Upoint gives the position of the projected click along the line, and the thresholds
        ' split it in three: a click projected at 0.1 edits the origin, at 0.85 the end, and at
        ' 0.5 the length.
        X = Droite1.Upoint(Où) 'position relative
        If X < 0.3 Then
            TypEdit = 0 ' edit origine
        ElseIf X > 0.7 Then
            TypEdit = 1 ' edit extrémité
        Else
            TypEdit = 10 'edit longeur
        End If
        ' Shift opens a numeric dialog at once and is cleared so the next click is not also
        ' treated as numeric; without Shift only Mode is set and the edit goes on in a later
        ' event.
        If Shift Then
            Shift = False
            Dim ED As New EditeurPoint
            If TypEdit = 0 Then
                ED.Text = "Origine"
                ED.ValX = Droite1.Pt0.X
                ED.valY = Droite1.Pt0.Y
                ED.valZ = Droite1.Pt0.Z
                ED.Aide("Modifier origine (droite 3D)")
                ' Cancelling the dialog leaves Pt0 unchanged; the same holds for Pt1 below.
                If ED.ShowDialog = DialogResult.OK Then Droite1.Pt0 = New Coordonnées(ED.ValX, ED.valY, ED.valZ)
            ElseIf TypEdit = 1 Then
                ED.Text = "Extrémité"
                ED.ValX = Droite1.Pt1.X
                ED.valY = Droite1.Pt1.Y
                ED.valZ = Droite1.Pt1.Z
                ED.Aide("Modifier extrémité (droite 3D)")
                If ED.ShowDialog = DialogResult.OK Then Droite1.Pt1 = New Coordonnées(ED.ValX, ED.valY, ED.valZ)
            Else
                ' Length edits go through the menu command rather than the point dialog, so ED is
                ' created but never shown in this branch.
                MnuModifDroiteLongueur.PerformClick()
            End If
            EntitésSélectionnées = New Collection
            Voir(Droite1)
            ED.Dispose()
        Else
            Mode = "Editer Droite Down"
        End If

    End Sub

    Private Sub EditerOrigineDroite(ByVal Vue As Vue, ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
        Dim M As String
        '********************************************************
        '*   EDITION DE L'ORIGINE D'UNE DROITE                  *
        '********************************************************
        M = "Point Origine Extrémité Centre"
        ' A Nothing Vue means the point is already in Point1, which is used as it stands.
        If Vue Is Nothing Then
            M = "Point"
        Else
            Rep = Repère(M, Où, Près, , Dans)
            If M = "Point" Then
                Point1 = CType(Géométrie.Item(Rep), Point3D)  ' OK si pas "Rien"
            ElseIf M = "Origine" Or M = "Extrémité" Or M = "Centre" Then
                Point1 = New Point3D(Où)
            ElseIf M = "Rien" Then
                ' When nothing is hit, PointageOK decides whether the click gives a usable point;
                ' the code below then reads that point from Point1.
                If PointageOK(Vue, X, Y, Z) Then M = "Point"
            End If

        End If
        If M = "Point" Or M = "Origine" Or M = "Extrémité" Or M = "Centre" Then

            Droite1.Pt0 = Point1.Coor
            ' u0 is reset to 0 together with the new origin, as EditerExtrémitéDroite resets u1 to
            ' 1 together with the new end.
            Droite1.u0 = 0
            EntitésSélectionnées = New Collection
            Voir(Droite1)
            Mode = "Editer Droite"
            AfficheInfoBulle("Sélectionner un élément de la droite à modifier" & vbCr & "Shift = valeurs numériques")
            HelpProvider1.SetHelpKeyword(Me, "Editer droite")
        End If
    End Sub
    Private Sub EditerExtrémitéDroite(ByVal Vue As Vue, ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
        Dim M As String
        '********************************************************
        '*   EDITION DE L'EXTREMITE OPPOSEE D'UNE DROITE        *
        '********************************************************
        M = "Point Origine Extrémité Centre"
        If Vue Is Nothing Then
            M = "Point"
        Else
            Rep = Repère(M, Où, Près, , Dans)
            If M = "Point" Then
                Point1 = CType(Géométrie.Item(Rep), Point3D) ' OK si pas "Rien"
            ElseIf M = "Origine" Or M = "Extrémité" Or M = "Centre" Then
                Point1 = New Point3D(Où)
            ElseIf M = "Rien" Then
                If PointageOK(Vue, X, Y, Z) Then M = "Point"
            End If
        End If
        If M = "Point" Or M = "Origine" Or M = "Extrémité" Or M = "Centre" Then

            ' Same flow as EditerOrigineDroite, but the picked point becomes Pt1.
            Droite1.Pt1 = Point1.Coor
            Droite1.u1 = 1
            EntitésSélectionnées = New Collection
            Voir(Droite1)
            Mode = "Editer Droite"
            AfficheInfoBulle("Sélectionner un élément de la droite à modifier" & vbCr & "Shift = valeurs numériques")
            HelpProvider1.SetHelpKeyword(Me, "Editer droite")
        End If
    End Sub
    Private Sub Déplacer()
        Dim Ent As Object
        '********************************************************
        '*   DEPLACEMENT TELLEMENT SIMPLE QU'ON A OUBLIE ???!   *
        '********************************************************
        Dim Exécuter As String = Entités
        Rep = Repère(Exécuter, Où, Près, , Dans)
        If Exécuter = "Rien" Then Exit Sub
        Ent = Géométrie.Item(Rep)
        ' Transformer may replace Ent with a new object, so Ent, not the old item, is what gets
        ' stored.
        Transformer(Ent, Déplacement1)
        ' With Copie the transformed entity is appended as a new item at the end of Géométrie.
        If Copie Then
            Géométrie.Add(Ent)
        Else
            ' Otherwise the item is removed and reinserted at its old index so it keeps its
            ' position; Add cannot insert before Count+1, so when Rep was last (Rep 5 in a 5-item
            ' collection, 4 left after Remove) the entity is appended instead.
            Géométrie.Remove(Rep)
            If Rep > Géométrie.Count Then
                Géométrie.Add(Ent)
            Else
                Géométrie.Add(Ent, , Rep)
            End If
        End If
        PetitPoucet()
        Refresh()
    End Sub
    Private Sub Transformer(ByRef Entité As Object, ByVal Transformation As ModuleGéométrie.Déplacement)
        '**************************************************************
        '*   DEPLACEMENT D'UNE ENTITEE SELON UNE TRANSFORMATION       *
        '**************************************************************
        Dim Nom As String
        ' The runtime type name selects the case; Entité is a late-bound Object, so Rayon, Alpha0,
        ' Alpha1, Centre and Vecteur are resolved at run time.
        Nom = Entité.GetType.ToString
        If Nom = "Vallevo.ModuleGéométrie+Cercle" And Transformation.Typ = "Homothétie" Then
            ' cas particulier: cercle frappé par une homothétie
            ' (le cercle est le seul objet 3D qui ne soit pas homothécable)
            Entité.Rayon *= Transformation.Matrice(0, 0)
            ' A negative ratio gives a negative radius; it is made positive and both angles turn
            ' by PI, e.g. ratio -2 on radius 3 gives -6, stored as 6 with Alpha0 and Alpha1 each
            ' increased by PI.
            If Entité.Rayon < 0 Then Entité.Rayon = -Entité.Rayon : Entité.Alpha0 += PI : Entité.Alpha1 += PI
            Dim C As Coordonnées
            ' The centre is moved with the full matrix and vector and written to Vecteur before
            ' Valider is called.
            C = Déplace(Entité.Centre.Coor, Transformation.Matrice, Transformation.Vecteur)
            Entité.Vecteur = New Vecteur(C.X, C.Y, C.Z)
            Entité.Valider()
        Else
            'dans les autres cas pas de problème
            Entité = Monter(Entité, Transformation.Matrice, Transformation.Vecteur)
        End If
    End Sub

    Private Sub DéplacementTranslation(ByVal Vue As Vue, ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
        Dim M As String
        '***********************************************************
        '*  DEFINITION D'UN DEPLACEMENT DE GLISSEMENT              *
        '***********************************************************
        M = ""
        ' Two calls build one translation: the first picked point is kept in Point2 and the second
        ' closes the vector.
        If Vue Is Nothing Then
            M = "Point"
        Else
            M = "Point Origine Extrémité Centre"
            Rep = Repère(M, Où, Près, Sauf, Dans)
            If M = "Origine" Or M = "Extrémité" Or M = "Centre" Then
                Point1 = New Point3D(Où)
            ElseIf M = "Point" Then
                Point1 = CType(Géométrie.Item(Rep), Point3D)
                Point1.Visible = True
                ' The picked point's index goes into Sauf, which is passed to the next Repère
                ' call.
                Sauf.Add(Rep)
            ElseIf M = "Rien" Then
                If PointageOK(Vue, X, Y, Z) Then M = "Point"
            End If
        End If
        If M = "Point" Or M = "Origine" Or M = "Extrémité" Or M = "Centre" Then
            EffaceRappel()
            Voir(Point1)
            ' An invisible Point2 means no start point yet, so a copy of Point1 becomes the start.
            If (Point2.Visible = False) Then
                Point2 = New Point3D(Point1.Coor)
            Else
                Droite1 = New Droite(0, 1)
                Droite1.Pt0 = Point2.Coor
                Droite1.Pt1 = Point1.Coor
                Voir(Droite1)
                Déplacement1 = New Déplacement(1, New Coordonnées(0, 0, 0))
                ' The vector runs from the first pick to the second, e.g. Point2 (1,2,0) then
                ' Point1 (4,6,0) give (3,4,0).
                Déplacement1.Vecteur.X = (Point1.X - Point2.X)
                Déplacement1.Vecteur.Y = (Point1.Y - Point2.Y)
                Déplacement1.Vecteur.Z = (Point1.Z - Point2.Z)
                ' Point1, Point2, Droite1 and Sauf are reset so a later definition starts again
                ' from its first click.
                Point1 = Nothing
                Point2 = Nothing
                Droite1 = New Droite(0, 1)
                Sauf = New Collection
                ' Names are numbered from Déplacements.Count + 1, so the first move registered is
                ' N°1.
                Déplacement1.Nom = "Déplacement N°" & CStr(Déplacements.Count + 1) & " (Translation)"
                Déplacement1.Typ = "Translation"
                Déplacements.Add(Déplacement1)
                AfficheInfoBulle("Sélectionner l'élément à déplacer" & vbCr & Déplacement1.Nom)
                Sauf = New Collection
                Mode = "Déplacer"
            End If
        End If
    End Sub
    Private Sub DéplacementRotation()
        Dim Mes As New EditeurAngle
        '***********************************************
        '*   DEFINITION D'UNE ROTATION AUTOUR D'UN AXE *
        '***********************************************
        Dim M As String
        ' Besides a picked line, each coordinate axis is accepted and becomes a segment from -1000
        ' to 1000 along that axis through the origin.
        M = "Droite AxeX AxeY AxeZ"
        Rep = Repère(M, Où, Près, , Dans)
        If M = "AxeX" Then
            Droite1 = New Droite(0, 1)
            Droite1.Pt0 = New Coordonnées(-1000, 0, 0)
            Droite1.Pt1 = New Coordonnées(1000, 0, 0)
        End If
        If M = "AxeY" Then
            Droite1 = New Droite(0, 1)
            Droite1.Pt0 = New Coordonnées(0, -1000, 0)
            Droite1.Pt1 = New Coordonnées(0, 1000, 0)
        End If
        If M = "AxeZ" Then
            Droite1 = New Droite(0, 1)
            Droite1.Pt0 = New Coordonnées(0, 0, -1000)
            Droite1.Pt1 = New Coordonnées(0, 0, 1000)
        End If
        If M = "Droite" Then
            Droite1 = (Géométrie.Item(Rep))
        End If

        If M = "Droite" Or M = "AxeX" Or M = "AxeY" Or M = "AxeZ" Then
            Voir(Droite1)
            Mes.Text = "ANGLE"
            ' The dialog opens with the last angle used, and Angle1 keeps the new value for the
            ' next rotation.
            Mes.Nombre = Angle1
            ' Cancelling clears the selection and Droite1 and returns without registering a move
            ' or changing Mode.
            If Mes.ShowDialog <> DialogResult.OK Then
                EntitésSélectionnées = New Collection
                Refresh()
                Droite1 = New Droite(0, 1)
                Mes.Dispose()
                Exit Sub
            End If
            Angle1 = Mes.Nombre
            Déplacement1 = New Déplacement(Droite1, Angle1)
            Déplacement1.Nom = "Déplacement N°" & CStr(Déplacements.Count + 1) & " (Rotation)"
            Déplacement1.Typ = "Rotation"
            Déplacements.Add(Déplacement1)
            AfficheInfoBulle("Sélectionner l'élément à déplacer" & vbCr & Déplacement1.Nom)
            Refresh()
            Mode = "Déplacer"
            Droite1 = New Droite(0, 1)
        End If
        ' Reached too when the pick matched none of the accepted kinds, so the dialog is disposed
        ' in every path.
        Mes.Dispose()
    End Sub
    Private Sub DéplacementSymétrie()
        '*****************************************************
        '*   DEFINITION D'UNE ROTATION SUR UN PLAN DE SYMETRIE*
        '*****************************************************
        Dim M As String
        M = "Plan AxeX AxeY AxeZ"
        Rep = Repère(M, Où, Près, , Dans)
        ' A picked plane is used directly; an axis choice gives a plane through the origin built
        ' from the unit vector of that axis.
        If M = "Plan" Then
            Plan1 = (Géométrie.Item(Rep))
            Voir(Plan1)
        ElseIf M = "AxeX" Then
            Plan1 = New Plan(New Coordonnées(0, 0, 0), New Vecteur(1, 0, 0))
        ElseIf M = "AxeY" Then
            Plan1 = New Plan(New Coordonnées(0, 0, 0), New Vecteur(0, 1, 0))
        ElseIf M = "AxeZ" Then
            Plan1 = New Plan(New Coordonnées(0, 0, 0), New Vecteur(0, 0, 1))
        End If
        ' Only an empty pick ends here; a picked plane or an axis goes on to register the
        ' symmetry.
        If M = "Rien" Then Exit Sub
        Déplacement1 = New Déplacement(Plan1)
        Déplacement1.Nom = "Déplacement N°" & CStr(Déplacements.Count + 1) & " (Symétrie)"
        Déplacement1.Typ = "Symétrie"
        Déplacements.Add(Déplacement1)
        AfficheInfoBulle("Sélectionner l'élément à déplacer" & vbCr & Déplacement1.Nom)
        Voir(Plan1)
        Mode = "Déplacer"
        ' Plan1 is released once the move is registered and shown.
        Plan1 = Nothing
    End Sub


End Class
