Imports System.IO

''' <summary>Sheet output (printing, picture of a rectangle) and F12 pictures of the screen.</summary>
Public Class SortieTests
    Private Shared ReadOnly DossierPdf As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")

    ' Opens a blank sheet on an empty drawing, runs test, then closes the sheet answering Yes.
    Private Shared Sub SurPlanche(test As Action(Of FeuilleMère, Planche))
        SurNouvellePlanche(Sub()
                               Géométrie = New Collection : Traçabilité = New Collection : PetitPoucet()
                           End Sub, test)
    End Sub

    ' A black line 0.5 mm wide on the sheet p, between points given in mm from the sheet's top left corner.
    Private Shared Sub Trait(p As Planche, x0 As Double, y0 As Double, x1 As Double, y1 As Double)
        Dim d = p.Dessin1
        Dim Pt = Function(x As Double, y As Double) Replace(New Coordonnées((x - d.CentrageH) / d.EchDessin, (d.CentrageV - y) / d.EchDessin, d.Profondeur), d.Matrice)
        Géométrie.Add(New Droite(0, 1) With {.Pt0 = Pt(x0, y0), .Pt1 = Pt(x1, y1), .Couleur = Color.Black, .Largeur = 5, .Visible = True})
    End Sub

    ' Prints p through Sortie ▸ Imprimante, answering OK, and returns the pages CUPS wrote as
    ' pictures at 10 pixels per mm, in the order printed.
    Private Shared Function Imprimer(p As Planche, pages As Integer) As List(Of Bitmap)
        Directory.CreateDirectory(DossierPdf)
        Dim avant = Directory.GetFiles(DossierPdf, "*.pdf")
        Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "OK"))
        Ui.ClickMenu(p, "Sortie", "Imprimante")
        Dim nouveaux As String() = Nothing
        Ui.WaitUntil(Function()
                         nouveaux = Directory.GetFiles(DossierPdf, "*.pdf").Except(avant).OrderBy(Function(n) CInt(Text.RegularExpressions.Regex.Match(n, "job_(\d+)").Groups(1).Value)).ToArray()
                         Return nouveaux.Length >= pages AndAlso Not Sortie("lpstat", "-o").Contains("PDF-")
                     End Function, 60000)
        Assert.Equal(pages, nouveaux.Length)
        Return nouveaux.Select(Function(pdf)
                                   Dim png = Path.Combine(Path.GetTempPath(), Path.GetFileNameWithoutExtension(pdf))
                                   Sortie("pdftoppm", "-r 254 -singlefile -png """ & pdf & """ """ & png & """")
                                   Dim page As Bitmap
                                   Using b As New Bitmap(png & ".png")
                                       page = New Bitmap(b)
                                   End Using
                                   File.Delete(png & ".png") : File.Delete(pdf)
                                   Return page
                               End Function).ToList()
    End Function

    Private Shared Function Sortie(programme As String, arguments As String) As String
        Dim psi As New Diagnostics.ProcessStartInfo(programme, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using pr = Diagnostics.Process.Start(psi)
            Dim texte = pr.StandardOutput.ReadToEnd()
            pr.WaitForExit()
            Return texte
        End Using
    End Function

    ' Whether the page has a dark pixel near (x, y) mm, within 1 mm.
    Private Shared Function Noir(page As Bitmap, x As Double, y As Double) As Boolean
        For i = CInt(x * 10) - 10 To CInt(x * 10) + 10
            For j = CInt(y * 10) - 10 To CInt(y * 10) + 10
                If page.GetPixel(i, j).GetBrightness() < 0.5 Then Return True
            Next
        Next
        Return False
    End Function

    ' Runs action, which shows a SaveFileDialog for a .bmp, answers it and returns the saved picture.
    Private Shared Function ImageEnregistrée(action As Action) As Bitmap
        Dim fichier = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".bmp")
        Ui.OnNextModal(Sub(d) ChoisirFichier(d, fichier))
        action()
        Using b As New Bitmap(fichier)
            ImageEnregistrée = New Bitmap(b)
        End Using
        File.Delete(fichier)
    End Function

    <Fact>
    Public Sub F12EnregistreLEcranDansUnBmp()
        Dim couleur = Color.FromArgb(20, 140, 60)
        Ui.StartMain(Sub(f)
                         Dim fond = f.Controls.OfType(Of MdiClient)().First()
                         fond.BackColor = couleur
                         ' Lets X show the window before the picture is taken.
                         Dim montré = Date.Now.AddSeconds(1)
                         Ui.WaitUntil(Function() Date.Now > montré)
                         Dim bmp = ImageEnregistrée(Sub() Touche(f, Keys.F12))
                         Dim r = fond.RectangleToScreen(fond.ClientRectangle)
                         Assert.Equal(Screen.PrimaryScreen.Bounds.Size, bmp.Size)
                         Assert.Equal(couleur.ToArgb(), bmp.GetPixel(r.X + r.Width \ 2, r.Y + r.Height \ 2).ToArgb())
                     End Sub)
    End Sub

    <Fact>
    Public Sub FichierBitmapEnregistreLeRectangleTire()
        SurPlanche(Sub(f, p)
                       Ui.ClickMenu(p, "Sortie", "Fichier Bitmap")
                       Dim b = p.Dessin1.PictureBox1
                       Appeler(b, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 160, 110, 0))
                       Appeler(b, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 40, 30, 0))
                       Dim bmp = ImageEnregistrée(Sub() Appeler(b, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 40, 30, 0)))
                       Assert.Equal(New Size(120, 80), bmp.Size)
                       ' The sheet's white, not the rectangle's blue outline.
                       Assert.Equal(Color.White.ToArgb(), bmp.GetPixel(60, 40).ToArgb())
                   End Sub)
    End Sub

    <Fact>
    Public Sub ImprimanteImprimeLaFeuilleSurUnePageAvecSesTraits()
        SurPlanche(Sub(f, p)
                       Trait(p, 50, 100, 250, 100)
                       Dim pages = Imprimer(p, 1)
                       ' Landscape A4; the sheet is shifted by Marge less 0.2 mm so that its frame sits on the page's edge.
                       Assert.True(pages(0).Width > pages(0).Height)
                       Dim m = Marge - 0.2
                       Assert.True(Noir(pages(0), 150 - m, 100 - m))
                       Assert.False(Noir(pages(0), 150 - m, 60 - m))
                   End Sub)
    End Sub

    <Fact>
    Public Sub ImprimanteDecoupeUneFeuilleA3EnDeuxPagesA4()
        SurPlanche(Sub(f, p)
                       p.Dessin1.Reformater(420, 297)
                       Trait(p, 30, 150, 250, 150)
                       Dim pages = Imprimer(p, 2)
                       ' Portrait pages side by side, the second one starting 210 - Marge mm further right,
                       ' where the line ends at fin.
                       Dim m = Marge - 0.2
                       Dim fin = 250 - m - (210 - Marge)
                       Assert.True(pages(0).Width < pages(0).Height)
                       Assert.True(Noir(pages(0), 100 - m, 150 - m))
                       Assert.True(Noir(pages(1), fin - 1.5, 150 - m))
                       Assert.False(Noir(pages(1), fin + 1.5, 150 - m))
                   End Sub)
    End Sub
End Class
