' Handles the point-construction clicks on the form. Each routine passes the accepted element
' kinds to Repère in Choix, then reads back from Choix the kind that was hit, and from Rep its key
' in Géométrie. New points or curves are appended to Géométrie, followed by PetitPoucet and a
' Refresh. Operations that need two elements span several clicks: Plan1, Droite1, Cercle1,
' CourbeLT1, Bézier1 and the surface fields keep their selection between clicks through their
' Visible flag, and are reset or set to Nothing once the result is added. Point1 and Point2 are
' shared scratch points, replaced by fresh Point3D objects after each use.
Option Strict Off
Option Explicit On
Partial Public Class QuatreVues
    Inherits System.Windows.Forms.Form
    '==========================================================================================
    '==========================ENTRÉE DANS UNE MÉTHODE=========================================
    '==========================================================================================
    '==========================CLIC POINT et Centre DE DE CERCLES==============================
    '==========================================================================================
    Private Sub PointCentre()
        ' Repère receives the single accepted kind "Cercle"; the code acts only if Choix comes
        ' back as "Cercle" or "Centre", so any other result leaves the geometry unchanged.
        Dim Choix As String = "Cercle"
        Rep = Repère(Choix, Où, Près, Nothing, Dans)
        If Choix = "Cercle" Then
            ' A circle hit adds a point at that circle's stored centre, whatever the exact click
            ' position on the circle.
            Cercle1 = Géométrie.Item(Rep)
            Point1 = Cercle1.Centre
            Géométrie.Add(Point1)
            PetitPoucet()
            Me.Refresh()
            ' Point1 is replaced rather than modified, so the object just added to Géométrie is
            ' not changed by later clicks.
            Point1 = New Point3D()
        ElseIf Choix = "Centre" Then
            ' A "Centre" hit builds the point from the clicked position Où instead of from a
            ' circle.
            Point1 = New Point3D(Où)
            Géométrie.Add(Point1)
            PetitPoucet()
            Me.Refresh()
            Point1 = New Point3D()
        End If
    End Sub
    '==========================CLIC POINT ORIGINE OU EXTRÉMITÉ DE DROITE=======================
    '==========================================================================================
    Private Sub PointExtrémité()
        Dim Choix As String = "Origine Extrémité"
        Rep = Repère(Choix, Où, Près, Nothing, Dans)
        ' Only an origin or extremity hit counts; the point is given the default colour and
        ' Visible so it is drawn like a user-created point.
        If Choix = "Origine" Or Choix = "Extrémité" Then
            Point1 = New Point3D(Où)
            'Crée une copie du Point3D situé à la même place que le clic
            Point1.Couleur = CouleurParDéfaut          ' le point devient visible
            Point1.Visible = True
            Géométrie.Add(Point1)          'Lui ajoute une copie du Point
            PetitPoucet()
            Me.Refresh()
            Point1 = New Point3D()
        End If
    End Sub

    '==========================CLIC SUR POINT INTESECTION DE DEUX ELEMENTS=====================
    '==========================================================================================
    Private Sub PointIntersection()
        Dim Choix As String = ""
        ' Choix lists only the kinds not yet held, so a second click can only pick the missing
        ' partner: a plane, or one of the line, circle, JaltaRio curve or Bézier curve kinds when
        ' none of those is held. On these fields, Visible acts as the selected flag.
        If Not Plan1.Visible Then Choix += "Plan "
        If Not Droite1.Visible And Not Cercle1.Visible And Not CourbeLT1.Visible And Not Bézier1.Visible _
        Then Choix += "Droite Cercle Courbe JaltaRio Courbe de Bézier"
        Rep = Repère(Choix, Où, Près, Nothing, Dans)
        ' The picked element is stored in its field, marked Visible and passed to Voir; nothing is
        ' computed until both a plane and a line-like element are held.
        Select Case Choix
            Case "Plan"
                Plan1 = Géométrie.Item(Rep)
                Plan1.Visible = True
                Voir(Plan1)
            Case "Droite"
                Droite1 = Géométrie.Item(Rep)
                Droite1.Visible = True
                Voir(Droite1)
            Case "Cercle"
                Cercle1 = Géométrie.Item(Rep)
                Cercle1.Visible = True
                Voir(Cercle1)
            Case "Courbe JaltaRio"
                CourbeLT1 = Géométrie.Item(Rep)
                CourbeLT1.Visible = True
                Voir(CourbeLT1)
            Case "Courbe de Bézier"
                Bézier1 = Géométrie(Rep)
                Bézier1.Visible = True
                Voir(Bézier1)
        End Select
        If Plan1.Visible Then
            If Droite1.Visible Then
                ' The line–plane case yields one point; Droite1 is replaced by a new Droite(0, 1)
                ' so the line is no longer selected for the next operation.
                Point1 = New Point3D(IntDrtPln(Droite1, Plan1))
                Droite1 = New Droite(0, 1)
            ElseIf Cercle1.Visible Then
                ' IntCrcPln writes up to two results into Point1 and Point2; the second is added
                ' at once if visible, while Point1 goes through the common block at the end of the
                ' method.
                Call IntCrcPln(Cercle1, Plan1, Point1, Point2)
                If Point2.Visible Then Géométrie.Add(Point2)
                ' If the first result is not visible, no point is added through the common block,
                ' and the view is only refreshed.
                If Not Point1.Visible Then Refresh()
                Cercle1 = New Cercle(0, 2 * Math.PI)
            ElseIf CourbeLT1.Visible Then
                ' For a JaltaRio curve every intersection coordinate becomes its own point; an
                ' empty collection shows "Pas d'intersection" and drops the plane, so the next
                ' click starts again with a plane choice.
                Dim lp As Collection = IntCrbPln(CourbeLT1, Plan1)
                If lp.Count = 0 Then
                    Me.Refresh()
                    Plan1 = Nothing
                    MsgBox("Pas d'intersection", MsgBoxStyle.Information, "ATTENTION")
                Else
                    For Each Co As Coordonnées In lp
                        Point1 = New Point3D(Co)
                        Géométrie.Add(Point1)
                    Next
                    PetitPoucet()
                    Me.Refresh()
                    Point1 = New Point3D()
                    Plan1 = Nothing
                End If
                ' The curve selection is reset in both outcomes, found or not.
                CourbeLT1 = New CourbeLT(New Collection())
            ElseIf Bézier1.Visible Then
                ' Same handling as the JaltaRio curve, using IntBzrPln for the Bézier curve.
                Dim lp As Collection = IntBzrPln(Bézier1, Plan1)
                If lp.Count = 0 Then
                    Me.Refresh()
                    Plan1 = Nothing
                    MsgBox("Pas d'intersection", MsgBoxStyle.Information, "ATTENTION")
                Else
                    For Each Co As Coordonnées In lp
                        Point1 = New Point3D(Co)
                        Géométrie.Add(Point1)
                    Next
                    PetitPoucet()
                    Me.Refresh()
                    Point1 = New Point3D()
                    Plan1 = Nothing
                End If
                Bézier1 = New Bézier(0, 1)
            End If
        End If
        ' Common ending for the line and circle cases: Point1 is added with the default colour,
        ' then both scratch points and the plane are released.
        If Point1.Visible Then
            Point1.Couleur = CouleurParDéfaut
            Géométrie.Add(Point1)
            PetitPoucet()
            Me.Refresh()
            Point1 = New Point3D()
            Point2 = New Point3D()
            Plan1 = Nothing
        End If
    End Sub
    '====================================================CLIC SUR COURBES INTERSECT SURFACE==============
    '==========================================================================================
    Private Sub CourbesIntersection()
        Dim Choix As String = ""
        Dim lp As New Collection
        ' As in PointIntersection, only the missing kinds are offered: a plane, plus either
        ' surface kind.
        If Not Plan1.Visible Then Choix += "Plan "
        If Not Surface1.Visible Then Choix += "Surface JaltaRio"
        If Not SurfaceBézier1.Visible Then Choix += "Surface Bézier"
        Rep = Repère(Choix, Où, Près, Nothing, Dans)
        Select Case Choix
            Case "Plan"
                Plan1 = Géométrie.Item(Rep)
                Plan1.Visible = True
                Voir(Plan1)
            Case "Surface JaltaRio"
                Surface1 = Géométrie.Item(Rep)
                Surface1.Visible = True
                Voir(Surface1)
            Case "Surface Bézier"
                SurfaceBézier1 = Géométrie.Item(Rep)
                SurfaceBézier1.Visible = True
                Voir(SurfaceBézier1)
        End Select
        Dim C As CourbeLT
        ' When both surfaces are held, the Bézier surface's result replaces the JaltaRio one
        ' because its assignment comes second.
        If Plan1.Visible Then
            If Surface1.Visible Then lp = IntSurfPln(Surface1, Plan1)
            If SurfaceBézier1.Visible Then lp = IntSurfPln(SurfaceBézier1, Plan1)
            If Surface1.Visible Or SurfaceBézier1.Visible Then
                ' Each item of the result is taken as a CourbeLT. The plane cut of either surface
                ' kind is stored as JaltaRio curves.
                For Each C In lp
                    Géométrie.Add(C)
                Next
                ' Both surface selections and the plane are cleared after the cut, so the next
                ' click starts a new selection.
                PetitPoucet()
                Me.Refresh()
                Surface1 = Nothing
                SurfaceBézier1 = Nothing
                Plan1 = Nothing
            End If
        End If
    End Sub
    '==========================CLIC POINT SUR PLAN=============================================
    '==========================================================================================
    Private Sub PointSurPlan()
        Dim Choix As String
        ' Two-click sequence: the first click, with no plane held, only selects a plane; the
        ' second click places the point on that plane.
        If Plan1.Visible Then
            Point1 = New Point3D(IntDrtPln(DClick, Plan1))
            'Calcule les Coordonnées du point d'intersection de la droite qui passe
            'par l'observateur et le point situé sur l'écran et du plan à 3 dimension
            Point1.Couleur = CouleurParDéfaut          ' le point devient visible
            Point1.Visible = True
            Géométrie.Add(Point1)          'Lui ajoute une copie du Point
            PetitPoucet()
            Me.Refresh()
            Point1 = New Point3D()    'Rend Point inutilisé
            ' Clearing Plan1 sends the next click back to the plane-selection branch.
            Plan1 = Nothing
        Else
            Choix = "Plan"
            Rep = Repère(Choix, Où, Près, Nothing, Dans)
            If Choix = "Plan" Then
                Plan1 = Géométrie.Item(Rep)
                Plan1.Visible = True
                Voir(Plan1)
            End If
        End If
    End Sub
    '==========================CLIC POINT SUR SURFACE==========================================
    '==========================================================================================
    Private Sub PointSurSurface()
        Dim Choix As String = "Surface JaltaRio Surface Bézier"
        Rep = Repère(Choix, Où, Près, Nothing, Dans)
        ' The point is taken directly at Où on whichever surface kind was hit; no parameter dialog
        ' is shown.
        If Choix = "Surface Bézier" Or Choix = "Surface JaltaRio" Then
            Point1 = New Point3D(Où)
            Géométrie.Add(Point1)
            PetitPoucet()
            Me.Refresh()
            Point1 = New Point3D()
        End If
    End Sub
    '==========================CLIC SUR UNE LIGNE S'IL Y A UN SHIFT============================
    '==========================================================================================
    Private Sub SurElément()
        Dim EV As EditeurValeur
        Dim EA As EditeurAngle
        Dim EL As EditeurLongueur
        'Accepte qu'un Point se promène sur une ligne chaque fois qu'on clique avec le bouton 
        'gauche de la souris sur cette ligne
        Dim Choix As String = "Droite Cercle Courbe JaltaRio Courbe de Bézier Surface JaltaRio Surface Bézier"
        Rep = Repère(Choix, Où, Près, Nothing, Dans)
        ' "Rien" means nothing of the accepted kinds was under the click; this exit happens before
        ' the editors are created.
        If Choix = "Rien" Then Exit Sub
        Point1 = New Point3D(Où)   'Crée une copie du Point d'intersection de la droite
        'qui passe par le point situé sur la souris et l'observateur
        ' avec le plan que le point projeté sur écran définit
        EV = New EditeurValeur
        EA = New EditeurAngle
        EL = New EditeurLongueur
        Dim alpha As Double
        Dim U, V As Double
        Try
        ' Without Shift, the clicked position Où is added as it is. With Shift, a dialog lets the
        ' user set the exact position, and Shift is cleared so the next click is a plain one
        ' again.
        If Shift Then
            Shift = False
            Voir(Point1)
            Select Case Choix
                Case "Droite"
                    Droite1 = Géométrie.Item(Rep)
                    ' Distance is measured from whichever end is nearer to the click, and the
                    ' dialog is prefilled with it. The point is placed by linear interpolation
                    ' with ratio L / Longueur: origin (0,0,0), extremity (10,0,0) and L = 4 give X
                    ' = 0 + 10 * 4 / 10 = 4.
                    If DistPP(Point1.Coor, Droite1.Origine.Coor) < DistPP(Point1.Coor, Droite1.Extrémité.Coor) Then
                        EL.Text = "DISTANCE"
                        EL.Nombre = DistPP(Point1.Coor, Droite1.Origine.Coor)
                        If EL.ShowDialog = DialogResult.OK Then
                            Dim L As Double = EL.Nombre
                            Point1.X = Droite1.Origine.X + (Droite1.Extrémité.X - Droite1.Origine.X) * L / Droite1.Longueur
                            Point1.Y = Droite1.Origine.Y + (Droite1.Extrémité.Y - Droite1.Origine.Y) * L / Droite1.Longueur
                            Point1.Z = Droite1.Origine.Z + (Droite1.Extrémité.Z - Droite1.Origine.Z) * L / Droite1.Longueur
                        Else
                            ' Cancelling any dialog empties EntitésSélectionnées, redraws and
                            ' leaves without adding a point; the Finally block still disposes the
                            ' three editors.
                            EntitésSélectionnées = New Collection : Refresh() : Exit Sub
                        End If
                    Else
                        ' From the extremity, the same L = 4 gives X = 10 + (0 - 10) * 4 / 10 = 6.
                        ' L is not bounded, so values above Longueur or below zero give points on
                        ' the line beyond the segment.
                        EL.Text = "DISTANCE"
                        EL.Nombre = DistPP(Point1.Coor, Droite1.Extrémité.Coor)
                        If EL.ShowDialog = DialogResult.OK Then
                            Dim L As Double = EL.Nombre
                            Point1.X = Droite1.Extrémité.X + (Droite1.Origine.X - Droite1.Extrémité.X) * L / Droite1.Longueur
                            Point1.Y = Droite1.Extrémité.Y + (Droite1.Origine.Y - Droite1.Extrémité.Y) * L / Droite1.Longueur
                            Point1.Z = Droite1.Extrémité.Z + (Droite1.Origine.Z - Droite1.Extrémité.Z) * L / Droite1.Longueur
                        Else
                            EntitésSélectionnées = New Collection : Refresh() : Exit Sub
                        End If
                    End If
                Case "Cercle"
                    Cercle1 = Géométrie.Item(Rep)
                    EA.Text = "ANGLE"
                    ' The angle editor is prefilled with the value the circle returns for the
                    ' clicked position, and PointAlpha turns the confirmed angle into coordinates.
                    EA.Nombre = Cercle1(Où)
                    If EA.ShowDialog = DialogResult.OK Then
                        Point1.Coor = (Cercle1.PointAlpha(EA.Nombre))
                    Else
                        EntitésSélectionnées = New Collection : Refresh() : Exit Sub
                    End If
                Case "Courbe JaltaRio"
                    CourbeLT1 = Géométrie.Item(Rep)
                    EV.Text = "Paramètre U"
                    EV.Nombre = CourbeLT1.Upoint(Point1.Coor)
                    If EV.ShowDialog = DialogResult.OK Then
                        alpha = EV.Nombre
                        ' The curve parameter is clamped into 0..1, so 1.3 becomes 1 and -0.2
                        ' becomes 0.
                        If alpha < 0 Then alpha = 0
                        If alpha > 1 Then alpha = 1
                        Point1 = New Point3D(CourbeLT1(alpha))
                    Else
                        EntitésSélectionnées = New Collection : Refresh() : Exit Sub
                    End If
                Case "Courbe de Bézier"
                    Bézier1 = Géométrie(Rep)
                    EV.Text = "Paramètre U"
                    EV.Nombre = Bézier1.Upoint(Point1.Coor)
                    If EV.ShowDialog = DialogResult.OK Then
                        alpha = EV.Nombre
                        If alpha < 0 Then alpha = 0
                        If alpha > 1 Then alpha = 1
                        Point1 = New Point3D(Bézier1.PointU(alpha))
                    Else
                        EntitésSélectionnées = New Collection : Refresh() : Exit Sub
                    End If
                Case "Surface JaltaRio"
                    Surface1 = Géométrie.Item(Rep)
                    ' UVpoint returns the U and V of the clicked position as items 1 and 2 of a
                    ' 1-based Collection; they prefill two successive dialogs. Unlike the curve
                    ' parameter, U and V go to PointUV without clamping.
                    Dim lp As Collection = Surface1.UVpoint(Point1.Coor)
                    EV.Text = "Paramètre U"
                    EV.Nombre = lp(1)
                    If EV.ShowDialog = DialogResult.OK Then
                        U = EV.Nombre
                        EV.Text = "Paramètre V"
                        EV.Nombre = lp(2)
                        If EV.ShowDialog = DialogResult.OK Then
                            V = EV.Nombre
                        Else
                            EntitésSélectionnées = New Collection : Refresh() : Exit Sub
                        End If
                        Point1 = New Point3D(Surface1.PointUV(U, V))
                    Else
                        EntitésSélectionnées = New Collection : Refresh() : Exit Sub
                    End If
                Case "Surface Bézier"
                    SurfaceBézier1 = Géométrie.Item(Rep)
                    ' Same U-then-V sequence for the Bézier surface, with the collection items
                    ' converted to Double explicitly.
                    Dim lp As Collection = SurfaceBézier1.UVpoint(Point1.Coor)
                    EV.Text = "Paramètre U"
                    EV.Nombre = CType(lp(1), Double)
                    If EV.ShowDialog = DialogResult.OK Then
                        U = EV.Nombre
                        EV.Text = "Paramètre V"
                        EV.Nombre = CType(lp(2), Double)
                        If EV.ShowDialog = DialogResult.OK Then
                            V = EV.Nombre
                        Else
                            EntitésSélectionnées = New Collection() : Refresh() : Exit Sub
                        End If
                        Point1 = New Point3D(SurfaceBézier1.PointUV(U, V))
                    Else
                        EntitésSélectionnées = New Collection() : Refresh() : Exit Sub
                    End If
            End Select
        End If
        Finally
        ' Runs on every exit from the Try block, including the Exit Sub after a cancelled dialog.
        EV.Dispose()
        EA.Dispose()
        EL.Dispose()
        End Try
        ' Reached on both the plain and the Shift path; the point added is either Où or the one
        ' computed from the dialog values.
        Géométrie.Add(Point1)
        PetitPoucet()
        Me.Refresh()
        Point1 = New Point3D()    'Rend Point inutilisé
    End Sub

End Class
