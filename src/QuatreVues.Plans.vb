' Builds a revolution surface and several kinds of plane from entities picked in the views. Each
' action routine runs once per click: it passes Repère a string of accepted kinds in Genre, gets
' back the kind actually picked (or "Rien") and, in Rep, the index of the picked entity in
' Géométrie. Picked inputs wait in form-level fields (Point1 to Point3, Droite1, Plan1, Cercle1),
' and their Visible flag records whether that input is already chosen. Once an action has all its
' inputs, it adds the new entity to Géométrie, calls PetitPoucet and Refresh, and replaces the
' fields with new instances. A set Shift flag makes an action ask for an angle or a distance, and
' the action clears it once used.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class QuatreVues
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Holds the profile picked for the revolution during the sweep; it is set back to Nothing once
	''' the surface is stored.
	''' </summary>
	Dim af As Object
	'Action de Révolution
	Private Sub Révolution()
		' Two clicks make up this action: while Droite1 is not visible the click picks the axis,
		' otherwise it picks the profile. Under Option Strict Off the Boolean is compared with 0,
		' so this is true when the axis is not yet chosen.
		If Droite1.Visible = 0 Then 'On veut en faire une droite d'axe de révolution
			Dim Genre As String = "Droite"
			' Genre goes in as the accepted kinds and comes back as the picked kind, so a click on
			' anything other than a line stores nothing.
			Rep = Repère(Genre, Où, Près, Nothing, Dans)
			If Genre = "Droite" Then
				Droite1 = CType(Géométrie.Item(Rep), Droite)
				Droite1.Visible = True
				Voir(Droite1)
				' The axis is put in Sauf so the profile pick that follows cannot select the same
				' line.
				Sauf.Add(Rep)
			End If
		Else 'on veut faire une semelle de révolution
			Dim Genre As String = "Droite Cercle Courbe JaltaRio Courbe de Bézier"
			Rep = Repère(Genre, Où, Près, Sauf, Dans)
			' Sauf is emptied right after the profile pick, so the exclusion covers only that one
			' pick.
			Sauf = New Collection
			If Genre = "Rien" Then Exit Sub
			af = Géométrie.Item(Rep)
			Voir(af)
			' Without Shift the sweep is a full turn. With Shift the user types the angle, and a
			' negative angle sweeps the other way. Cancel clears the selection and exits with
			' Droite1 still set as the axis.
			If Not Shift Then
				Angle1 = 2 * PI
			Else
				Shift = False
				Dim Edit As New EditeurAngle
				Edit.Text = "ANGLE"
				Edit.Nombre = Angle1
				If Edit.ShowDialog = Windows.Forms.DialogResult.OK Then
					Angle1 = Edit.Nombre
				Else
					EntitésSélectionnées = New Collection
					Refresh()
					Edit.Dispose()
					Exit Sub
				End If
				Edit.Dispose()
			End If

			'démarrage de la boucle de rotations successives
			Surface1 = New Surface(New Collection)
			Surface1.Génératrices.Add(af)
			Dim I As Double
			For I = 15 / 180 * PI To Math.Abs(Angle1) - 7.5 / 180 * PI Step 15 / 180 * PI
				Dim Rotation As Déplacement
				' The loop counts up through the absolute angle, and the sign of Angle1 sets the
				' direction of each rotation.
				If Angle1 < 0 Then
					Rotation = New Déplacement(Droite1, -I)
				Else
					Rotation = New Déplacement(Droite1, I)
				End If
				' Monter applies the rotation's matrix and vector to the profile, and its result
				' becomes the next generatrix.
				Dim Copie As Object = Monter(af, Rotation.Matrice, Rotation.Vecteur)
				Surface1.Génératrices.Add(Copie)
			Next I
			' The last rotation uses the signed angle itself, so the surface ends exactly at the
			' requested angle.
			Dim RotationFinale As New Déplacement(Droite1, Angle1)
			Dim CopieFinale As Object = Monter(af, RotationFinale.Matrice, RotationFinale.Vecteur)
			Surface1.Génératrices.Add(CopieFinale)
			' Valider runs only after every generatrix is in, and before the surface is shown and
			' stored.
			Surface1.Valider()
			Surface1.Visible = True
			Géométrie.Add(Surface1)
			PetitPoucet()
			Refresh()
			' The axis is replaced, so the next click starts a new axis pick.
			Droite1 = New Droite(0, 1)
			af = Nothing
			Surface1 = New Surface(New Collection)
		End If
	End Sub

	'Action de Plan Passant par un Point et Perpendiculaire à une Droite
	Private Sub PlanPointDroite(ByVal Vue As Vue, ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
		' Only the kinds still missing are offered, so once the point is chosen only lines and
		' axes can be picked, and the reverse.
		Dim Genre As String = ""
		If Not Point1.Visible Then Genre = Genre & "Point Origine Extrémité Centre"
        If Not Droite1.Visible Then Genre = Genre & "Droite Axe"
        ' A call without a view skips picking and handles Point1 as the point just chosen.
        If Vue Is Nothing Then
            Genre = "Point"
        Else
            Rep = Repère(Genre, Où, Près, Nothing, Dans)
            ' Picking an origin, an end or a centre gives a new point at Où, the picked location,
            ' and not a stored point.
            If Genre = "Origine" Or Genre = "Extrémité" Or Genre = "Centre" Then
                Point1 = New Point3D(Où)
            ElseIf Genre = "Point" Then
                Point1 = CType(Géométrie.Item(Rep), Point3D)
                Point1.Visible = True
            ElseIf Genre = "Rien" Then
                ' When nothing was hit, PointageOK on the view and the clicked coordinates decides
                ' whether the click counts as a point.
                If PointageOK(Vue, X, Y, Z) = True Then Genre = "Point"
            End If
        End If
        If Genre = "Point" Or Genre = "Origine" Or Genre = "Extrémité" Or Genre = "Centre" Then
            EffaceRappel()
            Point1.Visible = True
            Voir(Point1)
        End If
        If Genre = "Droite" Then
            Droite1 = CType(Géométrie.Item(Rep), Droite)
            Droite1.Visible = True
            Voir(Droite1)
        ElseIf Genre = "AxeX" Then
            Droite1 = New Droite(0, 1)
            Droite1.Pt0.X = Espace.Xmini
            Droite1.Pt1.X = Espace.Xmaxi
            Voir(Droite1)
            Droite1.Visible = True
        ElseIf Genre = "AxeY" Then
            Droite1 = New Droite(0, 1)
            Droite1.Pt0.Y = Espace.Ymini
            Droite1.Pt1.Y = Espace.Ymaxi
            Voir(Droite1)
            Droite1.Visible = True
        ElseIf Genre = "AxeZ" Then
            Droite1 = New Droite(0, 1)
            Droite1.Pt0.Z = Espace.Zmini
            Droite1.Pt1.Z = Espace.Zmaxi
            Voir(Droite1)
            Droite1.Visible = True
        End If

        ' The plane is built as soon as both inputs exist, whatever order they were picked in. It
        ' passes through Point1 and its normal runs from Pt0 to Pt1 of the line.
        If Point1.Visible = True And Droite1.Visible = True Then
            Dim Direction As Vecteur = New Vecteur(Droite1.Pt0, Droite1.Pt1)
            Dim NouveauPlan As Plan = New Plan(Point1.Coor, Direction)
            Plan1 = NouveauPlan
            Géométrie.Add(Plan1)
            PetitPoucet()
            Point1 = New Point3D
            Droite1 = New Droite(0, 1)
            Refresh()
        End If
    End Sub
	'Action de Plan Passant par trois Points
	Private Sub Plan3Points(ByVal Vue As Vue, ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
		Dim Genre As String = ""
        If Vue Is Nothing Then
            Genre = "Point"
        Else
            ' Only points are accepted, and Sauf keeps a stored point from being picked twice for
            ' the same plane.
            Genre = "Point Origine Extrémité Centre"
            Rep = Repère(Genre, Où, Près, Sauf, Dans)
            If Genre = "Origine" Or Genre = "Extrémité" Or Genre = "Centre" Then
                Point1 = New Point3D(Où)
            ElseIf Genre = "Point" Then
                Point1 = CType(Géométrie.Item(Rep), Point3D)
                Point1.Visible = True
                Sauf.Add(Rep)
            ElseIf Genre = "Rien" Then
                If PointageOK(Vue, X, Y, Z) = True Then Genre = "Point"
            End If
        End If
        If Genre = "Point" Or Genre = "Origine" Or Genre = "Extrémité" Or Genre = "Centre" Then
            EffaceRappel()
            Voir(Point1)
            Point1.Visible = True
            ' The first point goes into Point2, the second into Point3, and the third, still in
            ' Point1, builds the plane.
            If Not Point2.Visible Then
                Point2 = Point1
            ElseIf Not Point3.Visible Then
                Point3 = Point1
            Else
                Plan1 = New Plan(Point2.Coor, Point3.Coor, Point1.Coor)
                ' For coincident or aligned points the plane stays invisible, and it is reported
                ' rather than stored.
                If Not Plan1.Visible Then
                    MsgBox("Points confondus ou alignés", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "ATTENTION")
                Else
                    Géométrie.Add(Plan1)
                    PetitPoucet()
                    Plan1 = New Plan
                End If
                Refresh()
                ' Every input is reset whether or not the plane was stored, so the next click
                ' starts a new set of three points.
                Sauf = New Collection
                Point1 = New Point3D
                Point2 = New Point3D
                Point3 = New Point3D
                EntitésSélectionnées = New Collection
                Refresh()
            End If
        End If
    End Sub
    'Action de Plan Parallèle à un Cercle
    Private Sub PlanCercle()
        Dim Genre As String = "Cercle"
        Rep = Repère(Genre, Où, Près, Nothing, Dans)
        If Genre = "Cercle" Then
            Cercle1 = CType(Géométrie.Item(Rep), Cercle)
            Plan1 = New Plan
            ' The plane takes the circle's matrix and vector as its own, so it shares the circle's
            ' frame.
            Plan1.Matrice = Cercle1.Matrice
            Plan1.Décalage = Cercle1.Vecteur
            Plan1.Couleur = CouleurPlan
            Plan1.Visible = True
            Géométrie.Add(Plan1)
            PetitPoucet()
            Refresh()
            Plan1 = New Plan
            Cercle1 = New Cercle(0, 2 * PI)
        End If
    End Sub

    'Action de Plan Parallèle à un Plan
    Private Sub PlanParallèle(ByVal Vue As Vue, ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
        Dim Rés As Double
        ' One editor serves the whole call and is disposed at the end or on each cancel exit.
        Dim Edit As New EditeurLongueur
        Dim Genre As String = ""
        If Vue Is Nothing Then
            Genre = "Point"
        Else
            If Not Point1.Visible Then Genre = Genre & "Point Origine Extrémité Centre"
            If Not Plan1.Visible Then Genre = Genre & "Plan"
            Rep = Repère(Genre, Où, Près, Nothing, Dans)
            If Genre = "Origine" Or Genre = "Extrémité" Or Genre = "Centre" Then
                Point1 = New Point3D(Où)
            ElseIf Genre = "Point" Then
                Point1 = CType(Géométrie.Item(Rep), Point3D)
                Point1.Visible = True
            ElseIf Genre = "Rien" Then
                If PointageOK(Vue, X, Y, Z) = True Then Genre = "Point"
            ElseIf Genre = "Plan" Then
                Plan1 = CType(Géométrie.Item(Rep), Plan)
                Plan1.Visible = True
                Voir(Plan1)
            End If
        End If
        If Genre = "Point" Or Genre = "Origine" Or Genre = "Extrémité" Or Genre = "Centre" Then
            EntitésSélectionnées = New Collection
            Point1.Visible = True
            Voir(Point1)
        End If
        If Plan1.Visible = True Then
            ' With Shift the offset is typed in, prefilled with the point-to-plane distance when a
            ' point is already chosen.
            If Shift Then 'on est dans le cas EditeurLongueur
                Shift = False
                Edit.Text = "DISTANCE"
                Edit.Aide("Plan parallèle")
                ' Loop Until converts the Double to a Boolean, so the dialog comes back while the
                ' entered distance is 0.
                Do
                    If Point1.Visible Then Edit.Nombre = DistPtPln(Point1, Plan1)
                    If Edit.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Rés = Edit.Nombre
                    Else
                        Rés = 1
                        EntitésSélectionnées = New Collection
                        Refresh()
                        Point1 = New Point3D
                        Plan1 = New Plan
                        Edit.Dispose()
                        Exit Sub
                    End If
                Loop Until Rés
                If Rés <> 0 Then
                    ' The plane moves along the third row of its matrix, its normal, by Rés. For a
                    ' row of (0,0,1), an offset of (0,0,5) and Rés = 2, the new offset is (0,0,7).
                    Plan1.Décalage.X = Plan1.Décalage.X + Rés * Plan1.Matrice(2, 0)
                    Plan1.Décalage.Y = Plan1.Décalage.Y + Rés * Plan1.Matrice(2, 1)
                    Plan1.Décalage.Z = Plan1.Décalage.Z + Rés * Plan1.Matrice(2, 2)
                    Plan1.Couleur = CouleurPlan
                    Plan1.Style = StyleContinu
                    Géométrie.Add(Plan1)
                    PetitPoucet()
                    Refresh()
                    Point1 = New Point3D
                    Plan1 = New Plan
                Else
                    EntitésSélectionnées = New Collection
                    Refresh()
                    Point1 = New Point3D
                    Plan1 = New Plan
                    Exit Sub
                End If
            ElseIf Point1.Visible Then  'On est dans le cas EditeurLongueur, le point sera relié à la distance minimale
                ' A point within 0.001 of the plane gives no usable distance, so the user is asked
                ' for one.
                If Math.Abs(DistPtPln(Point1, Plan1)) < 0.001 Then 'le point est dans le plan donc distance non définie : imposer distance donc EditeurLongueur
                    Dim Distance As Double = DistPtPln(Point1, Plan1)
                    Edit.Text = "DISTANCE"
                    Edit.Nombre = Distance
                    Do
                        If Edit.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            Rés = Edit.Nombre
                        Else
                            Rés = 1
                            EntitésSélectionnées = New Collection
                            Refresh()
                            Point1 = New Point3D
                            Plan1 = New Plan
                            Edit.Dispose()
                            Exit Sub
                        End If
                    Loop Until Rés
                    If Rés <> 0 Then
                        Plan1.Décalage.X = Plan1.Décalage.X + Rés * Plan1.Matrice(2, 0)
                        Plan1.Décalage.Y = Plan1.Décalage.Y + Rés * Plan1.Matrice(2, 1)
                        Plan1.Décalage.Z = Plan1.Décalage.Z + Rés * Plan1.Matrice(2, 2)
                        Plan1.Couleur = CouleurPlan
                        Plan1.Style = StyleContinu
                        Géométrie.Add(Plan1)
                        PetitPoucet()
                        Refresh()
                        Point1 = New Point3D
                        Plan1 = New Plan
                    Else
                        EntitésSélectionnées = New Collection
                        Refresh()
                        Point1 = New Point3D
                        Plan1 = New Plan
                        Exit Sub
                    End If
                Else 'le point n'est pas dans le plan, donc un plan parallèle passant par ce point a une équation qui lui est commune, donc construire sans demander la distance
                    ' Otherwise only the offset is moved to the point and the orientation is kept,
                    ' so the plane passes through the point.
                    Plan1.Décalage.X = Point1.X
                    Plan1.Décalage.Y = Point1.Y
                    Plan1.Décalage.Z = Point1.Z
                    Plan1.Couleur = CouleurPlan
                    Plan1.Style = StyleContinu
                    Géométrie.Add(Plan1)
                    PetitPoucet()
                    Point1 = New Point3D
                    Plan1 = New Plan
                    Refresh()
                End If
            End If
        End If
        Edit.Dispose()
    End Sub
    'Action de Plan Perpendiculaire à un Objet
    Private Sub PlanPerpendiculaire()
        Dim Direction As Vecteur
        Dim AB As Vecteur
        Dim AC As Vecteur
        Dim BC As Vecteur
        Dim Genre As String = "Droite Cercle Courbe JaltaRio Courbe de Bézier"

        Rep = Repère(Genre, Où, Près, Nothing, Dans)
        If Genre = "Droite" Then
            Droite1 = CType(Géométrie.Item(Rep), Droite)
            AB = New Vecteur(Droite1.Pt0, Droite1.Pt1)
            ' The plane passes through the picked location, with the line's direction as its
            ' normal.
            Plan1 = New Plan(Où, AB)
            Plan1.Visible = True
            Géométrie.Add(Plan1)
            PetitPoucet()
            Plan1 = New Plan
            Droite1 = New Droite(0, 1)
            Refresh()
        End If
        If Genre = "Cercle" Then
            Cercle1 = CType(Géométrie.Item(Rep), Cercle)
            ' The third row of the circle's matrix is its axis. Its cross product with the vector
            ' from the centre to Où is the tangent at the picked place, and the plane uses it as
            ' its normal.
            Direction = New Vecteur(Cercle1.Matrice(2, 0), Cercle1.Matrice(2, 1), Cercle1.Matrice(2, 2))
            BC = New Vecteur(Cercle1.Centre.Coor, Où)
            AC = ProdVect(Direction, BC)
            Plan1 = New Plan(Où, AC)
            Plan1.Visible = True
            Géométrie.Add(Plan1)
            PetitPoucet()
            Plan1 = New Plan
            Cercle1 = New Cercle(0, 2 * PI)
            Refresh()
        End If
        If Genre = "Courbe JaltaRio" Then
            CourbeLT1 = CType(Géométrie.Item(Rep), CourbeLT)
            Dim n As Integer = 0
            Dim Segment As New Droite(0, 1)
            Dim Rés As Double
            ' The polyline is walked segment by segment, starting at index 1, until Upoint of Où
            ' falls between 0 and 1 or the last segment is reached. With 4 points the loop stops
            ' at n = 3 at the latest, and the tangent is the direction of the segment it stopped
            ' on.
            Do
                n = n + 1
                Segment.Pt0 = CType(CourbeLT1.Points(n), Coordonnées)
                Segment.Pt1 = CType(CourbeLT1.Points(n + 1), Coordonnées)
                Rés = Segment.Upoint(Où)
            Loop Until n = CourbeLT1.Points.Count - 1 Or (Rés >= 0 And Rés <= 1)
            Dim Tangente As Vecteur = New Vecteur(Segment.Pt0, Segment.Pt1)
            Direction = Tangente
            Plan1 = New Plan(Où, Direction)
            Plan1.Visible = True
            Géométrie.Add(Plan1)
            PetitPoucet()
            Plan1 = New Plan
            CourbeLT1 = New CourbeLT(New Collection)
            Refresh()
        End If
        If Genre = "Courbe de Bézier" Then
            Bézier1 = CType(Géométrie.Item(Rep), Bézier)
            Dim n As Integer = 0
            Dim Segment As New Droite(0, 1)
            Dim Rés As Double
            ' The same walk as for the polyline, over the curve's points read through its indexer,
            ' ending at NbPoints - 1.
            Do
                n = n + 1
                Segment.Pt0 = Bézier1(n)
                Segment.Pt1 = Bézier1(n + 1)
                Rés = Segment.Upoint(Où)
            Loop Until n = Bézier1.NbPoints - 1 Or (Rés >= 0 And Rés <= 1)
            Dim Tangente As Vecteur = New Vecteur(Segment.Pt0, Segment.Pt1)
            Direction = Tangente
            Plan1 = New Plan(Où, Direction)
            Plan1.Visible = True
            Géométrie.Add(Plan1)
            PetitPoucet()
            Plan1 = New Plan
            Bézier1 = New Bézier(New Collection)
            Refresh()
        End If
    End Sub

End Class
