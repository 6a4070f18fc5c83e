' Fills a closed zone on screen by chaining the elements of its contour into one GDI+ path and
' painting it with a translucent solid brush. Each contour element (straight line, circle, Bézier
' or polyline curve) is turned into line segments in model coordinates and mapped to control
' pixels through H0, dH, V0, dV and RapportGlobal. Each element is walked in whichever direction
' starts nearest to where the previous element ended. Contour order therefore matters, since it
' drives both the direction chosen and the segments GDI+ inserts between elements.
Option Strict Off
Option Explicit On 

Imports System.Drawing.Drawing2D
Partial Public Class Dessin
    Inherits System.Windows.Forms.UserControl

#Region "Variables"
#End Region

    ''' <summary>
    ''' Builds one GraphicsPath from every recognised element of Zn.Contour and fills it on
    ''' Graphique, disposing the path and brush it creates.
    ''' </summary>
    Private Sub DessineZone2DOld(ByVal Zn As Vallevo.ModuleGéométrie.Zone, ByVal Graphique As Graphics)
        ' An unset colour falls back to black so the zone is never painted with an empty colour.
        If Zn.Couleur.Equals(Color.Empty) Then Zn.Couleur = Color.Black
        Dim Pt2DB As Drawing.PointF
        Dim myBrush As New SolidBrush(Zn.Couleur)
        ' Keeps the zone's RGB but takes alpha from Zn.Transparence, so 0 paints nothing and 255
        ' paints opaque.
        myBrush.Color = System.Drawing.Color.FromArgb(Zn.Transparence, _
                                                         myBrush.Color.R, _
                                                         myBrush.Color.G, _
                                                         myBrush.Color.B)
        Dim MyGraphicsPath As System.Drawing.Drawing2D.GraphicsPath
        Dim DDroite As Vallevo.ModuleGéométrie.Droite
        Dim Cercle As Vallevo.ModuleGéométrie.Cercle
        Dim DBezier As Vallevo.ModuleGéométrie.Bézier
        Dim DCourbeLT As Vallevo.ModuleGéométrie.CourbeLT
        Dim Pt1Dep As PointF
        Dim Pt2Ari As PointF
        Dim Pt3DA As Vallevo.ModuleGéométrie.Point3D
        MyGraphicsPath = New System.Drawing.Drawing2D.GraphicsPath()
        ' Pt3DA holds the model point where the previous element ended. It starts at the origin,
        ' so the first element is oriented by whichever of its ends lies closer to (0,0,0).
        Pt3DA = New Vallevo.ModuleGéométrie.Point3D(0, 0, 0)
        For Each Element As Object In Zn.Contour
            ' Elements are matched by their full type name; the '+' marks types nested in
            ' ModuleGéométrie. Any other type adds nothing to the path and leaves Pt3DA unchanged.
            Dim NomType As String = Element.GetType.ToString
            Select Case NomType
                Case "Vallevo.ModuleGéométrie+Droite"
                    DDroite = CType(Element, Vallevo.ModuleGéométrie.Droite)
                    ' Compares the distances from Origine and Extrémité, then draws between Pt0
                    ' and Pt1. If the distances are equal, the Else branch runs and the line is
                    ' walked backwards.
                    If Vallevo.ModuleGéométrie.DistPP(Pt3DA.Coor, DDroite.Origine.Coor) < Vallevo.ModuleGéométrie.DistPP(Pt3DA.Coor, DDroite.Extrémité.Coor) Then
                        ' Model-to-screen mapping with Y flipped. For example, H0=100, dH=10,
                        ' RapportGlobal=2 and X=5 give 120; V0=300, dV=0 and Y=5 give 290.
                        Pt2DB = New System.Drawing.PointF(CSng(H0 + dH + DDroite.Pt0.X * RapportGlobal), _
                                                             CSng(V0 - DDroite.Pt0.Y * RapportGlobal - dV))
                        Pt1Dep = Pt2DB
                        Pt2DB = New System.Drawing.PointF(CSng(H0 + dH + DDroite.Pt1.X * RapportGlobal), _
                                                             CSng(V0 - DDroite.Pt1.Y * RapportGlobal - dV))
                        Pt2Ari = Pt2DB
                        ' The far end becomes the reference for orienting the next element.
                        Pt3DA = New Vallevo.ModuleGéométrie.Point3D(DDroite.Pt1)
                    Else
                        ' Reversed walk: the segment runs from Pt1 to Pt0, and Pt0 becomes the new
                        ' reference point.
                        Pt2DB = New System.Drawing.PointF(CSng(H0 + dH + DDroite.Pt0.X * RapportGlobal), _
                                                             CSng(V0 - DDroite.Pt0.Y * RapportGlobal - dV))
                        Pt2Ari = Pt2DB
                        Pt2DB = New System.Drawing.PointF(CSng(H0 + dH + DDroite.Pt1.X * RapportGlobal), _
                                                             CSng(V0 - DDroite.Pt1.Y * RapportGlobal - dV))
                        Pt1Dep = Pt2DB
                        Pt3DA = New Vallevo.ModuleGéométrie.Point3D(DDroite.Pt0)
                    End If
                    ' Lines added in turn go into the same figure, so GraphicsPath joins each new
                    ' start to the previous end. Any gap between elements becomes an extra edge of
                    ' the zone.
                    MyGraphicsPath.AddLine(Pt1Dep, Pt2Ari)
                Case "Vallevo.ModuleGéométrie+Cercle"
                    Cercle = CType(Element, Vallevo.ModuleGéométrie.Cercle)
                    ' The circle is drawn as its point list, which is treated as 1-based, with the
                    ' first point at Item(1) and the last at Item(Count). With a single point no
                    ' segment is added, but Pt3DA still moves to that point.
                    If Vallevo.ModuleGéométrie.DistPP(Pt3DA.Coor, Cercle.Points.Item(1)) < Vallevo.ModuleGéométrie.DistPP(Pt3DA.Coor, Cercle.Points.Item(Cercle.Points.Count)) Then
                        ' Adds Count-1 segments, each pairing point j with point j+1.
                        For j As Integer = 1 To Cercle.Points.Count - 1
                            Pt2DB = New System.Drawing.PointF(H0 + dH + Cercle.Points.Item(j).X * _
                                                 RapportGlobal, V0 - Cercle.Points.Item(j).Y * _
                                                 RapportGlobal - dV)
                            Pt1Dep = Pt2DB
                            Pt2DB = New System.Drawing.PointF(H0 + dH + Cercle.Points.Item(j + 1).X * _
                                                 RapportGlobal, V0 - Cercle.Points.Item(j + 1).Y * _
                                                 RapportGlobal - dV)
                            Pt2Ari = Pt2DB
                            MyGraphicsPath.AddLine(Pt1Dep, Pt2Ari)
                        Next j
                        ' The last point is where this walk ended.
                        Pt3DA = New Vallevo.ModuleGéométrie.Point3D(Cercle.Points.Item(Cercle.Points.Count))
                    Else
                        ' Walks the same point list from the last point back to the first, pairing
                        ' j with j-1.
                        For j As Integer = Cercle.Points.Count To 2 Step -1
                            Pt2DB = New System.Drawing.PointF(H0 + dH + Cercle.Points.Item(j).X * _
                                                 RapportGlobal, V0 - Cercle.Points.Item(j).Y * _
                                                 RapportGlobal - dV)
                            Pt1Dep = Pt2DB
                            Pt2DB = New System.Drawing.PointF(H0 + dH + Cercle.Points.Item(j - 1).X * _
                                                RapportGlobal, V0 - Cercle.Points.Item(j - 1).Y * _
                                                RapportGlobal - dV)
                            Pt2Ari = Pt2DB
                            MyGraphicsPath.AddLine(Pt1Dep, Pt2Ari)
                        Next j
                        ' After a reversed walk the first point is the end reached.
                        Pt3DA = New Vallevo.ModuleGéométrie.Point3D(Cercle.Points.Item(1))
                    End If
                Case "Vallevo.ModuleGéométrie+Bézier"
                    DBezier = CType(Element, Vallevo.ModuleGéométrie.Bézier)
                    ' The Bézier is filled through its sampled points in Lieu, using the same
                    ' nearest-end rule and 1-based indexing as the circle.
                    If Vallevo.ModuleGéométrie.DistPP(Pt3DA.Coor, DBezier.Lieu.Item(1)) < Vallevo.ModuleGéométrie.DistPP(Pt3DA.Coor, DBezier.Lieu.Item(DBezier.Lieu.Count)) Then
                        For j As Integer = 1 To DBezier.Lieu.Count - 1
                            Pt2DB = New System.Drawing.PointF(H0 + dH + DBezier.Lieu.Item(j).X * _
                                                 RapportGlobal, V0 - DBezier.Lieu.Item(j).Y * _
                                                 RapportGlobal - dV)
                            Pt1Dep = Pt2DB
                            Pt2DB = New System.Drawing.PointF(H0 + dH + DBezier.Lieu.Item(j + 1).X * _
                                                 RapportGlobal, V0 - DBezier.Lieu.Item(j + 1).Y * _
                                                 RapportGlobal - dV)
                            Pt2Ari = Pt2DB
                            MyGraphicsPath.AddLine(Pt1Dep, Pt2Ari)
                        Next j
                        ' The reference moves to the last sampled point after a forward walk.
                        Pt3DA = New Vallevo.ModuleGéométrie.Point3D(DBezier.Lieu.Item(DBezier.Lieu.Count))
                    Else
                        For j As Integer = DBezier.Lieu.Count To 2 Step -1
                            Pt2DB = New System.Drawing.PointF(H0 + dH + DBezier.Lieu.Item(j).X * _
                                                 RapportGlobal, V0 - DBezier.Lieu.Item(j).Y * _
                                                 RapportGlobal - dV)
                            Pt1Dep = Pt2DB
                            Pt2DB = New System.Drawing.PointF(H0 + dH + DBezier.Lieu.Item(j - 1).X * _
                                                 RapportGlobal, V0 - DBezier.Lieu.Item(j - 1).Y * _
                                                 RapportGlobal - dV)
                            Pt2Ari = Pt2DB
                            MyGraphicsPath.AddLine(Pt1Dep, Pt2Ari)
                        Next j
                        ' The reference moves to the first sampled point after a backward walk.
                        Pt3DA = New Vallevo.ModuleGéométrie.Point3D(DBezier.Lieu.Item(1))
                    End If
                Case "Vallevo.ModuleGéométrie+CourbeLT"
                    DCourbeLT = CType(Element, Vallevo.ModuleGéométrie.CourbeLT)
                    ' CourbeLT points are handled exactly like the circle's, forward or backward
                    ' depending on which end is closer to Pt3DA.
                    If Vallevo.ModuleGéométrie.DistPP(Pt3DA.Coor, DCourbeLT.Points.Item(1)) < Vallevo.ModuleGéométrie.DistPP(Pt3DA.Coor, DCourbeLT.Points.Item(DCourbeLT.Points.Count)) Then
                        For j As Integer = 1 To DCourbeLT.Points.Count - 1
                            Pt2DB = New System.Drawing.PointF(H0 + dH + DCourbeLT.Points.Item(j).X * _
                                                 RapportGlobal, V0 - DCourbeLT.Points.Item(j).Y * _
                                                 RapportGlobal - dV)
                            Pt1Dep = Pt2DB
                            Pt2DB = New System.Drawing.PointF(H0 + dH + DCourbeLT.Points.Item(j + 1).X * _
                                                 RapportGlobal, V0 - DCourbeLT.Points.Item(j + 1).Y * _
                                                 RapportGlobal - dV)
                            Pt2Ari = Pt2DB
                            MyGraphicsPath.AddLine(Pt1Dep, Pt2Ari)
                        Next j
                        Pt3DA = New Vallevo.ModuleGéométrie.Point3D(DCourbeLT.Points.Item(DCourbeLT.Points.Count))
                    Else
                        ' Reversed walk over the CourbeLT points.
                        For j As Integer = DCourbeLT.Points.Count To 2 Step -1
                            Pt2DB = New System.Drawing.PointF(H0 + dH + DCourbeLT.Points.Item(j).X * _
                                                 RapportGlobal, V0 - DCourbeLT.Points.Item(j).Y * _
                                                 RapportGlobal - dV)
                            Pt1Dep = Pt2DB
                            Pt2DB = New System.Drawing.PointF(H0 + dH + DCourbeLT.Points.Item(j - 1).X * _
                                                 RapportGlobal, V0 - DCourbeLT.Points.Item(j - 1).Y * _
                                                 RapportGlobal - dV)
                            Pt2Ari = Pt2DB
                            MyGraphicsPath.AddLine(Pt1Dep, Pt2Ari)
                        Next j
                        Pt3DA = New Vallevo.ModuleGéométrie.Point3D(DCourbeLT.Points.Item(1))
                    End If
            End Select
        Next
        ' FillPath closes the open figure implicitly. With the path's default Alternate fill mode,
        ' regions where the contour crosses itself may be left unfilled.
        Graphique.FillPath(myBrush, MyGraphicsPath)
        ' The path and brush are created per call and released here.
        MyGraphicsPath.Dispose()
        myBrush.Dispose()
    End Sub

End Class
