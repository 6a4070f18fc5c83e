Imports Vallevo.ModuleGlobal
Imports Vallevo.ModuleGéométrie

''' <summary>
''' The 3D window's construction jobs (points, lines, circles, curves, surfaces, planes), run as a
''' user would: a construction menu item, then left clicks in the views (Vue.PictureBox1's
''' MouseDown), Shift and Enter through the window's KeyDown, typed values in the dialogs.
''' </summary>
Public Class Construction3DTests

    ''' <summary>Opens Fenêtres ▸ Espace 3D on an empty geometry in a ±100 workspace, runs body, closes it.</summary>
    Private Shared Sub With3D(body As Action(Of QuatreVues))
        ' The form f is used only to reach the Fenêtres menu; the geometry, trace collections and
        ' workspace are reset before the 3D window opens, so no test sees objects from an earlier
        ' one.
        Ui.StartMain(Sub(f)
                         ' Géométrie is a 1-based VB Collection, so after this reset Count starts
                         ' at 0 and every later count in the tests is the exact number of objects
                         ' built or added since.
                         Géométrie = New Collection : Traçabilité = New Collection : PetitPoucet()
                         ' Every coordinate the tests click or build stays within these ±100
                         ' bounds on all three axes.
                         Espace.Xmini = -100 : Espace.Xmaxi = 100 : Espace.Ymini = -100 : Espace.Ymaxi = 100
                         Espace.Zmini = -100 : Espace.Zmaxi = 100 : Unité = 1
                         Ui.ClickMenu(f, "Fenêtres", "Espace 3D")
                         ' Vues4 is read only after the menu click; the body waits for a created
                         ' handle because the simulated mouse and key events and the paints depend
                         ' on it.
                         Dim q = Vues4
                         Ui.WaitUntil(Function() q.Visible AndAlso q.IsHandleCreated)
                         Try
                             body(q)
                         Finally
                             ' Disposing in Finally closes the window even when an assertion
                             ' throws inside body, so a failed test does not leave it open for the
                             ' next one.
                             q.Dispose()
                         End Try
                     End Sub)
    End Sub

    ''' <summary>Left click in view v at the pixel showing model point (x, y, z).</summary>
    Private Shared Sub Clic(v As Vue, x As Double, y As Double, z As Double)
        ' Views drop different axes: PointPointageTakesTwoViews clicks (20,30,0) in VueD and
        ' (20,0,40) in VueF and gets (20,30,40), so VueD reads x and y and VueF reads x and z.
        Dim px = Pixel(v, New Coordonnées(x, y, z))
        ' Only MouseDown is raised, with one click and no wheel delta, so the construction steps
        ' are driven by MouseDown alone.
        Appeler(v.PictureBox1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, px.X, px.Y, 0))
    End Sub

    ''' <summary>Left click in view v on a corner of plane p's pictogram (a square of ±30 pixels in the plane).</summary>
    Private Shared Sub ClicPlan(v As Vue, p As Plan)
        ' Dividing 30 pixels by Echelle gives model units, so the corner stays 30 pixels from the
        ' plane's origin at any scale; Déplace then carries it from the plane's frame into world
        ' coordinates.
        Dim c = Déplace(New Coordonnées(30 / Echelle, 30 / Echelle, 0), p.Matrice, p.Décalage)
        Clic(v, c.X, c.Y, c.Z)
    End Sub

    ''' <summary>Answers the next EditeurPoint with (x, y, z).</summary>
    Private Shared Sub TaperPoint(x As Double, y As Double, z As Double)
        ' The handler has to be queued before the menu choice or click that opens the dialog,
        ' which is why tests call TaperPoint ahead of Choisir.
        Ui.OnNextModal(Sub(d)
                           Dim ep = DirectCast(d, EditeurPoint)
                           ep.ValX = x : ep.valY = y : ep.valZ = z
                           Ui.ClickButton(d, "Valider")
                       End Sub)
    End Sub

    ''' <summary>
    ''' Each axis is checked on its own against tol, so this is a box test rather than a distance
    ''' test; exact constructions keep the 1e-6 default.
    ''' </summary>
    Private Shared Sub AssertPoint(x As Double, y As Double, z As Double, c As Coordonnées, Optional tol As Double = 0.000001)
        Assert.True(Math.Abs(c.X - x) <= tol AndAlso Math.Abs(c.Y - y) <= tol AndAlso Math.Abs(c.Z - z) <= tol,
                    String.Format("expected ({0}, {1}, {2}), got ({3}, {4}, {5})", x, y, z, c.X, c.Y, c.Z))
    End Sub

    ''' <summary>
    ''' Géométrie(Géométrie.Count) is the most recently added object; on an empty collection the
    ''' index is out of range, so this is only called after something was built.
    ''' </summary>
    Private Shared Function Dernier() As Object
        Return Géométrie(Géométrie.Count)
    End Function

    ''' <summary>
    ''' Pointing needs two views: the first click fixes only x and y and builds nothing, and the
    ''' second click, in VueF, supplies z.
    ''' </summary>
    <Fact>
    Public Sub PointPointageTakesTwoViews()
        With3D(Sub(q)
                   Choisir(q.MnuPointPointage)
                   Clic(q.VueD, 20, 30, 0)
                   Assert.Equal(0, Géométrie.Count)
                   ' The other views repaint with the new point, none of them being uncovered.
                   Dim peint = False
                   Application.DoEvents()
                   AddHandler q.VueG.PictureBox1.Paint, Sub() peint = True
                   Clic(q.VueF, 20, 0, 40)
                   Ui.WaitUntil(Function() peint, 2000)
                   Assert.Equal(1, Géométrie.Count)
                   ' Clicked coordinates are rounded to whole pixels, so the tolerance is half a
                   ' pixel in model units.
                   AssertPoint(20, 30, 40, Dernier().Coor, 0.5 / Echelle)
               End Sub)
    End Sub

    ''' <summary>
    ''' Points typed into the coordinate dialog, Shift followed by a click, and a distance measured
    ''' along a segment.
    ''' </summary>
    <Fact>
    Public Sub PointCoordonnéesAndShiftClick()
        With3D(Sub(q)
                   ' The answer is queued before the menu opens the dialog, so the point is exact
                   ' and the default tolerance applies.
                   TaperPoint(1, 2, 3)
                   Choisir(q.MnuCréationPointCoordonnées)
                   AssertPoint(1, 2, 3, Dernier().Coor)
                   Choisir(q.MnuPointPointage)
                   TaperPoint(-4, 5, 6)
                   ' With Shift pressed the next click takes its coordinates from the dialog,
                   ' giving (-4,5,6) rather than the clicked (50,50).
                   Touche(q, Keys.ShiftKey Or Keys.Shift)
                   Clic(q.VueD, 50, 50, 0)
                   AssertPoint(-4, 5, 6, Dernier().Coor)
                   Géométrie.Add(Seg(Pt(10, 20, 30), Pt(50, 20, 30)))
                   ' The segment runs along x from (10,20,30); clicking at x=22 picks it and the
                   ' typed 10 is measured from Pt0: (10,20,30)+10·(1,0,0) = (20,20,30).
                   TaperNombre(10)
                   Touche(q, Keys.ShiftKey Or Keys.Shift)
                   Clic(q.VueD, 22, 20, 0)
                   AssertPoint(20, 20, 30, Dernier().Coor)
                   ' Both dialogs cancelled: the next click in one view does not complete a point.
                   Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "Inverser"))
                   Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "Annuler"))
                   Touche(q, Keys.ShiftKey Or Keys.Shift)
                   Clic(q.VueD, 40, 20, 0)
                   Clic(q.VueD, -60, -60, 0)
                   ' Four objects: the two typed points, the added segment and the point measured
                   ' on it; the cancelled run and the later clicks add nothing.
                   Assert.Equal(4, Géométrie.Count)
               End Sub)
    End Sub

    ' Affichage decides from what is built, also through a dialog, after which Mono does not
    ' activate the window again.
    <Fact>
    Public Sub AffichageSuitLesPointsConstruitsParDialogue()
        ' Erased objects drive the Affichage menu, including objects built through a dialog.
        With3D(Sub(q)
                   For Each c In {20, 80}
                       TaperPoint(c, c, c)
                       Choisir(q.MnuCréationPointCoordonnées)
                   Next
                   ' PerformSelect raises the menu's Select event, where the Enabled states are
                   ' read; with nothing erased, only Effacer is expected to be enabled.
                   q.MnuAffichage.PerformSelect()
                   Assert.Equal({True, False, False}, {q.MnuAffichageEffacer.Enabled, q.MnuAffichageRappeler.Enabled, q.MnuAffichageSupprimer.Enabled})
                   Choisir(q.MnuAffichageEffacer)
                   ' After the point at (20,20,20) is erased, Rappeler and Supprimer are expected
                   ' to become enabled.
                   Clic(q.VueD, 20, 20, 20)
                   q.MnuAffichage.PerformSelect()
                   Assert.Equal({True, True}, {q.MnuAffichageRappeler.Enabled, q.MnuAffichageSupprimer.Enabled})
               End Sub)
    End Sub

    ''' <summary>
    ''' Midpoint and endpoint of a line picked by clicking near its drawing.
    ''' </summary>
    <Fact>
    Public Sub PointMilieuEtExtrémité()
        With3D(Sub(q)
                   Dim d As New Droite(0, 1) With {.Pt0 = New Coordonnées(0, 0, 0), .Pt1 = New Coordonnées(40, 20, 60), .Visible = True}
                   Géométrie.Add(d)
                   Choisir(q.MnuPointMilieu)
                   ' (10,5) lies on the segment's XY trace, a quarter of the way along; the
                   ' midpoint of (0,0,0)–(40,20,60) is (20,10,30).
                   Clic(q.VueD, 10, 5, 0)
                   AssertPoint(20, 10, 30, Dernier().Coor)
                   Choisir(q.MnuPointExtrémité)
                   ' A click near Pt1's pixels, at (38,19), picks the endpoint (40,20,60) itself.
                   Clic(q.VueD, 38, 19, 0)
                   AssertPoint(40, 20, 60, Dernier().Coor)
               End Sub)
    End Sub

    ''' <summary>
    ''' Builds a standalone Point3D; the helpers below use it only through Coor.
    ''' </summary>
    Private Shared Function Pt(x As Double, y As Double, z As Double) As Point3D
        Return New Point3D(x, y, z)
    End Function

    Private Shared Function Seg(a As Point3D, b As Point3D) As Droite
        ' Only the coordinates are copied into the line; the Point3D objects themselves are never
        ' added to Géométrie.
        Return New Droite(0, 1) With {.Pt0 = a.Coor, .Pt1 = b.Coor, .Visible = True}
    End Function

    ''' <summary>Answers the next MsgBox with OK and keeps its text in Message.</summary>
    Private Shared Message As String
    Private Shared Sub AttendreMessage()
        ' Clearing Message means text left over from an earlier dialog cannot satisfy a later
        ' Assert.Contains.
        Message = Nothing
        Ui.OnNextModal(Sub(d)
                           Message = TexteDuMessage(d)
                           Ui.ClickButton(d, "OK")
                       End Sub)
    End Sub

    ''' <summary>Answers the next EditeurLongueur/EditeurValeur/EditeurAngle with n.</summary>
    Private Shared Sub TaperNombre(n As Double)
        Ui.OnNextModal(Sub(d)
                           ' CallByName sets Nombre late-bound, so the same helper answers any
                           ' dialog class that has a writable Nombre property.
                           CallByName(d, "Nombre", CallType.Let, n)
                           Ui.ClickButton(d, "Valider")
                       End Sub)
    End Sub

    ''' <summary>
    ''' Lines through two picked points, including the refused case where both picks are the same
    ''' point.
    ''' </summary>
    <Fact>
    Public Sub Droite2PointsAndPointsConfondus()
        With3D(Sub(q)
                   Dim a = Pt(10, 10, 10), b = Pt(50, 30, 20)
                   Géométrie.Add(a) : Géométrie.Add(b)
                   Choisir(q.MnuCréationDroite2Points)
                   Clic(q.VueD, 10, 10, 0) : Clic(q.VueD, 50, 30, 0)
                   Dim d As Droite = Dernier()
                   AssertPoint(10, 10, 10, d.Pt0) : AssertPoint(50, 30, 20, d.Pt1)
                   AttendreMessage()
                   ' Picking the same point twice raises the Points confondus message and builds
                   ' no line, so the count stays at two points plus one line.
                   Clic(q.VueD, 10, 10, 0) : Clic(q.VueD, 10, 10, 0)
                   Assert.Contains("Points confondus", Message)
                   Assert.Equal(3, Géométrie.Count)
                   ' The next line of the session, and the one after Escape, are drawn from Pt0 to Pt1.
                   Clic(q.VueD, 50, 30, 0) : Clic(q.VueD, 10, 10, 0)
                   Assert.Equal(1, CType(Dernier(), Droite).u1, 6)
                   Touche(q, Keys.Escape)
                   Clic(q.VueD, 50, 30, 0) : Clic(q.VueD, 10, 10, 0)
                   Assert.Equal(1, CType(Dernier(), Droite).u1, 6)
               End Sub)
    End Sub

    ''' <summary>
    ''' The parallel is built through the point with the same length: its foot on the segment is
    ''' (30,20,30), and the offset (0,40,10) carries (10,20,30)–(50,20,30) to (10,60,40)–(50,60,40).
    ''' </summary>
    <Fact>
    Public Sub DroiteParallèleEtPerpendiculaire()
        With3D(Sub(q)
                   Géométrie.Add(Seg(Pt(10, 20, 30), Pt(50, 20, 30))) : Géométrie.Add(Pt(30, 60, 40))
                   Choisir(q.MnuCréationDroiteParallèle)
                   Clic(q.VueD, 40, 20, 0) : Clic(q.VueD, 30, 60, 0)
                   Dim d As Droite = Dernier()
                   AssertPoint(10, 60, 40, d.Pt0) : AssertPoint(50, 60, 40, d.Pt1)
                   ' The y axis picked at its letter.
                   Clic(q.VueD, 0, AxeY.Y / Echelle, 0) : Clic(q.VueD, 30, 60, 0)
                   d = Dernier()
                   Assert.Equal(30, d.Pt1.X, 6) : Assert.Equal(1, d.u1, 6)
                   Choisir(q.mnuCréationDroitePerpendiculaire)
                   ' Pt0 is the picked point (30,60,40) and Pt1 is its foot (30,20,30) on the
                   ' segment along x.
                   Clic(q.VueD, 40, 20, 0) : Clic(q.VueD, 30, 60, 0)
                   d = Dernier()
                   AssertPoint(30, 60, 40, d.Pt0) : AssertPoint(30, 20, 30, d.Pt1) : Assert.Equal(1, d.u1, 6)
                   ' Refused for a point on the line, then the same line picked again.
                   Géométrie.Add(Pt(40, 20, 30))
                   AttendreMessage()
                   Clic(q.VueD, 20, 20, 0) : Clic(q.VueD, 40, 20, 0)
                   Assert.Contains("indéterminée", Message)
                   Dim n = Géométrie.Count
                   ' After the refusal, picking the line again with an off-line point adds exactly
                   ' one line.
                   Clic(q.VueD, 20, 20, 0) : Clic(q.VueD, 30, 60, 0)
                   Assert.Equal(n + 1, Géométrie.Count)
                   d = Dernier()
                   AssertPoint(30, 60, 40, d.Pt0) : AssertPoint(30, 20, 30, d.Pt1)
                   ' A horizontal plane at z=10, picked through its pictogram; the perpendicular
                   ' from (30,60,40) ends at its foot (30,60,10).
                   Dim pl As New Plan(New Coordonnées(-50, -50, 10), New Vecteur(0, 0, 1))
                   Géométrie.Add(pl) : Géométrie.Add(CercleXY(-40, 40, 10, 20))
                   ClicPlan(q.VueD, pl) : Clic(q.VueD, 30, 60, 0)
                   d = Dernier()
                   AssertPoint(30, 60, 10, d.Pt1) : Assert.Equal(1, d.u1, 6)
                   ' (-20,40) lies on the circle of centre (-40,40) and radius 20, so the circle
                   ' is picked and the perpendicular is built to it.
                   Clic(q.VueD, -20, 40, 0) : Clic(q.VueD, 30, 60, 0)
                   Assert.Equal(1, CType(Dernier(), Droite).u1, 6)
               End Sub)
    End Sub

    ''' <summary>
    ''' In axis-and-point mode the centre is the foot of the point on the axis and the radius is the
    ''' distance to that foot: (50,30,40) gives centre (20,30,40) and radius 30.
    ''' </summary>
    <Fact>
    Public Sub CercleAxePointEt3PointsEtConcentrique()
        With3D(Sub(q)
                   Géométrie.Add(Seg(Pt(20, 30, 10), Pt(20, 30, 70))) : Géométrie.Add(Pt(50, 30, 40))
                   Choisir(q.MnuCréationCercleAxeRayon)
                   Clic(q.VueF, 20, 0, 60) : Clic(q.VueD, 50, 30, 0)
                   Dim c As Cercle = Dernier()
                   AssertPoint(20, 30, 40, c.Centre.Coor) : Assert.Equal(30, c.Rayon, 6)
                   ' With the radius typed first, the second click at (20,0,10) in VueF lands on
                   ' the axis end and sets the centre (20,30,10).
                   TaperNombre(15)
                   Clic(q.VueF, 20, 0, 60) : Clic(q.VueF, 20, 0, 10)
                   c = Dernier()
                   AssertPoint(20, 30, 10, c.Centre.Coor) : Assert.Equal(15, c.Rayon, 6)
                   Géométrie.Add(Pt(60, 10, 0)) : Géométrie.Add(Pt(40, 30, 0)) : Géométrie.Add(Pt(60, 50, 0))
                   Choisir(q.MnuCréationCercle3Points)
                   ' (60,10,0), (40,30,0) and (60,50,0) are each 20 from (60,30,0), which gives
                   ' the expected centre and radius.
                   Clic(q.VueD, 60, 10, 0) : Clic(q.VueD, 40, 30, 0) : Clic(q.VueD, 60, 50, 0)
                   c = Dernier()
                   AssertPoint(60, 30, 0, c.Centre.Coor) : Assert.Equal(20, c.Rayon, 6)
                   Choisir(q.MnuCréationCercleConcentrique)
                   ' A click at (80,30) picks the circle through its rightmost point, 60+20; the
                   ' copy keeps the centre and takes the typed radius 5.
                   TaperNombre(5)
                   Clic(q.VueD, 80, 30, 0)
                   c = Dernier()
                   AssertPoint(60, 30, 0, c.Centre.Coor) : Assert.Equal(5, c.Rayon, 6)
               End Sub)
    End Sub

    ''' <summary>
    ''' Plane coefficients satisfy a·x+b·y+c·z = D: the plane through (30,60,40) normal to the line
    ''' along -x has a=-1 and D=-30.
    ''' </summary>
    <Fact>
    Public Sub PlanDirection3PointsParallèle()
        With3D(Sub(q)
                   Géométrie.Add(Seg(Pt(50, 10, 20), Pt(10, 10, 20))) : Géométrie.Add(Pt(30, 60, 40))
                   Choisir(q.MnuCréationPlanDirection)
                   Clic(q.VueD, 40, 10, 0) : Clic(q.VueD, 30, 60, 0)
                   Dim p As Plan = Dernier()
                   Assert.True(p.Visible)
                   Assert.Equal(-1, p.a, 6) : Assert.Equal(-30, p.D, 6)
                   ' The first row of Matrice is expected to be a unit vector.
                   Assert.Equal(1, Math.Sqrt(p.Matrice(0, 0) ^ 2 + p.Matrice(0, 1) ^ 2 + p.Matrice(0, 2) ^ 2), 6)
                   Géométrie.Add(Pt(60, 10, 5)) : Géométrie.Add(Pt(80, 10, 5)) : Géométrie.Add(Pt(60, 50, 5))
                   Choisir(q.MnuCréationPlan3points)
                   Clic(q.VueD, 60, 10, 0) : Clic(q.VueD, 80, 10, 0) : Clic(q.VueD, 60, 50, 0)
                   p = Dernier()
                   ' For a horizontal plane at height h with |c|=1, D = h·c, so D·c = h whatever
                   ' the sign of c; here h=5.
                   Assert.Equal(1, Math.Abs(p.c), 6) : Assert.Equal(5, p.D * p.c, 6)
                   Choisir(q.MnuCréationPlanParallèle)
                   ClicPlan(q.VueD, p) : Clic(q.VueD, 30, 60, 0)
                   p = Dernier()
                   ' The parallel through (30,60,40) is picked via the previous plane's pictogram
                   ' and lies at height 40.
                   Assert.Equal(40, p.D * p.c, 6)
                   Dim n = Géométrie.Count
                   Géométrie.Add(Pt(-60, -10, 5)) : Géométrie.Add(Pt(-40, -10, 5)) : Géométrie.Add(Pt(-20, -10, 5))
                   AttendreMessage()
                   Choisir(q.MnuCréationPlan3points)
                   ' Three points on one line at y=-10, z=5 give the alignés message, and only the
                   ' three added points are counted.
                   Clic(q.VueD, -60, -10, 0) : Clic(q.VueD, -40, -10, 0) : Clic(q.VueD, -20, -10, 0)
                   Assert.Contains("alignés", Message)
                   Assert.Equal(n + 3, Géométrie.Count)
               End Sub)
    End Sub

    ''' <summary>A circle of centre c and radius r in a plane parallel to XY.</summary>
    Private Shared Function CercleXY(x As Double, y As Double, z As Double, r As Double) As Cercle
        ' The axis is a unit segment along z from the centre and the radius point lies r along x;
        ' neither is added to Géométrie.
        Dim c As New Cercle(Seg(Pt(x, y, z), Pt(x, y, z + 1)), Pt(x + r, y, z))
        Return c
    End Function

    <Fact>
    Public Sub PointCentreProjectionIntersectionDansPlan()
        With3D(Sub(q)
                   Géométrie.Add(CercleXY(40, 40, 10, 20))
                   Choisir(q.MnuPointCentre)
                   ' (60,40) is the circle's rightmost point, picked to get its centre (40,40,10).
                   Clic(q.VueD, 60, 40, 0)
                   AssertPoint(40, 40, 10, Dernier().Coor)
                   Géométrie.Add(Seg(Pt(-60, -60, 20), Pt(-20, -60, 20))) : Géométrie.Add(Pt(-40, -30, 50))
                   Choisir(q.MnuPointProjection)
                   ' The foot of (-40,-30,50) on the line y=-60, z=20 keeps x=-40.
                   Clic(q.VueD, -40, -30, 0) : Clic(q.VueD, -30, -60, 0)
                   AssertPoint(-40, -60, 20, Dernier().Coor)
                   Dim pl As New Plan(New Coordonnées(-50, 50, 30), New Vecteur(0, 0, 1))
                   Géométrie.Add(pl)
                   Choisir(q.MnuPointDansPlan)
                   ClicPlan(q.VueD, pl) : Clic(q.VueD, -45, 55, 0)
                   ' The point in the plane takes x and y from the click, hence the half-pixel
                   ' tolerance, and z=30 from the plane.
                   AssertPoint(-45, 55, 30, Dernier().Coor, 0.5 / Echelle)
                   Géométrie.Add(Seg(Pt(-70, 70, 0), Pt(-70, 70, 60)))
                   Choisir(q.MnuPointIntersection)
                   ' The vertical segment at (-70,70) is picked in VueF and meets the plane z=30
                   ' at (-70,70,30).
                   ClicPlan(q.VueD, pl) : Clic(q.VueF, -70, 0, 10)
                   AssertPoint(-70, 70, 30, Dernier().Coor)
               End Sub)
    End Sub

    <Fact>
    Public Sub DroiteTangenteEtIntersection()
        With3D(Sub(q)
                   Géométrie.Add(CercleXY(40, 40, 10, 20))
                   Choisir(q.MnuCréationDroiteTangente)
                   ' The tangent at (60,40,10) is checked by its distance 20 to the centre, its
                   ' direction at right angles to the radius, and zero rise in z.
                   Clic(q.VueD, 60, 40, 0)
                   Dim d As Droite = Dernier()
                   AssertPoint(60, 40, 10, d.Pt0, 0.5 / Echelle)
                   Assert.Equal(20, DistPP(d.Pt0, New Coordonnées(40, 40, 10)), 6)
                   Assert.Equal(0, ProdScal(New Vecteur(d.Pt0, d.Pt1), New Vecteur(New Coordonnées(40, 40, 10), d.Pt0)), 6)
                   Assert.Equal(0, d.Pt1.Z - d.Pt0.Z, 6)
                   Dim p1 As New Plan(New Coordonnées(-50, -50, 30), New Vecteur(0, 0, 1))
                   Dim p2 As New Plan(New Coordonnées(-50, -50, 30), New Vecteur(1, 0, 0))
                   Géométrie.Add(p1) : Géométrie.Add(p2)
                   Choisir(q.MnuCréationDroiteIntersection)
                   ' The second plane is picked in VueG; the planes z=30 and x=-50 meet in a line
                   ' with x=-50, z=30 and varying y.
                   ClicPlan(q.VueD, p1) : ClicPlan(q.VueG, p2)
                   d = Dernier()
                   Assert.Equal(-50, d.Pt0.X, 6) : Assert.Equal(30, d.Pt0.Z, 6)
                   Assert.Equal(-50, d.Pt1.X, 6) : Assert.Equal(30, d.Pt1.Z, 6)
                   Assert.NotEqual(d.Pt0.Y, d.Pt1.Y)
               End Sub)
    End Sub

    <Fact>
    Public Sub PlanDeCercleEtPerpendiculaire()
        With3D(Sub(q)
                   Géométrie.Add(CercleXY(40, 40, 10, 20))
                   Choisir(q.MnuCréationPlanCercle)
                   ' A circle's plane is its own horizontal plane, z=10.
                   Clic(q.VueD, 60, 40, 0)
                   Dim p As Plan = Dernier()
                   Assert.Equal(1, Math.Abs(p.c), 6) : Assert.Equal(10, p.D * p.c, 6)
                   Géométrie.Add(Seg(Pt(-60, -60, 20), Pt(-20, -60, 20)))
                   Choisir(q.MnuCréationPlanPerpendiculaire)
                   ' A click on the segment at x=-30 gives the plane x=-30; the wider tolerance
                   ' allows for the click being rounded to a pixel.
                   Clic(q.VueD, -30, -60, 0)
                   p = Dernier()
                   Assert.Equal(1, Math.Abs(p.a), 6) : Assert.Equal(-30, p.D * p.a, 0.6)
                   Choisir(q.MnuCréationPlanPerpendiculaire)
                   ' At the circle's top point (40,60,10) the tangent runs along x, so the
                   ' perpendicular plane is x=40.
                   Clic(q.VueD, 40, 60, 0)
                   p = Dernier()
                   Assert.Equal(1, Math.Abs(p.a), 3) : Assert.Equal(40, p.D * p.a, 0.5)
               End Sub)
    End Sub

    ''' <summary>Clicks toolbar button i of the 3D window (its ButtonClick).</summary>
    Private Shared Sub Bouton(q As QuatreVues, i As Integer)
        ' Buttons(i) is zero-based; the tests expect button 3 to act as Courbe ▸ Lieu and button 4
        ' as Surface ▸ Lieux.
        Appeler(q.BarreOutils, "OnButtonClick", New ToolBarButtonClickEventArgs(q.BarreOutils.Buttons(i)))
    End Sub

    ''' <summary>A surface ruled between two segments, validated.</summary>
    Private Shared Function Réglée(d1 As Droite, d2 As Droite) As Surface
        Dim s As New Surface(New Collection)
        s.Génératrices.Add(d1) : s.Génératrices.Add(d2)
        ' Valider runs after both génératrices are in place and before the surface is made
        ' visible.
        s.Valider() : s.Visible = True
        Return s
    End Function

    <Fact>
    Public Sub CourbeBézierEtCourbeLieu()
        With3D(Sub(q)
                   Géométrie.Add(Pt(-60, -60, 0)) : Géométrie.Add(Pt(-40, -20, 10)) : Géométrie.Add(Pt(-20, -60, 20))
                   Choisir(q.MnuCourbeBézier)
                   Clic(q.VueD, -60, -60, 0) : Clic(q.VueD, -40, -20, 0) : Clic(q.VueD, -20, -60, 0)
                   ' Enter ends point picking; the curve keeps the three points as Réseau, and its
                   ' last computed point equals the last control point.
                   Touche(q, Keys.Enter)
                   Dim b As Bézier = Dernier()
                   Assert.Equal(3, b.Réseau.Count)
                   AssertPoint(-40, -20, 10, b.Réseau(2)) : AssertPoint(-20, -60, 20, b.Points(b.NbPoints))
                   ' The same clicks are run once from the menu and once from toolbar button 3,
                   ' and each run must build a curve whose Lieu is the three picked points.
                   For Each lancer As Action In {Sub() Choisir(q.MnuCourbeLieu), Sub() Bouton(q, 3)}
                       lancer()
                       Clic(q.VueD, -60, -60, 0) : Clic(q.VueD, -40, -20, 0) : Clic(q.VueD, -20, -60, 0)
                       Touche(q, Keys.Enter)
                       Dim c As CourbeLT = Dernier()
                       Assert.Equal(3, c.Lieu.Count)
                       AssertPoint(-60, -60, 0, c.Lieu(1)) : AssertPoint(-40, -20, 10, c.Lieu(2))
                   Next
                   ' Six objects: three points, the Bézier curve and the two curves through
                   ' points.
                   Assert.Equal(6, Géométrie.Count)
               End Sub)
    End Sub

    ''' <summary>
    ''' On a ruled surface between vertical segments x=20 and x=60, iso U at 0.5 runs across at half
    ''' height (z=20), and iso V at 0.5 runs up halfway between them (x=40).
    ''' </summary>
    <Fact>
    Public Sub CourbesIsoSectionContourGénératrices()
        With3D(Sub(q)
                   Dim s = Réglée(Seg(Pt(20, 20, 0), Pt(20, 20, 40)), Seg(Pt(60, 20, 0), Pt(60, 20, 40)))
                   Géométrie.Add(s)
                   For Each iso In {q.MnuCourbeIsoU, q.MnuCourbeIsoV}
                       Choisir(iso)
                       TaperNombre(0.5)
                       ' (20,0,0) in VueF is the foot of the first génératrice, which picks the
                       ' surface.
                       Clic(q.VueF, 20, 0, 0)
                   Next
                   Assert.Equal(3, Géométrie.Count)
                   Dim u As CourbeLT = Géométrie(2), v As CourbeLT = Géométrie(3)
                   AssertPoint(20, 20, 20, u.Lieu(1)) : AssertPoint(60, 20, 20, u.Lieu(2))
                   AssertPoint(40, 20, 0, v.Lieu(1)) : AssertPoint(40, 20, 40, v.Lieu(v.Lieu.Count))
                   Dim pl As New Plan(New Coordonnées(-50, -50, 10), New Vecteur(0, 0, 1))
                   Géométrie.Add(pl)
                   Choisir(q.MnuCourbeIntersection)
                   ' The plane z=10 cuts the surface along z=10, from the x=60 side to the x=20
                   ' side, checked to 1e-3.
                   ClicPlan(q.VueD, pl) : Clic(q.VueF, 20, 0, 0)
                   Dim c As CourbeLT = Dernier()
                   AssertPoint(60, 20, 10, c.Lieu(1), 0.001) : AssertPoint(20, 20, 10, c.Lieu(c.Lieu.Count), 0.001)
                   Dim n = Géométrie.Count
                   Choisir(q.MnuCourbesGénératrices)
                   Clic(q.VueF, 20, 0, 0)
                   ' Génératrices adds two lines, the last being the x=60 segment ending at
                   ' (60,20,40).
                   Assert.Equal(n + 2, Géométrie.Count)
                   AssertPoint(60, 20, 40, CType(Dernier(), Droite).Pt1)
                   Choisir(q.MnuCourbeContour)
                   Clic(q.VueF, 20, 0, 0)
                   ' Contour adds four more objects; the last runs along z=0 from (20,20,0) to
                   ' (60,20,0).
                   Assert.Equal(n + 6, Géométrie.Count)
                   c = Dernier()
                   AssertPoint(20, 20, 0, c.Lieu(1)) : AssertPoint(60, 20, 0, c.Lieu(2))
               End Sub)
    End Sub

    <Fact>
    Public Sub CourbeHélice()
        With3D(Sub(q)
                   Géométrie.Add(Seg(Pt(20, 30, 0), Pt(20, 30, 80))) : Géométrie.Add(Pt(50, 30, 0))
                   Choisir(q.MnuCourbeHélice)
                   ' Two numbers are typed, 10 and then 2; the asserts below show a pitch of 10
                   ' over 2 turns with 12 points per turn.
                   TaperNombre(10) : TaperNombre(2)
                   Clic(q.VueF, 20, 0, 50) : Clic(q.VueD, 50, 30, 0)
                   Dim c As CourbeLT = Dernier()
                   Assert.Equal(25, c.Lieu.Count)
                   AssertPoint(50, 30, 0, c.Lieu(1)) : AssertPoint(50, 30, 20, c.Lieu(25), 0.000001)
                   ' Point 7 is 6 steps of 30°, half a turn: x = 20−30 = −10 and z = 6·10/12 = 5,
                   ' while point 25 is two full turns up at z=20.
                   AssertPoint(-10, 30, 5, c.Lieu(7), 0.000001)
               End Sub)
    End Sub

    <Fact>
    Public Sub SurfacesCarreauEtLieux()
        With3D(Sub(q)
                   Dim b1 As New Bézier(New Collection From {New Coordonnées(20, 20, 0), New Coordonnées(40, 20, 20), New Coordonnées(60, 20, 0)})
                   Dim b2 As New Bézier(New Collection From {New Coordonnées(20, 60, 0), New Coordonnées(40, 60, 20), New Coordonnées(60, 60, 0)})
                   b1.Visible = True : b2.Visible = True
                   Géométrie.Add(b1) : Géométrie.Add(b2)
                   Choisir(q.MnuSurfaceBézier)
                   Clic(q.VueD, 20, 20, 0) : Clic(q.VueD, 20, 60, 0)
                   Touche(q, Keys.Enter)
                   Dim sb As SurfaceBézier = Dernier()
                   ' The patch keeps one control network per picked curve; the middle control of
                   ' the second curve is (40,60,20).
                   Assert.Equal(2, sb.Réseaux.Count)
                   AssertPoint(40, 60, 20, sb.Réseaux(2)(2))
                   ' The curves of a surface are hidden once it is built, so each run picks new ones.
                   For Each lancer As Action In {Sub() Choisir(q.MnuSurfaceLieux), Sub() Bouton(q, 4)}
                       ' New segments are added on each pass, because building a surface leaves
                       ' its curves with Visible False.
                       Géométrie.Add(Seg(Pt(-60, -60, 0), Pt(-60, -60, 40))) : Géométrie.Add(Seg(Pt(-20, -60, 0), Pt(-20, -60, 40)))
                       lancer()
                       Clic(q.VueF, -60, 0, 20) : Clic(q.VueF, -20, 0, 20)
                       Touche(q, Keys.Enter)
                       Dim s As Surface = Dernier()
                       Assert.Equal(2, s.Génératrices.Count)
                       AssertPoint(-20, -60, 40, CType(s.Génératrices(2), Droite).Pt1)
                       ' Géométrie(Count−1) is the second segment, just before the new surface,
                       ' and it must now be hidden.
                       Assert.False(Géométrie(Géométrie.Count - 1).Visible)
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub SurfacesTuyauMoulureRévolution()
        With3D(Sub(q)
                   Géométrie.Add(Seg(Pt(20, 30, 0), Pt(20, 30, 60)))
                   Choisir(q.MnuSurfaceTuyau)
                   ' The typed 20 gives circles of radius 10; the second circle is centred on the
                   ' segment's top end.
                   TaperNombre(20)
                   Clic(q.VueF, 20, 0, 30)
                   Dim s As Surface = Dernier()
                   Dim c As Cercle = s.Génératrices(2)
                   AssertPoint(20, 30, 60, c.Centre.Coor) : Assert.Equal(10, c.Rayon, 6)
                   Dim b As New Bézier(New Collection From {New Coordonnées(60, 80, 0), New Coordonnées(20, 80, 0), New Coordonnées(-20, 60, 0)})
                   b.Visible = True
                   Géométrie.Add(b)
                   Choisir(q.MnuSurfaceTuyau)
                   TaperNombre(20)
                   Clic(q.VueD, 60, 80, 0)
                   s = Dernier()
                   c = s.Génératrices(1)
                   ' On a curved path the first circle passes 10 from the curve's start (60,80,0).
                   Assert.Equal(10, DistPP(c.Points(1), New Coordonnées(60, 80, 0)), 6)
                   Géométrie.Add(Seg(Pt(-60, -60, 0), Pt(-60, -20, 0))) : Géométrie.Add(Seg(Pt(-60, -80, 10), Pt(-60, -80, 50)))
                   Choisir(q.MnuSurfaceMoulure)
                   ' The first pick is the path along y at x=-60, the second the vertical profile
                   ' in VueF.
                   Clic(q.VueD, -60, -40, 0) : Clic(q.VueF, -60, 0, 30)
                   s = Dernier()
                   AssertPoint(-60, -40, 50, CType(s.Génératrices(2), Droite).Pt1)
                   Dim ch As New CourbeLT(New Collection From {New Coordonnées(-80, 20, 60), New Coordonnées(-40, 40, 60), New Coordonnées(0, 20, 60)})
                   ch.Visible = True
                   Géométrie.Add(ch) : Géométrie.Add(Seg(Pt(-80, 20, 60), Pt(-80, 20, 90)))
                   Choisir(q.MnuSurfaceMoulure)
                   ' Along a three-point curve, one génératrice starts at each curve point, so the
                   ' second and third start at (-40,40,60) and (0,20,60).
                   Clic(q.VueD, -40, 40, 0) : Clic(q.VueF, -80, 0, 80)
                   s = Dernier()
                   Assert.Equal(3, s.Génératrices.Count)
                   AssertPoint(-40, 40, 60, CType(s.Génératrices(2), Droite).Pt0, 0.000001)
                   AssertPoint(0, 20, 60, CType(s.Génératrices(3), Droite).Pt0, 0.000001)
                   Géométrie.Add(Seg(Pt(60, -60, 0), Pt(60, -60, 40))) : Géométrie.Add(Seg(Pt(80, -60, 0), Pt(80, -60, 40)))
                   Choisir(q.MnuSurfaceRévolution)
                   Clic(q.VueF, 60, 0, 20) : Clic(q.VueF, 80, 0, 20)
                   s = Dernier()
                   ' A full turn gives 25 génératrices, 15° apart; number 13 is half a turn, so
                   ' the profile at x=80 reaches 60−20 = 40.
                   Assert.Equal(25, s.Génératrices.Count)
                   AssertPoint(40, -60, 40, CType(s.Génératrices(13), Droite).Pt1, 0.000001)
                   Choisir(q.MnuSurfaceRévolution)
                   TaperNombre(Math.PI / 2)
                   ' Shift before the profile click applies the typed π/2: 7 génératrices cover
                   ' 6·15° = 90°, moving the profile to y = −60+20 = −40.
                   Clic(q.VueF, 60, 0, 20) : Touche(q, Keys.ShiftKey Or Keys.Shift) : Clic(q.VueF, 80, 0, 20)
                   s = Dernier()
                   Assert.Equal(7, s.Génératrices.Count)
                   AssertPoint(60, -40, 40, CType(s.Génératrices(7), Droite).Pt1, 0.000001)
               End Sub)
    End Sub
    <Fact>
    Public Sub PointProjectionEtIntersectionSurCercleCourbePlan()
        With3D(Sub(q)
                   Géométrie.Add(CercleXY(40, 40, 10, 20)) : Géométrie.Add(Pt(80, 40, 50))
                   Choisir(q.MnuPointProjection)
                   ' The point (80,40,50) projects onto the circle at its nearest point
                   ' (60,40,10), on the side where the point lies.
                   Clic(q.VueD, 80, 40, 0) : Clic(q.VueD, 40, 60, 0)
                   AssertPoint(60, 40, 10, Dernier().Coor)
                   Dim pl As New Plan(New Coordonnées(-50, -50, 30), New Vecteur(0, 0, 1))
                   Géométrie.Add(pl)
                   Choisir(q.MnuPointProjection)
                   Clic(q.VueD, 80, 40, 0) : ClicPlan(q.VueD, pl)
                   AssertPoint(80, 40, 30, Dernier().Coor)
                   Dim b As New Bézier(New Collection From {New Coordonnées(-80, 0, 10), New Coordonnées(-70, 60, 10), New Coordonnées(40, 0, 10)})
                   b.Visible = True
                   Géométrie.Add(b) : Géométrie.Add(Pt(0, 60, 30))
                   Choisir(q.MnuPointProjection)
                   ' The curve is picked at its first control point (-80,0,10); every point of the
                   ' curve is at z=10, so the foot is too.
                   Clic(q.VueD, 0, 60, 0) : Clic(q.VueD, -80, 0, 0)
                   ' The foot is at least as near the point as every point drawn on the curve.
                   Dim près = DistPP(Dernier().Coor, New Coordonnées(0, 60, 30))
                   Assert.True(b.Lieu.Cast(Of Coordonnées).All(Function(c) près <= DistPP(c, New Coordonnées(0, 60, 30)) + 0.000001))
                   Assert.Equal(10, Dernier().Z, 6)
                   Dim pv As New Plan(New Coordonnées(40, -50, 0), New Vecteur(1, 0, 0))
                   Géométrie.Add(pv)
                   Dim n = Géométrie.Count
                   Choisir(q.MnuPointIntersection)
                   ' The plane x=40 passes through the circle's centre and cuts it twice, at y =
                   ' 40±20; both points are added, in that order.
                   ClicPlan(q.VueG, pv) : Clic(q.VueD, 60, 40, 0)
                   Assert.Equal(n + 2, Géométrie.Count)
                   AssertPoint(40, 20, 10, Géométrie(n + 1).Coor, 0.000001)
                   AssertPoint(40, 60, 10, Géométrie(n + 2).Coor, 0.000001)
               End Sub)
    End Sub
    <Fact>
    Public Sub SurUneCourbeTangentePlanProjectionIntersection()
        With3D(Sub(q)
                   Dim c As New CourbeLT(New Collection From {New Coordonnées(-60, 20, 10), New Coordonnées(-20, 20, 10), New Coordonnées(20, 20, 10)})
                   ' The curve through three points along x at y=20, z=10 is made tangent and
                   ' validated before use, so its tangents, its perpendicular planes and its
                   ' intersections all follow the x direction.
                   c.Tangenter() : c.Valider() : c.Visible = True
                   Géométrie.Add(c)
                   Choisir(q.MnuCréationDroiteTangente)
                   Clic(q.VueD, -40, 20, 0)
                   Dim d As Droite = Dernier()
                   AssertPoint(-40, 20, 10, d.Pt0, 0.5 / Echelle)
                   Assert.Equal(0, d.Pt1.Y - d.Pt0.Y, 6) : Assert.Equal(0, d.Pt1.Z - d.Pt0.Z, 6)
                   Choisir(q.MnuCréationPlanPerpendiculaire)
                   Clic(q.VueD, -40, 20, 0)
                   Dim p As Plan = Dernier()
                   Assert.Equal(1, Math.Abs(p.a), 6) : Assert.Equal(-40, p.D * p.a, 0.5)
                   Géométrie.Add(Pt(0, 60, 40))
                   Choisir(q.MnuPointProjection)
                   Clic(q.VueD, 0, 60, 0) : Clic(q.VueD, 0, 20, 0)
                   ' The foot of (0,60,40) on the curve is (0,20,10), and the cut by the plane
                   ' x=-10 is (-10,20,10), both to 0.01.
                   AssertPoint(0, 20, 10, Dernier().Coor, 0.01)
                   Dim pv As New Plan(New Coordonnées(-10, 80, 0), New Vecteur(1, 0, 0))
                   Géométrie.Add(pv)
                   Choisir(q.MnuPointIntersection)
                   ClicPlan(q.VueG, pv) : Clic(q.VueD, 0, 20, 0)
                   AssertPoint(-10, 20, 10, Dernier().Coor, 0.01)
               End Sub)
    End Sub
End Class
