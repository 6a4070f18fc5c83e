' Shows a 2D view of 3D geometry in a picture box that fills the control. Each point is mapped
' through Matrice by Déplace and drawn at scale RapportGlobal from the screen origin (H0 + dH, V0
' - dV). Paint draws the optional grid, the H and V axes and DessineTout, then draws the current
' selection in red. The mouse handlers reverse that mapping: a press or move becomes plane
' coordinates, optionally snapped to the grid, is mapped back with Replace and is reported through
' Cliqué or Bougée. The middle button pans by changing dH and dV, and the wheel rescales around
' the picture centre and raises Zoomée.
Imports System.Drawing.Drawing2D
Imports System.Math
Imports Vallevo.ModuleGéométrie
Imports Vallevo.ModuleGlobal
Partial Public Class Dessin
    Inherits System.Windows.Forms.UserControl

#Region " Code généré par le Concepteur de composants "

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur de composants.
        InitializeComponent()

    End Sub

    'La procédure substituée ci-dessous est requise par le Concepteur de composants.
    'Elle doit être modifiée à l'aide du Concepteur de composants.  
    'Ne pas la modifier à l'aide de l'éditeur de code.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur de composants
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument

    'REMARQUE : la procédure suivante est requise par le Concepteur de composants
    'Elle peut être modifiée à l'aide du Concepteur de composants.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Cross
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(150, 150)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Dessin
        '
        Me.Controls.Add(Me.PictureBox1)
        Me.Name = "Dessin"
        Me.ResumeLayout(False)

    End Sub

#End Region

    ''' <summary>
    ''' Cliqué and Bougée pass the 3D coordinates first, then the plane coordinates XPlan and YPlan.
    ''' Zoomée passes the new RapportGlobal.
    ''' </summary>
    Public Event Cliqué As CliquéEventHandler
    Public Event Bougée As BougéeEventHandler
    Public Event Stopée As StopéeEventHandler
    Public Event Zoomée As ZooméeEventHandler

    ''' <summary>
    ''' Déplace uses this matrix when drawing and Replace uses it when turning mouse positions back
    ''' into 3D, so clicks line up with drawn geometry only while both see the same matrix.
    ''' </summary>
    Public Matrice(2, 2) As Double
    ''' <summary>
    ''' A transformed point lies in the viewed plane when its Z is within 0.000001 of this depth.
    ''' Clicked and hovered plane points get this value as their Z before Replace.
    ''' </summary>
    Public Profondeur As Double
    ''' <summary>
    ''' Bouger is True only while the middle button is down. Hdown and Vdown hold the last mouse
    ''' pixel position and are updated at each pan step, so each move adds only the new increment.
    ''' </summary>
    Private Bouger As Boolean
    Private Hdown As Double
    Private Vdown As Double
    Public ModeCapture As Boolean = False
    Private Capturer As Boolean = False
    ''' <summary>
    ''' These hold the capture rectangle, kept with a positive width and height whichever way the
    ''' mouse is dragged.
    ''' </summary>
    Private x As Integer
    Private y As Integer
    Private dx As Integer
    Private dy As Integer
    ''' <summary>
    ''' RapportGlobal is recomputed on each wheel turn as EchDessin * EchEcran * Zoom. EchEcran and
    ''' Zoom alone also scale pen widths, dashes and point crosses.
    ''' </summary>
    Public EchDessin As Double = 1
    Public EchEcran As Double = 1
    Public FacteurEcran As Double = 1
    Private PtDeVue As Vecteur
    Public Zoom As Double = 1
    Public LargeurPapier As Double = 297
    Public HauteurPapier As Double = 210
    Public RapportGlobal As Double = 1
    ''' <summary>
    ''' Multiplied by EchEcran, these give the origin restored when zooming out below Zoom = 1.
    ''' </summary>
    Public CentrageH As Object
    Public CentrageV As Object
    ''' <summary>
    ''' Pixel position of the plane origin before panning. While both are zero, Paint draws nothing.
    ''' </summary>
    Public H0 As Double
    Public V0 As Double
    Public dH As Double
    Public dV As Double
    Public Bordure As New Collection
    Public Titre As String
    Public VoirBordure As Boolean = True
    ''' <summary>
    ''' Built only when the grid is on and this collection is empty, and then reused on later
    ''' paints.
    ''' </summary>
    Private Grille As New Collection
    Public EcartementDeGrille As Double
    Public CadrillageActif As Boolean
    Public Dans As New Collection
    Public Hors As New Collection

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        Dim Pen As New Pen(CouleurRéférentiels)
        Dim Brush As New SolidBrush(Color.White)
        Dim TailleLabel As New SizeF
        Dim HauteurCaract, LargeurCaract As Single
        Dim Police As Font = New Font("Arial", 8)
        Dim XO, YO, XI, YI As Single
        ' Returns before anything is drawn, so a control whose origin has not been set stays
        ' blank. The three objects created above are disposed here because the normal disposal at
        ' the end is skipped.
        If H0 = 0 And V0 = 0 Then Pen.Dispose() : Brush.Dispose() : Police.Dispose() : Exit Sub
        Dim BrushTexte As New SolidBrush(CouleurRéférentiels)
        If CadrillageActif Then
            If Grille.Count = 0 Then Grillager()
            Dim DrtGrille As Droite
            Dim PenGrille As New Pen(CouleurLigneRappel)
            For Each DrtGrille In Grille
                DessineSegment(DrtGrille, e.Graphics, PenGrille)
            Next
            PenGrille.Dispose()
        End If
        ' The origin pixel is (H0 + dH, V0 - dV). For example, H0 = 100, dH = 20, V0 = 300 and dV
        ' = 10 put it at (120, 290). The H axis runs AxeX.X pixels right and the V axis runs
        ' AxeY.Y pixels up.
        XO = H0 + dH
        YI = V0 - dV
        XI = XO + AxeX.X
        YO = YI
        ' The label's measured size centres a white box on the axis end, so the line does not run
        ' through the letter.
        TailleLabel = e.Graphics.MeasureString("H", Police, New SizeF(500, 500), New StringFormat, LargeurCaract, HauteurCaract)
        e.Graphics.DrawLine(Pen, XO, YI, XI, YO)
        e.Graphics.FillRectangle(Brush, XI - TailleLabel.Width / 2, YO - TailleLabel.Height / 2, TailleLabel.Width, TailleLabel.Height)
        e.Graphics.DrawString("H", Police, BrushTexte, XI - TailleLabel.Width / 2, YO - TailleLabel.Height / 2)
        XI = XO
        YO = YI - AxeY.Y
        TailleLabel = e.Graphics.MeasureString("V", Police, New SizeF(500, 500), New StringFormat, LargeurCaract, HauteurCaract)
        e.Graphics.DrawLine(Pen, XO, YI, XI, YO)
        e.Graphics.FillRectangle(Brush, XI - TailleLabel.Width / 2, YO - TailleLabel.Height / 2, TailleLabel.Width, TailleLabel.Height)
        e.Graphics.DrawString("V", Police, BrushTexte, XI - TailleLabel.Width / 2, YO - TailleLabel.Height / 2)
        DessineTout(e.Graphics)
        Dim EntitCouranteOBJ As Object
        ' Each selected entity is made visible and redrawn highlighted. The loop stops at the
        ' first Rappel, so entities after it in EntitésSélectionnées are not highlighted.
        For Each EntitCouranteOBJ In EntitésSélectionnées
            If EntitCouranteOBJ.GetType.ToString = "Vallevo.ModuleGéométrie+Rappel" Then Exit For
            EntitCouranteOBJ.Visible = True
            Select Case EntitCouranteOBJ.GetType.ToString
                Case "Vallevo.ModuleGéométrie+Point3D" : DessinePoint(EntitCouranteOBJ, e.Graphics, True)
                Case "Vallevo.ModuleGéométrie+Droite" : DessineDroite(EntitCouranteOBJ, e.Graphics, True)
                Case "Vallevo.ModuleGéométrie+Cercle" : DessineCercle3(EntitCouranteOBJ, e.Graphics, True)
                Case "Vallevo.ModuleGéométrie+Bézier" : DessineCourbeBézier(EntitCouranteOBJ, e.Graphics, True)
                Case "Vallevo.ModuleGéométrie+CourbeLT" : dessineCourbeLT(EntitCouranteOBJ, e.Graphics, True)
                Case "Vallevo.ModuleGéométrie+Cote"
                    Dim EntitCourante As Cote
                    EntitCourante = EntitCouranteOBJ
                    EntitCourante.Couleur = Color.Red
                    ' Cote, Texte and Zone are highlighted only when their Tag equals the parent
                    ' control's Tag. Symbole is drawn whatever its Tag.
                    If EntitCourante.Tag = Me.Parent.Tag Then DessineCote(EntitCourante, e.Graphics)
                Case "Vallevo.ModuleGéométrie+Texte"
                    Dim EntitCourante As Texte
                    EntitCourante = EntitCouranteOBJ
                    EntitCourante.Couleur = Color.Red
                    If EntitCourante.Tag = Me.Parent.Tag Then DessineTexte(EntitCourante.Chaine, "", EntitCourante.Position, EntitCourante.Police, e.Graphics, EntitCourante.Couleur, EntitCourante.Alignement, False, False)
                Case "Vallevo.ModuleGéométrie+Zone"
                    Dim EntitCourante As Zone
                    EntitCourante = EntitCouranteOBJ
                    If EntitCourante.Tag = Me.Parent.Tag Then DessineZone2D(EntitCourante, e.Graphics, IZoneCliquée, True)
                Case "Vallevo.ModuleGéométrie+Symbole"
                    Dim EntitCourante As Symbole
                    EntitCourante = EntitCouranteOBJ
                    DessineSymbole(EntitCourante, e.Graphics, True)
            End Select
        Next EntitCouranteOBJ
        Pen.Dispose()
        Brush.Dispose()
        BrushTexte.Dispose()
        Police.Dispose()
    End Sub

    ''' <summary>
    ''' Repaints only the picture box, right away. Panning and zooming call it to show the new view.
    ''' </summary>
    Public Overrides Sub Refresh()
        PictureBox1.Refresh()
    End Sub

    ' The sheet's Refresh (Invalidate of its children) reaches only this control under Mono:
    ' the picture box that draws everything is invalidated with it.
    Private Sub Dessin_Invalidated(ByVal sender As Object, ByVal e As InvalidateEventArgs) Handles Me.Invalidated
        PictureBox1.Invalidate()
    End Sub

    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        Dim Clic1 As Coordonnées
        Dim XPlan, YPlan As Double
        ' This inverts the drawing mapping. With H0 = 100, dH = 0, RapportGlobal = 2 and e.X =
        ' 140, XPlan = 20. With V0 = 300, dV = 0 and e.Y = 100, YPlan = 100.
        XPlan = (e.X - (H0 + dH)) / RapportGlobal
        YPlan = (V0 - (e.Y + dV)) / RapportGlobal
        LigneClick = e.Y
        ColonneClick = e.X
        ' Snaps to the nearest grid node. With spacing 5, 22.4 becomes 5 * Round(4.48) = 20.
        ' Math.Round sends midpoints to the even number, so 12.5 / 5 = 2.5 rounds to 2.
        If CadrillageActif Then XPlan = EcartementDeGrille * Round(XPlan / EcartementDeGrille) : YPlan = EcartementDeGrille * Round(YPlan / EcartementDeGrille)
        ' For every button, DClick becomes a line through the clicked plane point running from
        ' depth -1000000 to 1000000, mapped into 3D, so picking does not depend on depth.
        DClick = New Droite(0, 1)
        DClick.Pt0 = New Coordonnées(XPlan, YPlan, -1000000)
        DClick.Pt0 = Replace(DClick.Pt0, Matrice)
        DClick.Pt1 = New Coordonnées(XPlan, YPlan, 1000000)
        DClick.Pt1 = Replace(DClick.Pt1, Matrice)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' In capture mode a left press only starts the rubber band, and Cliqué is not raised.
            If ModeCapture Then
                Capturer = True
            Else
                Pclick = New Coordonnées(XPlan, YPlan, Profondeur)
                Clic1 = Replace(Pclick, Matrice)
                RaiseEvent Cliqué(Clic1.X, Clic1.Y, Clic1.Z, XPlan, YPlan)
            End If
        End If
        ' The press position is the anchor for both panning and the capture rectangle.
        Hdown = e.X
        Vdown = e.Y
        If e.Button = Windows.Forms.MouseButtons.Middle Then
            Bouger = True
        Else
            Bouger = False
        End If
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        Dim Clic0, Clic1, Clic2 As Coordonnées
        Dim P As Rectangle
        Dim Cr As Graphics
        Dim StylCarré As Pen
        Dim XPlan, YPlan As Double
        If Bouger Then
            ' Moving the mouse 10 px right and 10 px down adds 10 to dH and subtracts 10 from dV.
            ' Since screen Y is V0 - (... + dV), the drawing follows the cursor both ways.
            dH = dH + e.X - Hdown
            Hdown = e.X
            dV = dV - (e.Y - Vdown)
            Vdown = e.Y
            Refresh()
            Exit Sub
        End If
        If ModeCapture And Capturer Then
            StylCarré = New Pen(Color.Blue)
            Cr = PictureBox1.CreateGraphics()
            ' Whichever way the drag goes, the rectangle starts at the smaller coordinate with a
            ' positive size.
            If e.X > Hdown Then
                x = Hdown
                dx = e.X - Hdown
            Else
                x = e.X
                dx = Hdown - e.X
            End If
            If e.Y > Vdown Then
                y = Vdown
                dy = e.Y - Vdown
            Else
                y = e.Y
                dy = Vdown - e.Y
            End If
            Dim RectDeCapture As New Rectangle(x, y, dx, dy)
            P = RectDeCapture
            ' The full repaint erases the previous rectangle. The new one is drawn on a temporary
            ' Graphics, so it is not part of the painted image and the next paint removes it.
            PictureBox1.Refresh()
            Cr.DrawRectangle(StylCarré, P)
            Cr.Dispose()
            StylCarré.Dispose()
        Else
            ' With no pan or capture under way, the hovered position is snapped like a click and
            ' reported with Bougée.
            XPlan = (e.X - (H0 + dH)) / RapportGlobal
            YPlan = (V0 - (e.Y + dV)) / RapportGlobal
            If CadrillageActif Then XPlan = EcartementDeGrille * Round(XPlan / EcartementDeGrille) : YPlan = EcartementDeGrille * Round(YPlan / EcartementDeGrille)
            Clic0 = New Coordonnées(XPlan, YPlan, Profondeur)
            Clic1 = Clic0
            Clic2 = Replace(Clic1, Matrice)
            RaiseEvent Bougée(Clic2.X, Clic2.Y, Clic2.Z, XPlan, YPlan)
        End If
    End Sub

    Private Sub PictureBox1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseWheel
        Dim Propo As Double
        ' A notch of Delta = 120 gives Propo = 1.12 and zooms in. Delta = -120 gives 0.88.
        Propo = (1000 + e.Delta) / 1000
        dH = dH * Propo
        dV = dV * Propo
        ' Scaling the origin's distance from the picture centre keeps the centre pixel still. With
        ' a width of 400, H0 = 100 and Propo = 1.12, H0 becomes 200 + (-100) * 1.12 = 88.
        H0 = PictureBox1.Width / 2 + (H0 - PictureBox1.Width / 2) * Propo
        V0 = PictureBox1.Height / 2 + (V0 - PictureBox1.Height / 2) * Propo
        Zoom = Zoom * Propo
        ' Zoom never stays below 1. Going under it clears the pan and puts the origin back at the
        ' centring position.
        If Zoom < 1 Then
            Zoom = 1
            dH = 0
            dV = 0
            H0 = CentrageH * EchEcran
            V0 = CentrageV * EchEcran
        End If
        RapportGlobal = EchDessin * EchEcran * Zoom
        RaiseEvent Zoomée(RapportGlobal)
        Refresh()

    End Sub

    Private Function DessineDroite(ByVal Drt As Droite, ByVal Graphique As System.Drawing.Graphics, ByVal Sélection As Boolean) As Boolean
        Dim Pen As New Pen(Drt.Couleur)
        Dim Coor0, Coor1 As Point3D
        Dim X0, X1 As Single
        Dim Y0, Y1 As Single
        Dim Dis As Double
        Dim I As Integer
        Dim XF, YF As Single
        Dim Style() As Single
        Dim AVoir As Boolean
        ' On a millimetre page the width stays fractional. In pixels it is rounded, for example
        ' Largeur 15 at Zoom 1 and EchEcran 1 gives round(1.5) = 2.
        If Graphique.PageUnit = GraphicsUnit.Millimeter Then
            Pen.Width = Drt.Largeur * 0.1 * Zoom * EchEcran
        Else
            Pen.Width = Round(Drt.Largeur * 0.1 * Zoom * EchEcran)
        End If
        If Drt.Style Is Nothing Then
            Pen.DashStyle = Drawing2D.DashStyle.Solid
        Else
            ' GDI+ dash lengths are multiples of the pen width, so each length is divided by the
            ' width to keep it absolute. In pixels this happens only when the width is above 1.
            ReDim Style(UBound(Drt.Style))
            For I = 0 To UBound(Drt.Style)
                If Graphique.PageUnit = GraphicsUnit.Millimeter Then
                    Style(I) = Drt.Style(I) / Pen.Width
                Else
                    Style(I) = EchEcran * Drt.Style(I) * Zoom
                    If Pen.Width > 1 Then Style(I) = Style(I) / Pen.Width
                End If
            Next I
            Pen.DashPattern = Style
        End If
        Coor0.Coor = Déplace(Drt.Pt0, Matrice)
        Coor1.Coor = Déplace(Drt.Pt1, Matrice)
        ' If either end is off the viewed plane, the line is not drawn on millimetre pages or when
        ' Voir3D is off. Otherwise it is drawn dotted in CouleurEffacé with width Zoom.
        If Abs(Coor0.Z - Profondeur) > 0.000001 Or Abs(Coor1.Z - Profondeur) > 0.000001 Then
            AVoir = False
            If Graphique.PageUnit = GraphicsUnit.Millimeter Or Not Voir3D Then Pen.Dispose() : Exit Function
            Pen.Color = CouleurEffacé
            Pen.Width = Zoom
            Dim Style2(1) As Single
            Style2(0) = EchEcran * StylePointillé(0)
            Style2(1) = EchEcran * StylePointillé(1)
            Pen.DashPattern = Style2
        Else
            AVoir = True
        End If
        ' A hidden line is skipped on millimetre pages. Elsewhere it is drawn in CouleurEffacé
        ' only when VoirEffacés is on.
        If Not Drt.Visible Then
            AVoir = False
            If Graphique.PageUnit = GraphicsUnit.Millimeter Then Pen.Dispose() : Exit Function
            If VoirEffacés Then
                Pen.Color = CouleurEffacé
            Else
                Pen.Dispose()
                Exit Function
            End If
        End If
        If Sélection Then Pen.Color = System.Drawing.Color.Red
        ' u0 and u1 pick the drawn part of the line as Pt0 + u * (Pt1 - Pt0). For example, u0 = 0
        ' and u1 = 1 draw exactly the transformed Pt0 to Pt1.
        X0 = (Drt.u0 * (Coor1.X - Coor0.X) + Coor0.X) * RapportGlobal + H0 + dH
        X1 = (Drt.u1 * (Coor1.X - Coor0.X) + Coor0.X) * RapportGlobal + H0 + dH
        Y0 = V0 - ((Drt.u0 * (Coor1.Y - Coor0.Y) + Coor0.Y) * RapportGlobal + dV)
        Y1 = V0 - ((Drt.u1 * (Coor1.Y - Coor0.Y) + Coor0.Y) * RapportGlobal + dV)
        Graphique.DrawLine(Pen, X0, Y0, X1, Y1)
        If Sélection Then
            ' A width of zero makes GDI+ draw one-pixel lines, so the start circle and the arrow
            ' stay thin whatever the line width.
            Pen.Width = 0
            Pen.DashStyle = Drawing2D.DashStyle.Solid
            Graphique.DrawEllipse(Pen, New RectangleF(X0 - 3, Y0 - 3, 6, 6))
            Dis = Sqrt((X1 - X0) ^ 2 + (Y1 - Y0) ^ 2)
            ' Each barb ends 3.46 * TailleDesPoints back along the line from X1,Y1 and
            ' TailleDesPoints to one side of it. The two formulas differ only in the sign of that
            ' sideways part.
            XF = X1 - (3.46 * TailleDesPoints / Dis * (X1 - X0) + TailleDesPoints / Dis * (Y1 - Y0))
            YF = Y1 - 3.46 * TailleDesPoints / Dis * (Y1 - Y0) + TailleDesPoints / Dis * (X1 - X0)
            Graphique.DrawLine(Pen, X1, Y1, XF, YF)
            XF = X1 - 3.46 * TailleDesPoints / Dis * (X1 - X0) + TailleDesPoints / Dis * (Y1 - Y0)
            YF = Y1 - (3.46 * TailleDesPoints / Dis * (Y1 - Y0) + TailleDesPoints / Dis * (X1 - X0))
            Graphique.DrawLine(Pen, X1, Y1, XF, YF)
        End If
        Pen.Dispose()
        ' True only when the line is both in the viewed plane and visible. Greyed and selected
        ' drawings still return False in those cases.
        Return AVoir
    End Function

    Private Function DessinePoint(ByVal Pt As Point3D, ByVal Graphique As System.Drawing.Graphics, ByVal Sélection As Boolean) As Boolean
        Dim Pen As New Pen(Pt.Couleur)
        Dim X1 As Single
        Dim Y1 As Single
        Dim X2 As Single
        Dim Y2 As Single
        Dim Coor0 As Coordonnées
        Coor0 = Déplace(Pt.Coor, Matrice)
        ' Any runtime error in the rest of this routine is skipped, and execution goes on at the
        ' next statement.
        On Error Resume Next
        ' Points off the viewed plane and hidden points follow the same rules as in DessineDroite.
        If Abs(Coor0.Z - Profondeur) > 0.000001 Then
            DessinePoint = False
            If Graphique.PageUnit = GraphicsUnit.Millimeter Or Not Voir3D Then Pen.Dispose() : Exit Function
            Pen.Color = CouleurEffacé
        Else
            DessinePoint = True
        End If
        If Not Pt.Visible Then
            DessinePoint = False
            If Graphique.PageUnit = GraphicsUnit.Millimeter Then Pen.Dispose() : Exit Function
            If VoirEffacés Then
                Pen.Color = CouleurEffacé
            Else
                Pen.Dispose()
                Exit Function
            End If
        End If
        If Sélection Then Pen.Color = System.Drawing.Color.Red
        Pen.Width = 0.1 * Zoom * EchEcran
        Pen.DashStyle = Drawing2D.DashStyle.Solid
        ' Draws a cross TailleDesPoints * Zoom * EchEcran long in each direction, centred on the
        ' point's screen position.
        X1 = H0 + dH + Coor0.X * RapportGlobal - TailleDesPoints * Zoom * EchEcran / 2
        Y1 = V0 - (dV + Coor0.Y * RapportGlobal)
        X2 = H0 + dH + Coor0.X * RapportGlobal + TailleDesPoints * Zoom * EchEcran / 2
        Y2 = V0 - (dV + Coor0.Y * RapportGlobal)
        Graphique.DrawLine(Pen, X1, Y1, X2, Y2)
        X1 = H0 + dH + Coor0.X * RapportGlobal
        Y1 = V0 - (dV + Coor0.Y * RapportGlobal + TailleDesPoints * Zoom * EchEcran / 2)
        X2 = H0 + dH + Coor0.X * RapportGlobal
        Y2 = V0 - (dV + Coor0.Y * RapportGlobal - TailleDesPoints * Zoom * EchEcran / 2)
        Graphique.DrawLine(Pen, X1, Y1, X2, Y2)
        ' The result, set above, is True only for a visible point in the viewed plane.
        Pen.Dispose()
    End Function

End Class
