Imports System.Globalization
Imports System.IO
Imports System.Reflection

''' <summary>The main window's file jobs: new project, save, open, recent files, quit.</summary>
Public Class FichierTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own empty temporary folder.
    ''' The GUID in "N" form is 32 hex digits with no dashes, so runs never share a folder or its
    ''' .cao files.
    ''' </summary>
    Private ReadOnly Dossier As String = Path.Combine(Path.GetTempPath(), "FichierTests" & Guid.NewGuid().ToString("N"))
    ' The settings the round trip changes in memory, put back for the tests that follow.
    Private ReadOnly Réglages() As Object = {Unité, CouleurDroites, CouleurParDéfaut, Police, EpaisseurTraitFin}

    ''' <summary>
    ''' xUnit calls Dispose after each test. Réglages was filled by its field initializer before the
    ''' constructor body ran, so it holds the values from before the test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The indices 0 to 4 must follow the order of the Réglages initializer. Reordering one
        ' without the other would put a setting back into the wrong global.
        Unité = Réglages(0) : CouleurDroites = Réglages(1) : CouleurParDéfaut = Réglages(2) : Police = Réglages(3) : EpaisseurTraitFin = Réglages(4)
    End Sub

    Public Sub New()
        Directory.CreateDirectory(Dossier)
        ' Stores this option as the string "False" before each start, so each test begins from the
        ' same stored value whatever an earlier test left.
        SaveSetting(Appli, "Option", "OCIA", "False")
        ' A stored count of "0" starts the program with no recent files, unless a test writes its
        ' own entries before StartMain.
        SaveSetting(Appli, "Récents", "Liste", "0")
        ' Main builds the recent list on the one it finds in memory, empty at a real start.
        FichiersRécents = New Collection
    End Sub

    ''' <summary>Shows the tab page of the project wizard that holds a button, as a user clicks it first.</summary>
    Private Shared Sub Onglet(d As Form, texte As String)
        ' TabControl1 is looked up by control name.
        Dim t = Ui.Find(Of TabControl)(d, "TabControl1")
        ' First throws when no page has that caption, so the test fails instead of clicking a
        ' button on a page the user could not see.
        t.SelectedTab = t.TabPages.Cast(Of TabPage)().First(Function(p) p.Text = texte)
    End Sub

    ''' <summary>Text of a value and of all its fields, nested ones included.</summary>
    Private Shared Function Empreinte(o As Object) As String
        ' An unset value becomes the text "Nothing", so it matches only another unset value.
        If o Is Nothing Then Return "Nothing"
        ' Colours compare by ARGB value, so Color.Red and Color.FromArgb(255, 0, 0) give the same
        ' text.
        If TypeOf o Is Color Then Return Hex(CType(o, Color).ToArgb)
        ' A font counts only by name, size in points and style, for example "Arial 14 Italic".
        If TypeOf o Is Font Then Return CType(o, Font).Name & " " & CType(o, Font).SizeInPoints & " " & CType(o, Font).Style.ToString
        ' Single is tested before the general numeric case so it is not widened to Double. There
        ' 0.1F would print as 0.10000000149, while here it prints as 0.1. Invariant culture keeps
        ' the point as the decimal sign.
        If TypeOf o Is Single Then Return CSng(o).ToString("G6", CultureInfo.InvariantCulture)
        ' Other numbers go through Double with 12 significant digits, so an Integer 10 and a
        ' Double 10.0 both read "10". Boolean is excluded because CDbl(True) is -1 and would lose
        ' its type.
        If o.GetType().IsPrimitive AndAlso Not TypeOf o Is Boolean Then Return CDbl(o).ToString("G12", CultureInfo.InvariantCulture)
        ' Strings and Booleans keep their type name, so a Tag "1" reads "String:1" and is never
        ' confused with the number 1, which reads "1".
        If TypeOf o Is String OrElse o.GetType().IsPrimitive Then Return o.GetType().Name & ":" & o.ToString()
        ' String is handled above because it is itself IEnumerable. Any other collection becomes
        ' its elements in order, so a reordered Géométrie after loading shows up as a difference.
        If TypeOf o Is IEnumerable Then Return "[" & String.Join(";", CType(o, IEnumerable).Cast(Of Object)().Select(AddressOf Empreinte)) & "]"
        ' Any other object becomes its type name and each public or private instance field,
        ' recursively. Elements are therefore compared member by member, references between them
        ' included.
        Return o.GetType().Name & "{" & String.Join(",", o.GetType().GetFields(BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance).
            Select(Function(c) c.Name & "=" & Empreinte(c.GetValue(o)))) & "}"
    End Function

    ''' <summary>The drawing, the settings kept in the file and the windows of the project.</summary>
    Private Shared Function Projet(f As FeuilleMère) As List(Of String)
        ' The first four entries are the workspace, the numeric settings, the colours and the line
        ' styles. Then comes one entry per element and one per window, which gives the count
        ' checked by the round-trip test.
        Dim l As New List(Of String) From {
            Empreinte(Espace), Empreinte({NuméroPlanche, Unité, TailleDesPoints, TailleDesFlèches, Marge, FormatCote, OrientationCote}),
            Empreinte({CouleurRéférentiels, CouleurLigneRappel, CouleurPoints, CouleurDroites, CouleurCourbeBézier, CouleurParDéfaut,
                CouleurContourCarreau, CouleurIsoCarreau, CouleurCourbeLT, CouleurTangente, CouleurIsoSurfaceLT, CouleurContourLT,
                CouleurCercle, CouleurPlan, CouleurEffacé}),
            Empreinte({Police, StylePointillé, StyleMixte, EpaisseurTraitFort, EpaisseurTraitMoyen, EpaisseurTraitFin})}
        For Each o In Géométrie
            l.Add(Empreinte(o))
        Next
        ' Windows are taken in MdiChildren order. Any window that is not a QuatreVues is cast to
        ' Planche, and that cast throws for any other type.
        For Each w In f.MdiChildren
            If TypeOf w Is QuatreVues Then
                Dim q = CType(w, QuatreVues)
                ' For the 3D window, only the matrix and depth of its four views are recorded.
                l.Add(Empreinte({q.VueF.Matrice, q.VueF.Profondeur, q.VueG.Matrice, q.VueG.Profondeur, q.VueD.Matrice, q.VueD.Profondeur, q.VueP.Matrice, q.VueP.Profondeur}))
            Else
                Dim d = CType(w, Planche).Dessin1
                ' For a sheet, the record holds the caption, Tag, view, scale, paper size,
                ' centring, origin, title and border flag.
                l.Add(Empreinte({w.Text, w.Tag, d.Matrice, d.Profondeur, d.EchDessin, d.LargeurPapier, d.HauteurPapier, d.CentrageH, d.CentrageV, d.H0, d.V0, d.Titre, d.VoirBordure}))
            End If
        Next
        Return l
    End Function

    ''' <summary>One element of every kind the file holds.</summary>
    Private Shared Sub Dessiner()
        ' P is shorthand for building model coordinates.
        Dim P = Function(x As Double, y As Double, z As Double) New Coordonnées(x, y, z)
        Dim Pt As New Point3D(10, 20, 30)
        Pt.Style = StylePointillé
        Géométrie.Add(Pt)
        Dim Drt As New Droite(0, 1)
        ' Colour, style and visibility differ from a fresh line, so the round trip shows whether
        ' the file keeps them.
        Drt.Pt0 = P(0, 0, 0) : Drt.Pt1 = P(50, 10, 5) : Drt.Couleur = Color.Red : Drt.Style = StyleMixte : Drt.Visible = True
        Géométrie.Add(Drt)
        Géométrie.Add(New Cercle(New Point3D(0, 0, 0), New Point3D(40, 0, 0), New Point3D(20, 20, 0)))
        Dim Bz As New Bézier(New Collection From {P(0, 0, 0), P(20, 40, 0), P(60, 40, 10), P(80, 0, 10)})
        Bz.Visible = True
        Géométrie.Add(Bz)
        Dim Clt As New CourbeLT(New Collection From {P(0, 0, 50), P(30, 20, 50), P(60, 0, 60)})
        Géométrie.Add(Clt)
        Dim Car As New SurfaceBézier(New Collection From {New Collection From {P(0, 0, 0), P(10, 10, 0), P(20, 0, 0)},
                                                          New Collection From {P(0, 0, 30), P(10, 10, 30), P(20, 0, 30)}})
        Car.Valider()
        Géométrie.Add(Car)
        ' Srf is built on Drt and Clt, which are already in Géométrie. The file must therefore
        ' keep links between elements, and the field-by-field fingerprint after loading checks
        ' them.
        Dim Srf As New Surface(New Collection From {Drt, Clt})
        Srf.Valider()
        Géométrie.Add(Srf)
        Géométrie.Add(New Plan(P(0, 0, 0), P(1, 0, 0), P(0, 1, 1)))
        Dim Cte As New Cote
        ' Valeur 50 is the distance from PointA (0,0,0) to PointB (50,0,0).
        Cte.Type = 1 : Cte.PointA = New Point3D(0, 0, 0) : Cte.PointB = New Point3D(50, 0, 0) : Cte.PointCote = New Point3D(25, 10, 0)
        ' DroiteA links the dimension to Drt, another element the file has to re-link on loading.
        Cte.DroiteA = Drt : Cte.Text = "" : Cte.Valeur = 50 : Cte.Format = "0.##" : Cte.Couleur = Color.Green : Cte.Visible = True : Cte.Tag = "1"
        Cte.TailleDesFlèches = 5 : Cte.Police = New Font("Arial", 9)
        Géométrie.Add(Cte)
        ' The comma and the "°" in the text check that the saved form keeps such characters.
        Géométrie.Add(New Texte(P(5, 5, 0), "Pièce, n° 1", Color.Blue, True, "1", New Font("Arial", 10, FontStyle.Bold), 2))
        Géométrie.Add(New Zone(New Collection From {New Point3D(0, 0, 0), New Point3D(10, 0, 0), New Point3D(10, 10, 0)}, Color.FromArgb(128, 0, 128), True, 100, "2"))
        ' The standard symbols are defined only when none exist yet, because another test may
        ' already have filled Symboles. Symboles is a 1-based Collection, so Symboles(1) is its
        ' first symbol.
        If Symboles.Count = 0 Then DéfinitionSymbolesStandards()
        Dim Smb As New Symbole(Symboles(1))
        Smb.Position = New Vecteur(30, 40, 0) : Smb.Tag = "2"
        Géométrie.Add(Smb)
    End Sub

    <Fact>
    Public Sub EnregistrerPuisOuvrirRendLeDessinSesReglagesEtSesFenetres()
        Dim chemin = Path.Combine(Dossier, "essai.cao")
        Dim avant As List(Of String) = Nothing, après As List(Of String) = Nothing
        ' Each modal handler is queued before the action that opens its dialog, in the order the
        ' dialogs appear.
        Ui.StartMain(Sub(f)
                         Ui.OnNextModal(Sub(d)
                                            Appeler(d, "OnActivated", EventArgs.Empty) ' as a window manager would when it gets the focus (Xvfb has none)
                                            Onglet(d, "Dessin")
                                            Ui.ClickButton(d, "Nouveau dessin")
                                        End Sub)
                         ' Nouveau opens the wizard answered above, whose "Nouveau dessin" makes
                         ' the first of the three windows counted at the end.
                         Ui.ClickMenu(f, "Fichier", "Nouveau")
                         Ui.ClickMenu(f, "Fenêtres", "Nouveau dessin 2D")
                         Ui.ClickMenu(f, "Fenêtres", "Espace 3D")
                         Dessiner()
                         ' Each setting is given a value different from the default, so a file
                         ' that failed to store one would not restore it.
                         Espace = New StructureEspace(-10, 300, -20, 200, -30, 100)
                         Unité = 10 : CouleurDroites = Color.Orange : CouleurParDéfaut = Color.Navy
                         Police = New Font("Arial", 14, FontStyle.Italic) : StylePointillé = {3, 2} : EpaisseurTraitFin = 0.5
                         Ui.OnNextModal(Sub(d) ChoisirFichier(d, chemin))
                         Ui.ClickMenu(f, "Fichier", "Enregistrer")
                         ' The fingerprint is taken after saving, from the state in memory.
                         avant = Projet(f)
                         Assert.StartsWith("essai", f.Text)

                         ' Every restored setting is overwritten with another value, so only
                         ' loading the file can make the fingerprints equal again.
                         Géométrie = New Collection : Espace = New StructureEspace(0, 1, 0, 1, 0, 1) : Unité = 1 : NuméroPlanche = 0
                         CouleurDroites = Color.Black : Police = New Font("Arial", 8) : StylePointillé = {1, 1} : EpaisseurTraitFin = 1
                         ' Ouvrir first asks whether to save the current project. No discards it,
                         ' and then the file dialog opens.
                         Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "No"))
                         Ui.OnNextModal(Sub(d) ChoisirFichier(d, chemin))
                         Ui.ClickMenu(f, "Fichier", "Ouvrir")
                         après = Projet(f)
                         ' Colours are compared by value; a symbol without a colour of its own draws its shapes in theirs.
                         Assert.True(CType(Géométrie(12), Symbole).Couleur.IsEmpty)
                         Assert.StartsWith("essai", f.Text)
                         Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "No"))
                     End Sub)
        ' 3 windows (wizard sheet, 2D sheet, 3D window), 4 setting entries and 12 elements, which
        ' makes 19.
        Assert.Equal(3 + 4 + 12, avant.Count)
        ' The lists are compared entry by entry, so a failure points at the setting, element or
        ' window that did not survive.
        Assert.Equal(avant, après)
    End Sub

    ' With a window open, Quitter asks to save the project: Cancel stays, Yes saves and quits.
    <Fact>
    Public Sub QuitterAnnuleResteOuvertOuiEnregistreLeProjet()
        Dim chemin = Path.Combine(Dossier, "quitter.cao")
        Ui.StartMain(Sub(f)
                         Ui.ClickMenu(f, "Fenêtres", "Nouveau dessin 2D")
                         Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "Cancel"))
                         Ui.ClickMenu(f, "Fichier", "Quitter")
                         ' Cancel to the save question leaves the main window shown.
                         Assert.True(f.Visible)
                         ' With the project named "quitter" in Dossier, Yes saves to Dossier,
                         ' separator, "quitter.cao", the path checked after the run, without a
                         ' file dialog.
                         f.Racine = "quitter" : f.DernierChemin = Dossier & Path.DirectorySeparatorChar
                         Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "Yes"))
                         Ui.ClickMenu(f, "Fichier", "Quitter")
                         Assert.False(f.Visible)
                     End Sub)
        Assert.True(File.Exists(chemin))
    End Sub

    ' Nouveau on a project never named: Yes to saving it, then its save dialog cancelled, keeps the project.
    <Fact>
    Public Sub NouveauPuisEnregistrementAnnuleGardeLeProjet()
        Ui.StartMain(Sub(f)
                         Ui.ClickMenu(f, "Fenêtres", "Nouveau dessin 2D")
                         Géométrie = New Collection From {New Point3D(1, 2, 3)}
                         ' The never-named project makes Yes open a save dialog, which the second
                         ' handler cancels.
                         Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "Yes"))
                         Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "Cancel"))
                         Ui.ClickMenu(f, "Fichier", "Nouveau")
                         ' Cancelling the save stops Nouveau, so the single point and the single
                         ' sheet remain.
                         Assert.Equal(1, Géométrie.Count)
                         Assert.Single(f.MdiChildren)
                         Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "No"))
                     End Sub)
    End Sub

    <Fact>
    Public Sub RecentsLePlusRecentEnTeteLesAbsentsCachesEtLaListeEffacee()
        Dim a = Path.Combine(Dossier, "a.cao"), b = Path.Combine(Dossier, "b.cao"), c = Path.Combine(Dossier, "c.cao")
        ' a and b exist at start. c does not until it is saved.
        File.WriteAllText(a, "") : File.WriteAllText(b, "")
        ' The stored list holds a count, then Fichier1 to FichierN.
        SaveSetting(Appli, "Récents", "Liste", "2") : SaveSetting(Appli, "Récents", "Fichier1", a) : SaveSetting(Appli, "Récents", "Fichier2", b)
        Ui.StartMain(Sub(f)
                         ' b is deleted after the program has read the list, so it is listed but
                         ' absent.
                         File.Delete(b)
                         Ui.OnNextModal(Sub(d) ChoisirFichier(d, c))
                         Ui.ClickMenu(f, "Fichier", "Enregistrer")
                         ' Raising the menu's Select refreshes its recent items.
                         f.MnuFichier.PerformSelect()
                         Dim r = f.MnuFichierRécents.MenuItems
                         ' Entries show the bare name. Saving c puts it at the head, ahead of a.
                         Assert.Equal({"c", "a"}, {r(0).Text, r(1).Text})
                         ' The third item is hidden because b no longer exists, and the fourth
                         ' because no fourth file was listed.
                         Assert.Equal({True, True, False, False}, {r(0).Visible, r(1).Visible, r(2).Visible, r(3).Visible})
                         Assert.Equal(c, GetSetting(Appli, "Récents", "Fichier1"))
                         ' With a window of the project open, its own entry cannot be opened again.
                         Ui.ClickMenu(f, "Fenêtres", "Nouveau dessin 2D")
                         f.MnuFichier.PerformSelect()
                         ' c is now the open project, so only its own entry is disabled.
                         Assert.Equal({False, True}, {r(0).Enabled, r(1).Enabled})
                         Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "No"))
                         ' After No to the save question, MenuItem1's click empties the list.
                         ' Récents is then disabled, and the stored count becomes "0".
                         f.MenuItem1.PerformClick()
                         f.MnuFichier.PerformSelect()
                         Assert.False(f.MnuFichierRécents.Enabled)
                     End Sub)
        Assert.Equal("0", GetSetting(Appli, "Récents", "Liste"))
    End Sub

    ' With a sheet open, the menu bar the main window draws (its ActiveMenu) is Mono's merged copy of the menus.
    <Fact>
    Public Sub RecentsDuMenuFusionneAffichesEtOuvrantLeFichierNomme()
        Dim c = Path.Combine(Dossier, "c.cao"), d = Path.Combine(Dossier, "d.cao")
        Dim vus As Object() = Nothing, titre = ""
        Ui.StartMain(Sub(f)
                         Ui.ClickMenu(f, "Fenêtres", "Nouveau dessin 2D")
                         ' ActiveMenu is not public on Form, so it is read by reflection.
                         ' GetProperty returns Nothing if the property is missing, and the call
                         ' then throws.
                         Dim barre = CType(GetType(Form).GetProperty("ActiveMenu", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), Menu)
                         ' The merged Fichier is a different object from f.MnuFichier, so its own
                         ' Select must be raised.
                         Dim fichier = barre.MenuItems.Cast(Of MenuItem)().First(Function(m) m.Text = "Fichier")
                         ' c is saved first and d second, which makes d the newest entry and the
                         ' open project.
                         For Each nom In {c, d}
                             Ui.OnNextModal(Sub(x) ChoisirFichier(x, nom))
                             Ui.ClickMenu(f, "Fichier", "Enregistrer")
                         Next
                         fichier.PerformSelect()
                         Dim r = fichier.MenuItems.Cast(Of MenuItem)().First(Function(m) m.Text = "Récents").MenuItems
                         ' The values are captured here and checked after StartMain has returned.
                         vus = {r(0).Text, r(1).Text, r(0).Enabled, r(1).Visible, r(2).Visible}
                         Ui.OnNextModal(Sub(x) Ui.ClickButton(x, "No"))
                         ' r(1) is c. No declines saving d's project, then c opens and the title
                         ' follows it.
                         r(1).PerformClick()
                         titre = f.Text
                         Ui.OnNextModal(Sub(x) Ui.ClickButton(x, "No"))
                     End Sub)
        ' With only two files, the third item is hidden, and d's entry is disabled because it is
        ' open.
        Assert.Equal({"d", "c", False, True, False}, vus)
        Assert.StartsWith("c", titre)
    End Sub

    <Fact>
    Public Sub UnFichierQuiNestPasUnDessinEstSignaleEtRienNeChange()
        Dim autre = Path.Combine(Dossier, "notes.cao")
        ' A plain text file with the program's .cao extension.
        File.WriteAllText(autre, "Liste de courses" & vbCrLf)
        Dim message As String = Nothing
        ' The same handler serves both the menu open and the open at start: it keeps the message,
        ' then clicks OK.
        Dim signalé As Action(Of Form) = Sub(d)
                                             message = TexteDuMessage(d)
                                             Ui.ClickButton(d, "OK")
                                         End Sub
        Ui.StartMain(Sub(f)
                         ' One point that must survive the refused file.
                         Géométrie = New Collection From {New Point3D(1, 2, 3)}
                         Ui.OnNextModal(Sub(d) ChoisirFichier(d, autre))
                         Ui.OnNextModal(signalé)
                         Ui.ClickMenu(f, "Fichier", "Ouvrir")
                         Assert.Equal(1, Géométrie.Count)
                         ' The title stays empty, and the refused file does not enter the recent
                         ' list.
                         Assert.Equal("", f.Text)
                         Assert.DoesNotContain(autre, FichiersRécents.Cast(Of String)())
                     End Sub)
        Assert.Contains("n' est pas compatible", message)

        message = Nothing
        ' The same file named on the command line also leaves an unnamed project, whose Racine is
        ' "Nouveau".
        OuvertAuDépart(autre, Sub(f) Assert.Equal({"", "Nouveau"}, {f.Text, f.Racine}), signalé)
        Assert.Contains("n' est pas compatible", message)
    End Sub

    ''' <summary>
    ''' Starts the program on a copy of a file, as its command line names it: here the runner's own
    ''' arguments, made a file of the test's folder, which becomes the current one.
    ''' </summary>
    Private Sub OuvertAuDépart(fichier As String, test As Action(Of FeuilleMère), Optional message As Action(Of Form) = Nothing)
        ' Command() returns the process's own command line, the same one the program reads at
        ' start, so copying the file to that name makes the program open it.
        Dim auDépart = Path.Combine(Dossier, Command())
        ' The arguments may contain folder parts, which must exist before the copy.
        Directory.CreateDirectory(Path.GetDirectoryName(auDépart))
        File.Copy(fichier, auDépart)
        Dim ici = Environment.CurrentDirectory
        ' A relative name then resolves inside Dossier. Finally restores the previous folder even
        ' when StartMain throws.
        Environment.CurrentDirectory = Dossier
        Try
            ' The handler is queued before the start because the message appears while the program
            ' opens the file.
            If message IsNot Nothing Then Ui.OnNextModal(message)
            Ui.StartMain(test)
        Finally
            Environment.CurrentDirectory = ici
            ' File.Copy throws when the target exists, so the copy is removed for the next call.
            File.Delete(auDépart)
        End Try
    End Sub

    ' Under Mono the window manager maximizes the main window only after a project opened at start
    ' has laid out its windows: they follow that change of size, and keep their zoom at the next.
    <Fact>
    Public Sub LesFenetresDuProjetOuvertAuDepartSuiventLaTailleDeLaFenetrePrincipale()
        Dim chemin = Path.Combine(Dossier, "départ.cao")
        ' The first run builds and saves a project with one sheet and the 3D window. The second
        ' run reopens it at start.
        Ui.StartMain(Sub(f)
                         Ui.ClickMenu(f, "Fenêtres", "Nouveau dessin 2D")
                         Ui.ClickMenu(f, "Fenêtres", "Espace 3D")
                         Ui.OnNextModal(Sub(d) ChoisirFichier(d, chemin))
                         Ui.ClickMenu(f, "Fichier", "Enregistrer")
                         Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "No"))
                     End Sub)
        OuvertAuDépart(chemin, Sub(f)
                                   Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "No"))
                                   ' Single also checks that the project reopened with exactly one
                                   ' sheet.
                                   Dim p = f.MdiChildren.OfType(Of Planche)().Single(), avant = p.Dessin1.Width
                                   f.Size += New Size(300, 200)
                                   ' The front and left views sit side by side across the 3D
                                   ' window. Their widths must add up to its client width within
                                   ' one pixel of rounding.
                                   Assert.InRange(Vues4.VueF.Width + Vues4.VueG.Width, Vues4.ClientSize.Width - 1, Vues4.ClientSize.Width + 1)
                                   Assert.True(p.Dessin1.Width > avant)
                                   ' A zoom set after the growth must stay at 4 when the window
                                   ' shrinks back.
                                   p.Dessin1.Zoom = 4
                                   f.Size -= New Size(300, 200)
                                   Assert.Equal(4.0, p.Dessin1.Zoom)
                               End Sub)
    End Sub

    <Fact>
    Public Sub LeBoutonModele3DDuNouveauProjetOuvreLaFenetre3DAvecLEspaceChoisi()
        Dim fenêtres As String() = Nothing
        Ui.StartMain(Sub(f)
                         Ui.OnNextModal(Sub(d)
                                            Appeler(d, "OnActivated", EventArgs.Empty)
                                            Onglet(d, "Unité")
                                            ' Centimètre on the Unité tab makes Unité 10, checked
                                            ' at the end.
                                            Ui.ClickButton(d, "Centimètre")
                                            Onglet(d, "Projet 3D")
                                            Ui.ClickButton(d, "Modèle 3D")
                                        End Sub)
                         Ui.ClickMenu(f, "Fichier", "Nouveau")
                         ' Only the 3D window may be open after Modèle 3D.
                         fenêtres = f.MdiChildren.Select(Function(w) w.GetType().Name).ToArray()
                         Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "No"))
                     End Sub)
        Assert.Equal({"QuatreVues"}, fenêtres)
        Assert.Equal(10, Unité)
    End Sub
End Class
