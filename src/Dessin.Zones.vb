' Draws zones and open point chains onto a Graphics surface for the control. Model points become
' pixels through the shared scale RapportGlobal and offsets H0, dH, V0 and dV, with Y flipped by
' subtracting from V0. Each zone drawer builds a GraphicsPath from the zone's contour. It sets
' IZoneCliquée to the given index when the path contains the click position ColonneClick,
' LigneClick, then outlines the zone in red when selected or fills it otherwise. DessineZoneOld
' chains geometric pieces end to end, DessineZone2D joins a plain point list, and DessineLieu2D
' draws a polyline with a pen it disposes.
Imports System.Drawing.Drawing2D

Partial Public Class Dessin
    Inherits System.Windows.Forms.UserControl

#Region "Attributs"

#End Region

#Region "Dessin"

    ''' <summary>
    ''' Pt holds the pen position, starting at (0,0,0), and each piece is traversed from whichever
    ''' end lies nearer to Pt, so consecutive pieces join into one continuous path whatever their
    ''' stored direction.
    ''' </summary>
    Private Sub DessineZoneOld(ByVal Zn As Zone, ByVal Graphique As Graphics, _
    ByVal Indice As Integer, Optional ByVal Sélection As Boolean = False)

        ' The default colour is written back into the zone itself, so later draws see
        ' CouleurParDéfaut rather than Empty.
        If Zn.Couleur.Equals(Color.Empty) Then Zn.Couleur = CouleurParDéfaut

        ' -- initialisation --

        Dim PtP As New PointF 'point précédent
        Dim PointedeStylo, PointHaut As System.Drawing.PointF
        Dim RatioPb, LimitePb As Single
        Dim BrosseZone As New SolidBrush(Zn.Couleur)
        ' Only the alpha is replaced, taken from Zn.Transparence, which FromArgb requires to be
        ' within 0 to 255.
        BrosseZone.Color = System.Drawing.Color.FromArgb(Zn.Transparence, BrosseZone.Color.R, BrosseZone.Color.G, BrosseZone.Color.B)
        Dim Graph As New GraphicsPath

        ' -- dessin du stylo --

        Dim Pt As Point3D = New Point3D(0, 0, 0)
        For Each Objet In Zn.Contour
            ' Matching is on the full type name, including the nested-type "+" marker, so a piece
            ' of any other type is silently skipped.
            Select Case Objet.GetType.ToString
                Case "Vallevo.ModuleGéométrie+Droite"
                    Dim Drte As Droite = Monter(Objet, Matrice, Nothing) ' matrice
                    ' When Origine is nearer, the line runs from Pt0 to Pt1 and the pen moves to
                    ' Pt1, otherwise it runs from Pt1 to Pt0. For example, with Pt at (0,0),
                    ' Origine at (5,0) and Extrémité at (1,0), 5 < 1 is false, so the else branch
                    ' runs.
                    If DistPP(Pt.Coor, Drte.Origine.Coor) < _
                    DistPP(Pt.Coor, Drte.Extrémité.Coor) Then
                        ' Screen x is X*RapportGlobal + H0 + dH and screen y is V0 -
                        ' (Y*RapportGlobal + dV). With a scale of 2, H0 100, dH 0, V0 300 and dV
                        ' 10, the point (5,20) maps to (110,250).
                        PointedeStylo = New PointF(Drte.Pt0.X * RapportGlobal + H0 + dH, _
                                                   V0 - (Drte.Pt0.Y * RapportGlobal + dV))
                        PointHaut = New PointF(Drte.Pt1.X * RapportGlobal + H0 + dH, _
                                               V0 - (Drte.Pt1.Y * RapportGlobal + dV))
                        Pt = New Point3D(Drte.Pt1)
                    Else
                        PointHaut = New PointF(Drte.Pt0.X * RapportGlobal + H0 + dH, _
                                               V0 - (Drte.Pt0.Y * RapportGlobal + dV))
                        PointedeStylo = New PointF(Drte.Pt1.X * RapportGlobal + H0 + dH, _
                                                   V0 - (Drte.Pt1.Y * RapportGlobal + dV))
                        Pt = New Point3D(Drte.Pt0)
                    End If
                    Graph.AddLine(PointedeStylo, PointHaut)

                Case "Vallevo.ModuleGéométrie+Cercle"
                    Dim Cerc As Cercle = Monter(Objet, Matrice, Nothing) ' matrice
                    ' Indexing is 1-based, so Points(1) is the first point and Points(Count) the
                    ' last. The forward loop adds Count-1 segments, and a one-point list adds
                    ' none.
                    If DistPP(Pt.Coor, Cerc.Points(1)) < DistPP(Pt.Coor, Cerc.Points(Cerc.Points.Count)) Then
                        For i As Integer = 1 To Cerc.Points.Count - 1
                            PointedeStylo = New PointF(Cerc.Points(i).X * RapportGlobal + H0 + dH, _
                                                       V0 - (Cerc.Points(i).Y * RapportGlobal + dV))
                            PointHaut = New PointF(Cerc.Points(i + 1).X * RapportGlobal + H0 + dH, _
                                                   V0 - (Cerc.Points(i + 1).Y * RapportGlobal + dV))
                            Graph.AddLine(PointedeStylo, PointHaut)
                        Next
                        Pt = New Point3D(Cerc.Points(Cerc.Points.Count))
                    Else
                        ' The reverse walk runs from Count down to 2, adding each segment
                        ' backwards, and leaves the pen at Points(1).
                        For i As Integer = Cerc.Points.Count To 2 Step -1
                            PointedeStylo = New PointF(Cerc.Points(i).X * RapportGlobal + H0 + dH, _
                                                       V0 - (Cerc.Points(i).Y * RapportGlobal + dV))
                            PointHaut = New PointF(Cerc.Points(i - 1).X * RapportGlobal + H0 + dH, _
                                                   V0 - (Cerc.Points(i - 1).Y * RapportGlobal + dV))
                            Graph.AddLine(PointedeStylo, PointHaut)
                        Next
                        Pt = New Point3D(Cerc.Points(1))
                    End If

                Case "Vallevo.ModuleGéométrie+Bézier"
                    Dim Bez As Bézier = Monter(Objet, Matrice, Nothing) ' matrice
                    ' This follows the same nearer-end rule as the previous case, applied to the
                    ' points in Lieu.
                    If DistPP(Pt.Coor, Bez.Lieu(1)) < DistPP(Pt.Coor, Bez.Lieu(Bez.Lieu.Count)) Then
                        For i As Integer = 1 To Bez.Lieu.Count - 1
                            PointedeStylo = New PointF(Bez.Lieu(i).X * RapportGlobal + H0 + dH, _
                                                       V0 - (Bez.Lieu(i).Y * RapportGlobal + dV))
                            PointHaut = New PointF(Bez.Lieu(i + 1).X * RapportGlobal + H0 + dH, _
                                                   V0 - (Bez.Lieu(i + 1).Y * RapportGlobal + dV))
                            Graph.AddLine(PointedeStylo, PointHaut)
                        Next
                        Pt = New Point3D(Bez.Lieu(Bez.Lieu.Count))
                    Else
                        For i As Integer = Bez.Lieu.Count To 2 Step -1
                            PointedeStylo = New PointF(Bez.Lieu(i).X * RapportGlobal + H0 + dH, _
                                                       V0 - (Bez.Lieu(i).Y * RapportGlobal + dV))
                            PointHaut = New PointF(Bez.Lieu(i - 1).X * RapportGlobal + H0 + dH, _
                                                   V0 - (Bez.Lieu(i - 1).Y * RapportGlobal + dV))
                            Graph.AddLine(PointedeStylo, PointHaut)
                        Next
                        Pt = New Point3D(Bez.Lieu(1))
                    End If

                Case "Vallevo.ModuleGéométrie+CourbeLT"
                    Dim CrbLT As CourbeLT = Monter(Objet, Matrice, Nothing) ' matrice
                    ' This follows the same nearer-end rule, applied to the points of the
                    ' CourbeLT.
                    If DistPP(Pt.Coor, CrbLT.Points(1)) < DistPP(Pt.Coor, CrbLT.Points(CrbLT.Points.Count)) Then
                        For i As Integer = 1 To CrbLT.Points.Count - 1
                            PointedeStylo = New PointF(CrbLT.Points(i).X * RapportGlobal + H0 + dH, _
                                                       V0 - (CrbLT.Points(i).Y * RapportGlobal + dV))
                            PointHaut = New PointF(CrbLT.Points(i + 1).X * RapportGlobal + H0 + dH, _
                                                   V0 - (CrbLT.Points(i + 1).Y * RapportGlobal + dV))
                            Graph.AddLine(PointedeStylo, PointHaut)
                        Next
                        Pt = New Point3D(CrbLT.Points(CrbLT.Points.Count))
                    Else
                        For i As Integer = CrbLT.Points.Count To 2 Step -1
                            PointedeStylo = New PointF(CrbLT.Points(i).X * RapportGlobal + H0 + dH, _
                                                       V0 - (CrbLT.Points(i).Y * RapportGlobal + dV))
                            PointHaut = New PointF(CrbLT.Points(i - 1).X * RapportGlobal + H0 + dH, _
                                                   V0 - (CrbLT.Points(i - 1).Y * RapportGlobal + dV))
                            Graph.AddLine(PointedeStylo, PointHaut)
                        Next
                        Pt = New Point3D(CrbLT.Points(1))
                    End If

            End Select
        Next

        ' -- conditions --

        If Graph.IsVisible(ColonneClick, LigneClick) Then IZoneCliquée = Indice

        ' -- dessin --

        If Sélection Then
            ' A selected zone is only outlined, in 2-pixel red, and is not filled.
            Dim Stylo As New Pen(Color.Red)
            Stylo.Width = 2
            Graphique.DrawPath(Stylo, Graph)
            Stylo.Dispose()
        Else
            ' FillPath treats each open figure as closed, so the fill covers the contour even
            ' though no closing segment is added.
            Graphique.FillPath(BrosseZone, Graph)
        End If
        ' The brush and path are created here, so both are disposed on every route, while the
        ' caller keeps ownership of Graphique.
        BrosseZone.Dispose()
        Graph.Dispose()

    End Sub

    ''' <summary>
    ''' Here Contour is a 1-based list of points with X and Y, joined in stored order. When Indice
    ''' is omitted, a click inside the zone sets IZoneCliquée to 0.
    ''' </summary>
    Private Sub DessineZone2D(ByVal Zn As Zone, ByVal Graphique As Graphics, Optional ByVal Indice As Integer = 0, Optional ByVal Sélection As Boolean = False)

        ' A missing or empty contour returns before any hit test, leaving IZoneCliquée unchanged.
        If Zn.Contour Is Nothing Then Exit Sub
        If Zn.Contour.Count = 0 Then Exit Sub
        If Zn.Couleur.Equals(Color.Empty) Then Zn.Couleur = CouleurParDéfaut

        ' -- initialisation --

        Dim PtP As New PointF
        Dim PointedeStylo, PointHaut As System.Drawing.PointF
        Dim RatioPb, LimitePb As Single
        Dim BrosseZone As New SolidBrush(Zn.Couleur)
        BrosseZone.Color = System.Drawing.Color.FromArgb(Zn.Transparence, BrosseZone.Color.R, BrosseZone.Color.G, BrosseZone.Color.B)
        Dim Graph As New GraphicsPath
        Dim Pt As New Point3D(0, 0, 0)

        ' -- dessin du stylo --

        For i As Integer = 1 To Zn.Contour.Count - 1

            ' Because i stops at Count-1, Item(i + 1) never passes Count. A one-point contour adds
            ' no line, giving an empty path.
            PointedeStylo = New PointF(Zn.Contour.Item(i).X * RapportGlobal + H0 + dH, V0 - (Zn.Contour.Item(i).Y * RapportGlobal + dV))
            PointHaut = New PointF(Zn.Contour.Item(i + 1).X * RapportGlobal + H0 + dH, V0 - (Zn.Contour.Item(i + 1).Y * RapportGlobal + dV))
            Graph.AddLine(PointedeStylo, PointHaut)

        Next i

        ' -- conditions --

        If Graph.IsVisible(ColonneClick, LigneClick) Then IZoneCliquée = Indice

        ' -- dessin --

        If Sélection Then
            Dim Stylo As New Pen(Color.Red)
            Stylo.Width = 2
            ' DrawPath adds no segment from the last point back to the first, so the outline is
            ' closed only when the contour repeats its first point.
            Graphique.DrawPath(Stylo, Graph)
            Stylo.Dispose()
        Else
            Graphique.FillPath(BrosseZone, Graph)
        End If
        BrosseZone.Dispose()
        Graph.Dispose()

    End Sub

    ''' <summary>
    ''' This method takes over the pen and disposes it after drawing. The early exit for fewer than
    ''' two points returns without disposing it.
    ''' </summary>
    Private Sub DessineLieu2D(ByVal Lieu As Collection, ByVal Graphique As Graphics, ByVal Stylo As Pen)

        If Lieu.Count < 2 Then Exit Sub

        '/--if---/
        Dim Pct As Coordonnées
        ' The array holds Lieu.Count points with indices 0 to Count-1, mapped from the 1-based
        ' collection by the offset i + 1.
        Dim Lieu2(Lieu.Count - 1) As PointF
        For i As Integer = 0 To UBound(Lieu2)
            ' Each item is converted to Coordonnées, so the collection must hold only that type.
            Pct = Lieu(i + 1)
            ' This computes the same y value as V0 - (Y*RapportGlobal + dV) in the zone drawers,
            ' written in expanded form.
            Lieu2(i) = New PointF(H0 + dH + Pct.X * RapportGlobal, _
                                  V0 - dV - Pct.Y * RapportGlobal)
        Next
        If UBound(Lieu2) = 0 Then Stylo.Dispose() : Exit Sub
        ' DrawLines joins consecutive points without closing the chain back to the first point.
        Graphique.DrawLines(Stylo, Lieu2)
        '\--if---\

        Stylo.Dispose()

    End Sub

#End Region

End Class
