' Evaluates and inverts a piecewise cubic curve whose segments run between consecutive Lieu
' points, with tangents Tangentes0 and Tangentes1 for each segment. The parameter U runs from 0 to
' 1 and is shared evenly across the Lieu.Count - 1 segments. PointU turns a parameter into a
' point. Upoint goes the other way: it first snaps the point onto the Points polyline with
' ProjPoint. It then solves each axis's cubic for candidate parameters and keeps the candidate
' whose PointU lies closest.
Partial Module ModuleGéométrie

    Partial Structure CourbeLT

        Public Default ReadOnly Property PointU(ByVal U As Double) As Coordonnées
            Get
                Dim ax, bx, cx, dx, ex, fx, x0, y0, z0, x1, y1, z1 As Double
                If U < 0 Then U = 0
                If U > 1 Then U = 1
                ' Out-of-range U has already been clamped, so the two ends return the first and
                ' last Lieu points exactly, without evaluating any cubic.
                If U = 0 Then
                    Return Lieu(1)
                ElseIf U = 1 Then
                    Return Lieu(Lieu.Count)
                Else
                    ' With 5 Lieu points (4 segments) and U = 0.6, I = Int(2.4) + 1 = 3, and the
                    ' local parameter us = 2.4 - 2 = 0.4 within segment 3.
                    Dim I As Integer = Int((Lieu.Count - 1) * U) + 1
                    If I < 1 Then I = 1
                    If I > Tangentes0.Count Then I = Tangentes0.Count
                    Dim us As Double = U * (Lieu.Count - 1) - (I - 1)
                    ' The coefficients form a Hermite cubic. At us = 0 it gives Lieu(I) with slope
                    ' Tangentes0(I). Because d absorbs the remainder, at us = 1 it gives
                    ' Lieu(I+1), and its slope there works out to Tangentes1(I).
                    ax = Tangentes0(I).X + Tangentes1(I).X + 2 * Lieu(I).X - 2 * Lieu(I + 1).X
                    dx = Lieu(I + 1).X - (ax + Tangentes0(I).X + Lieu(I).X)
                    x0 = Tangentes0(I).X
                    x1 = Lieu(I).X
                    bx = Tangentes0(I).Y + Tangentes1(I).Y + 2 * Lieu(I).Y - 2 * Lieu(I + 1).Y
                    ex = Lieu(I + 1).Y - (bx + Tangentes0(I).Y + Lieu(I).Y)
                    y0 = Tangentes0(I).Y
                    y1 = Lieu(I).Y
                    cx = Tangentes0(I).Z + Tangentes1(I).Z + 2 * Lieu(I).Z - 2 * Lieu(I + 1).Z
                    fx = Lieu(I + 1).Z - (cx + Tangentes0(I).Z + Lieu(I).Z)
                    z0 = Tangentes0(I).Z
                    z1 = Lieu(I).Z
                    Dim x As Double = ax * (us ^ 3) + dx * (us ^ 2) + x0 * us + x1
                    Dim y As Double = bx * (us ^ 3) + ex * (us ^ 2) + y0 * us + y1
                    Dim z As Double = cx * (us ^ 3) + fx * (us ^ 2) + z0 * us + z1
                    Dim Pt As New Coordonnées(x, y, z)
                    Return Pt
                End If
            End Get
        End Property

        Public ReadOnly Property Upoint(ByVal Pt As Coordonnées) As Double
            Get
                Dim ax, bx, cx, dx, ex, fx, x0, y0, z0, x1, y1, z1 As Double
                Dim col As New Collection
                ' Working from the projected point keeps the per-axis roots near the curve, even
                ' when Pt lies off it.
                Pt = ProjPoint(Pt)

                For A As Integer = 1 To Lieu.Count - 1

                    ax = Tangentes0(A).X + Tangentes1(A).X + 2 * Lieu(A).X - 2 * Lieu(A + 1).X
                    dx = Lieu(A + 1).X - (ax + Tangentes0(A).X + Lieu(A).X)
                    x0 = Tangentes0(A).X
                    ' Subtracting the target coordinate turns each axis's polynomial into an
                    ' equation equal to zero, which is then handed to RacineDegré3.
                    x1 = Lieu(A).X - Pt.X
                    bx = Tangentes0(A).Y + Tangentes1(A).Y + 2 * Lieu(A).Y - 2 * Lieu(A + 1).Y
                    ex = Lieu(A + 1).Y - (bx + Tangentes0(A).Y + Lieu(A).Y)
                    y0 = Tangentes0(A).Y
                    y1 = Lieu(A).Y - Pt.Y
                    cx = Tangentes0(A).Z + Tangentes1(A).Z + 2 * Lieu(A).Z - 2 * Lieu(A + 1).Z
                    fx = Lieu(A + 1).Z - (cx + Tangentes0(A).Z + Lieu(A).Z)
                    z0 = Tangentes0(A).Z
                    z1 = Lieu(A).Z - Pt.Z

                    Dim col2 As Collection = RacineDegré3(ax, dx, x0, x1)
                    For Each u As Double In col2
                        ' Only values in [0,1] lie on this segment. They are mapped to the global
                        ' parameter; for example, A = 2 and u = 0.5 with 5 Lieu points give (2 +
                        ' 0.5 - 1) / 4 = 0.375.
                        If u >= 0 And u <= 1 Then col.Add((A + u - 1) / (Lieu.Count - 1))
                    Next

                    col2 = RacineDegré3(bx, ex, y0, y1)
                    For Each u As Double In col2
                        If u >= 0 And u <= 1 Then col.Add((A + u - 1) / (Lieu.Count - 1))
                    Next

                    col2 = RacineDegré3(cx, fx, z0, z1)
                    For Each u As Double In col2
                        If u >= 0 And u <= 1 Then col.Add((A + u - 1) / (Lieu.Count - 1))
                    Next

                Next

                ' 1000000 serves as the starting minimum. If no candidate was collected, h keeps
                ' its default and the result is 0.
                Dim distmin As Double = 1000000
                Dim h, dist As Double
                For Each u As Double In col
                    dist = DistPP(Pt, PointU(u))
                    If dist < distmin Then
                        distmin = dist
                        h = u
                    End If
                Next

                Return h

            End Get
        End Property

        Public ReadOnly Property ProjPoint(ByVal Pt As Coordonnées) As Coordonnées
            Get
                Dim proj As Coordonnées
                Dim min, dist As Double
                min = 1000000
                ' Each consecutive pair of Points becomes a line. A parameter between 0 and 1
                ' means the foot of the perpendicular falls within that segment.
                For A As Integer = 1 To Points.Count - 1
                    Dim dt As New Droite(0, 1)
                    With dt
                        dt.Pt0 = Points.Item(A)
                        dt.Pt1 = Points.Item(A + 1)
                    End With
                    Dim Unpt As Double = dt.Upoint(Pt)
                    If Unpt >= 0 And Unpt <= 1 Then
                        dist = DistPD(Pt, dt)
                        If dist < min Then
                            min = dist
                            proj = dt.PointU(Unpt)
                        End If
                    End If
                Next
                ' When no segment contained a perpendicular foot, min is unchanged, and the
                ' nearest vertex of Points is used instead.
                If min = 1000000 Then
                    Dim cd As Coordonnées
                    For Each cd In Points
                        dist = DistPP(Pt, cd)
                        If dist < min Then
                            min = dist
                            proj = cd
                        End If
                    Next
                End If
                Return proj
            End Get
        End Property
    End Structure
End Module
