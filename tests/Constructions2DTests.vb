''' <summary>The 2D sheet's construction jobs: points, lines, hatching, circles, curves, zones.</summary>
Public Class Constructions2DTests
    ' ---- driving the sheet as a user would ----

    ' Opens a blank sheet (Fenêtres ▸ Nouveau dessin 2D) on an empty geometry and runs test with it.
    Private Shared Sub SurPlanche(test As Action(Of Planche))
        ' Each test gets a fresh sheet. The steps run in this order: the sheet counter is reset,
        ' the sheet is opened through the menu, and only then are Géométrie and Traçabilité
        ' replaced by new collections. Because of this, every count the tests assert, such as 0, 2
        ' or 4, is measured from an empty geometry.
        Ui.StartMain(Sub(f)
                         NuméroPlanche = 0
                         Ui.ClickMenu(f, "Fenêtres", "Nouveau dessin 2D")
                         ' The sheet just opened through the menu is taken as the last Planche
                         ' among the main form's MDI children.
                         Dim p = f.MdiChildren.OfType(Of Planche)().Last()
                         p.Show()
                         Géométrie = New Collection
                         Traçabilité = New Collection
                         PetitPoucet()
                         ' Lets the sheet handle its pending messages and paint before the test
                         ' clicks on it.
                         Application.DoEvents()
                         Try
                             test(p)
                         Finally
                             ' Runs in Finally so the sheet is hidden and closed even when an
                             ' assertion throws.
                             p.Hide()
                             p.Close()
                         End Try
                     End Sub)
    End Sub

    ' A left click on the sheet at the sheet position (h, v), Shift held down if shift; then pending paints are done.
    Private Shared Sub Clic(p As Planche, h As Double, v As Double, Optional shift As Boolean = False)
        ' A shifted click sends the Shift key down before the click and raises OnKeyUp for
        ' ShiftKey after it, as a held key would. In the point test, a shifted click opens the
        ' coordinate box, and the click position itself is not used.
        If shift Then Touche(p, Keys.ShiftKey Or Keys.Shift)
        Gestes.Clic(p, h, v)
        If shift Then Appeler(p, "OnKeyUp", New KeyEventArgs(Keys.ShiftKey))
        Application.DoEvents()
    End Sub

    ' A key pressed on the sheet; then pending paints are done.
    Private Shared Sub Touche(p As Planche, k As Keys)
        ' Every simulated key goes through here, so the sheet has painted before the next step.
        Gestes.Touche(p, k)
        Application.DoEvents()
    End Sub

    ' The title and text of a MsgBox.
    Private Shared Function Texte(d As Form) As String
        ' Gives, for example, "Hachures: Surface hachurée ~ 800", the form that the hatching test
        ' compares against in full.
        Return d.Text & ": " & TexteDuMessage(d)
    End Function

    ''' <summary>
    ''' Géométrie is a 1-based VB Collection, so Item(Count) is the newest element; on an empty
    ''' geometry the call fails. It is typed Object so tests can read .Coor or .Pt0 late bound, or
    ''' assign the result to a Droite or Cercle.
    ''' </summary>
    Private Shared Function Dernier() As Object
        Return Géométrie.Item(Géométrie.Count)
    End Function

    ' Puts a segment from (h0, v0) to (h1, v1) of the front view on the sheet.
    Private Shared Function Segment(p As Planche, h0 As Double, v0 As Double, h1 As Double, v1 As Double) As Droite
        ' The front view maps sheet H to model X and sheet V to model Z, with Y = 0. The segment
        ' goes straight into Géométrie without any tool and is painted, so later clicks can pick
        ' it.
        Dim d As New Droite(0, 1)
        d.Pt0 = New Coordonnées(h0, 0, v0)
        d.Pt1 = New Coordonnées(h1, 0, v1)
        d.Visible = True
        d.Couleur = Color.Red
        Géométrie.Add(d)
        p.Refresh()
        Return d
    End Function

    ''' <summary>
    ''' Compares X with h and Z with v within tol, and requires Y to be 0 within 1e-6. The default
    ''' tol of 0.5 suits points taken straight from a click; constructed points are checked at 1e-6.
    ''' </summary>
    Private Shared Sub Près(h As Double, v As Double, c As Coordonnées, Optional tol As Double = 0.5)
        Assert.True(Math.Abs(c.X - h) < tol AndAlso Math.Abs(c.Z - v) < tol AndAlso Math.Abs(c.Y) < 0.000001,
                    $"({c.X}, {c.Y}, {c.Z}) is not ({h}, 0, {v})")
    End Sub

    <Fact>
    Public Sub PointsPointésSaisisEtConstruits()
        SurPlanche(Sub(p)
                       ' The POINT tool puts a point where the sheet is clicked, within Près'
                       ' default 0.5.
                       Outil(p, "POINT")
                       Clic(p, 20, 30)
                       Près(20, 30, Dernier().Coor)
                       ' A modal handler must be registered before the action that opens the box,
                       ' because the box blocks until it is answered.
                       Ui.OnNextModal(Sub(d)
                                          Saisir(d, "40", "Horizontale")
                                          Saisir(d, "10", "Verticale")
                                          Ui.ClickButton(d, "Valider")
                                      End Sub)
                       ' The click at (5, 5) is ignored; the point comes from the values typed
                       ' into the box, 40 and 10.
                       Clic(p, 5, 5, shift:=True)
                       Près(40, 10, Dernier().Coor, 0.000001)
                       Ui.OnNextModal(Sub(d)
                                          Saisir(d, "-7", "Horizontale")
                                          Saisir(d, "12", "Verticale")
                                          Ui.ClickButton(d, "Valider")
                                      End Sub)
                       Choisir(p.MnuCréationPointCoordonnées)
                       Près(-7, 12, Dernier().Coor, 0.000001)
                       Segment(p, 0, 0, 60, 20)
                       ' Clicking the segment (0,0)–(60,20) at its middle gives the midpoint (30,
                       ' 10) exactly.
                       Choisir(p.MnuPointMilieu)
                       Clic(p, 30, 10)
                       Près(30, 10, Dernier().Coor, 0.000001)
                       Choisir(p.MnuPointExtrémité)
                       ' A click at 59.5 lands near an end, and the point is set at the exact end
                       ' (60, 20).
                       Clic(p, 59.5, 20)
                       Près(60, 20, Dernier().Coor, 0.000001)
                       Choisir(p.MnuPointProjection)
                       Clic(p, 20, 30)
                       ' The first click picks the point (20, 30), the second picks the segment.
                       ' The foot is t = (20·60 + 30·20)/(60² + 20²) = 1800/4000 = 0.45 along (60,
                       ' 20), which gives (27, 9).
                       Clic(p, 45, 15)
                       Près(27, 9, Dernier().Coor, 0.2)
                       Dim n = Géométrie.Count
                       ' Escape takes exactly one element off Géométrie.
                       Touche(p, Keys.Escape)
                       Assert.Equal(n - 1, Géométrie.Count)
                   End Sub)
    End Sub

    ''' <summary>
    ''' Checks both ends of a line in order, Pt0 then Pt1, with the same tolerance.
    ''' </summary>
    Private Shared Sub Extrémités(d As Droite, h0 As Double, v0 As Double, h1 As Double, v1 As Double, Optional tol As Double = 0.5)
        Près(h0, v0, d.Pt0, tol)
        Près(h1, v1, d.Pt1, tol)
    End Sub

    <Fact>
    Public Sub DroitesConstruites()
        SurPlanche(Sub(p)
                       Outil(p, "DROITE")
                       Clic(p, 0, 0)
                       ' Two clicks make the base line (0,0)–(50,0), which the parallel,
                       ' perpendicular and bisector steps pick later.
                       Clic(p, 50, 0)
                       Extrémités(Dernier(), 0, 0, 50, 0)
                       Dim base As Droite = Dernier()
                       Choisir(p.MnuDroiteVerticale)
                       ' The answer "25" is queued before the shifted click. The vertical line
                       ' then sits at X = 25 and not at the click's 70, and it reaches more than
                       ' 100 along Z.
                       Répondre("25")
                       Clic(p, 70, 70, shift:=True)
                       Dim dv As Droite = Dernier()
                       Assert.Equal(25, dv.Pt0.X, 6) : Assert.Equal(25, dv.Pt1.X, 6)
                       Assert.True(Math.Abs(dv.Pt1.Z - dv.Pt0.Z) > 100)
                       Choisir(p.MnuDroiteHorizontale)
                       Clic(p, 80, 40)
                       Dim dh As Droite = Dernier()
                       ' The horizontal line goes through the click, so it lies at Z = 40, with
                       ' Pt0 and Pt1 at the same Z.
                       Assert.Equal(dh.Pt0.Z, dh.Pt1.Z, 6) : Assert.Equal(40, dh.Pt0.Z, 0)
                       Choisir(p.MnuDroiteOblique)
                       Répondre("30")
                       Clic(p, 100, 20)
                       Dim dob As Droite = Dernier()
                       ' At 30° the slope is tan(π/6) ≈ 0.577. The next check evaluates the line
                       ' at X = 100 and expects the click's V of 20.
                       Assert.Equal(Math.Tan(Math.PI / 6), (dob.Pt1.Z - dob.Pt0.Z) / (dob.Pt1.X - dob.Pt0.X), 6)
                       Assert.Equal(dob.Pt0.Z + (100 - dob.Pt0.X) * Math.Tan(Math.PI / 6), 20, 0)
                       Choisir(p.MnuDroiteParallèle)
                       Clic(p, 10, 0)
                       Répondre("15")
                       ' The click at (10, 30) chooses the side: the parallel is 15 away from the
                       ' base and lies above it, so Pt0.Z > 10.
                       Clic(p, 10, 30)
                       Dim dp As Droite = Dernier()
                       Assert.Equal(15, DistPD(dp.Pt0, base), 6) : Assert.Equal(15, DistPD(dp.Pt1, base), 6) : Assert.True(dp.Pt0.Z > 10)
                       Choisir(p.MnuDroitePerpendiculaire)
                       Clic(p, 40, 0)
                       ' The perpendicular runs from the clicked point (40, -30) to its foot (40,
                       ' 0) on the base.
                       Clic(p, 40, -30)
                       Extrémités(Dernier(), 40, -30, 40, 0)
                       Choisir(p.MnuDroiteMédiatrice)
                       Clic(p, 45, 0)
                       ' The perpendicular bisector of the 50-long base is X = 25, drawn from V =
                       ' 25 down to V = -25.
                       Extrémités(Dernier(), 25, 25, 25, -25, 0.3)
                       Choisir(p.MnuDroiteBissectrice)
                       Clic(p, 45, 0)
                       ' The second click, at (25, -20), picks the bisector line just made. The
                       ' result starts at the crossing (25, 0) and has slope -1, halfway between
                       ' the horizontal and the vertical.
                       Clic(p, 25, -20)
                       Dim db As Droite = Dernier()
                       Près(25, 0, db.Pt0, 0.3)
                       Assert.Equal(-1, (db.Pt1.Z - db.Pt0.Z) / (db.Pt1.X - db.Pt0.X), 1)
                       ' Two circles crossing right above the first one's centre: the click snaps to the crossing.
                       Dim axe As New Droite(0, 1)
                       axe.Pt0 = New Coordonnées(-150, 0, 150) : axe.Pt1 = New Coordonnées(-150, 1, 150)
                       ' The axis runs along Y through (-150, 150). Through (-90, 150) this gives
                       ' radius 60; the second circle has centre (-230, 150) and radius 100. At X
                       ' = -150: 80² + (z-150)² = 100², so z = 210, which is 60 above the first
                       ' centre. The click at (-150.3, 209.8) must snap to (-150, 210).
                       Géométrie.Add(New Cercle(axe, New Point3D(New Coordonnées(-90, 0, 150))))
                       axe.Pt0 = New Coordonnées(-230, 0, 150) : axe.Pt1 = New Coordonnées(-230, 1, 150)
                       Géométrie.Add(New Cercle(axe, New Point3D(New Coordonnées(-230, 0, 250))))
                       p.Refresh()
                       Outil(p, "DROITE")
                       Clic(p, -150.3, 209.8)
                       Clic(p, -150, 300)
                       Près(-150, 210, Dernier().Pt0, 0.000001)
                   End Sub)
    End Sub

    ' The circle's centre and radius, and its drawn points on that circle in the sheet's plane.
    Private Shared Sub Cercle(c As Cercle, h As Double, v As Double, r As Double, Optional tol As Double = 0.5)
        Près(h, v, c.Centre.Coor, tol)
        Assert.Equal(r, c.Rayon, tol)
        ' Every drawn point must have Y = 0 and lie at exactly Rayon from the centre in X–Z, to 6
        ' decimals.
        For Each q As Coordonnées In c.Points
            Assert.Equal(0, q.Y, 6)
            Assert.Equal(c.Rayon, Math.Sqrt((q.X - c.Centre.X) ^ 2 + (q.Z - c.Centre.Z) ^ 2), 6)
        Next
    End Sub

    <Fact>
    Public Sub CerclesConstruits()
        SurPlanche(Sub(p)
                       Outil(p, "CERCLE")
                       Choisir(p.MnuCercleTangent)
                       ' With nothing on the sheet, the tangent-circle click adds nothing.
                       Clic(p, 50, 50)
                       Assert.Equal(0, Géométrie.Count)
                       Choisir(p.MnuCercleCentrePoint)
                       Clic(p, 90, 90)
                       ' Escape drops the pick at (90, 90), so the next two clicks are a new
                       ' centre (50, 50) and a point at distance 20.
                       Touche(p, Keys.Escape)
                       Clic(p, 50, 50)
                       Clic(p, 70, 50)
                       Cercle(Dernier(), 50, 50, 20)
                       Choisir(p.MnuPointCentre)
                       ' A click on the circle at (50, 70) yields its centre. After this,
                       ' Géométrie holds the circle and this point.
                       Clic(p, 50, 70)
                       Près(50, 50, Dernier().Coor)
                       Choisir(p.MnuCercleCentreRayon)
                       Répondre("10")
                       Clic(p, 120, 50)
                       Cercle(Dernier(), 120, 50, 10)
                       Choisir(p.MnuCercleConcentrique)
                       Clic(p, 50, 70)
                       Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "Annuler"))
                       Clic(p, 50, 80)
                       ' Annuler in the box leaves the count at 3: two circles and the centre
                       ' point.
                       Assert.Equal(3, Géométrie.Count)
                       Choisir(p.MnuCercleConcentrique)
                       Clic(p, 50, 70)
                       Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "Valider"))
                       Clic(p, 50, 80)
                       ' The radius is the distance from (50, 50) to the click (50, 80), which is
                       ' 30.
                       Cercle(Dernier(), 50, 50, 30)
                       Choisir(p.MnuCercleConcentrique)
                       Clic(p, 50, 70)
                       Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "Valider"))
                       Clic(p, 120, 60)
                       ' The click at (120, 60) is on the circle of radius 10 about (120, 50). The
                       ' radius is √(70² + 10²) = √5000 ≈ 70.71.
                       Cercle(Dernier(), 50, 50, Math.Sqrt(70 ^ 2 + 10 ^ 2))
                       Choisir(p.MnuCercle3Points)
                       Clic(p, 0, -50)
                       Clic(p, 20, -30)
                       Clic(p, 40, -50)
                       ' The points (0,-50), (20,-30) and (40,-50) are all 20 from (20, -50).
                       Cercle(Dernier(), 20, -50, 20)
                       Segment(p, -100, -150, -100, 0)
                       Segment(p, -150, -100, 0, -100)
                       Segment(p, -110, -30, -30, -110)
                       Choisir(p.MnuCercleTangent3droites)
                       Clic(p, -100, -70)
                       Clic(p, -70, -100)
                       Clic(p, -70, -70)
                       ' The three segments bound the right triangle (-100,-100), (-100,-40),
                       ' (-40,-100), whose legs are 60 and hypotenuse 60√2. The inradius is (a + b
                       ' - c)/2 ≈ 17.57, and the centre sits r in from both legs.
                       Dim r = (120 - 60 * Math.Sqrt(2)) / 2
                       Cercle(Dernier(), r - 100, r - 100, r, 0.000001)
                       Choisir(p.MnuCercleTangent)
                       Clic(p, -90, -100)
                       Répondre("5")
                       Clic(p, -100, -90)
                       ' A radius of 5 tangent to the lines Z = -100 and X = -100 puts the centre
                       ' at (-95, -95), in the corner the clicks are near.
                       Cercle(Dernier(), -95, -95, 5, 0.000001)
                   End Sub)
    End Sub

    <Fact>
    Public Sub TangenteAUnCercleEtTangenteImpossible()
        SurPlanche(Sub(p)
                       Outil(p, "CERCLE")
                       Clic(p, 0, 0)
                       Clic(p, 20, 0)
                       Dim c As Cercle = Dernier()
                       Choisir(p.MnuDroiteTangente)
                       ' The circle is centred on (0, 0) with radius 20. The first click picks it,
                       ' and the second click (40, 0) is the outside point the tangent must pass
                       ' through.
                       Clic(p, 0, c.Rayon)
                       Clic(p, 40, 0)
                       Dim t As Droite = Dernier()
                       Assert.Equal(c.Rayon, DistPD(c.Centre.Coor, t), 6)
                       ' Of the two tangents from (40, 0), the upper one, near the picked spot (0,
                       ' 20), is expected.
                       Assert.True(t.Pt0.Z > 0)
                       Dim n = Géométrie.Count
                       Dim message As String = Nothing
                       Ui.OnNextModal(Sub(d)
                                          message = Texte(d)
                                          Ui.ClickButton(d, "OK")
                                      End Sub)
                       Clic(p, 0, c.Rayon)
                       ' (5, 5) is about 7.07 from the centre, which is inside the radius of 20.
                       ' No tangent exists, a message box is shown, and nothing is added.
                       Clic(p, 5, 5)
                       Assert.Contains("Tangente impossible", message)
                       Assert.Equal(n, Géométrie.Count)
                   End Sub)
    End Sub

    Private Shared Sub Passages(lieu As Collection, ParamArray hv() As Double)
        ' hv holds (h, v) pairs, so there must be half as many points as numbers. The lieu is
        ' 1-based, which is why lieu(k + 1) is paired with hv(2k) and hv(2k + 1).
        Assert.Equal(hv.Length \ 2, lieu.Count)
        For k = 0 To lieu.Count - 1
            Près(hv(2 * k), hv(2 * k + 1), lieu(k + 1))
        Next
    End Sub

    <Fact>
    Public Sub CourbesParPointsDeBézierEtParallèle()
        SurPlanche(Sub(p)
                       Outil(p, "COURBE")
                       Clic(p, 0, 0) : Clic(p, 20, 20) : Clic(p, 40, 0) : Clic(p, 60, 20)
                       ' Enter ends the point list. The curve must pass through each picked point
                       ' and is drawn with more points than were picked.
                       Touche(p, Keys.Enter)
                       Dim c As CourbeLT = Dernier()
                       Passages(c.Lieu, 0, 0, 20, 20, 40, 0, 60, 20)
                       Assert.True(c.Points.Count > 4)
                       Choisir(p.MnuCourbeJaltaRio)
                       Clic(p, 0, 50) : Clic(p, 30, 80) : Clic(p, 60, 50)
                       Touche(p, Keys.Enter)
                       Passages(DirectCast(Dernier(), CourbeLT).Lieu, 0, 50, 30, 80, 60, 50)
                       Choisir(p.MnuCourbeBézier)
                       Clic(p, 150, 150)
                       Touche(p, Keys.Escape)
                       ' Escape drops the one control point picked, so the Enter that follows
                       ' finishes no Bézier, and only the two earlier curves stay.
                       Touche(p, Keys.Enter)
                       Assert.Equal(2, Géométrie.Count)
                       Clic(p, 100, 0) : Clic(p, 120, 40) : Clic(p, 140, 0)
                       Touche(p, Keys.Enter)
                       Dim b As Bézier = Dernier()
                       Passages(b.Réseau, 100, 0, 120, 40, 140, 0)
                       ' For a three-point Bézier at t = 0.5: 0.25·0 + 0.5·40 + 0.25·0 = 20 and
                       ' 0.25·100 + 0.5·120 + 0.25·140 = 120. The middle of an odd-length Lieu is
                       ' at Count \ 2 + 1.
                       Près(120, 20, b.Lieu(b.Lieu.Count \ 2 + 1), 1)
                       Choisir(p.MnuCourbeParallèle)
                       Clic(p, 120, 20)
                       Répondre("5")
                       ' The click at (120, 40), above the curve, chooses the side. Every point of
                       ' the offset must be 5 from the Bézier to one decimal.
                       Clic(p, 120, 40)
                       Dim b2 As CourbeLT = Dernier()
                       For Each q As Coordonnées In b2.Lieu
                           Assert.Equal(5, DistPtElément(q, b), 1)
                       Next
                       Choisir(p.MnuCourbeParallèle)
                       Clic(p, 30, 80)
                       Répondre("5")
                       Clic(p, 30, 90)
                       Dim c2 As CourbeLT = Dernier()
                       For Each q As Coordonnées In c2.Lieu
                           ' Géométrie(2) is the three-point curve through (30, 80). The offset
                           ' points must be 5 from it.
                           Assert.Equal(5, DistPtElément(q, Géométrie(2)), 1)
                       Next
                       ' A point higher than 84 shows the offset went upward, toward the click at
                       ' (30, 90).
                       Assert.True(c2.Lieu(8).Z > 84)
                   End Sub)
    End Sub

    ' A 40 x 20 rectangle, its sides picked one by one (Contourer) in the current mode.
    Private Shared Sub Rectangle(p As Planche)
        Segment(p, 0, 0, 40, 0) : Segment(p, 40, 0, 40, 20) : Segment(p, 40, 20, 0, 20) : Segment(p, 0, 20, 0, 0)
        ' The clicks fall on each side's midpoint, in the order bottom, right, top, left.
        Clic(p, 20, 0) : Clic(p, 40, 10) : Clic(p, 20, 20) : Clic(p, 0, 10)
    End Sub

    <Fact>
    Public Sub HachuresDécoupéesParLeContourEtSurface()
        SurPlanche(Sub(p)
                       Choisir(p.MnuHachures)
                       Rectangle(p)
                       Dim message As String = Nothing
                       Ui.OnNextModal(Sub(d)
                                          ' The first queued handler is the hatching settings box:
                                          ' it picks +45°, a spacing of 2, and clears the check
                                          ' box before validating. The second handler reads the
                                          ' surface message box that follows.
                                          Assert.All(d.Controls.OfType(Of Button)(), Sub(b) Assert.True(Encre(b) > 0, b.Text))
                                          Ui.ClickButton(d, "+45°")
                                          Ui.Find(Of NumericUpDown)(d, "Ecartement").Value = 2
                                          Ui.Find(Of CheckBox)(d, "Alluminium").Checked = False
                                          Ui.ClickButton(d, "VALIDER")
                                      End Sub)
                       Ui.OnNextModal(Sub(d)
                                          message = Texte(d)
                                          Ui.ClickButton(d, "OK")
                                      End Sub)
                       Touche(p, Keys.Enter)
                       Assert.Equal(Math.PI / 4, AngleHachures)
                       Assert.True(Géométrie.Count > 20)
                       Dim surface As Double = 0
                       ' Elements 1 to 4 are the rectangle's sides, so the hatch lines start at
                       ' index 5.
                       For k = 5 To Géométrie.Count
                           Dim h As Droite = Géométrie(k)
                           For Each q In {h.Pt0, h.Pt1}
                               Assert.InRange(q.X, -0.000001, 40.000001) : Assert.InRange(q.Z, -0.000001, 20.000001)
                           Next
                           Assert.Equal(1, (h.Pt1.Z - h.Pt0.Z) / (h.Pt1.X - h.Pt0.X), 6)
                           ' Each hatch length times the spacing of 2 sums to about the area, 40 ×
                           ' 20 = 800, so the range 760–840 is accepted. The message must show Int
                           ' of this same sum.
                           surface += h.Longueur * 2
                       Next
                       Assert.InRange(surface, 760, 840)
                       Assert.Equal("Hachures: Surface hachurée ~ " & Int(surface), message)
                   End Sub)
    End Sub

    <Fact>
    Public Sub CentreDeGravitéDUnContour()
        SurPlanche(Sub(p)
                       Choisir(p.MnuPointCentreGravité)
                       Rectangle(p)
                       Touche(p, Keys.Enter)
                       ' The centroid of the 40 × 20 rectangle is its centre, (20, 10).
                       Près(20, 10, Dernier().Coor, 0.1)
                   End Sub)
    End Sub

    <Fact>
    Public Sub ZoneRemplieDeLaCouleurDuContourOuDeLaCouleurChoisie()
        SurPlanche(Sub(p)
                       Outil(p, "ZONE")
                       Rectangle(p)
                       Touche(p, Keys.Enter)
                       Dim z As Zone = Dernier()
                       ' Segment draws in red, so a ZONE without a chosen colour takes the red of
                       ' its outline.
                       Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb(), z.Couleur.ToArgb())
                       ' The contour lists its corners in pick order and repeats the first corner
                       ' at the end.
                       Assert.Equal({0.0, 0, 40, 0, 40, 20, 0, 20, 0, 0}, z.Contour.Cast(Of Point3D)().SelectMany(Function(q) {q.X, q.Y}))
                       Assert.Equal(p.Tag, z.Tag)
                       Ui.OnNextModal(Sub(d)
                                          ' The handler sets the dialog's colour before pressing
                                          ' OK, so MnuZoneCouleur fills the next zone in blue.
                                          p.ColorDialog1.Color = Color.Blue
                                          Ui.ClickButton(d, "OK")
                                      End Sub)
                       Choisir(p.MnuZoneCouleur)
                       Rectangle(p)
                       Touche(p, Keys.Enter)
                       Assert.Equal(Color.Blue.ToArgb(), DirectCast(Dernier(), Zone).Couleur.ToArgb())
                       Dim n = Géométrie.Count
                       Choisir(p.MnuModifierEditer)
                       Clic(p, 20, 10)
                       ' Editing with a click inside the zones makes MenuZone the sheet's context
                       ' menu.
                       Assert.Same(p.MenuZone, p.ContextMenu)
                       Choisir(p.MnuZoneOpaque)
                       Assert.Equal(255, DirectCast(Géométrie(n), Zone).Transparence)
                       Choisir(p.MnuModifierEditer)
                       Clic(p, 20, 10)
                       Choisir(p.MnuZoneDessous)
                       ' After MnuZoneDessous, a zone sits at index 1 and the count is unchanged,
                       ' so the zone was moved to the front of Géométrie, not copied.
                       Assert.Equal(255, DirectCast(Géométrie(1), Zone).Transparence)
                       Assert.Equal(n, Géométrie.Count)
                       ' Four lines, the first and the last sharing an end: the outline goes through them as picked.
                       Segment(p, 70, 40, 120, -50) : Segment(p, 70, 40, 80, -40) : Segment(p, 80, -40, 80, 20) : Segment(p, 80, 20, 120, -50)
                       Outil(p, "ZONE")
                       Clic(p, 95, -5) : Clic(p, 72.5, 20) : Clic(p, 80, -10) : Clic(p, 100, -20)
                       Touche(p, Keys.Enter)
                       z = Dernier()
                       ' The first line's free end (120, -50) starts the outline, so that its
                       ' shared end (70, 40) leads into the second line. The outline then goes
                       ' through (80, -40) and (80, 20) and closes back at (120, -50).
                       Assert.Equal({120.0, -50, 70, 40, 80, -40, 80, 20, 120, -50}, z.Contour.Cast(Of Point3D)().SelectMany(Function(q) {q.X, q.Y}))
                   End Sub)
    End Sub

    ' Shift+F2 as a user types it (the Shift key goes down first), answering the password box.
    Private Shared Sub ShiftF2(p As Planche, motDePasse As String)
        ' The password answer is queued before the keys, since the box opens during them.
        Répondre(motDePasse, "OK")
        Touche(p, Keys.ShiftKey Or Keys.Shift)
        Touche(p, Keys.F2 Or Keys.Shift)
        Appeler(p, "OnKeyUp", New KeyEventArgs(Keys.ShiftKey))
    End Sub

    <Fact>
    Public Sub LieuDeCourbeDerrièreShiftF2EtSonMotDePasse()
        SurPlanche(Sub(p)
                       ShiftF2(p, "motpasse")
                       ' "motpasse" leaves the lieu menu hidden; "modepas" shows it.
                       Assert.False(p.MnuPointsLieu.Visible)
                       ShiftF2(p, "modepas")
                       Assert.True(p.MnuPointsLieu.Visible)
                       Choisir(p.MnuCourbeBézier)
                       Clic(p, 0, 0) : Clic(p, 20, 40) : Clic(p, 40, 0)
                       Touche(p, Keys.Enter)
                       Dim b As Bézier = Dernier()
                       Choisir(p.MnuPointsLieu)
                       Clic(p, 20, 20)
                       ' One element is added for each point of the Bézier's Lieu, so the count
                       ' becomes 1 + Lieu.Count, and the last point added is the end (40, 0).
                       Assert.Equal(1 + b.Lieu.Count, Géométrie.Count)
                       Près(40, 0, Dernier().Coor)
                   End Sub)
    End Sub

    <Fact>
    Public Sub CerclesDansLePlanDUnePlancheDeCôté()
        SurPlanche(Sub(p)
                       ' A sheet on a side plane (model X, Y, Z = depth, H, V), as the 3D window makes one.
                       p.Dessin1.Matrice = New Double(,) {{0, 0, 1}, {1, 0, 0}, {0, 1, 0}}
                       ' On this matrix, the two lines lie in the plane X = 0, at model Y = -100
                       ' and model Z = -100, which match the front-view test's lines X = -100 and
                       ' Z = -100.
                       Dim d1 As New Droite(0, 1) : d1.Pt0 = New Coordonnées(0, -100, -150) : d1.Pt1 = New Coordonnées(0, -100, 0) : d1.Visible = True
                       Dim d2 As New Droite(0, 1) : d2.Pt0 = New Coordonnées(0, -150, -100) : d2.Pt1 = New Coordonnées(0, 0, -100) : d2.Visible = True
                       Géométrie.Add(d1) : Géométrie.Add(d2) : p.Refresh()
                       Outil(p, "CERCLE")
                       Choisir(p.MnuCercle3Points)
                       Clic(p, 0, -50) : Clic(p, 20, -30) : Clic(p, 40, -50)
                       Choisir(p.MnuCercleTangent)
                       Clic(p, -90, -100)
                       Répondre("5")
                       Clic(p, -100, -90)
                       ' Two lines plus the three-point circle and the tangent circle give 4
                       ' elements.
                       Assert.Equal(4, Géométrie.Count)
                       For Each c As Cercle In {Géométrie(3), Géométrie(4)}
                           For Each q As Coordonnées In c.Points
                               ' Every drawn point stays in the sheet's plane X = 0 and lies at
                               ' Rayon from the centre.
                               Assert.Equal(0, q.X, 6)
                               Assert.Equal(c.Rayon, DistPP(q, c.Centre.Coor), 6)
                           Next
                       Next
                       ' The sheet's H is model Y here, so the tangent centre's -95 shows up in Y.
                       Assert.Equal(-95, DirectCast(Géométrie(4), Cercle).Centre.Y, 6)
                   End Sub)
    End Sub
End Class
