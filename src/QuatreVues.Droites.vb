' Builds construction geometry on the four-view form from successive picks: a picked point
' projected onto a line, curve or plane, a line through two clicked points, and lines through a
' point parallel or perpendicular to a reference. Each routine runs once per pick and keeps its
' partial state between calls in form fields such as Point1, Droite1, Plan1 and Cercle1, whose
' Visible flag records what has already been chosen. Existing entities are picked through Repère
' with a filter string Qui and an exclusion collection Sauf, and free points are picked through
' PointageOK. Once the needed inputs are present, the result is added to Géométrie, PetitPoucet is
' called, the view is refreshed and the working fields are reset for the next construction.
Imports VB = Microsoft.VisualBasic

Partial Public Class QuatreVues
    Inherits System.Windows.Forms.Form
#Region "Déclarations"
#End Region

    ''' <summary>
    ''' Takes two picks in either order, a point and a target, and ends by adding the point's
    ''' projection onto the target to Géométrie.
    ''' </summary>
    Private Sub ProjectionElément()
        ' Qui acts as a filter: it lists only the kinds still missing, so a pick after the point
        ' is chosen can only select a target, and the reverse.
        Dim Qui As String = ""
        If Not Point1.Visible Then Qui = "Point"
        If Not Droite1.Visible And Not Cercle1.Visible And Not CourbeLT1.Visible And Not Bézier1.Visible _
        And Not Surface1.Visible And Not SurfaceBézier1.Visible And Not Plan1.Visible Then
            Qui = Qui + "Droite Cercle Courbe JaltaRio Courbe de Bézier Surface JaltaRio Surface Bézier Plan"
        End If
        ' The Select Case below compares Qui with single kind names, so it relies on Repère
        ' leaving in Qui the kind of the entity it found at Rep.
        Rep = Repère(Qui, Où, Près, Nothing, Dans)
        Select Case Qui
            Case "Point"
                Point1 = Géométrie.Item(Rep)
                Point1.Visible = True
                Voir(Point1)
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
                Bézier1 = Géométrie.Item(Rep)
                Bézier1.Visible = True
                Voir(Bézier1)
            Case "Surface JaltaRio"
                Surface1 = Géométrie.Item(Rep)
                Surface1.Visible = True
                Voir(Surface1)
            Case "Surface Bézier"
                SurfaceBézier1 = Géométrie.Item(Rep)
                SurfaceBézier1.Visible = True
                Voir(SurfaceBézier1)
            Case "Plan"
                Plan1 = Géométrie.Item(Rep)
                Plan1.Visible = True
                Voir(Plan1)
        End Select
        ' Nothing is built until both the point and a target have Visible set; otherwise this call
        ' only records the pick and waits for the next one.
        If Point1.Visible Then
            If Droite1.Visible Then
                Point2 = New Point3D(ProjectPtDrt(Point1.Coor, Droite1))
                Géométrie.Add(Point2)
                PetitPoucet()
                Me.Refresh()
                Point1 = Nothing : Point2 = Nothing : Droite1 = Nothing
            End If
            If Cercle1.Visible Then
                ' AlphaPoint turns the point into a value on Cercle1 that PointAlpha turns back
                ' into coordinates, giving the point of the circle that matches Point1.
                Point2 = New Point3D(Cercle1.PointAlpha(Cercle1.AlphaPoint(Point1.Coor)))
                Géométrie.Add(Point2)
                PetitPoucet()
                Me.Refresh()
                Point1 = Nothing : Point2 = Nothing : Cercle1 = Nothing
            End If
            If CourbeLT1.Visible Then
                Point2 = New Point3D(CourbeLT1.ProjPoint(Point1.Coor))
                Géométrie.Add(Point2)
                PetitPoucet()
                Me.Refresh()
                Point1 = Nothing : Point2 = Nothing : CourbeLT1 = Nothing
            End If
            If Bézier1.Visible Then
                Point2 = New Point3D(Bézier1.ProjPoint(Point1.Coor))
                Géométrie.Add(Point2)
                PetitPoucet()
                Me.Refresh()
                Point1 = Nothing : Point2 = Nothing : Bézier1 = Nothing
            End If
            If Surface1.Visible Then
                MsgBox("Cette fonction ne marche pas encore", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Projection sur une surface")
                Me.Refresh()
                Surface1 = Nothing
            End If
            If SurfaceBézier1.Visible Then
                MsgBox("Cette fonction ne marche pas encore", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Projection sur une surface")
                Me.Refresh()
                SurfaceBézier1 = Nothing
            End If
            ' A plane target uses ProjectPtPln, the same routine DroitePerpendiculaire uses for
            ' the foot of its perpendicular.
            If Plan1.Visible Then
                Point2 = New Point3D(ProjectPtPln(Point1.Coor, Plan1))
                Géométrie.Add(Point2)
                PetitPoucet()
                Me.Refresh()
                Point1 = Nothing : Point2 = Nothing : Plan1 = Nothing
            End If
        End If
    End Sub
    ''' <summary>
    ''' A two-click tool: the first accepted click fixes Pt0 and shows a rubber line, and the second
    ''' fixes Pt1 and stores the line.
    ''' </summary>
    Private Sub Droite2Points(ByVal Vue As Vue, ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
        ' PointageOK decides whether the click gives a usable point and leaves it in Point1, which
        ' both branches read.
        If Not PointageOK(Vue, X, Y, Z) Then Exit Sub
        If Droite1.Visible Then
            Droite1.Pt1 = Point1.Coor
            ' A zero-length line has no direction, so coincident points are reported and nothing
            ' is stored, but the tool still resets and is ready for a new first point.
            If Droite1.Longueur = 0 Then
                MsgBox("Points confondus", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "ATTENTION")
            Else
                Géométrie.Add(Droite1)
                PetitPoucet()
            End If
            Sauf = New Collection
            Droite1 = New Droite(0, 1)
            Me.Refresh()
        Else
            ' The previous selection is cleared at the start of a new line, so only Point1 stays
            ' highlighted.
            EntitésSélectionnées = New Collection
            Voir(Point1)
            Droite1.Pt0 = Point1.Coor
            Droite1.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Picks a reference line or coordinate axis, then a point, and stores a copy of the reference
    ''' shifted so that it passes through the point.
    ''' </summary>
    Private Sub DroiteParallèle(ByVal Vue As Vue, ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
        Dim Qui As String = ""
        If Not Droite1.Visible Then Qui = "Droite Axe"
        ' Repère can report an axis as AxeX, AxeY or AxeZ even though the filter only says Axe.
        Rep = Repère(Qui, Où, Près, Sauf, Dans)
        Select Case Qui
            Case "Droite"
                Droite1 = Géométrie.Item(Rep)
                Voir(Droite1)
                ' Adding the picked line to Sauf keeps Repère from returning it again while this
                ' construction is in progress.
                Sauf.Add(Rep)
            Case "AxeX"
                ' An axis has no stored entity, so a segment along it is built from the Espace
                ' bounds and spans the whole working space.
                Droite1.Pt0 = New Coordonnées(Espace.Xmini, 0, 0)
                Droite1.Pt1 = New Coordonnées(Espace.Xmaxi, 0, 0)
                Droite1.Visible = True
                Voir(Droite1)
            Case "AxeY"
                Droite1.Pt0 = New Coordonnées(0, Espace.Ymini, 0)
                Droite1.Pt1 = New Coordonnées(0, Espace.Ymaxi, 0)
                Droite1.Visible = True
                Voir(Droite1)
            Case "AxeZ"
                Droite1.Pt0 = New Coordonnées(0, 0, Espace.Zmini)
                Droite1.Pt1 = New Coordonnées(0, 0, Espace.Zmaxi)
                Droite1.Visible = True
                Voir(Droite1)
            Case Else
                If Not Point1.Visible Then
                    If PointageOK(Vue, X, Y, Z) Then Voir(Point1)
                End If
        End Select
        ' The shift is the mean of the vectors from both ends to the point, that is, the vector
        ' from the segment's midpoint to Point1. For example, with Pt0 (0,0,0), Pt1 (10,0,0) and
        ' Point1 (5,3,0), the vectors are (5,3,0) and (-5,3,0), their mean is (0,3,0), and the new
        ' line runs from (0,3,0) to (10,3,0), centred on the point.
        If Point1.Visible And Droite1.Visible Then
            Dim M0P1 As Vecteur = New Vecteur(Droite1.Pt0, Point1.Coor)
            Dim M1P1 As Vecteur = New Vecteur(Droite1.Pt1, Point1.Coor)
            Droite1.Pt0.X += (M0P1.X + M1P1.X) / 2
            Droite1.Pt0.Y += (M0P1.Y + M1P1.Y) / 2
            Droite1.Pt0.Z += (M0P1.Z + M1P1.Z) / 2
            Droite1.Pt1.X += (M0P1.X + M1P1.X) / 2
            Droite1.Pt1.Y += (M0P1.Y + M1P1.Y) / 2
            Droite1.Pt1.Z += (M0P1.Z + M1P1.Z) / 2
            Droite1.Visible = True : Droite1.Couleur = CouleurParDéfaut : Droite1.Style = StyleContinu
            Géométrie.Add(Droite1)
            PetitPoucet()
            Point1 = Nothing : Droite1 = New Droite(0, 1)
            Sauf = New Collection
            Me.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' The reference can be a line, an axis, a plane or a circle. The filter is only offered while
    ''' none is selected, and the result runs from Point1 to the reference.
    ''' </summary>
    Private Sub DroitePerpendiculaire(ByVal Vue As Vue, ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
        Dim Qui As String = ""
        If Not Droite1.Visible And Not Plan1.Visible And Not Cercle1.Visible Then Qui = "Droite Cercle Plan Axe"
        Rep = Repère(Qui, Où, Près, Sauf, Dans)
        Select Case Qui
            Case "Droite"
                Droite1 = Géométrie.Item(Rep)
                Sauf.Add(Rep)
                Droite1.Visible = True
                Voir(Droite1)
            Case "AxeX"
                Droite1.Pt0 = New Coordonnées(Espace.Xmini, 0, 0)
                Droite1.Pt1 = New Coordonnées(Espace.Xmaxi, 0, 0)
                Droite1.Visible = True
                Voir(Droite1)
            Case "AxeY"
                Droite1.Pt0 = New Coordonnées(0, Espace.Ymini, 0)
                Droite1.Pt1 = New Coordonnées(0, Espace.Ymaxi, 0)
                Droite1.Visible = True
                Voir(Droite1)
            Case "AxeZ"
                Droite1.Pt0 = New Coordonnées(0, 0, Espace.Zmini)
                Droite1.Pt1 = New Coordonnées(0, 0, Espace.Zmaxi)
                Droite1.Visible = True
                Voir(Droite1)
            Case "Plan"
                Plan1 = Géométrie.Item(Rep)
                Plan1.Visible = True
                Voir(Plan1)
            Case "Cercle"
                Cercle1 = Géométrie.Item(Rep)
                Cercle1.Visible = True
                Voir(Cercle1)
            Case Else
                If Not Point1.Visible Then
                    If PointageOK(Vue, X, Y, Z) Then Voir(Point1)
                End If
        End Select
        If Point1.Visible And Droite1.Visible Then
            Dim Perp As New Droite(0, 1)
            Perp.Pt0 = Point1.Coor
            Perp.Pt1 = ProjectPtDrt(Point1.Coor, Droite1)
            ' A distance below 1, a much coarser tolerance than the 0.0001 used for planes and
            ' circles, is treated as the point lying on the line. The whole construction is then
            ' abandoned and every working field, including the ValidX/ValidY/ValidZ flags, is
            ' reset.
            If DistPP(Perp.Pt0, Perp.Pt1) < 1 Then
                MsgBox(" Le point est sur la droite:" & Chr(13) & _
                        " La perpendiculaire est indéterminée", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "ATTENTION")
                Point1 = Nothing
                Droite1 = New Droite
                Sauf = New Collection
                EntitésSélectionnées = New Collection
                Me.Refresh()
                ValidX = False : ValidY = False : ValidZ = False
                Exit Sub
            End If
            Perp.Visible = True
            Géométrie.Add(Perp)
            PetitPoucet()
            Point1 = Nothing
            Droite1 = New Droite
            Sauf = New Collection
            Me.Refresh()
        End If
        If Point1.Visible And Plan1.Visible Then
            Droite1 = New Droite(0, 1)
            Droite1.Pt0 = Point1.Coor
            ' The line is normally the segment from the point to its foot on the plane.
            Droite1.Pt1 = ProjectPtPln(Point1.Coor, Plan1)
            ' When the point lies on the plane, the foot coincides with it, so row 2 of
            ' Plan1.Matrice is used as the perpendicular direction instead. This gives a segment
            ' of length 200 centred on the point: for Point1 (1,2,3) and row (0,0,1), it runs from
            ' (1,2,-97) to (1,2,103).
            If DistPP(Droite1.Pt0, Droite1.Pt1) < 0.0001 Then
                Droite1.Pt0.X = Point1.X - Plan1.Matrice(2, 0) * 100
                Droite1.Pt0.Y = Point1.Y - Plan1.Matrice(2, 1) * 100
                Droite1.Pt0.Z = Point1.Z - Plan1.Matrice(2, 2) * 100
                Droite1.Pt1.X = Point1.X + Plan1.Matrice(2, 0) * 100
                Droite1.Pt1.Y = Point1.Y + Plan1.Matrice(2, 1) * 100
                Droite1.Pt1.Z = Point1.Z + Plan1.Matrice(2, 2) * 100
            End If
            Droite1.Visible = True
            Géométrie.Add(Droite1)
            PetitPoucet()
            Point1 = Nothing
            Droite1 = New Droite
            Plan1 = Nothing
            Sauf = New Collection
            Me.Refresh()
        End If
        If Point1.Visible And Cercle1.Visible Then
            Droite1 = New Droite(0, 1)
            Droite1.Pt0 = Point1.Coor
            ' As with the plane, the normal result joins the point to ProjectPtCrcl's point on the
            ' circle.
            Droite1.Pt1 = ProjectPtCrcl(Point1.Coor, Cercle1)
            ' For a point already on the circle, row 2 of Cercle1.Matrice gives the direction, and
            ' the segment is scaled to twice the radius and centred on the point.
            If DistPP(Droite1.Pt0, Droite1.Pt1) < 0.0001 Then
                Droite1.Pt0.X = Point1.X - Cercle1.Matrice(2, 0) * Cercle1.Rayon
                Droite1.Pt0.Y = Point1.Y - Cercle1.Matrice(2, 1) * Cercle1.Rayon
                Droite1.Pt0.Z = Point1.Z - Cercle1.Matrice(2, 2) * Cercle1.Rayon
                Droite1.Pt1.X = Point1.X + Cercle1.Matrice(2, 0) * Cercle1.Rayon
                Droite1.Pt1.Y = Point1.Y + Cercle1.Matrice(2, 1) * Cercle1.Rayon
                Droite1.Pt1.Z = Point1.Z + Cercle1.Matrice(2, 2) * Cercle1.Rayon
            End If
            Droite1.Visible = True
            Géométrie.Add(Droite1)
            PetitPoucet()
            Point1 = Nothing
            Droite1 = New Droite
            ' Cercle1 is given a fresh instance here, whereas the plane branch sets Plan1 to
            ' Nothing.
            Cercle1 = New Cercle
            Sauf = New Collection
            Me.Refresh()
        End If
    End Sub

End Class
