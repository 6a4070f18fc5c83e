' Lays out and drives four linked views of one 3D space: front, left, top and perspective, each a
' Vue control with its own 3x3 rotation matrix. On load the views get their matrices, then Cadrage
' sizes the panes from the bounds of Espace and centres every view on the shared Focal point at
' one common scale, Echelle. Mouse events from each view are passed on together with that view, so
' one set of shared routines serves all four. A Shift-drag rotates the scene about Focal, a plain
' drag pans Focal, and any zoom goes to vueZoomée.
Imports System.Math
Partial Public Class QuatreVues
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The equal quadrants set here are only a first layout, because Cadrage, called further down,
    ''' resizes every pane from the extent of Espace.
    ''' </summary>
    Private Sub QuatreVues_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Position initiale des vues
        Me.VueF.Top = 0
        Me.VueF.Left = 0
        Me.VueF.Width = Me.Width / 2
        Me.VueF.Height = Me.Height / 2

        Me.VueG.Top = 0
        Me.VueG.Left = Me.Width / 2
        Me.VueG.Width = Me.Width / 2
        Me.VueG.Height = Me.Height / 2

        Me.VueD.Top = Me.Height / 2
        Me.VueD.Left = 0
        Me.VueD.Width = Me.Width / 2
        Me.VueD.Height = Me.Height / 2

        Me.VueP.Top = Me.Height / 2
        Me.VueP.Left = Me.Width / 2
        Me.VueP.Width = Me.Width / 2
        Me.VueP.Height = Me.Height / 2

        'Matrices de rotation initiales
        VueF.Matrice(0, 0) = +1
        ' Each matrix below has unit, mutually perpendicular rows, so it is a pure rotation and
        ' the single scale Echelle holds in every view.
        VueF.Matrice(0, 1) = 0
        VueF.Matrice(0, 2) = 0
        VueF.Matrice(1, 0) = 0
        VueF.Matrice(1, 1) = 0
        VueF.Matrice(1, 2) = -1
        VueF.Matrice(2, 0) = 0
        VueF.Matrice(2, 1) = 1
        VueF.Matrice(2, 2) = 0
        VueG.Matrice(0, 0) = 0
        VueG.Matrice(0, 1) = 0
        VueG.Matrice(0, 2) = -1
        VueG.Matrice(1, 0) = -1
        VueG.Matrice(1, 1) = 0
        VueG.Matrice(1, 2) = 0
        VueG.Matrice(2, 0) = 0
        VueG.Matrice(2, 1) = 1
        VueG.Matrice(2, 2) = 0
        ' The top view gets the identity, so it shows model coordinates unrotated.
        VueD.Matrice(0, 0) = +1
        VueD.Matrice(0, 1) = 0
        VueD.Matrice(0, 2) = 0
        VueD.Matrice(1, 0) = 0
        VueD.Matrice(1, 1) = +1
        VueD.Matrice(1, 2) = 0
        VueD.Matrice(2, 0) = 0
        VueD.Matrice(2, 1) = 0
        VueD.Matrice(2, 2) = +1
        ' The perspective matrix mixes all three axes to give an oblique view; its rows are still
        ' orthonormal, e.g. row one has squared length 1/2 + 1/4 + 1/4 = 1.
        VueP.Matrice(0, 0) = -Sqrt(2) / 2
        VueP.Matrice(0, 1) = -1 / 2
        VueP.Matrice(0, 2) = +1 / 2
        VueP.Matrice(1, 0) = +Sqrt(2) / 2
        VueP.Matrice(1, 1) = -1 / 2
        VueP.Matrice(1, 2) = +1 / 2
        VueP.Matrice(2, 0) = 0
        VueP.Matrice(2, 1) = +Sqrt(2) / 2
        VueP.Matrice(2, 2) = +Sqrt(2) / 2
        ' Must follow the matrices, since Cadrage projects the corners of Espace through each
        ' view's Matrice to place its origin.
        Me.Cadrage()
        ToolTip1.SetToolTip(Me.VueF.PictureBox1, "Vue de face")
        ToolTip1.SetToolTip(Me.VueG.PictureBox1, "Vue de gauche")
        ToolTip1.SetToolTip(Me.VueD.PictureBox1, "Vue de dessus")
        ToolTip1.SetToolTip(Me.VueP.PictureBox1, "Perspective")

        'Dessin du picto
        Picto = New Collection
        ' Five points, the last repeating the first, so drawing them in order closes a 60-by-60
        ' square centred on the origin at Z = 0.
        Dim Px As New Coordonnées(-30, 30, 0)
        Picto.Add(Px)
        Px = New Coordonnées(30, 30, 0)
        Picto.Add(Px)
        Px = New Coordonnées(30, -30, 0)
        Picto.Add(Px)
        Px = New Coordonnées(-30, -30, 0)
        Picto.Add(Px)
        Px = New Coordonnées(-30, 30, 0)
        Picto.Add(Px)

        'Initialisation de l'aide
        Me.HelpProvider1.HelpNamespace = ChmPath & "\Vallevo.chm"
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.HelpProvider1.SetHelpKeyword(Me, "")

        'Initialisation autres propriétés
        Me.Text = "Espace 3D"

        'Menu edition
        Me.MnuColler.Enabled = (ElémentsCopiés.Count > 0)
    End Sub
    ''' <summary>
    ''' Fits the four panes to the maximized client area below the toolbar, sets Echelle and Près,
    ''' moves Focal to the centre of Espace and computes each view's origin H0, V0.
    ''' </summary>
    Public Sub Cadrage()
        Dim Pixels As New Collection
        Dim Pixel As New Coordonnées
        Dim Echellex, Echelley As Double
        ' Maximizing first makes ClientSize the full area that the panes are fitted into.
        Me.WindowState = FormWindowState.Maximized
        Dim HeightE As Integer = (Me.ClientSize.Height - Me.BarreOutils.Height)
        Dim WidthE As Integer = Me.ClientSize.Width
        Dim XminiP, YminiP, XmaxiP, YmaxiP As Double
        Dim P As New Coordonnées
        ' The front and top panes span X, while the left and perspective panes span Y, so the
        ' total width is the X extent plus the Y extent. Likewise the total height is the Z extent
        ' of the upper row plus the Y extent of the lower row.
        Dim Larg As Double = Espace.Xmaxi + Espace.Ymaxi - (Espace.Xmini + Espace.Ymini)
        Dim Hautr As Double = Espace.Zmaxi + Espace.Ymaxi - (Espace.Zmini + Espace.Ymini)
        ' A flat space would divide by zero, so the layout and scale are then left unchanged.
        If Larg = 0 Or Hautr = 0 Then Exit Sub
        Echellex = WidthE / Larg
        Echelley = HeightE / Hautr
        ' The smaller ratio wins so that both directions fit. E.g. X 0..200, Y 0..100, Z 0..100
        ' gives Larg 300 and Hautr 200; on a 1200x800 area both ratios are 4, so VueF is 800x400
        ' and VueG is 400 wide.
        If Echellex > Echelley Then Echelle = Echelley Else Echelle = Echellex
        ' PréciRep is divided by the scale, so Près is that amount in model units and shrinks as
        ' the view zooms in.
        Près = PréciRep / Echelle
        ' Left is not set for VueF or VueD, so they keep their current left edge (0 after Load).
        Me.VueF.Top = Me.BarreOutils.Height
        Me.VueF.Width = WidthE * (Espace.Xmaxi - Espace.Xmini) / Larg
        Me.VueF.Height = HeightE * (Espace.Zmaxi - Espace.Zmini) / Hautr
        Me.VueG.Top = Me.BarreOutils.Height
        Me.VueG.Left = Me.VueF.Width
        Me.VueG.Width = WidthE * (Espace.Ymaxi - Espace.Ymini) / Larg
        Me.VueG.Height = Me.VueF.Height
        Me.VueD.Top = Me.VueF.Height + Me.VueF.Top
        Me.VueD.Width = Me.VueF.Width
        Me.VueD.Height = HeightE * (Espace.Ymaxi - Espace.Ymini) / Hautr
        Me.VueP.Top = Me.VueD.Top
        Me.VueP.Left = Me.VueG.Left
        Me.VueP.Width = Me.VueG.Width
        Me.VueP.Height = Me.VueD.Height

        ' The eight corners of Espace, projected below to measure each view's extent.
        Pixel = New Coordonnées(Espace.Xmini, Espace.Ymini, Espace.Zmini)
        Pixels.Add(Pixel)
        Pixel = New Coordonnées(Espace.Xmini, Espace.Ymini, Espace.Zmaxi)
        Pixels.Add(Pixel)
        Pixel = New Coordonnées(Espace.Xmini, Espace.Ymaxi, Espace.Zmini)
        Pixels.Add(Pixel)
        Pixel = New Coordonnées(Espace.Xmini, Espace.Ymaxi, Espace.Zmaxi)
        Pixels.Add(Pixel)
        Pixel = New Coordonnées(Espace.Xmaxi, Espace.Ymini, Espace.Zmini)
        Pixels.Add(Pixel)
        Pixel = New Coordonnées(Espace.Xmaxi, Espace.Ymini, Espace.Zmaxi)
        Pixels.Add(Pixel)
        Pixel = New Coordonnées(Espace.Xmaxi, Espace.Ymaxi, Espace.Zmini)
        Pixels.Add(Pixel)
        Pixel = New Coordonnées(Espace.Xmaxi, Espace.Ymaxi, Espace.Zmaxi)
        Pixels.Add(Pixel)

        'Point focal
        Focal.X = (Espace.Xmaxi + Espace.Xmini) / 2
        Focal.Y = (Espace.Ymaxi + Espace.Ymini) / 2
        Focal.Z = (Espace.Zmaxi + Espace.Zmini) / 2
        'Mise à l'échelle
        Dim Cont As Control
        ' Every Vue child is rescaled, the focal point having just been set to the centre of
        ' Espace.
        For Each Cont In Me.Controls
            If TypeOf (Cont) Is Vue Then
                Dim Vue As Vue = CType(Cont, Vue)
                ' Starting extremes for the projected bounds; they are only used to check that the
                ' view is not flat.
                XmaxiP = -1000000
                XminiP = +1000000
                YmaxiP = -1000000
                YminiP = +1000000
                For Each Pixel In Pixels
                    P = Déplace(Pixel, Vue.Matrice, Nothing)
                    If P.X > XmaxiP Then XmaxiP = P.X
                    If P.X < XminiP Then XminiP = P.X
                    If P.Y > YmaxiP Then YmaxiP = P.Y
                    If P.Y < YminiP Then YminiP = P.Y
                Next
                ' A view whose projected corners collapse to a line keeps its previous origin.
                If Not (XminiP - XmaxiP = 0) And Not (YminiP - YmaxiP = 0) Then
                    Dim PF As Coordonnées = Déplace(Focal.Coor, Vue.Matrice, Nothing)
                    ' Shifts the origin so the projected focal point lands at the pane centre,
                    ' e.g. width 800, PF.X 100 and Echelle 4 give H0 = 400 - 400 = 0.
                    Vue.H0 = Vue.Width / 2 - PF.X * Echelle
                    Vue.V0 = Vue.Height / 2 - PF.Y * Echelle
                End If
                Vue.Refresh()
            End If
        Next
    End Sub

#Region "Evenement souris handles"
    ''' <summary>
    ''' Each view's click and move events go to one shared routine, together with the view that
    ''' raised them.
    ''' </summary>
    Private Sub VueF_Cliquée(ByVal X As Double, ByVal Y As Double, ByVal Z As Double) Handles VueF.Cliquée
        VueCliquée(VueF, X, Y, Z)
    End Sub
    Private Sub VueG_Cliquée(ByVal X As Double, ByVal Y As Double, ByVal Z As Double) Handles VueG.Cliquée
        VueCliquée(VueG, X, Y, Z)
    End Sub
    Private Sub VueD_Cliquée(ByVal X As Double, ByVal Y As Double, ByVal Z As Double) Handles VueD.Cliquée
        VueCliquée(VueD, X, Y, Z)
    End Sub
    Private Sub VueP_Cliquée(ByVal X As Double, ByVal Y As Double, ByVal Z As Double) Handles VueP.Cliquée
        VueCliquée(VueP, X, Y, Z)
    End Sub
    Private Sub VueF_Bougée(ByVal X As Double, ByVal Y As Double, ByVal Z As Double) Handles VueF.Bougée
        VueBougée(VueF, X, Y, Z)
    End Sub
    Private Sub VueD_Bougée(ByVal X As Double, ByVal Y As Double, ByVal Z As Double) Handles VueD.Bougée
        VueBougée(VueD, X, Y, Z)
    End Sub
    Private Sub VueG_Bougée(ByVal X As Double, ByVal Y As Double, ByVal Z As Double) Handles VueG.Bougée
        VueBougée(VueG, X, Y, Z)
    End Sub
    Private Sub VueP_Bougée(ByVal X As Double, ByVal Y As Double, ByVal Z As Double) Handles VueP.Bougée
        VueBougée(VueP, X, Y, Z)
    End Sub
    Private Sub VueF_Focalisée(ByVal dX As Double, ByVal dY As Double, ByVal dZ As Double) Handles VueF.Focalisée
        ' With Shift held, a drag turns the scene about an axis through Focal; without it, the
        ' drag pans Focal.
        If Shift Then
            Dim V As New Vecteur(dX, dY, dZ)
            ' The third column of this view's matrix; the rotation axis is the cross product of
            ' the drag with it, so it is perpendicular to both.
            Dim N As New Vecteur(VueF.Matrice(0, 2), VueF.Matrice(1, 2), VueF.Matrice(2, 2))
            Dim P As Vecteur = ProdVect(V, N)
            ' Drags nearly parallel to that column, or too short, give no usable axis and are
            ' ignored.
            If P.Longueur < 0.1 Then Exit Sub
            Dim D As New Droite(0, 1)
            D.Pt0 = Focal.Coor
            D.Pt1.X = Focal.X + P.X
            D.Pt1.Y = Focal.Y + P.Y
            D.Pt1.Z = Focal.Z + P.Z
            ' The angle grows with drag length and scale, e.g. length 50 at Echelle 4 gives -2.
            Dim Angle As Double = -Echelle * P.Longueur / 100
            Dim Déa As New Déplacement(D, Angle)
            ' Focal is passed through the displacement before the views are turned, so the centre
            ' follows the same motion.
            Focal = CType(Monter(Focal, Déa.Matrice, Déa.Vecteur), Point3D)
            VuePivotée(Déa)
        Else
            ' Focal moves against the drag, e.g. dX = 5 lowers Focal.X by 5.
            Focal.X = Focal.X - dX
            Focal.Y = Focal.Y - dY
            Focal.Z = Focal.Z - dZ
            VueFocalisée()
        End If
    End Sub
    ''' <summary>
    ''' Same handling as for VueF, but the axis uses the top view's matrix.
    ''' </summary>
    Private Sub VueD_Focalisée(ByVal dX As Double, ByVal dY As Double, ByVal dZ As Double) Handles VueD.Focalisée
        If Shift Then
            Dim V As New Vecteur(dX, dY, dZ)
            Dim N As New Vecteur(VueD.Matrice(0, 2), VueD.Matrice(1, 2), VueD.Matrice(2, 2))
            Dim P As Vecteur = ProdVect(V, N)
            If P.Longueur < 0.1 Then Exit Sub
            Dim D As New Droite(0, 1)
            D.Pt0 = Focal.Coor
            D.Pt1.X = Focal.X + P.X
            D.Pt1.Y = Focal.Y + P.Y
            D.Pt1.Z = Focal.Z + P.Z
            Dim Angle As Double = -Echelle * P.Longueur / 100
            Dim Déa As New Déplacement(D, Angle)
            Focal = CType(Monter(Focal, Déa.Matrice, Déa.Vecteur), Point3D)
            VuePivotée(Déa)
        Else
            Focal.X = Focal.X - dX
            Focal.Y = Focal.Y - dY
            Focal.Z = Focal.Z - dZ
            VueFocalisée()
        End If
    End Sub
    ''' <summary>
    ''' Same handling, with the left view's matrix.
    ''' </summary>
    Private Sub VueG_Focalisée(ByVal dX As Double, ByVal dY As Double, ByVal dZ As Double) Handles VueG.Focalisée
        If Shift Then
            Dim V As New Vecteur(dX, dY, dZ)
            Dim N As New Vecteur(VueG.Matrice(0, 2), VueG.Matrice(1, 2), VueG.Matrice(2, 2))
            Dim P As Vecteur = ProdVect(V, N)
            If P.Longueur < 0.1 Then Exit Sub
            Dim D As New Droite(0, 1)
            D.Pt0 = Focal.Coor
            D.Pt1.X = Focal.X + P.X
            D.Pt1.Y = Focal.Y + P.Y
            D.Pt1.Z = Focal.Z + P.Z
            Dim Angle As Double = -Echelle * P.Longueur / 100
            Dim Déa As New Déplacement(D, Angle)
            Focal = CType(Monter(Focal, Déa.Matrice, Déa.Vecteur), Point3D)
            VuePivotée(Déa)
        Else
            Focal.X = Focal.X - dX
            Focal.Y = Focal.Y - dY
            Focal.Z = Focal.Z - dZ
            VueFocalisée()
        End If
    End Sub
    ''' <summary>
    ''' Same handling, with the perspective view's matrix.
    ''' </summary>
    Private Sub VueP_Focalisée(ByVal dX As Double, ByVal dY As Double, ByVal dZ As Double) Handles VueP.Focalisée
        If Shift Then
            Dim V As New Vecteur(dX, dY, dZ)
            Dim N As New Vecteur(VueP.Matrice(0, 2), VueP.Matrice(1, 2), VueP.Matrice(2, 2))
            Dim P As Vecteur = ProdVect(V, N)
            If P.Longueur < 0.1 Then Exit Sub
            Dim D As New Droite(0, 1)
            D.Pt0 = Focal.Coor
            D.Pt1.X = Focal.X + P.X
            D.Pt1.Y = Focal.Y + P.Y
            D.Pt1.Z = Focal.Z + P.Z
            Dim Angle As Double = -Echelle * P.Longueur / 100
            Dim Déa As New Déplacement(D, Angle)
            Focal = CType(Monter(Focal, Déa.Matrice, Déa.Vecteur), Point3D)
            VuePivotée(Déa)
        Else
            Focal.X = Focal.X - dX
            Focal.Y = Focal.Y - dY
            Focal.Z = Focal.Z - dZ
            VueFocalisée()
        End If
    End Sub
    ''' <summary>
    ''' A zoom in any view goes to one routine that takes no view, so all four react alike.
    ''' </summary>
    Private Sub VueF_Zoomée() Handles VueF.Zoomée
        vueZoomée()
    End Sub
    Private Sub VueD_Zoomée() Handles VueD.Zoomée
        vueZoomée()
    End Sub
    Private Sub VueG_Zoomée() Handles VueG.Zoomée
        vueZoomée()
    End Sub
    Private Sub VueP_Zoomée() Handles VueP.Zoomée
        vueZoomée()
    End Sub
#End Region
End Class
