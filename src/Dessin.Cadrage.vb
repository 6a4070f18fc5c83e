' Fits a drawing onto a sheet of paper of size LargeurPapier by HauteurPapier and onto the
' PictureBox, then builds the sheet frame and the background grid in drawing coordinates. Cadrage
' picks a rounded drawing scale EchDessin, a screen scale EchEcran and centring offsets, then
' calls Encadrement, which fills Bordure and calls Grillager to fill Grille. AdaptEcran only
' redoes the screen part after a resize. Drawing coordinates map to the paper as paperH =
' CentrageH + X·EchDessin and paperV = CentrageV − Y·EchDessin, so paper vertical grows as drawing
' Y falls.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D
Partial Public Class Dessin
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Computes the paper-units-per-drawing-unit ratio for each axis and keeps the smaller, so the
    ''' whole Hmin..Hmax by Vmin..Vmax range fits on the sheet.
    ''' </summary>
    Public Sub Cadrage(ByVal Hmin As Double, ByVal Hmax As Double, ByVal Vmin As Double, ByVal Vmax As Double)

        Dim Vh, Vv, Ech As Double
        Dim C As Coordonnées

        On Error Resume Next

        'cadrage
        '-------
        If (Hmax - Hmin) Then Vh = LargeurPapier / (Hmax - Hmin)
        If (Vmax - Vmin) Then Vv = HauteurPapier / (Vmax - Vmin)
        ' If one span was zero the other axis alone decides the scale; if both were zero Ech stays
        ' 0.
        If Vh = 0.0# Then Vh = Vv
        If Vv = 0.0# Then Vv = Vh
        If Vh < Vv Then
            Ech = Vh
        Else
            Ech = Vv
        End If

        ' Snaps Ech down to the largest step of a 1-2-5 ladder not above it, capped at 10.
        ' Example: Ech = 0.37 gives 0.2, and Ech = 25 gives 10. Ech from 0.99 up to 1 already
        ' counts as 1. Below 0.0001 EchDessin keeps its previous value.
        If Ech >= 0.0001 Then EchDessin = 0.0001
        If Ech >= 0.0002 Then EchDessin = 0.0002
        If Ech >= 0.0005 Then EchDessin = 0.0005
        If Ech >= 0.001 Then EchDessin = 0.001
        If Ech >= 0.002 Then EchDessin = 0.002
        If Ech >= 0.005 Then EchDessin = 0.005
        If Ech >= 0.01 Then EchDessin = 0.01
        If Ech >= 0.02 Then EchDessin = 0.02
        If Ech >= 0.05 Then EchDessin = 0.05
        If Ech >= 0.1 Then EchDessin = 0.1
        If Ech >= 0.2 Then EchDessin = 0.2
        If Ech >= 0.5 Then EchDessin = 0.5
        If Ech >= 0.99 Then EchDessin = 1.0#
        If Ech >= 2.0# Then EchDessin = 2.0#
        If Ech >= 5.0# Then EchDessin = 5.0#
        If Ech >= 10.0# Then EchDessin = 10.0#

        ' Screen pixels per paper unit, taking the smaller ratio so the whole sheet fits in the
        ' PictureBox; the control is then resized to the sheet's proportions.
        Vh = PictureBox1.Width / LargeurPapier
        Vv = PictureBox1.Height / HauteurPapier
        If Vh < Vv Then EchEcran = Vh Else EchEcran = Vv
        Me.Width = EchEcran * LargeurPapier
        Me.Height = EchEcran * HauteurPapier

        Zoom = 1.0#
        ' RapportGlobal combines both scales, so it converts drawing units straight to pixels.
        RapportGlobal = EchDessin * EchEcran
        C = Déplace(Focal.Coor, Matrice, New Vecteur)

        ' Offsets chosen so that point C lands at the centre of the sheet. The vertical sign is
        ' opposite because paper vertical runs against drawing Y. H0 and V0 are the same offsets
        ' in pixels.
        CentrageH = LargeurPapier / 2.0# - C.X * EchDessin
        CentrageV = HauteurPapier / 2.0# + C.Y * EchDessin
        H0 = CentrageH * EchEcran
        V0 = CentrageV * EchEcran

        With PictureBox1.CreateGraphics
            ' 25.4 mm per inch divided by dots per inch gives millimetres per screen pixel.
            FacteurEcran = 25.4 / .DpiX
            .Dispose()
        End With
        Encadrement()

    End Sub
    ''' <summary>
    ''' Recomputes only the screen scale for the current PictureBox size. EchDessin, the centring
    ''' and Bordure are left as they are, and H0 and V0 are not recomputed.
    ''' </summary>
    Public Sub AdaptEcran()
        Dim Vh, Vv As Double

        On Error Resume Next

        Vh = PictureBox1.Width / LargeurPapier
        Vv = PictureBox1.Height / HauteurPapier
        If Vh < Vv Then EchEcran = Vh Else EchEcran = Vv
        Me.Width = EchEcran * LargeurPapier
        Me.Height = EchEcran * HauteurPapier

        Zoom = 1.0#
        RapportGlobal = EchDessin * EchEcran

        With PictureBox1.CreateGraphics
            FacteurEcran = 25.4 / .DpiX
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds Bordure as a new Collection, expressed in drawing units, by inverting the paper
    ''' mapping for each corner.
    ''' </summary>
    Sub Encadrement()
        Dim C As Cercle
        Dim D, DR As Droite
        Dim POr As Vecteur

        Bordure = New Collection
        DR = New Droite(0.0#, 1.0#)
        C = New Cercle(0.0#, Math.PI * 2.0#)
        ' Prevents division by zero in every coordinate below; it runs before error trapping is
        ' turned on.
        If EchDessin = 0.0# Then EchDessin = 1.0#

        On Error Resume Next

        'FORMAT A4
        'Rectangle exterieur noir de 1mm avec une marge externe = Marge
        '---------------------------------------------------------------
        DR.Pt0.X = (Marge - CentrageH) / EchDessin
        DR.Pt0.Y = (CentrageV - Marge) / EchDessin
        DR.Pt1.X = (Marge - CentrageH) / EchDessin
        DR.Pt1.Y = (Marge + CentrageV - HauteurPapier) / EchDessin
        DR.Visible = True
        Bordure.Add(DR)

        D = New Droite(0.0#, 1.0#)
        DR = D
        DR.Pt0.X = (Marge - CentrageH) / EchDessin
        DR.Pt0.Y = (Marge + CentrageV - HauteurPapier) / EchDessin
        DR.Pt1.X = (LargeurPapier - (Marge + CentrageH)) / EchDessin
        DR.Pt1.Y = (Marge + CentrageV - HauteurPapier) / EchDessin
        DR.Visible = True
        Bordure.Add(DR)

        D = New Droite(0.0#, 1.0#)
        DR = D
        DR.Pt0.X = (LargeurPapier - (Marge + CentrageH)) / EchDessin
        DR.Pt0.Y = (Marge + CentrageV - HauteurPapier) / EchDessin
        DR.Pt1.X = (LargeurPapier - (Marge + CentrageH)) / EchDessin
        DR.Pt1.Y = (CentrageV - Marge) / EchDessin
        DR.Visible = True
        Bordure.Add(DR)

        D = New Droite(0.0#, 1.0#)
        DR = D
        DR.Pt0.X = (LargeurPapier - (Marge + CentrageH)) / EchDessin
        DR.Pt0.Y = (CentrageV - Marge) / EchDessin
        DR.Pt1.X = (Marge - CentrageH) / EchDessin
        DR.Pt1.Y = (CentrageV - Marge) / EchDessin
        DR.Visible = True
        Bordure.Add(DR)

        D = New Droite(0.0#, 1.0#)
        DR = D
        ' This line runs across the sheet 10 paper units above the bottom margin, closing a strip
        ' along the bottom edge.
        DR.Pt0.X = (LargeurPapier - (Marge + CentrageH)) / EchDessin
        DR.Pt0.Y = (10.0# + Marge + CentrageV - HauteurPapier) / EchDessin
        DR.Pt1.X = (Marge - CentrageH) / EchDessin
        DR.Pt1.Y = (10.0# + Marge + CentrageV - HauteurPapier) / EchDessin
        DR.Visible = True
        Bordure.Add(DR)

        D = New Droite(0.0#, 1.0#)
        DR = D
        ' The remaining segments and circles form a small figure inside that strip. Each offset is
        ' in paper units from the bottom-left inner corner, for example x 2 to 20 at height 5.
        DR.Pt0.X = (2.0# + Marge - CentrageH) / EchDessin
        DR.Pt0.Y = (5.0# + Marge + CentrageV - HauteurPapier) / EchDessin
        DR.Pt1.X = (20.0# + Marge - CentrageH) / EchDessin
        DR.Pt1.Y = (5.0# + Marge + CentrageV - HauteurPapier) / EchDessin

        Bordure.Add(DR)
        D = New Droite(0.0#, 1.0#)
        DR = D
        DR.Pt0.X = (15.0# + Marge - CentrageH) / EchDessin
        DR.Pt0.Y = (1.0# + Marge + CentrageV - HauteurPapier) / EchDessin
        DR.Pt1.X = (15.0# + Marge - CentrageH) / EchDessin
        DR.Pt1.Y = (9.0# + Marge + CentrageV - HauteurPapier) / EchDessin

        Bordure.Add(DR)
        D = New Droite(0.0#, 1.0#)
        DR = D
        DR.Pt0.X = (10.0# + Marge - CentrageH) / EchDessin
        DR.Pt0.Y = (2.0# + Marge + CentrageV - HauteurPapier) / EchDessin
        DR.Pt1.X = (10.0# + Marge - CentrageH) / EchDessin
        DR.Pt1.Y = (8.0# + Marge + CentrageV - HauteurPapier) / EchDessin

        Bordure.Add(DR)
        D = New Droite(0.0#, 1.0#)
        DR = D
        DR.Pt0.X = (4.0# + Marge - CentrageH) / EchDessin
        DR.Pt0.Y = (3.0# + Marge + CentrageV - HauteurPapier) / EchDessin
        DR.Pt1.X = (4.0# + Marge - CentrageH) / EchDessin
        DR.Pt1.Y = (7.0# + Marge + CentrageV - HauteurPapier) / EchDessin
        Bordure.Add(DR)

        D = New Droite(0.0#, 1.0#)
        DR = D
        DR.Pt0.X = (10.0# + Marge - CentrageH) / EchDessin
        DR.Pt0.Y = (2.0# + Marge + CentrageV - HauteurPapier) / EchDessin
        DR.Pt1.X = (4.0# + Marge - CentrageH) / EchDessin
        DR.Pt1.Y = (3.0# + Marge + CentrageV - HauteurPapier) / EchDessin
        Bordure.Add(DR)

        D = New Droite(0.0#, 1.0#)
        DR = D
        DR.Pt0.X = (10.0# + Marge - CentrageH) / EchDessin
        DR.Pt0.Y = (8.0# + Marge + CentrageV - HauteurPapier) / EchDessin
        DR.Pt1.X = (4.0# + Marge - CentrageH) / EchDessin
        DR.Pt1.Y = (7.0# + Marge + CentrageV - HauteurPapier) / EchDessin
        Bordure.Add(DR)

        ' Both circles share the centre at offset (15, 5), with radii of 2 and 3 paper units
        ' converted to drawing units.
        POr = New Vecteur((15.0# + Marge - CentrageH) / EchDessin, (5.0# + Marge + CentrageV - HauteurPapier) / EchDessin, 0.0#)
        C.Vecteur = POr
        C.Rayon = 2.0# / EchDessin
        Bordure.Add(C)
        C.Rayon = 3.0# / EchDessin
        Bordure.Add(C)

        Grillager()
    End Sub
    Sub Grillager()
        Dim C As Coordonnées
        Dim DR As Droite
        Dim I, J, K, L As Double

        On Error Resume Next

        ' The default spacing is 5 paper units per multiple of 297 in sheet width, in drawing
        ' units. Example: width 420 gives Round(1.41) = 1, so with EchDessin 0.5 the spacing is
        ' 10.
        If EcartementDeGrille = 0 Then EcartementDeGrille = 5.0# * Math.Round(LargeurPapier / 297.0#) / EchDessin

        Grille = New Collection
        DR = New Droite(0.0#, 1.0#)

        ' Starts at the first multiple of the spacing strictly past the left border, because Int
        ' floors and one step is then added. Example: −143.5 with spacing 10 gives −140, and
        ' exactly −140 gives −130. As a result no grid line lies on the border itself.
        J = (Marge - CentrageH) / EchDessin
        J = EcartementDeGrille * Int(J / EcartementDeGrille) + EcartementDeGrille

        K = (LargeurPapier - (Marge + CentrageH)) / EchDessin

        For I = J To K Step EcartementDeGrille
            ' Vertical grid lines run from the top of the bottom strip up to the top border, at
            ' depth Profondeur.
            C = New Coordonnées(I, (10.0# + Marge + CentrageV - HauteurPapier) / EchDessin, Profondeur)
            DR.Pt0 = C
            C = New Coordonnées(I, (CentrageV - Marge) / EchDessin, Profondeur)
            DR.Pt1 = C
            Grille.Add(DR)
        Next

        ' Horizontal grid lines start just above the strip, using the same rounding, and each
        ' spans the full inner width.
        J = (10.0# + Marge + CentrageV - HauteurPapier) / EchDessin
        J = EcartementDeGrille * Int(J / EcartementDeGrille) + EcartementDeGrille
        K = (CentrageV - Marge) / EchDessin
        For L = J To K Step EcartementDeGrille
            C = New Coordonnées((Marge - CentrageH) / EchDessin, L, Profondeur)
            DR.Pt0 = C
            C = New Coordonnées((LargeurPapier - (Marge + CentrageH)) / EchDessin, L, Profondeur)
            DR.Pt1 = C
            Grille.Add(DR)
        Next
    End Sub
End Class
