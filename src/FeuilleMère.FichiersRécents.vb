' Handles file work for the main MDI window. It writes and reads the two kinds of child window (a
' four-view 3D window and a drawing sheet) field by field on an open VB file channel. It opens
' projects from a dialog, the recent-files list or the command line, and handles stored options,
' help keywords and the context menu. The dialog and numbered recent-file handlers first offer to
' save the active project, through EnregistrerSous while Racine is "Nouveau" and otherwise
' Sauvegarde to DernierChemin & Racine & ".cao". They then dispose every child window and pass the
' path, stored in Fichier, to Lecture.
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Partial Public Class FeuilleMère
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes to channel FF, which must already be open for output; Write emits delimited values
    ''' that Input reads back one by one, so this order and LireQuatreVues3D's must change together
    ''' or every later field is misread.
    ''' </summary>
    Private Sub EcrireQuatreVues3D(ByVal FF As Integer, ByVal Vues As QuatreVues)
        ' Same order as LireQuatreVues3D: F, G, D, P, each as its matrix then its depth.
        EcrireMatrice(FF, Vues.VueF.Matrice)
        Write(FF, Vues.VueF.Profondeur)
        EcrireMatrice(FF, Vues.VueG.Matrice)
        Write(FF, Vues.VueG.Profondeur)
        EcrireMatrice(FF, Vues.VueD.Matrice)
        Write(FF, Vues.VueD.Profondeur)
        EcrireMatrice(FF, Vues.VueP.Matrice)
        Write(FF, Vues.VueP.Profondeur)
    End Sub
    ''' <summary>
    ''' Creates a new QuatreVues and fills it through the function's own return variable. The
    ''' channel must sit where EcrireQuatreVues3D began writing, since each Input takes the next
    ''' value in sequence.
    ''' </summary>
    Private Function LireQuatreVues3D(ByVal FF As Integer) As QuatreVues
        LireQuatreVues3D = New QuatreVues
        LireMatrice(FF, LireQuatreVues3D.VueF.Matrice)
        Input(FF, LireQuatreVues3D.VueF.Profondeur)
        LireMatrice(FF, LireQuatreVues3D.VueG.Matrice)
        Input(FF, LireQuatreVues3D.VueG.Profondeur)
        LireMatrice(FF, LireQuatreVues3D.VueD.Matrice)
        Input(FF, LireQuatreVues3D.VueD.Profondeur)
        LireMatrice(FF, LireQuatreVues3D.VueP.Matrice)
        Input(FF, LireQuatreVues3D.VueP.Profondeur)
    End Function
    ''' <summary>
    ''' Writes the sheet's matrix and depth like a view, then scale, paper width and height, the two
    ''' centring values, the origin H0/V0, title and border flag, and finally the window's Tag:
    ''' eleven values after the matrix, read back in the same order by LirePlanche.
    ''' </summary>
    Private Sub EcrirePlanche(ByVal FF As Integer, ByVal Planche As Planche)
        EcrireMatrice(FF, Planche.Dessin1.Matrice)
        Write(FF, Planche.Dessin1.Profondeur)
        Write(FF, Planche.Dessin1.EchDessin)
        Write(FF, Planche.Dessin1.LargeurPapier)
        Write(FF, Planche.Dessin1.HauteurPapier)
        Write(FF, Planche.Dessin1.CentrageH)
        Write(FF, Planche.Dessin1.CentrageV)
        Write(FF, Planche.Dessin1.H0)
        Write(FF, Planche.Dessin1.V0)
        Write(FF, Planche.Dessin1.Titre)
        Write(FF, Planche.Dessin1.VoirBordure)
        Write(FF, Planche.Tag)
    End Sub
    ''' <summary>
    ''' Reads a sheet in exactly the order EcrirePlanche wrote it; inserting or moving a field on
    ''' one side shifts every following value on the other.
    ''' </summary>
    Private Function LirePlanche(ByVal FF As Integer) As Planche
        LirePlanche = New Planche
        LireMatrice(FF, LirePlanche.Dessin1.Matrice)
        Input(FF, LirePlanche.Dessin1.Profondeur)
        Input(FF, LirePlanche.Dessin1.EchDessin)
        Input(FF, LirePlanche.Dessin1.LargeurPapier)
        Input(FF, LirePlanche.Dessin1.HauteurPapier)
        Input(FF, LirePlanche.Dessin1.CentrageH)
        Input(FF, LirePlanche.Dessin1.CentrageV)
        Input(FF, LirePlanche.Dessin1.H0)
        Input(FF, LirePlanche.Dessin1.V0)
        Input(FF, LirePlanche.Dessin1.Titre)
        ' The window caption takes the stored title as soon as it is read, so an opened sheet
        ' shows the title it was saved with.
        LirePlanche.Text = LirePlanche.Dessin1.Titre
        Input(FF, LirePlanche.Dessin1.VoirBordure)
        Input(FF, LirePlanche.Tag)
    End Function
    ''' <summary>
    ''' Nothing is read from FF here; the routine only shows a critical-style error box (style 16)
    ''' about the old format.
    ''' </summary>
    Private Sub LireMiCôPlan3(ByVal FF As Integer)
        MsgBox("Ce fichier est enregistré dans un ancien format qui n' est pas lu par cette version.", 16, "ERREUR")
    End Sub
    Private Sub MnuFichierOuvrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuFichierOuvrir.Click
        HelpProvider1.SetHelpKeyword(Me, "Ouvrir")  'Aide contextuelle
        Dim b As MsgBoxResult
        Dim ouvre As New OpenFileDialog
        Dim f As Form
        If Not ActiveMdiChild Is Nothing Then 'Si il y a une fenêtre enfant on l'enregistre avant d'en ouvrir une autre
            ' Yes saves first, No discards the active project, Cancel aborts. For an unnamed
            ' project a Save As that does not succeed also stops the open.
            b = MsgBox("Enregistrer le projet en cours", vbYesNoCancel + vbQuestion, "Ouvrir un projet")
            If b = MsgBoxResult.Yes Then
                If Racine = "Nouveau" Then
                    If Not EnregistrerSous() Then Exit Sub
                Else
                    Sauvegarde(DernierChemin & Racine & ".cao")
                End If
            End If
            ' Tested after the Yes branch, so both Yes and No fall through to closing the
            ' children.
            If b = MsgBoxResult.Cancel Then Exit Sub
            ' Every child window is disposed so the project about to be read starts with no
            ' windows from the previous one; the caption is reset to Appli.
            For Each f In Me.MdiChildren
                f.Dispose()
                f.Close()
            Next
            Me.Text = Appli
        End If
        ' The dialog starts in DernierChemin and only lists .cao files.
        ouvre.InitialDirectory = DernierChemin
        ouvre.FileName = ""
        ouvre.Title = "OUVRIR"
        ouvre.Filter = "Fichiers de dessin (*.cao)|*.cao"
        ' Fichier is set before Lecture so the rest of the form sees the path being opened; a
        ' cancelled dialog changes neither.
        If ouvre.ShowDialog() = DialogResult.OK Then
            Fichier = ouvre.FileName
            Lecture(ouvre.FileName)
        End If
        ouvre.Dispose()
    End Sub
    ''' <summary>
    ''' Rebuilds the recent-files submenu each time the File menu is selected, so it reflects files
    ''' deleted or added since the last look.
    ''' </summary>
    Private Sub MnuFichier_Select(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuFichier.Select 'Création dynamique du menu fichier
        Dim i As Short
        Dim LeFichier As String
        Dim UnMenu As MenuItem
        ' An empty list disables both the submenu and the entry that reopens the last file.
        If FichiersRécents.Count = 0 Then
            MnuFichierRécents.Enabled = False
            MnuFichierDernier.Enabled = False
        Else
            MnuFichierRécents.Enabled = True
            MnuFichierDernier.Enabled = True
            ' Menu items are indexed from 0 and the collection from 1, so item n shows collection
            ' item n+1; with 3 files, items 0 to 2 show files 1 to 3 and items 3 and above are
            ' hidden.
            For Each UnMenu In MnuFichierRécents.MenuItems	' Tous les menus fils du menu Fichiers récents
                If UnMenu.Index < FichiersRécents.Count Then
                    LeFichier = FichiersRécents.Item(UnMenu.Index + 1)
                    ' Dir returns only the file name without its folder, or an empty string when
                    ' the file no longer exists; a missing file's entry is hidden but it stays in
                    ' the collection.
                    LeFichier = Dir(LeFichier)
                    If Len(LeFichier) = 0 Then
                        MnuFichierRécents.MenuItems(UnMenu.Index).Visible = False
                    Else
                        ' Only the part before the first dot is shown: "plan.v2.cao" becomes
                        ' "plan".
                        If InStr(LeFichier, ".") > 0 Then LeFichier = VB.Left(LeFichier, InStr(LeFichier, ".") - 1)
                        UnMenu.Text = LeFichier
                        UnMenu.Enabled = True
                        UnMenu.Visible = True
                    End If
                Else
                    UnMenu.Visible = False
                End If
            Next
            ' With no project open, the most recent file stays available. With one open, entry 0
            ' and the last-file entry are disabled when the caption contains that file's shown
            ' name, so the open project is not read again over itself.
            If ActiveMdiChild Is Nothing Then 'S'il n'y a pas de fenêtre active, le premier fichier de la liste reste disponible
                Séparateur3.Visible = False
                MnuFichierRécents.MenuItems(0).Enabled = True
                MnuFichierDernier.Enabled = True
            Else
                Séparateur3.Visible = True
                ' Both strings must be non-empty because InStr with an empty search string returns
                ' 1, which would disable the entries whatever the caption.
                If Me.Text <> "" And MnuFichierRécents.MenuItems(0).Text <> "" Then
                    If InStr(Me.Text, MnuFichierRécents.MenuItems(0).Text) > 0 Then
                        MnuFichierRécents.MenuItems(0).Enabled = False
                        MnuFichierDernier.Enabled = False
                    End If
                End If
            End If
            HelpProvider1.SetHelpKeyword(Me, "Fichiers") 'Aide contextuelle
        End If
        ' Runs on every selection, whether or not the list is empty.
        RecopierMenu(sender, MnuFichier)
    End Sub
    ''' <summary>
    ''' Opens collection item 1 directly, without the save prompt or the closing of child windows
    ''' that the numbered entries perform; the entry is disabled when the list is empty, so Item(1)
    ''' has something to return.
    ''' </summary>
    Private Sub MnuFichierDernier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuFichierDernier.Click
        Fichier = FichiersRécents.Item(1)
        Lecture(Fichier)
        HelpProvider1.SetHelpKeyword(Me, "Dernier") 'Aide contextuelle
    End Sub
    ''' <summary>
    ''' The eight numbered handlers are identical apart from the collection index: entry n opens
    ''' item n. MnuFichier_Select hides entries past Count, so the index stays in range.
    ''' </summary>
    Private Sub MnuFichierRécent1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuFichierRécent1.Click
        Dim b As MsgBoxResult
        Dim f As Form
        If Not ActiveMdiChild Is Nothing Then 'Si il y a une fenêtre enfant on l'enregistre avant d'en ouvrir une autre
            ' Same Yes/No/Cancel rules as in MnuFichierOuvrir_Click: Cancel or a failed Save As
            ' stops before anything is closed.
            b = MsgBox("Enregistrer le projet en cours", vbYesNoCancel + vbQuestion, "Nouveau projet")
            If b = MsgBoxResult.Yes Then
                If Racine = "Nouveau" Then
                    If Not EnregistrerSous() Then Exit Sub
                Else
                    Sauvegarde(DernierChemin & Racine & ".cao")
                End If
            End If
            If b = MsgBoxResult.Cancel Then Exit Sub
            ' Every child is disposed before the new project is read.
            For Each f In Me.MdiChildren
                f.Dispose()
                f.Close()
            Next
            Me.Text = Appli
        End If
        ' Item 1 is the first (most recent) entry of the 1-based collection.
        Fichier = FichiersRécents.Item(1)
        Lecture(Fichier)
    End Sub
    ''' <summary>
    ''' Same steps as MnuFichierRécent1_Click, opening collection item 2.
    ''' </summary>
    Private Sub MnuFichierRécent2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuFichierRécent2.Click
        Dim b As MsgBoxResult
        Dim f As Form
        If Not ActiveMdiChild Is Nothing Then 'Si il y a une fenêtre enfant on l'enregistre avant d'en ouvrir une autre
            b = MsgBox("Enregistrer le projet en cours", vbYesNoCancel + vbQuestion, "Nouveau projet")
            If b = MsgBoxResult.Yes Then
                If Racine = "Nouveau" Then
                    If Not EnregistrerSous() Then Exit Sub
                Else
                    Sauvegarde(DernierChemin & Racine & ".cao")
                End If
            End If
            If b = MsgBoxResult.Cancel Then Exit Sub
            For Each f In Me.MdiChildren
                f.Dispose()
                f.Close()
            Next
            Me.Text = Appli
        End If
        Fichier = FichiersRécents.Item(2)
        Lecture(Fichier)
    End Sub
    ''' <summary>
    ''' Same steps as MnuFichierRécent1_Click, opening collection item 3.
    ''' </summary>
    Private Sub MnuFichierRécent3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuFichierRécent3.Click
        Dim b As MsgBoxResult
        Dim f As Form
        If Not ActiveMdiChild Is Nothing Then 'Si il y a une fenêtre enfant on l'enregistre avant d'en ouvrir une autre
            b = MsgBox("Enregistrer le projet en cours", vbYesNoCancel + vbQuestion, "Nouveau projet")
            If b = MsgBoxResult.Yes Then
                If Racine = "Nouveau" Then
                    If Not EnregistrerSous() Then Exit Sub
                Else
                    Sauvegarde(DernierChemin & Racine & ".cao")
                End If
            End If
            If b = MsgBoxResult.Cancel Then Exit Sub
            For Each f In Me.MdiChildren
                f.Dispose()
                f.Close()
            Next
            Me.Text = Appli
        End If
        Fichier = FichiersRécents.Item(3)
        Lecture(Fichier)
    End Sub
    ''' <summary>
    ''' Same steps as MnuFichierRécent1_Click, opening collection item 4.
    ''' </summary>
    Private Sub MnuFichierRécent4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuFichierRécent4.Click
        Dim b As MsgBoxResult
        Dim f As Form
        If Not ActiveMdiChild Is Nothing Then 'Si il y a une fenêtre enfant on l'enregistre avant d'en ouvrir une autre
            b = MsgBox("Enregistrer le projet en cours", vbYesNoCancel + vbQuestion, "Nouveau projet")
            If b = MsgBoxResult.Yes Then
                If Racine = "Nouveau" Then
                    If Not EnregistrerSous() Then Exit Sub
                Else
                    Sauvegarde(DernierChemin & Racine & ".cao")
                End If
            End If
            If b = MsgBoxResult.Cancel Then Exit Sub
            For Each f In Me.MdiChildren
                f.Dispose()
                f.Close()
            Next
            Me.Text = Appli
        End If
        Fichier = FichiersRécents.Item(4)
        Lecture(Fichier)
    End Sub
    ''' <summary>
    ''' Same steps as MnuFichierRécent1_Click, opening collection item 5.
    ''' </summary>
    Private Sub MnuFichierRécent5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuFichierRécent5.Click
        Dim b As MsgBoxResult
        Dim f As Form
        If Not ActiveMdiChild Is Nothing Then 'Si il y a une fenêtre enfant on l'enregistre avant d'en ouvrir une autre
            b = MsgBox("Enregistrer le projet en cours", vbYesNoCancel + vbQuestion, "Nouveau projet")
            If b = MsgBoxResult.Yes Then
                If Racine = "Nouveau" Then
                    If Not EnregistrerSous() Then Exit Sub
                Else
                    Sauvegarde(DernierChemin & Racine & ".cao")
                End If
            End If
            If b = MsgBoxResult.Cancel Then Exit Sub
            For Each f In Me.MdiChildren
                f.Dispose()
                f.Close()
            Next
            Me.Text = Appli
        End If
        Fichier = FichiersRécents.Item(5)
        Lecture(Fichier)
    End Sub
    ''' <summary>
    ''' Same steps as MnuFichierRécent1_Click, opening collection item 6.
    ''' </summary>
    Private Sub MnuFichierRécent6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuFichierRécent6.Click
        Dim b As MsgBoxResult
        Dim f As Form
        If Not ActiveMdiChild Is Nothing Then 'Si il y a une fenêtre enfant on l'enregistre avant d'en ouvrir une autre
            b = MsgBox("Enregistrer le projet en cours", vbYesNoCancel + vbQuestion, "Nouveau projet")
            If b = MsgBoxResult.Yes Then
                If Racine = "Nouveau" Then
                    If Not EnregistrerSous() Then Exit Sub
                Else
                    Sauvegarde(DernierChemin & Racine & ".cao")
                End If
            End If
            If b = MsgBoxResult.Cancel Then Exit Sub
            For Each f In Me.MdiChildren
                f.Dispose()
                f.Close()
            Next
            Me.Text = Appli
        End If
        Fichier = FichiersRécents.Item(6)
        Lecture(Fichier)
    End Sub
    ''' <summary>
    ''' Same steps as MnuFichierRécent1_Click, opening collection item 7.
    ''' </summary>
    Private Sub MnuFichierRécent7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuFichierRécent7.Click
        Dim b As MsgBoxResult
        Dim f As Form
        If Not ActiveMdiChild Is Nothing Then 'Si il y a une fenêtre enfant on l'enregistre avant d'en ouvrir une autre
            b = MsgBox("Enregistrer le projet en cours", vbYesNoCancel + vbQuestion, "Nouveau projet")
            If b = MsgBoxResult.Yes Then
                If Racine = "Nouveau" Then
                    If Not EnregistrerSous() Then Exit Sub
                Else
                    Sauvegarde(DernierChemin & Racine & ".cao")
                End If
            End If
            If b = MsgBoxResult.Cancel Then Exit Sub
            For Each f In Me.MdiChildren
                f.Dispose()
                f.Close()
            Next
            Me.Text = Appli
        End If
        Fichier = FichiersRécents.Item(7)
        Lecture(Fichier)
    End Sub
    ''' <summary>
    ''' Same steps as MnuFichierRécent1_Click, opening collection item 8.
    ''' </summary>
    Private Sub MnuFichierRécent8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuFichierRécent8.Click
        Dim b As MsgBoxResult
        Dim f As Form
        If Not ActiveMdiChild Is Nothing Then 'Si il y a une fenêtre enfant on l'enregistre avant d'en ouvrir une autre
            b = MsgBox("Enregistrer le projet en cours", vbYesNoCancel + vbQuestion, "Nouveau projet")
            If b = MsgBoxResult.Yes Then
                If Racine = "Nouveau" Then
                    If Not EnregistrerSous() Then Exit Sub
                Else
                    Sauvegarde(DernierChemin & Racine & ".cao")
                End If
            End If
            If b = MsgBoxResult.Cancel Then Exit Sub
            For Each f In Me.MdiChildren
                f.Dispose()
                f.Close()
            Next
            Me.Text = Appli
        End If
        Fichier = FichiersRécents.Item(8)
        Lecture(Fichier)
    End Sub
    Private Sub FeuilleMère_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Help files are looked up in the folder held in ChmPath, and F1 opens the keyword index
        ' at the keyword set for the current context.
        HelpProvider1.HelpNamespace = ChmPath & "\Vallevo.chm" 'répertoire d'implantation du fichier d'aide spécifique textuel et graphique de l' application'
        HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.KeywordIndex)
        HelpProvider1.SetHelpKeyword(Me, "Généralités") 'Aide contextuelle
        ' Under Mono closing the last child window raises no event on this window, so the MDI client
        ' area tells when a child window goes (see FeuilleMère_LostFocus).
        For Each Zone As Control In Me.Controls
            If TypeOf Zone Is MdiClient Then AddHandler Zone.ControlRemoved, AddressOf FeuilleMère_LostFocus
        Next

        ' Options come from the VB settings store under Appli, with defaults when absent: not
        ' auto-loading, margin 7, empty code. Under Option Strict Off the stored "False"/"True"
        ' text converts to Boolean.
        OptionChargementInitialAutomatique = GetSetting(Appli, "Option", "OCIA", "False")
        Marge = Val(GetSetting(Appli, "Option", "Marge", "7"))
        Code = GetSetting(Appli, "Option", "Code", "")
        ' Called for its effect; its result is not used here.
        Vérification(Code)
        ' A file given on the command line wins over automatic reopening. A quoted argument loses
        ' its first and last characters, so "\"plan 1.cao\"" becomes plan 1.cao.
        If Command() <> "" Then 'Si un fichier est appelé en ligne de commande
            Fichier = Command()
            If InStr(Fichier, Chr(34)) > 0 Then Fichier = Mid(Fichier, 2, Len(Fichier) - 2)
        Else
            If FichiersRécents.Count > 0 Then
                ' The last file is reopened at start only when the option is on and Dir still
                ' finds the file.
                If Dir(FichiersRécents.Item(1)) <> "" And OptionChargementInitialAutomatique Then
                    Fichier = FichiersRécents.Item(1)
                End If
            End If
        End If
        ' An empty Fichier means there is nothing to open, and the window starts empty.
        If Fichier = "" Then 'Si un fichier est appelé directement on l'ouvre'
        Else
            Dim FINU As String
            FINU = Dir(Fichier)
            ' A path that no longer exists is skipped silently, and the resize handler is not
            ' attached.
            If FINU = "" Then Exit Sub
            Lecture(Fichier)
            ' Attached only after a project was opened at start; the handler detaches itself on
            ' its first call, so the relayout runs once.
            AddHandler SizeChanged, AddressOf FeuilleMère_SizeChanged
        End If
    End Sub
    Private Sub FeuilleMère_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Under Mono the window manager maximizes this window only once it is shown, after a
        ' project opened at start has laid out its windows: each is laid out again at the new
        ' size, once, active in its turn as in Lecture.
        RemoveHandler SizeChanged, AddressOf FeuilleMère_SizeChanged
        ' The active child is remembered and reactivated at the end, so the relayout loop leaves
        ' the user's focus where it was.
        Dim Active As Form = ActiveMdiChild
        For Each F As Form In Me.MdiChildren
            F.Activate()
            ' Each child is taken to be either a Planche or a QuatreVues; any other form type
            ' would fail the second cast.
            If TypeOf F Is Planche Then CType(F, Planche).AdaptEcran() Else CType(F, QuatreVues).Cadrage()
        Next
        If Not Active Is Nothing Then Active.Activate()
    End Sub
    Private Sub MenuContextuel_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuContextuel.Popup
        ' The menu text always offers the opposite of the current setting, so one item serves to
        ' switch both ways.
        If OptionChargementInitialAutomatique Then
            MnuOCIA.Text = " Ne pas charger automatiquement le dernier fichier de projet lors du démarrage de MiCôSystème"
        Else
            MnuOCIA.Text = " Charger automatiquement le dernier fichier de projet lors du démarrage de MiCôSystème"
        End If
        ' The upgrade entry is shown only while PRO is off.
        If Not PRO Then
            MenuPRO.Visible = True
        Else
            MenuPRO.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Empties the list in memory and stores 0 as the recent-files counter, so the submenu is
    ''' disabled on the next File menu selection.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        FichiersRécents = New Collection
        SaveSetting(Appli, "Récents", "Liste", 0)  'Compteur des fichiers récents'
    End Sub
    Private Sub MnuOCIA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuOCIA.Click
        ' Only the in-memory flag changes; it is written to the settings store when the window
        ' closes.
        OptionChargementInitialAutomatique = Not OptionChargementInitialAutomatique
    End Sub
    Private Sub FeuilleMère_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim Réponse As MsgBoxResult
        ' Options are saved before the prompt, so they persist even when the close is then
        ' cancelled.
        SaveSetting(Appli, "Option", "OCIA", OptionChargementInitialAutomatique)
        SaveSetting(Appli, "Option", "Marge", Marge)
        ' The save prompt appears only while a child window is active. Cancel, or a Save As that
        ' does not succeed, sets e.Cancel and keeps the application open; No closes without
        ' saving.
        If Not ActiveMdiChild Is Nothing Then 'Si il y a une fenêtre enfant on l'enregistre avant de fermer
            Réponse = MsgBox("Enregistrer le projet " & Racine & " ?", vbYesNoCancel + vbQuestion, "FERMETURE")
            Select Case Réponse
                Case MsgBoxResult.Yes
                    If Racine = "Nouveau" Then
                        If Not EnregistrerSous() Then e.Cancel = True
                    Else
                        Sauvegarde(DernierChemin & Racine & ".cao")
                    End If
                Case MsgBoxResult.No
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
            Exit Sub
        End If
    End Sub
    Private Sub FeuilleMère_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        ' The context menu is attached only while the main window itself has focus. LostFocus
        ' removes it again when a child window is active.
        Me.ContextMenu = MenuContextuel
    End Sub
    ''' <summary>
    ''' One handler serves several events because it reads only ActiveMdiChild and ignores sender
    ''' and e.
    ''' </summary>
    Private Sub FeuilleMère_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus, Me.MdiChildActivate
        ' Under Mono the focus goes to the MDI client area rather than to the window itself, so the
        ' menu stays while no child window is active and goes when one is.
        If ActiveMdiChild Is Nothing Then Me.ContextMenu = MenuContextuel Else Me.ContextMenu = Nothing
    End Sub
    Private Sub MnuFichierRécents_Select(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuFichierRécents.Select
        HelpProvider1.SetHelpKeyword(Me, "Récents") 'Aide contextuelle
    End Sub
    Private Sub MnuGuide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuGuide.Click
        Help.ShowHelp(Me, ChmPath & "\Guide.chm") 'Aide contextuelle
    End Sub
    Private Sub FeuilleMère_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F3
                ' When PRO is on, F3 shows the About box.
                If PRO Then MnuAbout.PerformClick()
                ' Shift+F3 asks for the activation code. The entry is upper-cased before
                ' Vérification, so letter case does not matter, and the About box is shown when it
                ' is accepted.
                If e.Shift Then
                    Dim mdp As String = "Mot de passe"
                    Dim saisir As New EditeurModepas
                    saisir.Text = "SURCLASSER"
                    saisir.Prompt.Text = " Code personnel pour activer MiCôSystème PRO"
                    If saisir.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        mdp = UCase(saisir.TextBox1.Text)
                        If Vérification(mdp) Then MnuAbout.PerformClick()
                    Else
                        Exit Sub
                    End If
                End If
            ' F12 captures the screen and offers to save it as a BMP. The bitmap is disposed
            ' whether or not the user saves.
            Case Keys.F12
                Dim screen As New ScreenShoter
                Dim theBitmap As System.Drawing.Bitmap
                Dim s As SaveFileDialog
                theBitmap = screen.ShotScreen
                s = New SaveFileDialog
                s.Filter = "Fichier image (Bitmap) (*.bmp)|*.bmp"
                If s.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    theBitmap.Save(s.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
                End If
                theBitmap.Dispose()
                s.Dispose()
                screen = Nothing
        End Select
    End Sub
    Private Sub MnuNorme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuNorme.Click
        Help.ShowHelp(Me, ChmPath & "\Normalisation.chm") 'Aide contextuelle
    End Sub
    Private Sub MenuPRO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuPRO.Click
        Dim mdp As String = "Mot de passe"
        Dim saisir As New EditeurModepas
        saisir.Text = "SURCLASSER"
        saisir.Prompt.Text = " Code personnel pour activer MiCôSystème PRO"
        ' The code is upper-cased before checking, as with Shift+F3. The information box appears
        ' when the code leaves PRO off or the dialog is cancelled.
        If saisir.ShowDialog() = Windows.Forms.DialogResult.OK Then
            mdp = UCase(saisir.TextBox1.Text)
            If Vérification(mdp) Then MnuAbout.PerformClick()
            If Not PRO Then MsgBox("Pour activer l'extension PRO il faut entrer le mot de passe qui vous a été envoyé par mail après validation du payement par PAYPAL", MsgBoxStyle.Information, "Mot de passe attendu")
        Else
            MsgBox("Pour activer l'extension PRO il faut entrer le mot de passe qui vous a été envoyé par mail après validation du payement par PAYPAL", MsgBoxStyle.Information, "MOT DE PASSE")
        End If
    End Sub
    Private Sub MnuOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuOptions.Click
        HelpProvider1.SetHelpKeyword(Me, "Options") 'Aide contextuelle
        ' The options dialog is modal and disposed afterwards, since ShowDialog does not dispose
        ' the form when it closes.
        Dim FenOptions As New FeuilleOptions
        FenOptions.ShowDialog()
        FenOptions.Dispose()
    End Sub
End Class
