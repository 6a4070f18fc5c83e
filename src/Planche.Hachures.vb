' Handles hatching and filling of the selected contour on a Planche sheet, along with menu
' handlers for printing, bitmap capture, the grid, the margin and closing the sheet. Contour2D
' chains a collection of Droite, Cercle, Bézier and CourbeLT elements into one ordered list of
' points. Hachurer asks for angle and spacing, then sweeps a long working line across the sheet
' step by step: it calls Hachure at each step and draws the segment between the parameters u0 and
' u1. Remplir fills the Droite elements of the contour. All drawing goes straight onto
' Dessin1.PictureBox1 through CreateGraphics, and the routines share form state such as Contour,
' AngleHachures, EcartementHachures, Allu, Surf and Géométrie.
Option Strict Off
Option Explicit On

Imports System.io
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports Microsoft.Win32

Partial Public Class Planche
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

#End Region

#Region " 2D "

    ''' <summary>
    ''' Builds one polyline of Point3D from the contour, reversing elements where needed so that
    ''' each one starts where the previous one ended. The function value is never assigned when
    ''' Contour is Nothing or empty, so the result is Nothing in both cases.
    ''' </summary>
    Private Function Contour2D(ByVal Contour As Collection, ByVal DS1 As Dessin) As Collection
        Dim c As Coordonnées
        Dim d As Coordonnées
        Dim x As Coordonnées
        Dim y As Coordonnées
        If Contour Is Nothing Then Exit Function
        If Contour.Count = 0 Then GoTo Fin
        ' The endpoints of the first element, x and y, are found by matching its runtime type
        ' name. A type other than the four listed matches no case and leaves x and y unset.
        Dim Elt As Object = Contour.Item(1)
        Dim sg As String = Elt.GetType().ToString()
        Select Case sg
            Case "Vallevo.ModuleGéométrie+Droite"
                With CType(Elt, Droite)
                    x = .Pt0
                    y = .Pt1
                End With
            Case "Vallevo.ModuleGéométrie+Cercle"
                With CType(Elt, Cercle)
                    x = .PointAlpha(.Alpha0)
                    y = .PointAlpha(.Alpha1)
                End With
            Case "Vallevo.ModuleGéométrie+Bézier"
                With CType(Elt, Bézier)
                    x = .Lieu.Item(1)
                    y = .Lieu.Item(.Lieu.Count)
                End With
            Case "Vallevo.ModuleGéométrie+CourbeLT"
                With CType(Elt, CourbeLT)
                    x = .Points(1)
                    y = .Points.Item(.Points.Count)
                End With
        End Select
        ' The endpoints of the last element are c and d. With a single element, the first and last
        ' element are the same one.
        Dim Elt1 As Object = Contour.Item(Contour.Count)
        Dim sg1 As String = Elt1.GetType().ToString()
        Select Case sg1
            Case "Vallevo.ModuleGéométrie+Droite"
                With CType(Elt1, Droite)
                    c = .Pt0
                    d = .Pt1
                End With
            Case "Vallevo.ModuleGéométrie+Cercle"
                With CType(Elt1, Cercle)
                    c = .PointAlpha(.Alpha0)
                    d = .PointAlpha(.Alpha1)
                End With
            Case "Vallevo.ModuleGéométrie+Bézier"
                With CType(Elt1, Bézier)
                    c = .Lieu.Item(1)
                    d = .Lieu.Item(.Lieu.Count)
                End With
            Case "Vallevo.ModuleGéométrie+CourbeLT"
                With CType(Elt1, CourbeLT)
                    c = .Points(1)
                    d = .Points.Item(.Points.Count)
                End With
        End Select
        ' The start is the end of the last element that lies nearest either end of the first
        ' element. Example: last element from c=(0,0) to d=(10,0), first element from x=(10,0.1)
        ' to y=(20,0); d is 0.1 from x, so Déb stays d. Because the comparisons are strict, a tie
        ' keeps d. These distances use the elements before Monter is applied.
        Dim Déb As New Point3D(d.X, d.Y, d.Z)
        Dim Dist As Double = DistPP(d, x)
        If DistPP(d, y) < Dist Then Dist = DistPP(d, y)
        If DistPP(c, x) < Dist Then
            Dist = DistPP(c, x)
            Déb = New Point3D(c.X, c.Y, c.Z)
        End If
        If DistPP(c, y) < Dist Then
            Dist = DistPP(c, y)
            Déb = New Point3D(c.X, c.Y, c.Z)
        End If
        Contour2D = New Collection
        ' Each element is passed through Monter with DS1.Matrice before its points are read, so
        ' the collected points are in the drawing's projected coordinates.
        For Each Elt In Contour
            Select Case Elt.GetType().ToString()
                Case "Vallevo.ModuleGéométrie+Droite"
                    With CType(Monter(Elt, DS1.Matrice, Nothing), Droite)
                        ' The end nearer Déb becomes the segment's start and is the only point
                        ' added. The far end becomes Déb, so a vertex shared by two elements is
                        ' added once.
                        If DistPP(Déb.Coor, .Pt0) < DistPP(Déb.Coor, .Pt1) Then
                            Contour2D.Add(New Point3D(.Pt0))
                            Déb = New Point3D(.Pt1)
                        Else
                            Contour2D.Add(New Point3D(.Pt1))
                            Déb = New Point3D(.Pt0)
                        End If
                    End With
                Case "Vallevo.ModuleGéométrie+Cercle"
                    With CType(Monter(Elt, DS1.Matrice, Nothing), Cercle)
                        ' For a curve, every point but the last is added, in stored order or
                        ' reversed. The last point is carried in Déb for the next element.
                        If DistPP(Déb.Coor, .Points.Item(1)) < DistPP(Déb.Coor, .Points.Item(.Points.Count)) Then
                            For i As Integer = 1 To .Points.Count - 1
                                Contour2D.Add(New Point3D(.Points.Item(i)))
                            Next i
                            Déb = New Point3D(.Points.Item(.Points.Count))
                        Else
                            For i As Integer = .Points.Count To 2 Step -1
                                Contour2D.Add(New Point3D(.Points.Item(i)))
                            Next i
                            Déb = New Point3D(.Points.Item(1))
                        End If
                    End With
                Case "Vallevo.ModuleGéométrie+Bézier"
                    With CType(Monter(Elt, DS1.Matrice, Nothing), Bézier)
                        If DistPP(Déb.Coor, .Lieu.Item(1)) < DistPP(Déb.Coor, .Lieu.Item(.Lieu.Count)) Then
                            For i As Integer = 1 To .Lieu.Count - 1
                                Contour2D.Add(New Point3D(.Lieu.Item(i)))
                            Next i
                            Déb = New Point3D(.Lieu.Item(.Lieu.Count))
                        Else
                            For i As Integer = .Lieu.Count To 2 Step -1
                                Contour2D.Add(New Point3D(.Lieu.Item(i)))
                            Next i
                            Déb = New Point3D(.Lieu.Item(1))
                        End If
                    End With
                Case "Vallevo.ModuleGéométrie+CourbeLT"
                    With CType(Monter(Elt, DS1.Matrice, Nothing), CourbeLT)
                        If DistPP(Déb.Coor, .Points.Item(1)) < DistPP(Déb.Coor, .Points.Item(.Points.Count)) Then
                            For i As Integer = 1 To .Points.Count - 1
                                Contour2D.Add(New Point3D(.Points.Item(i)))
                            Next i
                            Déb = New Point3D(.Points.Item(.Points.Count))
                        Else
                            For i As Integer = .Points.Count To 2 Step -1
                                Contour2D.Add(New Point3D(.Points.Item(i)))
                            Next i
                            Déb = New Point3D(.Points.Item(1))
                        End If
                    End With
            End Select
        Next Elt
        ' Closes the list with the far end of the final element.
        Contour2D.Add(Déb)
Fin:
    End Function

#End Region

    Private Sub Hachurer()
        If Contour.Count = 0 Then Exit Sub
        Dim g As Graphics = Dessin1.PictureBox1.CreateGraphics
        Dim f As New OptionsHachures
        ' Preselects the radio button whose angle exactly equals AngleHachures (±π/3, ±π/4 or
        ' ±π/6). Any other value leaves no button checked.
        If AngleHachures = -1.0471975511965976 Then f.RadioButton1.Checked = True
        If AngleHachures = -0.7853981633974483 Then f.RadioButton2.Checked = True
        If AngleHachures = -0.5235987755982988 Then f.RadioButton3.Checked = True
        If AngleHachures = 0.5235987755982988 Then f.RadioButton4.Checked = True
        If AngleHachures = 0.7853981633974483 Then f.RadioButton5.Checked = True
        If AngleHachures = 1.0471975511965976 Then f.RadioButton6.Checked = True
        f.Ecartement.Value = EcartementHachures
        f.Alluminium.Checked = Allu
        ' Cancelling keeps the previous settings, but hatching still runs with them.
        If f.ShowDialog() = DialogResult.OK Then
            If f.RadioButton1.Checked Then AngleHachures = -1.0471975511965976
            If f.RadioButton2.Checked Then AngleHachures = -0.7853981633974483
            If f.RadioButton3.Checked Then AngleHachures = -0.5235987755982988
            If f.RadioButton4.Checked Then AngleHachures = 0.5235987755982988
            If f.RadioButton5.Checked Then AngleHachures = 0.7853981633974483
            If f.RadioButton6.Checked Then AngleHachures = 1.0471975511965976
            EcartementHachures = f.Ecartement.Value
            Allu = f.Alluminium.Checked
        End If
        f.Dispose()
        Refresh()
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Dim O1 As Coordonnées
        ' O1 lies on the left paper edge for a positive angle and on the right edge otherwise. The
        ' offsets are divided by EchDessin to get drawing units, and Z is set to Profondeur.
        If AngleHachures > 0 Then
            O1 = New Coordonnées(-Dessin1.CentrageH / Dessin1.EchDessin, Dessin1.CentrageV / Dessin1.EchDessin, Dessin1.Profondeur)
        Else
            O1 = New Coordonnées((Dessin1.LargeurPapier - Dessin1.CentrageH) / Dessin1.EchDessin, Dessin1.CentrageV / Dessin1.EchDessin, Dessin1.Profondeur)
        End If
        ' droite de travail infinie
        Dim Hach As New Droite(0, 1)
        ' The working line starts 1000/EchDessin behind O1 along (cos a, sin a) and reaches 1 000
        ' 000 ahead of O1 with no scaling, so it crosses the whole sheet.
        Hach.Pt0.X = O1.X - 1000 * Math.Cos(AngleHachures) / Dessin1.EchDessin
        Hach.Pt0.Y = O1.Y - 1000 * Math.Sin(AngleHachures) / Dessin1.EchDessin
        Hach.Pt0.Z = Dessin1.Profondeur
        Hach.Pt1.X = O1.X + 1000000 * Math.Cos(AngleHachures)
        Hach.Pt1.Y = O1.Y + 1000000 * Math.Sin(AngleHachures)
        Hach.Pt1.Z = Dessin1.Profondeur
        ' Surf is zeroed before the sweep, and its integer part is reported at the end when Allu
        ' is off.
        Surf = 0
        Dim Stylo As New Pen(CouleurEffacé)
        ' The number of lines is the paper diagonal divided by the spacing, converted to Integer
        ' for the loop bound. Example: 297×210 paper with spacing 5 gives a diagonal of about
        ' 363.7, divided by 5 about 72.7, so 73 lines.
        For u As Integer = 1 To Math.Sqrt((Math.Pow(Dessin1.LargeurPapier, 2) + Math.Pow(Dessin1.HauteurPapier, 2))) / EcartementHachures
            ' Both ends move by spacing·(sin a, −cos a)/EchDessin, which is perpendicular to the
            ' line. With Allu set, even steps move 1.5 spacings, giving alternating gaps of 1 and
            ' 1.5. The move comes before the Hachure call, so the first line is one step away from
            ' O1.
            If Allu And u = 2 * Int(u / 2) Then
                Hach.Pt0.X = Hach.Pt0.X + EcartementHachures * Math.Sin(AngleHachures) * 1.5 / Dessin1.EchDessin
                Hach.Pt0.Y = Hach.Pt0.Y - EcartementHachures * Math.Cos(AngleHachures) * 1.5 / Dessin1.EchDessin
                Hach.Pt1.X = Hach.Pt1.X + EcartementHachures * Math.Sin(AngleHachures) * 1.5 / Dessin1.EchDessin
                Hach.Pt1.Y = Hach.Pt1.Y - EcartementHachures * Math.Cos(AngleHachures) * 1.5 / Dessin1.EchDessin
            Else
                Hach.Pt0.X = Hach.Pt0.X + EcartementHachures * Math.Sin(AngleHachures) / Dessin1.EchDessin
                Hach.Pt0.Y = Hach.Pt0.Y - EcartementHachures * Math.Cos(AngleHachures) / Dessin1.EchDessin
                Hach.Pt1.X = Hach.Pt1.X + EcartementHachures * Math.Sin(AngleHachures) / Dessin1.EchDessin
                Hach.Pt1.Y = Hach.Pt1.Y - EcartementHachures * Math.Cos(AngleHachures) / Dessin1.EchDessin
            End If
            ' After this call, Hach.u0 and Hach.u1 are read below as positions along Pt0→Pt1.
            Hachure(Hach, Contour, Dessin1)
            ' Affiche les hachures
            Application.DoEvents()
            ' DoEvents lets queued events run; the sweep stops if the contour has been emptied
            ' meanwhile.
            If Contour.Count = 0 Then Exit For
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Refresh()
            ' Screen point = Pt0 + u·(Pt1 − Pt0), scaled by RapportGlobal and shifted by H0+dH.
            ' Vertically the value is subtracted from V0, because screen Y grows downward.
            Dim H1 As Single = CSng(((Hach.u0 * (Hach.Pt1.X - Hach.Pt0.X)) + Hach.Pt0.X) * Dessin1.RapportGlobal + Dessin1.H0 + Dessin1.dH)
            Dim H2 As Single = CSng(((Hach.u1 * (Hach.Pt1.X - Hach.Pt0.X)) + Hach.Pt0.X) * Dessin1.RapportGlobal + Dessin1.H0 + Dessin1.dH)
            Dim V1 As Single = CSng(Dessin1.V0 - (((Hach.u0 * (Hach.Pt1.Y - Hach.Pt0.Y)) + Hach.Pt0.Y) * Dessin1.RapportGlobal + Dessin1.dV))
            Dim V2 As Single = CSng(Dessin1.V0 - (((Hach.u1 * (Hach.Pt1.Y - Hach.Pt0.Y)) + Hach.Pt0.Y) * Dessin1.RapportGlobal + Dessin1.dV))
            g.DrawLine(Stylo, H1, V1, H2, V2)
        Next u
        Stylo.Dispose()
        g.Dispose()
        ' Mode serves as the message box title.
        If Not Allu Then MsgBox("Surface hachurée ~ " & Int(Surf), MsgBoxStyle.OkOnly, Mode)
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Only Droite elements are used; other types match no case. The path is filled after each line
    ''' is added, and FillPath treats the open figure as closed, so each fill covers the polygon
    ''' formed by the lines so far.
    ''' </summary>
    Private Sub Remplir()
        Dim g As Graphics = Dessin1.PictureBox1.CreateGraphics
        Dim Brosse As Drawing2D.GraphicsPath
        Brosse = New Drawing2D.GraphicsPath
        Dim Pinceau As New SolidBrush(CouleurParDéfaut)
        For Each Elt As Object In Contour
            Select Case Elt.GetType().ToString()
                Case "Vallevo.ModuleGéométrie+Droite"
                    With CType(Monter(Elt, Dessin1.Matrice, Nothing), Droite)
                        Dim p1 As New PointF(CSng(.Pt0.X * Dessin1.RapportGlobal + Dessin1.H0 + Dessin1.dH), CSng(Dessin1.V0 - (.Pt0.Y * Dessin1.RapportGlobal + Dessin1.dV)))
                        Dim p2 As New PointF(CSng(.Pt1.X * Dessin1.RapportGlobal + Dessin1.H0 + Dessin1.dH), CSng(Dessin1.V0 - (.Pt1.Y * Dessin1.RapportGlobal + Dessin1.dV)))
                        Brosse.AddLine(p1, p2)
                        g.FillPath(Pinceau, Brosse)
                    End With
            End Select
        Next
        ' Blocks until dismissed, so the fill stays on screen before the objects are disposed.
        MsgBox("Pause")
        Pinceau.Dispose()
        Brosse.Dispose()
        g.Dispose()
    End Sub

    Private Sub MnuSortieImprimante_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSortieImprimante.Click
        ' MenuInitialise runs before printing starts.
        MenuInitialise()
        Dessin1.Imprimer()
        HelpProvider1.SetHelpKeyword(Me, "Imprimer")
    End Sub

    Private Sub MnuSortieBitmap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSortieBitmap.Click
        ' Switches the drawing into capture mode. "Capture" is also the string Hachurer shows as
        ' its message box title.
        Dessin1.ModeCapture = True
        Mode = "Capture"
        AfficheInfoBulle("Capture d'image (Bitmap)")
        HelpProvider1.SetHelpKeyword(Me, "Image Bitmap")
    End Sub

    Private Sub MnuTrait_Select(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuTrait.Select
        HelpProvider1.SetHelpKeyword(Me, "Trait")
        ' Sets the list of entity names offered while the Trait menu is selected.
        Entités = " Droite Courbe de Bézier Courbe JaltaRio  Cercle"
    End Sub

    Private Sub Planche_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A hidden sheet closes without asking and keeps its annotations, and so does every sheet
        ' when the main window closes (its own prompt then asks whether to save the project).
        If Me.Visible And e.CloseReason <> CloseReason.MdiFormClosing Then
            ' The sheet title is the question. Yes removes this sheet's annotations and lets the
            ' close proceed; No cancels the close.
            Dim r As MsgBoxResult = MsgBox(Dessin1.Titre, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "SUPPRIMER")
            If r = MsgBoxResult.Yes Then
                Dim col As New Collection
                ' Rebuilds Géométrie in the same order, dropping only Cote, Texte, Symbole and
                ' Zone elements whose Tag equals this sheet's Tag. The Tag comparison is
                ' late-bound under Option Strict Off.
                For Each Elt As Object In Géométrie
                    If Elt.GetType().ToString() = "Vallevo.ModuleGéométrie+Cote" Or Elt.GetType().ToString() = "Vallevo.ModuleGéométrie+Texte" Or Elt.GetType().ToString() = "Vallevo.ModuleGéométrie+Symbole" Or Elt.GetType().ToString() = "Vallevo.ModuleGéométrie+Zone" Then
                        If Elt.Tag = Me.Tag Then
                        Else
                            col.Add(Elt)
                        End If
                    Else
                        col.Add(Elt)
                    End If
                Next Elt
                Géométrie = col
            Else
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub MnuDésactverQuadrillage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDésactverQuadrillage.Click
        Dessin1.CadrillageActif = False
        ' The form's context menu is cleared together with the grid.
        ContextMenu = Nothing
        Refresh()
    End Sub

    Private Sub MnuPasDuQuadrillage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPasDuQuadrillage.Click
        ' The prompt shows the spacing in user units, and the reply is converted back with Unité.
        ' Example: Unité 10 and spacing 50 show 5; typing 2.5 sets 25. Val reads only a leading
        ' number, so a reply that does not start with one gives 0.
        Dessin1.EcartementDeGrille = Val(InputBox("Ecartement de la grille", "Quadrillage", Dessin1.EcartementDeGrille / Unité)) * Unité
        Dessin1.Grillager()
        Refresh()
    End Sub

    Private Sub MnuCouleurQuadrillage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCouleurQuadrillage.Click
        ColorDialog1.Color = CouleurLigneRappel
        ' The colour and the repaint change only when OK is pressed.
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            CouleurLigneRappel = ColorDialog1.Color
            Me.Refresh()
        End If
    End Sub

    Private Sub MnuPlancheMarge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPlancheMarge.Click
        Dim Marg As String = InputBox("Largeur de marge", "MARGE", Marge)
        Marge = Numcara(Marg)
        ' The new margin is applied by re-running Encadrement on every Planche among Fmère's MDI
        ' children, not only this sheet. Only this form is refreshed afterwards.
        For Each F As System.Windows.Forms.Form In Fmère.MdiChildren
            If F.GetType().ToString() = "Vallevo.Planche" Then
                Dim P As Planche = CType(F, Planche)
                P.Dessin1.Encadrement()
            End If
        Next
        Refresh()
    End Sub

End Class
