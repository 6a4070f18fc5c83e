' Draws the Dessin control's geometry (line segments, circle arcs, boxed text, arrowheads and
' reference triangles) onto a Graphics surface, and re-fits or tiles the page for the screen and
' the printer. Every drawing routine maps a drawing point (X, Y) to X·RapportGlobal + H0 + dH
' across and V0 − (Y·RapportGlobal + dV) down, so Y grows upward in the drawing. Those shared
' fields, together with Zoom, EchEcran and FacteurEcran, are rewritten by Reformater and Imprimer
' before anything is drawn. DessineFlèche builds its arrowheads from DessineSegment calls, and
' DessineRéférence hands its triangle to DessineZone2D.
Imports System
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ControlChars
Imports Microsoft.VisualBasic.FileIO

Partial Public Class Dessin
    Inherits UserControl

    ''' <summary>
    ''' Only the part of the line between parameters u0 and u1 is drawn, where a point is Pt0 +
    ''' u·(Pt1 − Pt0). With u0 = 0 and u1 = 1 the segment runs exactly from Pt0 to Pt1; u values
    ''' outside 0..1 extend it beyond those points.
    ''' </summary>
    Private Sub DessineSegment(ByVal Drt As Droite, ByVal Graphique As Graphics, ByVal Stylo As Pen)
        ' Dessin de la droite dans l'image
        Dim x0, x1, y0, y1 As Single
        x0 = (Drt.u0 * (Drt.Pt1.X - Drt.Pt0.X) + Drt.Pt0.X) * RapportGlobal + H0 + dH
        x1 = (Drt.u1 * (Drt.Pt1.X - Drt.Pt0.X) + Drt.Pt0.X) * RapportGlobal + H0 + dH
        y0 = V0 - ((Drt.u0 * (Drt.Pt1.Y - Drt.Pt0.Y) + Drt.Pt0.Y) * RapportGlobal + dV)
        y1 = V0 - ((Drt.u1 * (Drt.Pt1.Y - Drt.Pt0.Y) + Drt.Pt0.Y) * RapportGlobal + dV)
        Graphique.DrawLine(Stylo, x0, y0, x1, y1)
    End Sub

    Private Sub DessineArc(ByVal Arc As Cercle, ByVal Graphique As Graphics, ByVal Stylo As Pen)
        ' Dessin du morceau de cercle
        Dim Dia As Single
        Dim x0, y0 As Single
        ' Calcul du diamètre écran (en pixels) 
        Dia = Arc.Rayon * 2.0 * RapportGlobal ' Diamètre en pixels
        ' Calcul du cadre écran de l'ellipse
        x0 = (Arc.Centre.X - Arc.Rayon) * RapportGlobal + H0 + dH      ' Coin haut à gauche, en pixels
        ' The top-left corner of the bounding square uses Centre.Y + Rayon because drawing Y
        ' points up, so the highest point of the circle becomes the smallest screen y.
        y0 = V0 - ((Arc.Centre.Y + Arc.Rayon) * RapportGlobal + dV)
        ' Nothing is drawn once the pen is at least as wide as the circle, so tiny arcs vanish
        ' instead of turning into a blob.
        If Stylo.Width < Dia Then    ' Dessin du cercle
            ' Angles are converted to degrees and negated because GDI+ measures them clockwise on
            ' a y-down screen. For example, Alpha0 = 0 and Alpha1 = π/2 give start 0 and sweep
            ' −90, which is a quarter turn drawn counter-clockwise as seen.
            Graphique.DrawArc(Stylo, x0, y0, Dia, Dia, -CSng(Arc.Alpha0 * 180.0 / PI), -CSng((Arc.Alpha1 - Arc.Alpha0) * 180.0 / PI))
        End If
    End Sub

    Private Sub DessineTexte(ByVal Texte1 As String, ByVal Texte2 As String, ByVal Position As Coordonnées, ByVal Police As Font, ByVal Graphique As Graphics, ByVal Couleur As Color, Optional ByVal Alignement As Byte = 0, Optional ByVal Vertical As Boolean = False, Optional ByVal Encadré As Boolean = False)
        ' Dessin de la colonne d'informations ou d'une mesure
        '---------------------------------------------------
        ' Alignement = 0 --> Centré
        ' Alignement = 1 --> à gauche pour un horizontal et en haut pour un vertical
        ' Alignement = 2 --> à droite pour un horizontal et en bas pour un vertical
        Dim TailleTexte As SizeF
        Dim Texte As String = Texte1 & Texte2
        Dim Nb1, Nb2 As Integer
        Dim Pincéau As New SolidBrush(Color.White)
        TailleTexte = New SizeF
        Dim x0, y0 As Single
        Dim Cadre As RectangleF
        ' The font size follows the screen scaling (Zoom·EchEcran·FacteurEcran), so the text keeps
        ' its size relative to the drawing when zooming or printing.
        Dim PoliceEchelle As New Font(Police.FontFamily, CSng(Police.Size * Zoom * EchEcran * FacteurEcran))
        Dim Stylo As Pen
        ' From here on, a statement that fails is skipped and drawing carries on with whatever
        ' values are already set.
        On Error Resume Next
        If Couleur.Equals(Color.Empty) Then Couleur = CouleurParDéfaut
        Dim Format As New StringFormat()
        If Vertical Then Format = New StringFormat(StringFormatFlags.DirectionVertical)
        ' The 5000×5000 limit only bounds the layout area. The measured size is what places the
        ' background box and the text.
        TailleTexte = Graphique.MeasureString(Texte, PoliceEchelle, New SizeF(5000, 5000), Format, Nb1, Nb2)
        x0 = Position.X * RapportGlobal + H0 + dH
        y0 = V0 - (Position.Y * RapportGlobal + dV)
        ' For example, a 40×12 px text anchored at screen point (100, 50) gets its box at (80, 44)
        ' when centred. With alignment 2 and horizontal text, the box is at (60, 44).
        Select Case Alignement
            Case 0
                x0 -= TailleTexte.Width / 2.0
                y0 -= TailleTexte.Height / 2.0
            Case 1
                If Vertical Then
                    x0 -= TailleTexte.Width / 2.0
                Else
                    y0 -= TailleTexte.Height / 2.0
                End If
            Case 2
                If Vertical Then
                    x0 -= TailleTexte.Width / 2.0
                    y0 -= TailleTexte.Height
                Else
                    x0 -= TailleTexte.Width
                    y0 -= TailleTexte.Height / 2.0
                End If
        End Select
        ' The white box is painted before the text so that lines underneath do not cross the
        ' label.
        Graphique.FillRectangle(Pincéau, x0, y0, TailleTexte.Width, TailleTexte.Height)
        If Encadré Then
            Stylo = New Pen(Couleur)
            ' The frame thickness scales with Zoom and EchEcran like the other strokes.
            Stylo.Width = 0.2 * Zoom * EchEcran
            Graphique.DrawRectangle(Stylo, x0, y0, TailleTexte.Width, TailleTexte.Height)
            Stylo.Dispose()
        End If
        Dim Brosse As New SolidBrush(Couleur)
        If Vertical Then
            ' libgdiplus draws no DirectionVertical: the text is drawn flat, turned a quarter turn in its box.
            Dim Etat As GraphicsState = Graphique.Save()
            ' The origin moves to the box's top-right corner and turns 90° clockwise. The text
            ' then runs downward and its height spreads leftward, filling the measured box.
            Graphique.TranslateTransform(x0 + TailleTexte.Width, y0)
            Graphique.RotateTransform(90)
            Graphique.DrawString(Texte, PoliceEchelle, Brosse, 0, 0)
            ' The saved state is restored so that later drawing on the same Graphics is not
            ' rotated.
            Graphique.Restore(Etat)
        Else
            Graphique.DrawString(Texte, PoliceEchelle, Brosse, x0, y0, Format)
        End If
        Pincéau.Dispose() : PoliceEchelle.Dispose() : Brosse.Dispose()
    End Sub

    Private Sub DessineFlèche(ByVal Support As Object, ByVal Graphique As Graphics, ByVal Couleur As Color, ByVal Tdf As Byte, Optional ByVal Nombre As Byte = 2)
        ' Dessin d'une double flèche gauche-droite sur du texte
        Dim Stylo As New Pen(Couleur)
        On Error Resume Next
        Stylo.DashStyle = DashStyle.Solid
        Stylo.Width = 0.4 * Zoom * EchEcran
        ' The support is recognised by its full type name. Any object that is neither a Droite nor
        ' a Cercle draws nothing.
        If Support.GetType.ToString.Equals("Vallevo.ModuleGéométrie+Droite") Then
            Dim Drt As Droite = CType(Support, Droite)
            Dim Flèche As New Droite(0, 1)
            Dim VecR As Vecteur = New Vecteur(Drt.Pt0, Drt.Pt1)   ' Vecteur roue
            ' The arrowhead length is Tdf expressed in drawing units, Tdf / EchDessin.
            VecR.Longueur = Tdf / EchDessin
            ' When the drawn line extends past its end points (u1 > 1 or u0 < 0), the direction is
            ' reversed. The heads then sit outside the end points and point inward.
            If (Drt.u1 > 1 And Nombre = 2) Or Drt.u0 < 0 Then VecR.Longueur = -Tdf / EchDessin
            ' Dessin de la flèche vers la gauche
            Flèche.Pt0 = Drt.Pt0
            ' Each barb is VecR plus a quarter of VecR turned ±90°. For VecR = (4, 0) the barbs
            ' end at Pt0 + (4, 1) and Pt0 + (4, −1), about 14° either side of the line.
            Flèche.Pt1.X = Flèche.Pt0.X + VecR.X - VecR.Y / 4
            Flèche.Pt1.Y = Flèche.Pt0.Y + VecR.Y + VecR.X / 4
            DessineSegment(Flèche, Graphique, Stylo)
            Flèche.Pt1.X = Flèche.Pt0.X + VecR.X + VecR.Y / 4
            Flèche.Pt1.Y = Flèche.Pt0.Y + VecR.Y - VecR.X / 4
            DessineSegment(Flèche, Graphique, Stylo)
            If Nombre = 2 Then
                ' Dessin de la flèche vers la droite
                VecR = New Vecteur(Drt.Pt1, Drt.Pt0)   ' Vecteur roue
                VecR.Longueur = Tdf / EchDessin
                ' The second head starts from Pt1 and points back toward Pt0, with the same
                ' outside/inside reversal.
                If Drt.u1 > 1 Or Drt.u0 < 0 Then VecR.Longueur = -Tdf / EchDessin
                Flèche.Pt0 = Drt.Pt1
                Flèche.Pt1.X = Flèche.Pt0.X + VecR.X - VecR.Y / 4
                Flèche.Pt1.Y = Flèche.Pt0.Y + VecR.Y + VecR.X / 4
                DessineSegment(Flèche, Graphique, Stylo)
                Flèche.Pt1.X = Flèche.Pt0.X + VecR.X + VecR.Y / 4
                Flèche.Pt1.Y = Flèche.Pt0.Y + VecR.Y - VecR.X / 4
                DessineSegment(Flèche, Graphique, Stylo)
            End If
        ElseIf Support.GetType.ToString.Equals("Vallevo.ModuleGéométrie+Cercle") Then
            Dim Arc As Cercle = CType(Support, Cercle)
            Dim Flèche As Droite, D, A As Double
            ' D is the chord between the two arc ends and A is the arc's angular span. Together
            ' they decide whether the heads fit inside the arc.
            D = DistPP(Arc.PointAlpha(Arc.Alpha0), Arc.PointAlpha(Arc.Alpha1))
            A = Arc.Alpha1 - Arc.Alpha0
            Flèche.u0 = 0
            Flèche.u1 = 1
            Flèche.Pt0 = Arc.PointAlpha(Arc.Alpha0)
            Dim VecR As New Vecteur(Arc.Centre.Coor, Flèche.Pt0)    ' Vecteur roue
            ' If the chord exceeds four arrow lengths or the arc is more than half a turn, the
            ' barbs lie along the arc and point outward at its ends. Otherwise they are flipped
            ' outside. For example, with Tdf = 3 and EchDessin = 1 the threshold is a chord of 12.
            If D > 4 * Tdf / EchDessin Or A > PI Then VecR.Longueur = Tdf / EchDessin Else VecR.Longueur = -Tdf / EchDessin
            ' The barb is the radial VecR turned +90° (tangent to the circle) plus or minus a
            ' quarter of VecR. This spreads the two barbs slightly in and out from the tangent.
            Flèche.Pt1.X = Flèche.Pt0.X - (VecR.Y - VecR.X / 4)      ' En tournant vers la droite
            Flèche.Pt1.Y = Flèche.Pt0.Y + VecR.X + VecR.Y / 4
            DessineSegment(Flèche, Graphique, Stylo)
            Flèche.Pt1.X = Flèche.Pt0.X - (VecR.Y + VecR.X / 4)      ' En tournant vers la droite
            Flèche.Pt1.Y = Flèche.Pt0.Y + VecR.X - VecR.Y / 4
            DessineSegment(Flèche, Graphique, Stylo)
            ' Flèche de l'autre extrémité de l'arc
            Flèche.Pt0 = Arc.PointAlpha(Arc.Alpha1)    ' Sommet de la roue
            VecR = New Vecteur(Arc.Centre.Coor, Flèche.Pt0)    ' Vecteur roue
            ' The sign is the opposite of the first end, so both heads stay symmetrical about the
            ' arc.
            If D > 4 * Tdf / EchDessin Or A > PI Then VecR.Longueur = -Tdf / EchDessin Else VecR.Longueur = Tdf / EchDessin
            Flèche.Pt1.X = Flèche.Pt0.X - (VecR.Y - VecR.X / 4)      ' En tournant vers la droite
            Flèche.Pt1.Y = Flèche.Pt0.Y + VecR.X + VecR.Y / 4
            DessineSegment(Flèche, Graphique, Stylo)
            Flèche.Pt1.X = Flèche.Pt0.X - (VecR.Y + VecR.X / 4)      ' En tournant vers la droite
            Flèche.Pt1.Y = Flèche.Pt0.Y + VecR.X - VecR.Y / 4
            DessineSegment(Flèche, Graphique, Stylo)
        End If
        Stylo.Dispose()
    End Sub

    ''' <summary>
    ''' Builds a small triangle whose base, one arrow length wide, is centred on Pt0 across the
    ''' line, and whose apex lies half an arrow length from Pt0 toward Pt1.
    ''' </summary>
    Private Sub DessineRéférence(ByVal Support As Droite, ByVal Graphique As Graphics, ByVal Couleur As Color, ByVal Tdf As Byte)
        Dim Pts As New Collection
        Dim VecR As Vecteur = New Vecteur(Support.Pt0, Support.Pt1)    ' Vecteur roue
        VecR.Longueur = Tdf / EchDessin
        Pts.Add(New Coordonnées(Support.Pt0.X + VecR.X / 2, Support.Pt0.Y + VecR.Y / 2, Support.Pt0.Z))
        Pts.Add(New Coordonnées(Support.Pt0.X - VecR.Y / 2, Support.Pt0.Y + VecR.X / 2, Support.Pt0.Z))
        Pts.Add(New Coordonnées(Support.Pt0.X + VecR.Y / 2, Support.Pt0.Y - VecR.X / 2, Support.Pt0.Z))
        Dim Zone As New Zone(Pts, Couleur, True, 255, "")
        DessineZone2D(Zone, Graphique, 0, False)     ' Dessin de la zone apparente
    End Sub

    Public Sub Reformater(ByVal Largeur As Integer, ByVal Hauteur As Integer)
        ' H0 and V0 are captured as fractions of the current on-screen page size before the paper
        ' size and scale change. This lets the view keep the same relative position afterwards.
        Dim CH As Double = H0 / (EchEcran * LargeurPapier)
        Dim CV As Double = V0 / (EchEcran * HauteurPapier)
        LargeurPapier = Largeur
        HauteurPapier = Hauteur
        Dim Ech1 As Double = Me.PictureBox1.Width / LargeurPapier    ' Echelle initiale
        Dim Ech2 As Double = Me.PictureBox1.Height / HauteurPapier
        ' Calcul de l'échelle fictive d'ensemble
        If Ech1 < Ech2 Then EchEcran = Ech1 Else EchEcran = Ech2
        Me.Width = EchEcran * LargeurPapier
        Me.Height = EchEcran * HauteurPapier
        Zoom = 1
        RapportGlobal = EchDessin * EchEcran
        H0 = CH * EchEcran * LargeurPapier
        V0 = CV * EchEcran * HauteurPapier
        ' Actualisation des paramètres de centrage
        CentrageH = H0 / EchEcran
        CentrageV = V0 / EchEcran
        Encadrement()
    End Sub

    Public Sub Imprimer()
        Dim Grph As Graphics
        Dim i, j As Integer
        Dim xh, yv As Double
        PrintDocument1.OriginAtMargins = False
        PrintDialog1.Document = PrintDocument1
        If PrintDialog1.ShowDialog() = DialogResult.OK Then
            ' PaperSize is given in hundredths of an inch and is converted here to millimetres.
            ' For example, 827×1169 becomes 210×297.
            LargeurImprimante = CInt(PrintDocument1.DefaultPageSettings.PaperSize.Width * 25.4 / 100)
            HauteurImprimante = CInt(PrintDocument1.DefaultPageSettings.PaperSize.Height * 25.4 / 100)
            PrintDocument1.OriginAtMargins = False
            ' Scale, zoom, pan and font factor are reset so that the printer receives the drawing
            ' at EchDessin with no screen scaling.
            RapportGlobal = EchDessin
            xh = CentrageH + 0.2 - Marge
            yv = CentrageV + 0.2 - Marge
            dH = 0
            dV = 0
            Zoom = 1
            EchEcran = 1
            FacteurEcran = 1
            ' On vérifie l'orientation du dessin, pour connaître l'orientation de la feuille à l'impression
            If LargeurPapier = HauteurImprimante And HauteurPapier = LargeurImprimante Then
                PrintDocument1.DefaultPageSettings.Landscape = True
            ElseIf LargeurPapier = LargeurImprimante And HauteurPapier = HauteurImprimante Then
                PrintDocument1.DefaultPageSettings.Landscape = False
            ElseIf LargeurPapier = 2 * LargeurImprimante And HauteurPapier = HauteurImprimante Then
                PrintDocument1.DefaultPageSettings.Landscape = False
            ElseIf LargeurPapier = HauteurImprimante And HauteurPapier = 2 * LargeurImprimante Then
                PrintDocument1.DefaultPageSettings.Landscape = True    ' A2 en paysage
            ElseIf LargeurPapier = 2 * HauteurImprimante And HauteurPapier = 2 * LargeurImprimante Then
                PrintDocument1.DefaultPageSettings.Landscape = True    ' A2 en paysage
            ElseIf LargeurPapier = 2 * LargeurImprimante And HauteurPapier = 2 * HauteurImprimante Then
                PrintDocument1.DefaultPageSettings.Landscape = False
            ElseIf LargeurPapier = 4 * LargeurImprimante And HauteurPapier = 2 * HauteurImprimante Then
                PrintDocument1.DefaultPageSettings.Landscape = False    ' A4 en portrait
            ElseIf LargeurPapier = 2 * HauteurImprimante And HauteurPapier = 4 * LargeurImprimante Then
                PrintDocument1.DefaultPageSettings.Landscape = True    ' A4 en paysage
            ElseIf LargeurPapier = 4 * HauteurImprimante And HauteurPapier = 4 * LargeurImprimante Then
                PrintDocument1.DefaultPageSettings.Landscape = True    ' A4 en paysage
            ElseIf LargeurPapier = 4 * LargeurImprimante And HauteurPapier = 4 * HauteurImprimante Then
                PrintDocument1.DefaultPageSettings.Landscape = False    ' A4 en portrait
            End If
            If PrintDocument1.DefaultPageSettings.Landscape Then
                ' REDEFINITION de l'orientation de la page (orientation/PageTotale)
                For j = 0 To HauteurPapier - LargeurImprimante / 2 Step LargeurImprimante - Marge
                    For i = 0 To LargeurPapier - HauteurImprimante / 2 Step HauteurImprimante - Marge
                        ' Redéfinition des secteurs de chaque page
                        H0 = xh - i
                        V0 = yv - j
                        ' Each Print call renders one tile, shifted by moving the origin H0/V0 to
                        ' that tile's offset.
                        PrintDocument1.Print()
                    Next i
                Next j
            Else
                ' REDEFINITION de l'orientation de la page (orientation/PageTotale)
                For j = 0 To HauteurPapier - HauteurImprimante / 2 Step HauteurImprimante - Marge
                    For i = 0 To LargeurPapier - LargeurImprimante / 2 Step LargeurImprimante - Marge
                        ' Redéfinition des secteurs de chaque page
                        H0 = xh - i
                        V0 = yv - j
                        PrintDocument1.Print()
                    Next i
                Next j
            End If
            ' After printing, the screen scale, origin and RapportGlobal are rebuilt from the
            ' stored centring. Zoom, dH and dV keep the values set for printing.
            EchEcran = PictureBox1.Height / HauteurPapier
            H0 = CentrageH * EchEcran
            V0 = CentrageV * EchEcran
            Grph = PictureBox1.CreateGraphics
            ' FacteurEcran is set to millimetres per screen pixel, which DessineTexte uses to size
            ' fonts on screen.
            FacteurEcran = 25.4 / Grph.DpiX
            Grph.Dispose()
            RapportGlobal = EchDessin * EchEcran
        End If
    End Sub

End Class
