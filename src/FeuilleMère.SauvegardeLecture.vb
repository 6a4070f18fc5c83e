' Saves and reloads a whole drawing as a sequential text file, using the Visual Basic Write and
' Input file calls. Sauvegarde writes a header tag, the workspace bounds and display settings,
' sixteen colours as ARGB integers, the font, dimension and line styles, then each geometry object
' tagged with its runtime type name, then the open MDI child windows. Lecture reads the same
' fields in the same order, uses each tag to pick the matching reader, and rebuilds Géométrie and
' the child windows. Both update the recent-file list, Racine, DernierChemin and the form title,
' so the two field sequences must always be changed together.
Partial Public Class FeuilleMère
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Holds the folder part of the last saved or opened path, trailing separator included, as cut
    ''' at the end of Sauvegarde and near the start of Lecture.
    ''' </summary>
    Public DernierChemin As String 'pour ouvrir et sauvegarder
    ''' <summary>
    ''' Both subs take a parameter with this same name, which hides this field inside them.
    ''' </summary>
    Public Fichier As String  'fichier data

#Region " Sauvegarde d' un fichier "
    ''' <summary>
    ''' Writes every setting and object to Fichier, then takes the file's base name as the form
    ''' title.
    ''' </summary>
    Private Sub Sauvegarde(ByVal Fichier As String)
        Dim Fich As Integer
        Dim F As Form
        Dim o As Object
        Dim Chaf, Fournie As String
        Dim Nbr, i As Integer

        ' FreeFile returns a file number not in use, and every later Write and FileClose in this
        ' sub goes through it.
        Fich = FreeFile()
        F = New Form

        RécentsUpdate(Fichier)
        ' Output mode creates the file or empties an existing one, so a save always replaces the
        ' whole content.
        FileOpen(Fich, Fichier, OpenMode.Output)

        'EN TETE
        Write(Fich, "MiCôSystème 1.5")

        ' Every Write from here on must match an Input in Lecture, in the same place and order,
        ' because the file holds no field names.
        Write(Fich, Espace.Xmini)
        Write(Fich, Espace.Xmaxi)
        Write(Fich, Espace.Ymini)
        Write(Fich, Espace.Ymaxi)
        Write(Fich, Espace.Zmini)
        Write(Fich, Espace.Zmaxi)
        Write(Fich, NuméroPlanche)
        Write(Fich, Unité)
        Write(Fich, TailleDesPoints)
        Write(Fich, TailleDesFlèches)
        Write(Fich, Marge)

        'couleurs
        Write(Fich, CouleurRéférentiels.ToArgb)
        Write(Fich, CouleurLigneRappel.ToArgb)
        Write(Fich, CouleurPoints.ToArgb)
        Write(Fich, CouleurDroites.ToArgb)
        Write(Fich, CouleurPapier.ToArgb)
        Write(Fich, CouleurCourbeBézier.ToArgb)
        Write(Fich, CouleurParDéfaut.ToArgb)
        Write(Fich, CouleurContourCarreau.ToArgb)
        Write(Fich, CouleurIsoCarreau.ToArgb)
        Write(Fich, CouleurCourbeLT.ToArgb)
        Write(Fich, CouleurTangente.ToArgb)
        Write(Fich, CouleurIsoSurfaceLT.ToArgb)
        Write(Fich, CouleurContourLT.ToArgb)
        Write(Fich, CouleurCercle.ToArgb)
        Write(Fich, CouleurPlan.ToArgb)
        Write(Fich, CouleurEffacé.ToArgb)

        ' EcrirePolice and EcrireStyle must write exactly what LirePolice and LireStyle read back.
        EcrirePolice(Fich, Police)

        Write(Fich, FormatCote)
        Write(Fich, OrientationCote)

        EcrireStyle(Fich, StylePointillé)
        EcrireStyle(Fich, StyleMixte)

        'epaisseurs des traits
        Write(Fich, EpaisseurTraitFort)
        Write(Fich, EpaisseurTraitMoyen)
        Write(Fich, EpaisseurTraitFin)

        ' The count comes first so the reader knows how many tagged objects follow.
        Write(Fich, Géométrie.Count)
        For Each o In Géométrie
            ' The full type name is written as a tag before the object's data. A type missing from
            ' the cases below gets only its tag, and Lecture recognises no tag it cannot read, so
            ' such an object is not recreated.
            Write(Fich, o.GetType.ToString)
            Select Case o.GetType.ToString
                Case "Vallevo.ModuleGéométrie+Point3D"
                    EcrirePoint(Fich, o)
                Case "Vallevo.ModuleGéométrie+Droite"
                    EcrireDroite(Fich, o)
                Case "Vallevo.ModuleGéométrie+Cercle"
                    EcrireCercle(Fich, o)
                Case "Vallevo.ModuleGéométrie+Bézier"
                    EcrireBézier(Fich, o)
                Case "Vallevo.ModuleGéométrie+CourbeLT"
                    EcrireCourbeLT(Fich, o)
                Case "Vallevo.ModuleGéométrie+SurfaceBézier"
                    EcrireCarreau(Fich, o)
                Case "Vallevo.ModuleGéométrie+Surface"
                    EcrireSurface(Fich, o)
                Case "Vallevo.ModuleGéométrie+Plan"
                    EcrirePlan(Fich, o)
                Case "Vallevo.ModuleGéométrie+Cote"
                    EcrireCote(Fich, o)
                Case "Vallevo.ModuleGéométrie+Texte"
                    EcrireTexte(Fich, o)
                Case "Vallevo.ModuleGéométrie+Zone"
                    EcrireZone(Fich, o)
                Case "Vallevo.ModuleGéométrie+Symbole"
                    EcrireSymbole(Fich, o)
            End Select
        Next o

        ' UBound, not the count, is stored. With three child windows 2 is written and Lecture
        ' loops 0 To 2. With none, UBound of the empty array is -1, so neither loop runs.
        Write(Fich, UBound(Me.MdiChildren))
        For i = 0 To UBound(Me.MdiChildren)
            F = Me.MdiChildren(i)
            Write(Fich, F.GetType.ToString)
            ' Only these two window types write data after their type name. Any other child leaves
            ' just its name, which Lecture reads and then passes over.
            If F.GetType.ToString = "Vallevo.QuatreVues" Then
                Call EcrireQuatreVues3D(Fich, F)
            Else : If F.GetType.ToString = "Vallevo.Planche" Then Call EcrirePlanche(Fich, F)
            End If
        Next i

        ' The file is closed before Dir looks it up by name.
        FileClose(Fich)

        'on garde la racine du fichier pour le nom de la feuille
        On Error Resume Next
        ' Dir returns only the file name, or an empty string when nothing matches.
        Racine = Dir(Fichier)
        On Error GoTo 0
        ' With no name found, the jump to 999 leaves the title and DernierChemin unchanged.
        If Racine = "" Then GoTo 999
        ' Drops the extension. For plan.mic, InStr gives 5, and Left with 4 gives plan.
        Racine = Microsoft.VisualBasic.Left(Racine, InStr(Racine, ".") - 1)
        ' Gives the length of the folder part of the path. For C:\Dessins\plan.mic the file
        ' name plan.mic has 8 characters, so 11 characters give C:\Dessins\.
        Chaf = Len(Fichier) - Len(System.IO.Path.GetFileName(Fichier))
        If Chaf > 0 Then DernierChemin = Microsoft.VisualBasic.Left(Fichier, Chaf)
        ' The window title shows the base name only.
        Me.Text = Racine
999:  End Sub
#End Region

#Region " Ouverture d´un fichier "
    ' Restores a drawing saved by Sauvegarde (header 1.0 or 1.5), passes the older micoplan3.1
    ' format to LireMiCôPlan3, and rejects anything else.
    Private Sub Lecture(ByVal Fichier As String)
        Dim Psy, Nbr, i As Integer
        Dim Fich As Integer
        Dim Format, Chaf As String
        Dim Fournie As String
        Dim Chafr As Integer
        Dim F, f1 As Form
        Dim Dvp As Boolean
        ' These values are copied before Dir and the title update overwrite them, so a rejected
        ' file can put them back.
        Dim Avant() As String = {Racine, DernierChemin, Me.Text}

        Fich = FreeFile()

        'on garde la racine du fichier pour le nom de la feuille
        On Error Resume Next
        Racine = Dir(Fichier)
        On Error GoTo 0
        If Racine = "" Then Exit Sub
        ' Unlike Sauvegarde, a name without a dot is kept whole instead of being cut.
        If InStr(Racine, ".") > 0 Then Racine = Microsoft.VisualBasic.Left(Racine, InStr(Racine, ".") - 1)
        Chafr = Len(Fichier) - Len(System.IO.Path.GetFileName(Fichier))
        If Chafr > 0 Then DernierChemin = Microsoft.VisualBasic.Left(Fichier, Chafr)
        Me.Text = Racine

        ' FileOpen errors here are raised directly to the caller, since no handler is active yet.
        FileOpen(Fich, Fichier, OpenMode.Input)
        ' From here on, any error goes to Fermer, which closes the file before raising the error
        ' again.
        On Error GoTo Fermer

        Input(Fich, Format)

        ' Both versions share one layout, so a single reading path handles them.
        If Format = "MiCôSystème 1.0" Or Format = "MiCôSystème 1.5" Then
            RécentsUpdate(Fichier)
            Input(Fich, Espace.Xmini)
            Input(Fich, Espace.Xmaxi)
            Input(Fich, Espace.Ymini)
            Input(Fich, Espace.Ymaxi)
            Input(Fich, Espace.Zmini)
            Input(Fich, Espace.Zmaxi)
            Input(Fich, NuméroPlanche)
            Input(Fich, Unité)
            Input(Fich, TailleDesPoints)
            Input(Fich, TailleDesFlèches)
            Input(Fich, Marge)

            'couleurs
            Input(Fich, Psy) : CouleurRéférentiels = Color.FromArgb(Psy)
            Input(Fich, Psy) : CouleurLigneRappel = Color.FromArgb(Psy)
            Input(Fich, Psy) : CouleurPoints = Color.FromArgb(Psy)
            Input(Fich, Psy) : CouleurDroites = Color.FromArgb(Psy)
            Input(Fich, Psy) : CouleurPapier = Color.FromArgb(Psy)
            Input(Fich, Psy) : CouleurCourbeBézier = Color.FromArgb(Psy)
            Input(Fich, Psy) : CouleurParDéfaut = Color.FromArgb(Psy)

            'on met à jour les couleurs de défaut enregistrées avant  la version 1.5
            If CouleurParDéfaut.Equals(Color.FromArgb(0, 125, 0)) Then CouleurParDéfaut = Color.Black

            Input(Fich, Psy) : CouleurContourCarreau = Color.FromArgb(Psy)
            Input(Fich, Psy) : CouleurIsoCarreau = Color.FromArgb(Psy)
            Input(Fich, Psy) : CouleurCourbeLT = Color.FromArgb(Psy)
            Input(Fich, Psy) : CouleurTangente = Color.FromArgb(Psy)
            Input(Fich, Psy) : CouleurIsoSurfaceLT = Color.FromArgb(Psy)
            Input(Fich, Psy) : CouleurContourLT = Color.FromArgb(Psy)
            Input(Fich, Psy) : CouleurCercle = Color.FromArgb(Psy)
            Input(Fich, Psy) : CouleurPlan = Color.FromArgb(Psy)
            Input(Fich, Psy) : CouleurEffacé = Color.FromArgb(Psy)

            Police = LirePolice(Fich)

            Input(Fich, FormatCote)
            Input(Fich, OrientationCote)

            LireStyle(Fich, StylePointillé)
            LireStyle(Fich, StyleMixte)

            Input(Fich, EpaisseurTraitFort)
            Input(Fich, EpaisseurTraitMoyen)
            Input(Fich, EpaisseurTraitFin)

            'on lit le nombre d' objets pour savoir quand s' arrêter
            Input(Fich, Nbr)

            ' Replaces the previous drawing entirely. Objects are added in file order, which is
            ' the For Each order they were saved in.
            Géométrie = New Collection

            For i = 1 To Nbr
                ' lecture du type de l'objet sous forme de string
                Input(Fich, Format)
                Select Case Format
                    Case "Vallevo.ModuleGéométrie+Point3D"
                        Géométrie.Add(LirePoint(Fich))
                    Case "Vallevo.ModuleGéométrie+Droite"
                        Géométrie.Add(LireDroite(Fich))
                    Case "Vallevo.ModuleGéométrie+Cercle"
                        Géométrie.Add(LireCercle(Fich))
                    Case "Vallevo.ModuleGéométrie+Bézier"
                        Géométrie.Add(LireBézier(Fich))
                    Case "Vallevo.ModuleGéométrie+CourbeLT"
                        Géométrie.Add(LireCourbeLT(Fich))
                    Case "Vallevo.ModuleGéométrie+SurfaceBézier"
                        Géométrie.Add(LireCarreau(Fich))
                    Case "Vallevo.ModuleGéométrie+Surface"
                        Géométrie.Add(LireSurface(Fich))
                    Case "Vallevo.ModuleGéométrie+Plan"
                        Géométrie.Add(LirePlan(Fich))
                    Case "Vallevo.ModuleGéométrie+Cote"
                        Géométrie.Add(LireCote(Fich))
                    Case "Vallevo.ModuleGéométrie+Texte"
                        Géométrie.Add(LireTexte(Fich))
                    Case "Vallevo.ModuleGéométrie+Zone"
                        Géométrie.Add(LireZone(Fich))
                    Case "Vallevo.ModuleGéométrie+Symbole"
                        Géométrie.Add(LireSymbole(Fich))
                End Select
            Next i

            ' on réinitialise la collection de traçabilité
            Traçabilité = New Collection
            ' Called only after Traçabilité is emptied and all objects are loaded.
            PetitPoucet()

            ' The old child windows are closed before the saved ones are recreated, so windows
            ' from the two drawings do not mix.
            If Not (Me.ActiveMdiChild Is Nothing) Then
                For Each F In Me.MdiChildren
                    F.Dispose()
                    F.Close()
                Next F
            End If

            'on lit le nombre de fenêtres enfants à relire
            Input(Fich, Nbr)

            ' Starts at 0 because Nbr is the UBound written by Sauvegarde.
            For i = 0 To Nbr

                'lecture du type de fenêtre à ouvrir
                Input(Fich, Format)

                ' Each window is attached to this form as an MDI child before it is shown.
                If Format = "Vallevo.QuatreVues" Then
                    Vues4 = LireQuatreVues3D(Fich)
                    Vues4.MdiParent = Me : Vues4.Show()

                Else : If Format = "Vallevo.Planche" Then
                        FeuilleDessin = LirePlanche(Fich)
                        FeuilleDessin.MdiParent = Me : FeuilleDessin.Show()
                        ' AdaptEcran runs only after the sheet is shown inside the parent.
                        FeuilleDessin.AdaptEcran()
                    End If
                End If

            Next i
        Else
            ' The older format is read from the same open file, right after its header tag.
            If Format = "micoplan3.1" Then
                LireMiCôPlan3(Fich)
            Else
                ' Style 16 shows the critical icon. The message gives the running assembly's
                ' major, minor and build numbers.
                MsgBox(Fichier & Chr(13) & "Ce fichier n' est pas compatible avec MiCôSystème " & _
                    System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Major & "." & _
                    System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Minor & "." & _
                    System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Build, 16, "ERREUR")
                ' Nothing else changes: the open project keeps its name, folder and title.
                Racine = Avant(0) : DernierChemin = Avant(1) : Me.Text = Avant(2)
            End If
        End If

        FileClose(Fich)
        Exit Sub

Fermer:
        ' The exception is taken before FileClose, so the error passed on to the caller is the
        ' original one.
        Dim Erreur As Exception = Err.GetException()
        FileClose(Fich)
        Throw Erreur
    End Sub
#End Region

End Class
