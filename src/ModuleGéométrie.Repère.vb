' Picks the geometry element closest to a mouse click, which is given as the 3D line DClick and
' the point Pclick. Distance helpers measure how far the click line is from another line, a
' polyline or a point, and they return 1000000 when there is no valid answer. Repère scans the
' elements of Géométrie selected by Dans minus Sauf and keeps the nearest one of the requested
' kinds. RepèreDansCercle does the same for the handles of a single circle and writes its choice
' to IdEdit and TypEdit. DClick, Pclick, Echelle, Géométrie and VoirEffacés must describe the
' current click and view before either is called.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module ModuleGéométrie
    ''' <summary>
    ''' Each axis is tested through one point on it, taken from the matching component of AxeX, AxeY
    ''' or AxeZ and divided by Echelle.
    ''' </summary>
    Public AxeX, AxeY, AxeZ As Coordonnées
    ''' <summary>
    ''' Written by RepèreDansCercle: the index in Crc.Points of the chosen handle, or 0 for the
    ''' centre.
    ''' </summary>
    Public IdEdit As Integer
    ''' <summary>
    ''' Written by RepèreDansCercle: 0 is the centre, 1 an interior point, 2 the second point and 3
    ''' the next-to-last point.
    ''' </summary>
    Public TypEdit As Short
    ''' <summary>
    ''' Treats the CourbeLT as a polyline through its 1-based Points and returns the smallest
    ''' distance to the click line. Where that minimum lies on a segment, Où gets the closest point
    ''' on that segment; where it lies on a vertex, Où gets the vertex itself. If no segment is
    ''' inside its bounds, the result is the sentinel 1000000.
    ''' </summary>
    Public Function DistDrtCLT(ByVal Dclk As Droite, ByVal CLT As CourbeLT, ByRef Où As Coordonnées) As Double
        Dim Crd As Coordonnées
        ' A single Droite is reused, and its Pt0 and Pt1 are overwritten for each segment.
        Dim Drt As New Droite(0, 1)
        Dim DistMini As Double = 1000000.0#
        Dim t, Dist As Double
        ' Returns early and leaves Où unchanged.
        If CLT.Points Is Nothing Then Exit Function
        ' Segment i joins point i to point i+1, so the loop ends at Count-1. A curve with one
        ' point runs no iteration and returns 1000000.
        For i As Integer = 1 To CLT.Points.Count - 1
            Drt.Pt0 = CType(CLT.Points.Item(i), Coordonnées)
            Drt.Pt1 = CType(CLT.Points.Item(i + 1), Coordonnées)
            ' Infini False makes DistDD reject an intersection outside the segment, so each
            ' segment is bounded.
            Dist = DistDD(Drt, Dclk, False, Crd)
            If Dist < DistMini Then
                DistMini = Dist
                Où = Crd
            End If
            ' The vertex test covers a click near a corner, where both neighbouring segments can
            ' be rejected by their bounds. The last point is never tested here.
            t = DistPD(CType(CLT.Points.Item(i), Coordonnées), Dclk)
            If t < DistMini Then
                DistMini = t
                Où = CType(CLT.Points.Item(i), Coordonnées)
            End If
        Next
        Return DistMini
    End Function
    ''' <summary>
    ''' The element is late-bound, which Option Strict Off allows: it only needs a ProjPoint method.
    ''' The result is the distance from Pt to its projection.
    ''' </summary>
    Public Function DistPtElément(ByVal Pt As Coordonnées, ByVal Elément As Object) As Object
        Return DistPP(Pt, CType(Elément.ProjPoint(Pt), Coordonnées))
    End Function
    ''' <summary>
    ''' Returns the distance between two lines along their common perpendicular, and sets où to the
    ''' foot of that perpendicular on Drt1. With Infini False, both feet must lie inside their
    ''' lines' u0..u1 range, otherwise the sentinel 1000000 is returned.
    ''' </summary>
    Public Function DistDD(ByVal Drt1 As Droite, ByVal Drt2 As Droite, ByVal Infini As Boolean, ByRef où As Coordonnées) As Double
        Dim P1, P2 As Coordonnées
        Dim Dist As Double
        'La normale commune
        Dim D1 As New Vecteur(Drt1.Pt0, Drt1.Pt1)
        Dim D2 As New Vecteur(Drt2.Pt0, Drt2.Pt1)
        Dim Norm As Vecteur = ProdVect(D1, D2)
        'Le plan contenant la normale commune
        Dim Test As Vecteur = ProdVect(D2, Norm)
        ' The cross product vanishes when the directions are parallel. In that case où is set to
        ' the midpoint of Drt1, and the returned distance is the sentinel, so a parallel line
        ' never wins a pick.
        If Test.Longueur < 0.000001 Then
            Dist = (DistPD(Drt1.Pt0, Drt2) + DistPD(Drt1.Pt0, Drt2)) / 2
            où.X = (Drt1.Pt0.X + Drt1.Pt1.X) / 2
            où.Y = (Drt1.Pt0.Y + Drt1.Pt1.Y) / 2
            où.Z = (Drt1.Pt0.Z + Drt1.Pt1.Z) / 2
            Dist = 1000000.0#
        Else
            ' The plane normal is brought to unit length before the plane is built.
            Test.Longueur = 1
            Dim Pln As New Plan(Drt2.Pt0, Test)
            'Intersection ave Drt1
            P1 = IntDrtPln(Drt1, Pln)
            où = P1
            'Intersection de Drt2 avec sa normale déterminée par les deux points d'intersection
            Dim U2 As Double = Drt2.Upoint(P1)
            P2 = Drt2.PointU(U2)
            Dist = DistPP(P1, P2)
            ' The u bounds are checked on both lines, so a miss on either one discards the pair.
            If Infini = False Then
                Dim U1 As Double = Drt1.Upoint(P1)
                If U1 < Drt1.u0 Or U1 > Drt1.u1 Then Dist = 1000000.0#
                U2 = Drt2.Upoint(P2)
                If U2 < Drt2.u0 Or U2 > Drt2.u1 Then Dist = 1000000.0#
            End If
        End If
        Return Dist
    End Function
    ''' <summary>
    ''' Quoi carries the wanted kinds as substrings, for example "Point Droite Origine". On return
    ''' it holds the kind found, or "Rien" when nothing is within Près. Où receives the picked point
    ''' and the function returns the Géométrie index, which is 0 for an axis. Candidates only
    ''' replace the current best when they are nearer, except that points, endpoints and centres
    ''' also win whenever they are within Près.
    ''' </summary>
    Public Function Repère(ByRef Quoi As String, ByRef Où As Coordonnées, ByVal Près As Double, Optional ByVal Sauf As Collection = Nothing, Optional ByVal Dans As Collection = Nothing) As Integer
        Dim Crd, Pt As Coordonnées
        Dim P3D As Point3D
        Dim Dist, DistMini As Double
        Dim Cible As String
        Dim Idx, k As Integer
        DistMini = 1000000.0#
        ' An axis match is projected by keeping only the matching coordinate of DClick.Pt0.
        If VB.InStr(Quoi, "Axe") > 0 Then
            Crd = New Coordonnées(AxeX.X / Echelle, 0, 0)
            Dist = DistPD(Crd, DClick)
            If Dist < DistMini Then
                DistMini = Dist
                Idx = 0 : Cible = "AxeX"
                Où = New Coordonnées(DClick.Pt0.X, 0, 0)
            End If
            Crd = New Coordonnées(0, AxeY.Y / Echelle, 0)
            Dist = DistPD(Crd, DClick)
            If Dist < DistMini Then
                DistMini = Dist
                Idx = 0 : Cible = "AxeY"
                Où = New Coordonnées(0, DClick.Pt0.Y, 0)
            End If
            Crd = New Coordonnées(0, 0, AxeZ.Z / Echelle)
            Dist = DistPD(Crd, DClick)
            If Dist < DistMini Then
                DistMini = Dist
                Idx = 0 : Cible = "AxeZ"
                Où = New Coordonnées(0, 0, DClick.Pt0.Z)
            End If
        End If
        ' Dans is passed ByVal, so the default list of every index 1..Count stays local to this
        ' call.
        If Dans Is Nothing Then
            Dans = New Collection
            For k = 1 To Géométrie.Count
                Dans.Add(k)
            Next
        End If
        For k = 1 To Dans.Count
            ' Any index listed in Sauf is skipped.
            If Sauf Is Nothing = False Then
                For Each s As Object In Sauf
                    If Dans.Item(k) = CInt(s) Then GoTo suivantIdx
                Next
            End If
            ' An index beyond Géométrie.Count is ignored. A hidden element is only considered when
            ' VoirEffacés is set.
            If Dans.Item(k) > Géométrie.Count Then
                GoTo suivantIdx
            ElseIf Géométrie.Item(Dans.Item(k)).Visible Or VoirEffacés Then
                ' Dispatch uses the full runtime type name of the nested classes, so renaming the
                ' namespace, module or a type stops its case from matching.
                Select Case Géométrie.Item(Dans.Item(k)).GetType().ToString
                    Case "Vallevo.ModuleGéométrie+Point3D"
                        If InStr(Quoi, "Point") > 0 Then
                            Crd = CType(Géométrie.Item(Dans.Item(k)).Coor, Coordonnées)
                            Dist = DistPD(Crd, DClick)
                            ' With "Or Dist <= Près", a point inside the tolerance replaces a
                            ' nearer line or curve. Où is the point projected onto the click line,
                            ' not the point itself.
                            If Dist < DistMini Or Dist <= Près Then
                                DistMini = Dist
                                Idx = Dans.Item(k) : Cible = "Point"
                                Où = ProjectPtDrt(Crd, DClick)
                                ' The first point inside the tolerance ends the whole scan, so
                                ' elements after it in Dans are never examined.
                                If DistMini <= Près Then Exit For
                            End If
                        End If
                    Case "Vallevo.ModuleGéométrie+Droite"
                        Dim Drt As Droite = CType(Géométrie.Item(Dans.Item(k)), Droite)
                        If InStr(Quoi, "Droite") > 0 Then
                            Dist = DistDD(Drt, DClick, False, Pt)
                            If Dist < DistMini Then
                                DistMini = Dist
                                Idx = Dans.Item(k) : Cible = "Droite"
                                Où = Pt
                            End If
                        End If
                        If InStr(Quoi, "Origine") > 0 Then
                            P3D = Drt.Origine
                            Dist = DistPD(P3D.Coor, DClick)
                            ' Endpoints use the same tolerance override but do not stop the scan.
                            ' Example: a line at 0.1 is then beaten by an origin at 0.4 when Près
                            ' is 0.5, and DistMini rises to 0.4.
                            If Dist < DistMini Or Dist <= Près Then
                                DistMini = Dist
                                Idx = Dans.Item(k) : Cible = "Origine"
                                Où = Drt.Origine.Coor
                            End If
                        End If
                        If InStr(Quoi, "Extrémité") > 0 Then
                            P3D = Drt.Extrémité
                            Dist = DistPD(P3D.Coor, DClick)
                            If Dist < DistMini Or Dist <= Près Then
                                DistMini = Dist
                                Idx = Dans.Item(k) : Cible = "Extrémité"
                                Où = Drt.Extrémité.Coor
                            End If
                        End If
                    Case "Vallevo.ModuleGéométrie+Cercle"
                        Dim Crc As Cercle = CType(Géométrie.Item(Dans.Item(k)), Cercle)
                        If InStr(Quoi, "Cercle") > 0 Then
                            Dist = DistDC(DClick, Crc, Pt)
                            Dim Al As Double = Crc.AlphaPoint(Pt)
                            ' This accepts the projected angle when it falls between Alpha0 and
                            ' Alpha1 in either order, directly or shifted by ±2π, which covers
                            ' arcs that cross the angle wrap. Example: with Alpha0 5.5, Alpha1 7.0
                            ' and Al 0.5, Al+2π ≈ 6.78 is inside the range.
                            If (Al >= Crc.Alpha0 And Al <= Crc.Alpha1) Or (Al <= Crc.Alpha0 And Al >= Crc.Alpha1) _
                            Or (Al + 2 * Math.PI >= Crc.Alpha0 And Al + 2 * Math.PI <= Crc.Alpha1) Or (Al + 2 * Math.PI <= Crc.Alpha0 And Al + 2 * Math.PI >= Crc.Alpha1) _
                            Or (Al - 2 * Math.PI >= Crc.Alpha0 And Al - 2 * Math.PI <= Crc.Alpha1) Or (Al - 2 * Math.PI <= Crc.Alpha0 And Al - 2 * Math.PI >= Crc.Alpha1) Then
                                If Dist < DistMini Then
                                    DistMini = Dist
                                    Idx = Dans.Item(k) : Cible = "Cercle"
                                    Où = Pt
                                End If
                            End If
                        End If
                        If InStr(Quoi, "Origine") > 0 Then
                            ' A circle's origin and end are its first and last entries in Points,
                            ' and its centre is Crc.Centre.
                            Dist = DistPD(CType(Crc.Points.Item(1), Coordonnées), DClick)
                            If Dist < DistMini Or Dist <= Près Then
                                DistMini = Dist
                                Idx = Dans.Item(k) : Cible = "Origine"
                                Où = CType(Crc.Points.Item(1), Coordonnées)
                            End If
                        End If
                        If InStr(Quoi, "Extrémité") > 0 Then
                            Dist = DistPD(CType(Crc.Points.Item(Crc.Points.Count), Coordonnées), DClick)
                            If Dist < DistMini Or Dist <= Près Then
                                DistMini = Dist
                                Idx = Dans.Item(k) : Cible = "Extrémité"
                                Où = CType(Crc.Points.Item(Crc.Points.Count), Coordonnées)
                            End If
                        End If
                        If InStr(Quoi, "Centre") > 0 Then
                            P3D = Crc.Centre
                            Dist = DistPD(P3D.Coor, DClick)
                            If Dist < DistMini Or Dist <= Près Then
                                DistMini = Dist
                                Idx = Dans.Item(k) : Cible = "Centre"
                                Où = Crc.Centre.Coor
                            End If
                        End If
                    Case "Vallevo.ModuleGéométrie+Bézier"
                        Dim Bzr As Bézier = CType(Géométrie.Item(Dans.Item(k)), Bézier)
                        If InStr(Quoi, "Courbe de Bézier") > 0 Then
                            Dist = DistDrtBzr(DClick, Bzr, Pt)
                            If Dist < DistMini Then
                                DistMini = Dist
                                Idx = Dans.Item(k) : Cible = "Courbe de Bézier"
                                Où = Pt
                            End If
                        End If
                        If InStr(Quoi, "Origine") > 0 Then
                            Dist = DistPD(Bzr.Points(1), DClick)
                            If Dist < DistMini Or Dist <= Près Then
                                DistMini = Dist
                                Idx = Dans.Item(k) : Cible = "Origine"
                                Où = Bzr.Points(1)
                            End If
                        End If
                        If InStr(Quoi, "Extrémité") > 0 Then
                            Dist = DistPD(Bzr.Points(Bzr.NbPoints), DClick)
                            If Dist < DistMini Or Dist <= Près Then
                                DistMini = Dist
                                Idx = Dans.Item(k) : Cible = "Extrémité"
                                Où = Bzr.Points(Bzr.NbPoints)
                            End If
                        End If
                    Case "Vallevo.ModuleGéométrie+CourbeLT"
                        Dim CLT As CourbeLT = CType(Géométrie.Item(Dans.Item(k)), CourbeLT)
                        If InStr(Quoi, "Courbe JaltaRio") > 0 Then
                            Dist = DistDrtCLT(DClick, CLT, Pt)
                            If Dist < DistMini Then
                                DistMini = Dist
                                Idx = Dans.Item(k) : Cible = "Courbe JaltaRio"
                                Où = Pt
                            End If
                        End If
                        ' This test is skipped when the curve has no points, so Item(1) and
                        ' Item(Count) are never read on an empty list.
                        If InStr(Quoi, "Origine") > 0 And CLT.Points.Count > 0 Then
                            Dist = DistPD(CType(CLT.Points.Item(1), Coordonnées), DClick)
                            If Dist < DistMini Or Dist <= Près Then
                                DistMini = Dist
                                Idx = Dans.Item(k) : Cible = "Origine"
                                Où = CType(CLT.Points.Item(1), Coordonnées)
                            End If
                        End If
                        If InStr(Quoi, "Extrémité") > 0 And CLT.Points.Count > 0 Then
                            Dist = DistPD(CType(CLT.Points.Item(CLT.Points.Count), Coordonnées), DClick)
                            If Dist < DistMini Or Dist <= Près Then
                                DistMini = Dist
                                Idx = Dans.Item(k) : Cible = "Extrémité"
                                Où = CType(CLT.Points.Item(CLT.Points.Count), Coordonnées)
                            End If
                        End If
                    Case "Vallevo.ModuleGéométrie+SurfaceBézier"
                        If InStr(Quoi, "Surface Bézier") > 0 Then
                            Dim SBzr As SurfaceBézier = CType(Géométrie.Item(Dans.Item(k)), SurfaceBézier)
                            ' A surface is approximated by the nodes of its Trame grid, which runs
                            ' from index 0 in both dimensions. The nearest node is kept, with no
                            ' tolerance override.
                            For I As Integer = 0 To UBound(SBzr.Trame, 1)
                                For J As Integer = 0 To UBound(SBzr.Trame, 2)
                                    Dist = DistPD(SBzr.Trame(I, J), DClick)
                                    If Dist < DistMini Then
                                        DistMini = Dist
                                        Idx = Dans.Item(k) : Cible = "Surface Bézier"
                                        Où = SBzr.Trame(I, J)
                                    End If
                                Next
                            Next
                        End If
                    Case "Vallevo.ModuleGéométrie+Surface"
                        If InStr(Quoi, "Surface JaltaRio") > 0 Then
                            Dim Srf As Surface = CType(Géométrie.Item(Dans.Item(k)), Surface)
                            For I As Integer = 0 To UBound(Srf.Trame, 1)
                                For J As Integer = 0 To UBound(Srf.Trame, 2)
                                    Dist = DistPD(Srf.Trame(I, J), DClick)
                                    If Dist < DistMini Then
                                        DistMini = Dist
                                        Idx = Dans.Item(k) : Cible = "Surface JaltaRio"
                                        Où = Srf.Trame(I, J)
                                    End If
                                Next
                            Next
                        End If
                    Case "Vallevo.ModuleGéométrie+Plan"
                        If InStr(Quoi, "Plan") > 0 Then
                            Dim Pln As Plan = CType(Géométrie.Item(Dans.Item(k)), Plan)
                            Dist = DistPicto(Pln, DClick)
                            ' Because the test is <=, a later plane at an equal distance takes
                            ' over. Où is where the click line meets the plane.
                            If Dist <= DistMini Then
                                DistMini = Dist
                                Idx = Dans.Item(k) : Cible = "Plan"
                                Où = IntDrtPln(DClick, Pln)
                            End If
                        End If
                    Case "Vallevo.ModuleGéométrie+Texte"
                        If InStr(Quoi, "Texte") > 0 Then
                            Dim T1 As Texte = CType(Géométrie.Item(Dans.Item(k)), Texte)
                            ' Texts and dimensions are measured from the click point Pclick, not
                            ' from the click line.
                            Dist = DistPP(T1.Position, Pclick)
                            If Dist <= DistMini Then
                                DistMini = Dist
                                Idx = Dans.Item(k) : Cible = "Texte"
                                Où = T1.Position
                            End If
                        End If
                    Case "Vallevo.ModuleGéométrie+Cote"
                        If InStr(Quoi, "Cote") > 0 Then
                            Dim Cot As Cote = CType(Géométrie.Item(Dans.Item(k)), Cote)
                            Dist = DistPP(Cot.PointTexte.Coor, Pclick)
                            If Dist <= DistMini Then
                                DistMini = Dist
                                Idx = Dans.Item(k) : Cible = "Cote"
                                Où = Cot.PointTexte.Coor
                            End If
                        End If
                    Case "Vallevo.ModuleGéométrie+Symbole"
                        If InStr(Quoi, "Symbole") > 0 Then
                            Dim Sym As Symbole = CType(Géométrie.Item(Dans.Item(k)), Symbole)
                            ' The click is moved into the symbol's frame: offset from Position,
                            ' then rotated by -Orientation about Z. Example: with Orientation π/2,
                            ' an offset of (0,1) becomes (1,0).
                            Dim Ori As New Coordonnées(Pclick.X - Sym.Position.X, Pclick.Y - Sym.Position.Y, Pclick.Z - Sym.Position.Z)
                            Ori = New Coordonnées((Ori.X * Math.Cos(-Sym.Orientation) - Ori.Y * Math.Sin(-Sym.Orientation)), (Ori.X * Math.Sin(-Sym.Orientation) + Ori.Y * Math.Cos(-Sym.Orientation)), Ori.Z)
                            ' The bounds test is strict, so a click exactly on the box edge
                            ' misses.
                            If Ori.X > Sym.Xmin And Ori.X < Sym.Xmax And Ori.Y > Sym.Ymin And Ori.Y < Sym.Ymax Then
                                ' A hit sets DistMini to 0, so after it only a candidate inside
                                ' Près can replace the symbol.
                                DistMini = 0
                                Idx = Dans.Item(k) : Cible = "Symbole"
                                Où = Pclick
                            End If
                        End If
                End Select
            End If
suivantIdx:
        Next
        Quoi = Cible
        ' Idx is returned even when Quoi becomes "Rien", so callers must check Quoi before using
        ' the index.
        If DistMini > Près Then Quoi = "Rien"
        Return Idx
    End Function
    ''' <summary>
    ''' Picks the circle handle nearest the click line. The candidates, in order, are interior
    ''' points 3..Count-2, the centre, point 2 and point Count-1. Because the test is a strict &lt;,
    ''' the earlier candidate wins a tie. TypEdit and IdEdit are not reset first, so they keep their
    ''' old values if Points is Nothing or no candidate is under 1000000.
    ''' </summary>
    Public Sub RepèreDansCercle(ByVal Crc As Cercle)
        Dim d As Double
        Dim DistMini As Double = 1000000.0#
        If Crc.Points Is Nothing Then Exit Sub
        ' With this handler, an error such as a missing item does not stop the sub; execution
        ' continues with the next statement.
        On Error Resume Next
        For i As Integer = 3 To Crc.Points.Count - 2
            d = DistPD(CType(Crc.Points.Item(i), Coordonnées), DClick)
            If d < DistMini Then
                DistMini = d : TypEdit = 1 : IdEdit = i
            End If
        Next
        ' The centre is only taken when it is strictly nearer than every interior point.
        d = DistPD(Crc.Centre.Coor, DClick)
        If d < DistMini Then DistMini = d : TypEdit = 0 : IdEdit = 0
        d = DistPD(CType(Crc.Points.Item(2), Coordonnées), DClick)
        If d < DistMini Then
            DistMini = d : TypEdit = 2 : IdEdit = 2
        End If
        d = DistPD(CType(Crc.Points.Item(Crc.Points.Count - 1), Coordonnées), DClick)
        If d < DistMini Then
            DistMini = d : TypEdit = 3 : IdEdit = Crc.Points.Count - 1
        End If
    End Sub
End Module
