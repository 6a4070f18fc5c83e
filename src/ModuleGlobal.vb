' Holds the program's shared state and starts it up. The public fields carry the drawing, the
' current selection, the undo snapshots, the symbol library, the recent-file list, drawing
' defaults and colours, and are read and written by the forms and entity classes. Main fills the
' line-style arrays, sets the initial space and axes, reloads recent files from the user settings,
' takes a first snapshot with PetitPoucet and then runs the main form modally. RécentsUpdate keeps
' the recent-file list and its stored copy in step, and Vérification, once a code matches, sets
' PRO and fills Symboles by calling DéfinitionSymbolesStandards. Numcara and Caranum convert
' between text and numbers for the dialogs.
Imports System.IO
Imports System.Reflection.Assembly

Module ModuleGlobal
    ''' <summary>
    ''' Set only by Vérification: False unless the last code checked matched one of its listed
    ''' strings.
    ''' </summary>
    Public PRO As Boolean = False
    ''' <summary>
    ''' 1-based VB Collection of file paths, most recent first, as arranged by RécentsUpdate; Main
    ''' refills it from the settings at start-up.
    ''' </summary>
    Public FichiersRécents As New Collection
    Public OptionChargementInitialAutomatique As Boolean = False
    ''' <summary>
    ''' The main form, created and shown by Main; RécentsUpdate reads its recent-files menu to cap
    ''' the list length, so it must exist before that call.
    ''' </summary>
    Public Fmère As FeuilleMère
    Public Code As String 'Code d'enregistrement
    ''' <summary>
    ''' The executing assembly's name, used as the application key for every GetSetting and
    ''' SaveSetting on the recent-file list.
    ''' </summary>
    Public Appli As String = GetExecutingAssembly.GetName.Name
    ''' <summary>
    ''' Folder the program started from; Main builds the path of the demo file from it when no
    ''' recent file survives.
    ''' </summary>
    Public ChmPath As String = Application.StartupPath

    Public Vues4 As QuatreVues
    Public FeuilleDessin As Planche
    Public Point1, Point2, Point3 As Point3D
    Public Droite1 As Droite
    Public Cercle1 As Cercle
    Public Bézier1 As Bézier
    Public SurfaceBézier1 As SurfaceBézier
    Public Surface1 As Surface
    Public CourbeLT1 As CourbeLT
    Public Plan1 As Plan
    Public Cote1 As Cote
    Public Texte1 As Texte
    Public Elément1, Elément2
    Public Zone1 As Zone
    Public Symbole1 As Symbole
    Public DClick As Droite
    Public Pclick As Coordonnées
    Public LigneClick, ColonneClick As Integer
    Public IZoneCliquée As Integer
    Public ISymboleCliqué As Integer
    Public Rayon1 As Double
    ''' <summary>
    ''' Defaults to a full turn (2π radians), so arcs built from it start as whole circles.
    ''' </summary>
    Public Angle1 As Double = 2 * Pi
    Public PointCopié As New Coordonnées
    Public Focal As Point3D
    Public Surf As Double
    ''' <summary>
    ''' Bounds of the working space; Main sets it to -4..160 on each axis, and the StructureEspace
    ''' constructor keeps each minimum below its maximum.
    ''' </summary>
    Public Espace As StructureEspace
    Public Echelle As Double
    Public NuméroPlanche As Short 'Numéro de planche (en cours).
    Public LargeurImprimante As Integer
    Public HauteurImprimante As Integer
    Public Déplacement1 As Déplacement

    ''' <summary>
    ''' Replaced by a new, empty Collection each time PetitPoucet takes a snapshot, so a snapshot
    ''' clears the selection.
    ''' </summary>
    Public EntitésSélectionnées As New Collection
    Public ValidX, ValidY, ValidZ As Boolean
    Public InfoBulle As Boolean
    Public TracerIsoU As Boolean = True, TracerIsoV As Boolean = True
    Public TracerContour As Boolean = True
    Public VoirEffacés As Boolean
    Public Voir3D As Boolean
    Public Copie As Boolean = True
    Public Majuscule As Boolean
    ''' <summary>
    ''' π/4, i.e. 45 degrees, in radians like the other angles here.
    ''' </summary>
    Public AngleHachures As Double = Pi / 4
    Public EcartementHachures As Short = 2
    Public Allu As Boolean
    ''' <summary>
    ''' Scratch list of points for building a Zone outline; DéfinitionSymbolesStandards overwrites
    ''' it several times and leaves it holding the last outline it built.
    ''' </summary>
    Public Contour As New Collection

    'Variables Paramétrées
    Public Unité As Double = 1
    Public TailleDesPoints As Short = 3
    Public TailleDesFlèches As Byte = 4
    Public PréciRep As Double = 10
    Public Marge As Double = 7
    ''' <summary>
    ''' The entities of the current drawing; PetitPoucet copies its items into each snapshot it adds
    ''' to Traçabilité.
    ''' </summary>
    Public Géométrie As New Collection
    ''' <summary>
    ''' Snapshot history: each entry is a Collection holding the items that Géométrie held when
    ''' PetitPoucet ran, oldest first.
    ''' </summary>
    Public Traçabilité As New Collection
    Public ElémentsCopiés As New Collection
    ''' <summary>
    ''' Symbol library; DéfinitionSymbolesStandards appends its standard symbols here in a fixed
    ''' order.
    ''' </summary>
    Public Symboles As New Collection
    Public Déplacements As New Collection

    'Couleurs
    Public CouleurRéférentiels As Color = Color.Blue
    Public CouleurLigneRappel As Color = Color.FromArgb(200, 200, 255)
    Public CouleurPoints As Color = Color.Gray
    Public CouleurDroites As Color = Color.FromArgb(0, 180, 0)
    Public CouleurPapier As Color = Color.White
    Public CouleurCourbeBézier As Color = Color.FromArgb(215, 128, 0)
    Public CouleurContourCarreau As Color = Color.FromArgb(215, 128, 0)
    Public CouleurIsoCarreau As Color = Color.FromArgb(255, 220, 185)
    Public CouleurCourbeLT As Color = Color.FromArgb(128, 128, 255)
    Public CouleurTangente As Color = Color.Red
    Public CouleurIsoSurfaceLT As Color = Color.FromArgb(204, 230, 255)
    Public CouleurContourLT As Color = Color.FromArgb(128, 128, 192)
    Public CouleurCercle As Color = Color.FromArgb(255, 0, 255)
    Public CouleurPlan As Color = Color.FromArgb(255, 215, 0)
    Public CouleurEffacé As Color = Color.FromArgb(200, 200, 200)
    Public CouleurParDéfaut As Color = Color.Black

    Public Police As Font = New Font("Arial", 12)
    ''' <summary>
    ''' Pattern passed to Caranum-style formatting for dimension text; "0.##" keeps at most two
    ''' decimals, so 3.14159 shows as 3.14 with the current culture's separator.
    ''' </summary>
    Public FormatCote As String = "0.##"
    Public OrientationCote As Byte = 1

    ''' <summary>
    ''' StyleContinu stays Nothing, which entities receive as their Style for plain lines;
    ''' StylePointillé (two values) and StyleMixte (four values) get their numbers in Main.
    ''' </summary>
    Public StyleContinu() As Single = Nothing, StylePointillé(1) As Single
    Public StyleMixte(3) As Single
    'Epaisseur des traits
    Public EpaisseurTraitFort As Single = 6
    Public EpaisseurTraitMoyen As Single = 3
    Public EpaisseurTraitFin As Single = 1


    'Pi 
    Public Const Pi As Double = 3.141592653589793


    ''' <summary>
    ''' STAThread puts the UI thread in a single-threaded apartment, which Windows Forms needs for
    ''' dialogs and the clipboard.
    ''' </summary>
    <STAThread()> _
    Sub Main()

        'Style de traits :
        StylePointillé(0) = 2
        StylePointillé(1) = 1
        StyleMixte(0) = 6
        StyleMixte(1) = 2
        StyleMixte(2) = 2
        StyleMixte(3) = 2

        'Paramètrage de l'espace initial :
        Espace = New StructureEspace(-4, 160, -4, 160, -4, 160)

        'Longueur des axes X,Y,Z en pixels :
        AxeX = New Coordonnées(50, 0, 0) : AxeY = New Coordonnées(0, 50, 0) : AxeZ = New Coordonnées(0, 0, 50)

        'Chargement des fichiers récents.
        Dim i As Integer, n As Short, NomFichier As String
        ' Val of the stored count; a missing setting gives an empty string, so n is 0 and the loop
        ' below is skipped.
        n = Val(GetSetting(Appli, "Récents", "Liste"))

        If n > 0 Then
            For i = 1 To n
                NomFichier = GetSetting(Appli, "Récents", "Fichier" & CStr(i))
                ' Paths whose files no longer exist are dropped here, so the list can come back
                ' shorter than the stored count.
                If File.Exists(NomFichier) Then
                    FichiersRécents.Add(NomFichier)
                End If
            Next i
        End If
        ' With no surviving entry the demo drawing beside the executable becomes the only recent
        ' file, so the menu never starts empty.
        If FichiersRécents.Count() = 0 Then
            FichiersRécents.Add(ChmPath & "\Démo.cao")
        End If

        ' Takes the first snapshot of the still-empty drawing before the main form opens, so
        ' Traçabilité has an entry to go back to.
        PetitPoucet()
        Fmère = New FeuilleMère
        ' ShowDialog blocks until the main form closes, and Main then returns, which ends the
        ' program.
        Fmère.ShowDialog()    'Lancement de l'application.
    End Sub

    ''' <summary>
    ''' Thin wrapper over VB Format: Caranum(3.14159, "0.##") gives "3.14", using the current
    ''' culture's decimal separator.
    ''' </summary>
    Function Caranum(ByVal Valeur As Double, ByVal Présentation As String) As String
        '***************************************************************************************
        'Cette fonction convertit une valeur numérique en une chaine de caractères bien présentée.
        '***************************************************************************************
        Return Format(Valeur, Présentation)
    End Function

    ''' <summary>
    ''' Parses user text leniently: strips everything from a degree sign on, normalises the decimal
    ''' separator, and falls back to Val when the text is still not numeric.
    ''' </summary>
    Function Numcara(ByVal Chaine As String) As Double
        '******************************************
        'Cette fonction transforme une chaine de caractères en un nombre réel.
        '*****************************************
        Dim PositionDegré As Integer

        ' The text "&" leaves the return value unassigned, so the function returns 0 for it.
        If Chaine = "&" Then

        Else
            ' "45°" loses its sign and everything after it and is read as 45; text with nothing
            ' before the sign becomes empty.
            PositionDegré = InStr(Chaine, "°")
            If PositionDegré > 0 Then
                Chaine = Left(Chaine, PositionDegré - 1)      'Suppression du symbole°
            End If
            ' Either separator is turned into the current culture's one before parsing.
            Chaine = Chaine.Replace(".", ",").Replace(",", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
            ' Example in a culture whose separator is a comma: "1.5" becomes "1,5" and parses as
            ' 1.5 here.
            If IsNumeric(Chaine) Then
                Numcara = CDbl(Chaine)
            Else
                ' Second try with a point as separator, for text that still did not parse with the
                ' culture's own separator.
                Chaine = Chaine.Replace(",", ".")
                If IsNumeric(Chaine) Then
                    Numcara = CDbl(Chaine)
                Else
                    ' Last resort: Val reads the leading number and ignores the rest, so "12 mm"
                    ' gives 12 and text without a leading number gives 0.
                    Numcara = Val(Chaine)
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Pushes a snapshot of the drawing onto Traçabilité and clears the selection; Main calls it
    ''' once before the form opens.
    ''' </summary>
    Sub PetitPoucet()
        '******************************************************************
        'Cette fonction archive le dessin en traçant son empreinte de Petit Poucet.
        '******************************************************************

        Dim Geométrie As Collection, G As Object

        'Indispensable à cause de l'attachement par reférence!
        Geométrie = New Collection
        ' The snapshot is a new Collection filled item by item, so adding to or removing from
        ' Géométrie later does not change the list stored in Traçabilité.
        For Each G In Géométrie
            Geométrie.Add(G)
        Next G

        ' Newest snapshot goes last, after all earlier ones.
        Traçabilité.Add(Geométrie)
        ' A new Collection rather than a cleared one, so code still holding the old selection
        ' keeps its contents.
        EntitésSélectionnées = New Collection()
    End Sub

    ''' <summary>
    ''' Puts Fichier at the top of the recent list, removes its older duplicates, trims the list to
    ''' the menu's size and writes it back to the user settings.
    ''' </summary>
    Sub RécentsUpdate(ByVal Fichier As String)
        'Mise-à-jour des menus de fichiers récents.
        Dim i As Short, j As Integer

        ' Inserted before position 1. Example: [A, B, C] opening B gives [B, A, B, C], and the
        ' loop below removes the second B to leave [B, A, C].
        FichiersRécents.Add(Fichier, , 1)   'Nouveau fichier en premiére position.
        If FichiersRécents.Count() > 1 Then
            i = 2
            ' A While loop rather than For: after a Remove the next entry moves into position i,
            ' so i advances only when nothing was removed.
            While i <= FichiersRécents.Count()
                If FichiersRécents.Item(i) = FichiersRécents.Item(1) Then
                    FichiersRécents.Remove(i)
                Else
                    i = i + 1
                End If
            End While
        End If

        ' Drops the oldest entry (the last one) when the list holds more paths than the
        ' recent-files menu has items; one call adds one path, so one removal restores the limit.
        If FichiersRécents.Count() > Fmère.MnuFichierRécents.MenuItems.Count() Then
            FichiersRécents.Remove(FichiersRécents.Count())
        End If

        ' Stored as a count under "Liste" plus keys "Fichier1" to "FichierN" in list order, the
        ' layout Main reads back at start-up.
        SaveSetting(Appli, "Récents", "Liste", CStr(FichiersRécents.Count()))
        For j = 1 To FichiersRécents.Count()
            SaveSetting(Appli, "Récents", "Fichier" & CStr(j), FichiersRécents.Item(j))
        Next j
    End Sub

    Sub RecopierMenu(ByVal Copie As Menu, ByVal Original As Menu)
        'Reporte l'état des menus d'origine sur la copie affichée.
        ' While a child window is open, the menu bar Mono shows holds copies of the menus, cloned
        ' with their state of that moment and sharing their handlers, so a Select handler, whose
        ' sender is the copy, sets the originals. Their Text, Enabled, Visible and Checked are
        ' copied onto the sender's items, each item before its submenu (Mono's Visible also sets
        ' the submenu). The child window's own items merged in stand before an item of greater
        ' MergeOrder, so the copies whose MergeOrder differs are passed over.
        Dim j As Integer
        ' j is declared once and never reset, so each original item is matched at or after the
        ' copy that matched the previous item, which keeps the two menus in the same order.
        For Each Item As MenuItem In Original.MenuItems
            ' Example: originals with MergeOrder 0, 1, 2 and copies 0, 1, 5, 2: the third original
            ' skips the copy of order 5 and lands on index 3.
            Do While j < Copie.MenuItems.Count AndAlso Copie.MenuItems(j).MergeOrder <> Item.MergeOrder
                j = j + 1
            Loop
            ' When no copy matches, the whole routine returns, so the remaining originals at this
            ' level are left as they are.
            If j = Copie.MenuItems.Count Then Exit Sub
            With Copie.MenuItems(j)
                .Text = Item.Text : .Enabled = Item.Enabled : .Visible = Item.Visible : .Checked = Item.Checked
            End With
            ' The submenu is handled by a fresh call whose own j starts at 0, after the item's own
            ' state has been copied.
            RecopierMenu(Copie.MenuItems(j), Item)
            j = j + 1
        Next
    End Sub

    ''' <summary>
    ''' Sets PRO when the code matches one of the listed strings, and on a match builds the standard
    ''' symbols and stores the code in the user settings.
    ''' </summary>
    Function Vérification(ByVal Code) As Boolean

        ' An empty code gives PRO False at once without any comparison.
        If Code = "" Then
            PRO = False
        Else

            ' PRO starts False and each line ORs in one comparison, so it ends True when Code
            ' equals any one listed string and False otherwise.
            PRO = False
            PRO = PRO Or (Code = "DNZM6HUC")
            PRO = PRO Or (Code = "FCBJFMGW")
            PRO = PRO Or (Code = "NCZYKM7K")
            PRO = PRO Or (Code = "YC6H4FMS")
            PRO = PRO Or (Code = "MZYXC4J7")
            PRO = PRO Or (Code = "BMPCUBHD")

            PRO = PRO Or (Code = "24PY2CMS")
            PRO = PRO Or (Code = "2MGDPS4C")
            PRO = PRO Or (Code = "FMFC9GSZ")
            PRO = PRO Or (Code = "HM7ZVCXK")
            PRO = PRO Or (Code = "ZVCMP24H")
            PRO = PRO Or (Code = "WKX8MCK6")

            PRO = PRO Or (Code = "JNCD7W2M")
            PRO = PRO Or (Code = "7YDMJHCZ")
            PRO = PRO Or (Code = "DX6DMCFM")
            PRO = PRO Or (Code = "J74MV2C6")
            PRO = PRO Or (Code = "UWCTX7M6")
            PRO = PRO Or (Code = "MYXKC7HT")

            PRO = PRO Or (Code = "P7UC8FGM")
            PRO = PRO Or (Code = "HVCTPMPH")
            PRO = PRO Or (Code = "4CYUMFHB")
            PRO = PRO Or (Code = "CV4M6Z2P")
            PRO = PRO Or (Code = "8MP2CJZS")
            PRO = PRO Or (Code = "T4M7UKCN")

            PRO = PRO Or (Code = "K7PMJ4CZ")
            PRO = PRO Or (Code = "4D8CWJM7")
            PRO = PRO Or (Code = "K7CMGJHX")
            PRO = PRO Or (Code = "GMU7YCWJ")
            PRO = PRO Or (Code = "2DPWMUVC")
            PRO = PRO Or (Code = "H2CMZ6WS")
            PRO = PRO Or (Code = "7JC2BHGM")
            PRO = PRO Or (Code = "74PVMVC4")
            PRO = PRO Or (Code = "JWYMPC2Y")
            PRO = PRO Or (Code = "JMTKZVC8")


        End If
        ' Only a matching code reaches these steps; each such call appends the standard symbols to
        ' Symboles again.
        If PRO Then
            DéfinitionSymbolesStandards()
            ' Stored under a fixed application key rather than Appli, in section "Option", key
            ' "Code".
            SaveSetting("SyveVik", "Option", "Code", CStr(Code))
        End If
        ' The result is also left in the module-level PRO for the rest of the program to read.
        Return PRO
    End Function

    ''' <summary>
    ''' Appends the standard symbols to Symboles, in this order: a datum reference box, six
    ''' form-tolerance frames, eight pairs of orientation and position frames, three surface-finish
    ''' marks and an arrow.
    ''' </summary>
    Sub DéfinitionSymbolesStandards()
        'Ces symboles sont des séries de traits standards.
        'dans la librairie des symboles ... 

        Dim Axe As New Droite(0, 1), C As New Cercle(0, 2 * Pi) 'Composants élémentaires.
        ' The local Géométrie hides the module-level drawing collection, so the frames built here
        ' never enter the drawing.
        Dim Outil As New Texte, Géométrie As Collection, Géométrie1 As Collection
        Dim G As Object

        ' Axe and C are the only line and circle here: each segment or circle sets their fields
        ' and then adds them, and later symbols start from the values left by earlier ones.
        Axe.Visible = True
        Axe.Couleur = Color.Black
        Axe.Largeur = 6.1
        Axe.Style = StyleContinu

        C.Visible = True
        C.Couleur = Color.Black
        C.Largeur = 6.1
        C.Style = StyleContinu


        '*******************************************
        'Définition de la librairie des Symboles...
        '*******************************************
        Géométrie = New Collection
        ' Closed outline of the 36 by 8 frame: the first point is repeated as the fifth so the
        ' Zone's polygon ends where it starts.
        Contour = New Collection
        Contour.Add(New Point3D(-18, -4, 0))
        Contour.Add(New Point3D(-18, 4, 0))
        Contour.Add(New Point3D(18, 4, 0))
        Contour.Add(New Point3D(18, -4, 0))
        Contour.Add(New Point3D(-18, -4, 0))
        ' The white Zone is added before the border lines, so it comes first in each symbol that
        ' copies this frame.
        Géométrie.Add(New Zone(Contour, Color.White, True, 255, ""))

        'Géométrie élémentaire...
        Axe.Pt0 = New Coordonnées(-18, -4, 0)
        Axe.Pt1 = New Coordonnées(-18, 4, 0)
        Géométrie.Add(Axe)
        Axe.Pt0 = Axe.Pt1
        Axe.Pt1 = New Coordonnées(18, 4, 0)
        Géométrie.Add(Axe)
        Axe.Pt0 = Axe.Pt1
        Axe.Pt1 = New Coordonnées(18, -4, 0)
        Géométrie.Add(Axe)
        Axe.Pt0 = Axe.Pt1
        Axe.Pt1 = New Coordonnées(-18, -4, 0)
        Géométrie.Add(Axe)
        'Traits de séparation...
        Axe.Pt0 = New Coordonnées(-10, -4, 0)
        Axe.Pt1 = New Coordonnées(-10, 4, 0)
        Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(10, -4, 0)
        Axe.Pt1 = New Coordonnées(10, 4, 0)
        Géométrie.Add(Axe)

        ' Second frame, 28 by 8, with one separator at x = -6: two cells, centred at x = -10 and x
        ' = 4.
        Géométrie1 = New Collection
        Contour = New Collection
        Contour.Add(New Point3D(-14, -4, 0))
        Contour.Add(New Point3D(-14, 4, 0))
        Contour.Add(New Point3D(14, 4, 0))
        Contour.Add(New Point3D(14, -4, 0))
        Contour.Add(New Point3D(-14, -4, 0))
        Géométrie1.Add(New Zone(Contour, Color.White, True, 255, ""))

        'Géométrie élémentaire...
        Axe.Pt0 = New Coordonnées(-14, -4, 0)
        Axe.Pt1 = New Coordonnées(-14, 4, 0)
        Géométrie1.Add(Axe)
        Axe.Pt0 = Axe.Pt1
        Axe.Pt1 = New Coordonnées(14, 4, 0)
        Géométrie1.Add(Axe)
        Axe.Pt0 = Axe.Pt1
        Axe.Pt1 = New Coordonnées(14, -4, 0)
        Géométrie1.Add(Axe)
        Axe.Pt0 = Axe.Pt1
        Axe.Pt1 = New Coordonnées(-14, -4, 0)
        Géométrie1.Add(Axe)
        'Traits de séparation...
        Axe.Pt0 = New Coordonnées(-6, -4, 0)
        Axe.Pt1 = New Coordonnées(-6, 4, 0)
        Géométrie1.Add(Axe)

        ' Datum reference symbol: an 8 by 8 box centred on the origin, with its own outline built
        ' in Contour as its segments are added.
        Symbole1.Couleur = Color.Empty
        Symbole1.Géométrie = New Collection
        'Géométrie élémentaire...
        Contour = New Collection
        Axe.Couleur = Color.Black
        Axe.Pt0 = New Coordonnées(-4, -4, 0)
        Axe.Pt1 = New Coordonnées(-4, 4, 0)
        Symbole1.Géométrie.Add(Axe)
        Contour.Add(New Point3D(-4, -4, 0))
        Contour.Add(New Point3D(-4, 4, 0))
        Axe.Pt0 = Axe.Pt1
        Axe.Pt1 = New Coordonnées(4, 4, 0)
        Symbole1.Géométrie.Add(Axe)
        Contour.Add(New Point3D(4, 4, 0))
        Axe.Pt0 = Axe.Pt1
        Axe.Pt1 = New Coordonnées(4, -4, 0)
        Symbole1.Géométrie.Add(Axe)
        Contour.Add(New Point3D(4, -4, 0))
        Axe.Pt0 = Axe.Pt1
        Axe.Pt1 = New Coordonnées(-4, -4, 0)
        Symbole1.Géométrie.Add(Axe)
        Contour.Add(New Point3D(-4, -4, 0))
        'Zone de remplissage blanc.
        Symbole1.Géométrie.Add(New Zone(Contour, Color.White, True, 255, ""), , 1)
        Symbole1.HVA = "HV"
        Symbole1.LienPrincipal = New Collection
        ' LienPrincipal holds False alone, while LienRéférent holds True followed by the point
        ' (0,0,0); the tolerance frames below use the same layout of a flag with an optional
        ' point.
        Symbole1.LienPrincipal.Add(False)
        Symbole1.LienRéférent = New Collection
        Symbole1.LienRéférent.Add(True)
        Symbole1.LienRéférent.Add(New Coordonnées(0, 0, 0))
        Symbole1.Nom = "Référence"
        Symbole1.Orientation = 0
        Symbole1.Position = New Vecteur(0, 0, 0)

        Symbole1.Tag = ""
        Symbole1.Ecritures = New Collection
        ' One text, "A" in 14-point Arial at the box centre.
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(0, 0, 0), "A", Color.Blue, True, "Référence", New Font("Arial", 14), 0))
        Symbole1.Visible = True
        ' Bounds match the box drawn above: -4 to 4 on both axes.
        Symbole1.Xmin = -4
        Symbole1.Xmax = 4
        Symbole1.Ymin = -4
        Symbole1.Ymax = 4
        Symboles.Add(Symbole1)
        ' The stored symbol stays in Symboles and Symbole1 now points to a new one for the next
        ' entry.
        Symbole1 = New Symbole
        Symbole1.Couleur = Color.Empty
        Symbole1.Géométrie = New Collection
        ' Each two-cell frame starts with the items of Géométrie1: the white Zone and the five
        ' frame lines.
        For Each G In Géométrie1
            Symbole1.Géométrie.Add(G)
        Next G
        ' Alpha1 = π makes C a half circle, centred at (-10,-1) with radius 2.5, inside the first
        ' cell.
        C.Alpha1 = Pi
        C.Couleur = Color.Blue
        C.Vecteur = New Vecteur(-10, -1, 0)
        C.Rayon = 2.5
        Symbole1.Géométrie.Add(C)
        Symbole1.HVA = "HV"
        Symbole1.LienPrincipal = New Collection
        Symbole1.LienPrincipal.Add(True)
        ' The main link point (-10,0,0) is the centre of the first cell, where the tolerance sign
        ' sits.
        Symbole1.LienPrincipal.Add(New Coordonnées(-10, 0, 0))
        Symbole1.LienRéférent = New Collection
        Symbole1.LienRéférent.Add(False)
        Symbole1.Nom = "Profil de ligne"
        Symbole1.Orientation = 0
        Symbole1.Position = New Vecteur(0, 0, 0)
        Symbole1.Tag = ""
        Symbole1.Ecritures = New Collection
        ' Tolerance text at x = 4, the centre of the second cell, which spans -6 to 14.
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(4, 0, 0), "0,000", Color.Blue, True, "Tolérance", New Font("Arial", 14), 0))
        Symbole1.Visible = True
        Symbole1.Xmin = -14
        Symbole1.Xmax = 14
        Symbole1.Ymin = -4
        Symbole1.Ymax = 4
        Symboles.Add(Symbole1)
        Symbole1 = New Symbole
        Symbole1.Couleur = Color.Empty
        Symbole1.Géométrie = New Collection
        For Each G In Géométrie1
            Symbole1.Géométrie.Add(G)
        Next G
        C.Couleur = Color.Blue
        C.Style = StyleContinu
        C.Vecteur = New Vecteur(-10, -1, 0)
        C.Rayon = 2.5
        Symbole1.Géométrie.Add(C)
        Axe.Couleur = Color.Blue
        ' Chord from the arc's start point to its end point, closing the half circle.
        Axe.Pt0 = C.PointAlpha(C.Alpha0)
        Axe.Pt1 = C.PointAlpha(C.Alpha1)
        Symbole1.Géométrie.Add(Axe)
        ' Restores a full turn, so the circles added by the following symbols are whole circles.
        C.Alpha1 = 2 * Pi
        Symbole1.HVA = "HV"
        Symbole1.LienPrincipal = New Collection
        Symbole1.LienPrincipal.Add(True)
        Symbole1.LienPrincipal.Add(New Coordonnées(-10, 0, 0))
        Symbole1.LienRéférent = New Collection
        Symbole1.LienRéférent.Add(False)
        Symbole1.Nom = "Profil de surface"
        Symbole1.Orientation = 0
        Symbole1.Position = New Vecteur(0, 0, 0)
        Symbole1.Tag = ""
        Symbole1.Ecritures = New Collection
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(4, 0, 0), "0,000", Color.Blue, True, "Tolérance", New Font("Arial", 14), 0))
        Symbole1.Visible = True
        Symbole1.Xmin = -14
        Symbole1.Xmax = 14
        Symbole1.Ymin = -4
        Symbole1.Ymax = 4
        Symboles.Add(Symbole1)
        Symbole1 = New Symbole
        Symbole1.Couleur = Color.Empty
        Symbole1.Géométrie = New Collection
        For Each G In Géométrie1
            Symbole1.Géométrie.Add(G)
        Next G
        Axe.Couleur = Color.Blue
        ' Straightness sign: one horizontal line across the first cell, from x = -13 to x = -7.
        Axe.Pt0 = New Coordonnées(-13, 0, 0)
        Axe.Pt1 = New Coordonnées(-7, 0, 0)
        Symbole1.Géométrie.Add(Axe)
        Symbole1.HVA = "HV"
        Symbole1.LienPrincipal = New Collection
        Symbole1.LienPrincipal.Add(True)
        Symbole1.LienPrincipal.Add(New Coordonnées(-10, 0, 0))
        Symbole1.LienRéférent = New Collection
        Symbole1.LienRéférent.Add(False)
        Symbole1.Nom = "Rectitude"
        Symbole1.Orientation = 0
        Symbole1.Position = New Vecteur(0, 0, 0)
        Symbole1.Tag = ""
        Symbole1.Ecritures = New Collection
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(4, 0, 0), "0,000", Color.Blue, True, "Tolérance", New Font("Arial", 14), 0))
        Symbole1.Visible = True
        Symbole1.Xmin = -14
        Symbole1.Xmax = 14
        Symbole1.Ymin = -4
        Symbole1.Ymax = 4
        Symboles.Add(Symbole1)
        Symbole1 = New Symbole
        Symbole1.Couleur = Color.Empty
        Symbole1.Géométrie = New Collection
        For Each G In Géométrie1
            Symbole1.Géométrie.Add(G)
        Next G
        C.Couleur = Color.Blue
        ' Circularity sign: a full circle of radius 2.5 at the first cell's centre.
        C.Vecteur = New Vecteur(-10, 0, 0)
        C.Rayon = 2.5
        Symbole1.Géométrie.Add(C)
        Symbole1.HVA = "HV"
        Symbole1.LienPrincipal = New Collection
        Symbole1.LienPrincipal.Add(True)
        Symbole1.LienPrincipal.Add(New Coordonnées(-10, 0, 0))
        Symbole1.LienRéférent = New Collection
        Symbole1.LienRéférent.Add(False)
        Symbole1.Nom = "Circularité"
        Symbole1.Orientation = 0
        Symbole1.Position = New Vecteur(0, 0, 0)
        Symbole1.Tag = ""
        Symbole1.Ecritures = New Collection
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(4, 0, 0), "0,000", Color.Blue, True, "Tolérance", New Font("Arial", 14), 0))
        Symbole1.Visible = True
        Symbole1.Xmin = -14
        Symbole1.Xmax = 14
        Symbole1.Ymin = -4
        Symbole1.Ymax = 4
        Symboles.Add(Symbole1)
        Symbole1 = New Symbole
        Symbole1.Couleur = Color.Empty
        Symbole1.Géométrie = New Collection
        For Each G In Géométrie1
            Symbole1.Géométrie.Add(G)
        Next G
        Axe.Couleur = Color.Blue
        ' Flatness sign: two horizontal lines offset in x, joined by two slanted sides into a
        ' parallelogram.
        Axe.Pt0 = New Coordonnées(-11, 2, 0)
        Axe.Pt1 = New Coordonnées(-7, 2, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-13, -2, 0)
        Axe.Pt1 = New Coordonnées(-9, -2, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-11, 2, 0)
        Axe.Pt1 = New Coordonnées(-13, -2, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-7, 2, 0)
        Axe.Pt1 = New Coordonnées(-9, -2, 0)
        Symbole1.Géométrie.Add(Axe)
        Symbole1.HVA = "HV"
        Symbole1.LienPrincipal = New Collection
        Symbole1.LienPrincipal.Add(True)
        Symbole1.LienPrincipal.Add(New Coordonnées(-10, 0, 0))
        Symbole1.LienRéférent = New Collection
        Symbole1.LienRéférent.Add(False)
        Symbole1.Nom = "Planéité"
        Symbole1.Orientation = 0
        Symbole1.Position = New Vecteur(0, 0, 0)
        Symbole1.Tag = ""
        Symbole1.Ecritures = New Collection
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(4, 0, 0), "0,000", Color.Blue, True, "Tolérance", New Font("Arial", 14), 0))
        Symbole1.Visible = True
        Symbole1.Xmin = -14
        Symbole1.Xmax = 14
        Symbole1.Ymin = -4
        Symbole1.Ymax = 4
        Symboles.Add(Symbole1)
        Symbole1 = New Symbole
        Symbole1.Couleur = Color.Empty
        Symbole1.Géométrie = New Collection
        For Each G In Géométrie1
            Symbole1.Géométrie.Add(G)
        Next G
        Axe.Couleur = Color.Blue
        ' Cylindricity sign: two parallel slanted lines with a circle of radius 2 between them.
        Axe.Pt0 = New Coordonnées(-11, 3, 0)
        Axe.Pt1 = New Coordonnées(-13, -3, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-7, 3, 0)
        Axe.Pt1 = New Coordonnées(-9, -3, 0)
        Symbole1.Géométrie.Add(Axe)
        C.Couleur = Color.Blue
        C.Vecteur = New Vecteur(-10, 0, 0)
        C.Rayon = 2
        Symbole1.Géométrie.Add(C)
        Symbole1.HVA = "HV"
        Symbole1.LienPrincipal = New Collection
        Symbole1.LienPrincipal.Add(True)
        Symbole1.LienPrincipal.Add(New Coordonnées(-10, 0, 0))
        Symbole1.LienRéférent = New Collection
        Symbole1.LienRéférent.Add(False)
        Symbole1.Nom = "Cylindricité"
        Symbole1.Orientation = 0
        Symbole1.Position = New Vecteur(0, 0, 0)
        Symbole1.Tag = ""
        Symbole1.Ecritures = New Collection
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(4, 0, 0), "0,000", Color.Blue, True, "Tolérance", New Font("Arial", 14), 0))
        Symbole1.Visible = True
        Symbole1.Xmin = -14
        Symbole1.Xmax = 14
        Symbole1.Ymin = -4
        Symbole1.Ymax = 4
        Symboles.Add(Symbole1)
        Symbole1 = New Symbole
        Symbole1.Couleur = Color.Empty
        Symbole1.Géométrie = New Collection
        ' This symbol uses the three-cell frame instead: sign in the cell centred at x = -14,
        ' tolerance at x = 0, datum letter at x = 14.
        For Each G In Géométrie
            Symbole1.Géométrie.Add(G)
        Next G
        Axe.Couleur = Color.Blue
        ' Angularity sign: a horizontal base line and a line rising from its left end.
        Axe.Pt0 = New Coordonnées(-17, -2, 0)
        Axe.Pt1 = New Coordonnées(-11, -2, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-17, -2, 0)
        Axe.Pt1 = New Coordonnées(-12, 2, 0)
        Symbole1.Géométrie.Add(Axe)
        Symbole1.HVA = "HV"
        Symbole1.LienPrincipal = New Collection
        Symbole1.LienPrincipal.Add(True)
        ' Three-cell frames link at (-14,0,0), the centre of their first cell.
        Symbole1.LienPrincipal.Add(New Coordonnées(-14, 0, 0))
        Symbole1.LienRéférent = New Collection
        Symbole1.LienRéférent.Add(False)
        Symbole1.Nom = "Inclinaison"
        Symbole1.Orientation = 0
        Symbole1.Position = New Vecteur(0, 0, 0)
        Symbole1.Tag = ""
        Symbole1.Ecritures = New Collection
        ' Two texts: the tolerance in the middle cell and the datum letter "A" in the last one.
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(0, 0, 0), "0,000", Color.Blue, True, "Tolérance", New Font("Arial", 14), 0))
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(14, 0, 0), "A", Color.Blue, True, "Référence", New Font("Arial", 14), 0))
        Symbole1.Visible = True
        ' Bounds widen to -18..18 to cover the whole three-cell frame.
        Symbole1.Xmin = -18
        Symbole1.Xmax = 18
        Symbole1.Ymin = -4
        Symbole1.Ymax = 4
        Symboles.Add(Symbole1)
        Symbole1 = New Symbole
        Symbole1.Couleur = Color.Empty
        Symbole1.Géométrie = New Collection
        For Each G In Géométrie1
            Symbole1.Géométrie.Add(G)
        Next G
        Axe.Couleur = Color.Blue
        Axe.Pt0 = New Coordonnées(-13, -2, 0)
        Axe.Pt1 = New Coordonnées(-7, -2, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-13, -2, 0)
        Axe.Pt1 = New Coordonnées(-8, 2, 0)
        Symbole1.Géométrie.Add(Axe)
        Symbole1.HVA = "HV"
        Symbole1.LienPrincipal = New Collection
        Symbole1.LienPrincipal.Add(True)
        Symbole1.LienPrincipal.Add(New Coordonnées(-10, 0, 0))
        Symbole1.LienRéférent = New Collection
        ' The two-cell variant has LienRéférent True with the point (-10,0,0), while its
        ' three-cell partner just above holds False; every paired symbol that follows repeats
        ' this.
        Symbole1.LienRéférent.Add(True)
        Symbole1.LienRéférent.Add(New Coordonnées(-10, 0, 0))
        Symbole1.Nom = "Inclinaison"
        Symbole1.Orientation = 0
        Symbole1.Position = New Vecteur(0, 0, 0)
        Symbole1.Tag = ""
        Symbole1.Ecritures = New Collection
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(4, 0, 0), "0,000", Color.Blue, True, "Tolérance", New Font("Arial", 14), 0))
        Symbole1.Visible = True
        Symbole1.Xmin = -14
        Symbole1.Xmax = 14
        Symbole1.Ymin = -4
        Symbole1.Ymax = 4
        Symboles.Add(Symbole1)
        Symbole1 = New Symbole
        Symbole1.Couleur = Color.Empty
        Symbole1.Géométrie = New Collection
        For Each G In Géométrie
            Symbole1.Géométrie.Add(G)
        Next G
        Axe.Couleur = Color.Blue
        ' Parallelism sign: two parallel slanted lines in the first cell.
        Axe.Pt0 = New Coordonnées(-16.5, -2.5, 0)
        Axe.Pt1 = New Coordonnées(-14.5, 2.5, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-13.5, -2.5, 0)
        Axe.Pt1 = New Coordonnées(-11.5, 2.5, 0)
        Symbole1.Géométrie.Add(Axe)
        Symbole1.HVA = "HV"
        Symbole1.LienPrincipal = New Collection
        Symbole1.LienPrincipal.Add(True)
        Symbole1.LienPrincipal.Add(New Coordonnées(-14, 0, 0))
        Symbole1.LienRéférent = New Collection
        Symbole1.LienRéférent.Add(False)
        Symbole1.Nom = "Parallélisme"
        Symbole1.Orientation = 0
        Symbole1.Position = New Vecteur(0, 0, 0)
        Symbole1.Tag = ""
        Symbole1.Ecritures = New Collection
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(0, 0, 0), "0,000", Color.Blue, True, "Tolérance", New Font("Arial", 14), 0))
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(14, 0, 0), "A", Color.Blue, True, "Référence", New Font("Arial", 14), 0))
        Symbole1.Visible = True
        Symbole1.Xmin = -18
        Symbole1.Xmax = 18
        Symbole1.Ymin = -4
        Symbole1.Ymax = 4
        Symboles.Add(Symbole1)
        Symbole1 = New Symbole
        Symbole1.Couleur = Color.Empty
        Symbole1.Géométrie = New Collection
        For Each G In Géométrie1
            Symbole1.Géométrie.Add(G)
        Next G
        Axe.Couleur = Color.Blue
        Axe.Pt0 = New Coordonnées(-12.5, -2.5, 0)
        Axe.Pt1 = New Coordonnées(-10.5, 2.5, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-9.5, -2.5, 0)
        Axe.Pt1 = New Coordonnées(-7.5, 2.5, 0)
        Symbole1.Géométrie.Add(Axe)
        Symbole1.HVA = "HV"
        Symbole1.LienPrincipal = New Collection
        Symbole1.LienPrincipal.Add(True)
        Symbole1.LienPrincipal.Add(New Coordonnées(-10, 0, 0))
        Symbole1.LienRéférent = New Collection
        Symbole1.LienRéférent.Add(True)
        Symbole1.LienRéférent.Add(New Coordonnées(-10, 0, 0))
        Symbole1.Nom = "Parallélisme"
        Symbole1.Orientation = 0
        Symbole1.Position = New Vecteur(0, 0, 0)
        Symbole1.Tag = ""
        Symbole1.Ecritures = New Collection
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(4, 0, 0), "0,000", Color.Blue, True, "Tolérance", New Font("Arial", 14), 0))
        Symbole1.Visible = True
        Symbole1.Xmin = -14
        Symbole1.Xmax = 14
        Symbole1.Ymin = -4
        Symbole1.Ymax = 4
        Symboles.Add(Symbole1)
        Symbole1 = New Symbole
        Symbole1.Couleur = Color.Empty
        Symbole1.Géométrie = New Collection
        For Each G In Géométrie
            Symbole1.Géométrie.Add(G)
        Next G
        Axe.Couleur = Color.Blue
        ' Perpendicularity sign: a horizontal base line with a vertical line rising from its
        ' middle.
        Axe.Pt0 = New Coordonnées(-17, -2, 0)
        Axe.Pt1 = New Coordonnées(-11, -2, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-14, -2, 0)
        Axe.Pt1 = New Coordonnées(-14, 3, 0)
        Symbole1.Géométrie.Add(Axe)
        Symbole1.HVA = "HV"
        Symbole1.LienPrincipal = New Collection
        Symbole1.LienPrincipal.Add(True)
        Symbole1.LienPrincipal.Add(New Coordonnées(-14, 0, 0))
        Symbole1.LienRéférent = New Collection
        Symbole1.LienRéférent.Add(False)
        Symbole1.Nom = "Perpendicularité"
        Symbole1.Orientation = 0
        Symbole1.Position = New Vecteur(0, 0, 0)
        Symbole1.Tag = ""
        Symbole1.Ecritures = New Collection
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(0, 0, 0), "0,000", Color.Blue, True, "Tolérance", New Font("Arial", 14), 0))
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(14, 0, 0), "A", Color.Blue, True, "Référence", New Font("Arial", 14), 0))
        Symbole1.Visible = True
        Symbole1.Xmin = -18
        Symbole1.Xmax = 18
        Symbole1.Ymin = -4
        Symbole1.Ymax = 4
        Symboles.Add(Symbole1)
        Symbole1 = New Symbole
        Symbole1.Couleur = Color.Empty
        Symbole1.Géométrie = New Collection
        For Each G In Géométrie1
            Symbole1.Géométrie.Add(G)
        Next G
        Axe.Couleur = Color.Blue
        Axe.Pt0 = New Coordonnées(-13, -2, 0)
        Axe.Pt1 = New Coordonnées(-7, -2, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-10, -2, 0)
        Axe.Pt1 = New Coordonnées(-10, 3, 0)
        Symbole1.Géométrie.Add(Axe)
        Symbole1.HVA = "HV"
        Symbole1.LienPrincipal = New Collection
        Symbole1.LienPrincipal.Add(True)
        Symbole1.LienPrincipal.Add(New Coordonnées(-10, 0, 0))
        Symbole1.LienRéférent = New Collection
        Symbole1.LienRéférent.Add(True)
        Symbole1.LienRéférent.Add(New Coordonnées(-10, 0, 0))
        Symbole1.Nom = "Perpendicularité"
        Symbole1.Orientation = 0
        Symbole1.Position = New Vecteur(0, 0, 0)
        Symbole1.Tag = ""
        Symbole1.Ecritures = New Collection
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(4, 0, 0), "0,000", Color.Blue, True, "Tolérance", New Font("Arial", 14), 0))
        Symbole1.Visible = True
        Symbole1.Xmin = -14
        Symbole1.Xmax = 14
        Symbole1.Ymin = -4
        Symbole1.Ymax = 4
        Symboles.Add(Symbole1)
        Symbole1 = New Symbole
        Symbole1.Couleur = Color.Empty
        Symbole1.Géométrie = New Collection
        For Each G In Géométrie
            Symbole1.Géométrie.Add(G)
        Next G
        Axe.Couleur = Color.Blue
        ' Position sign: a horizontal and a vertical line crossing at the cell centre, with a
        ' circle of radius 2.5 around the crossing.
        Axe.Pt0 = New Coordonnées(-17.5, 0, 0)
        Axe.Pt1 = New Coordonnées(-10.5, 0, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-14, -3.5, 0)
        Axe.Pt1 = New Coordonnées(-14, 3.5, 0)
        Symbole1.Géométrie.Add(Axe)
        C.Couleur = Color.Blue
        C.Style = StyleContinu
        C.Vecteur = New Vecteur(-14, 0, 0)
        C.Rayon = 2.5
        Symbole1.Géométrie.Add(C)
        Symbole1.HVA = "HV"
        Symbole1.LienPrincipal = New Collection
        Symbole1.LienPrincipal.Add(True)
        Symbole1.LienPrincipal.Add(New Coordonnées(-14, 0, 0))
        Symbole1.LienRéférent = New Collection
        Symbole1.LienRéférent.Add(False)
        Symbole1.Nom = "Localisation"
        Symbole1.Orientation = 0
        Symbole1.Position = New Vecteur(0, 0, 0)
        Symbole1.Tag = ""
        Symbole1.Ecritures = New Collection
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(0, 0, 0), "0,000", Color.Blue, True, "Tolérance", New Font("Arial", 14), 0))
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(14, 0, 0), "A", Color.Blue, True, "Référence", New Font("Arial", 14), 0))
        Symbole1.Visible = True
        Symbole1.Xmin = -18
        Symbole1.Xmax = 18
        Symbole1.Ymin = -4
        Symbole1.Ymax = 4
        Symboles.Add(Symbole1)
        Symbole1 = New Symbole
        Symbole1.Couleur = Color.Empty
        Symbole1.Géométrie = New Collection
        For Each G In Géométrie1
            Symbole1.Géométrie.Add(G)
        Next G
        Axe.Couleur = Color.Blue
        Axe.Pt0 = New Coordonnées(-13.5, 0, 0)
        Axe.Pt1 = New Coordonnées(-6.5, 0, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-10, -3.5, 0)
        Axe.Pt1 = New Coordonnées(-10, 3.5, 0)
        Symbole1.Géométrie.Add(Axe)
        C.Couleur = Color.Blue
        C.Style = StyleContinu
        C.Vecteur = New Vecteur(-10, 0, 0)
        C.Rayon = 2.5
        Symbole1.Géométrie.Add(C)
        Symbole1.HVA = "HV"
        Symbole1.LienPrincipal = New Collection
        Symbole1.LienPrincipal.Add(True)
        Symbole1.LienPrincipal.Add(New Coordonnées(-10, 0, 0))
        Symbole1.LienRéférent = New Collection
        Symbole1.LienRéférent.Add(True)
        Symbole1.LienRéférent.Add(New Coordonnées(-10, 0, 0))
        Symbole1.Nom = "Localisation"
        Symbole1.Orientation = 0
        Symbole1.Position = New Vecteur(0, 0, 0)
        Symbole1.Tag = ""
        Symbole1.Ecritures = New Collection
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(4, 0, 0), "0,000", Color.Blue, True, "Tolérance", New Font("Arial", 14), 0))
        Symbole1.Visible = True
        Symbole1.Xmin = -14
        Symbole1.Xmax = 14
        Symbole1.Ymin = -4
        Symbole1.Ymax = 4
        Symboles.Add(Symbole1)
        Symbole1 = New Symbole
        Symbole1.Couleur = Color.Empty
        Symbole1.Géométrie = New Collection
        For Each G In Géométrie
            Symbole1.Géométrie.Add(G)
        Next G
        C.Couleur = Color.Blue
        C.Style = StyleContinu
        C.Vecteur = New Vecteur(-14, 0, 0)
        ' Concentricity sign: two circles on the same centre, radii 3 and 1.5, added one after the
        ' other with only Rayon changed between them.
        C.Rayon = 3
        Symbole1.Géométrie.Add(C)
        C.Rayon = 1.5
        Symbole1.Géométrie.Add(C)
        Symbole1.HVA = "HV"
        Symbole1.LienPrincipal = New Collection
        Symbole1.LienPrincipal.Add(True)
        Symbole1.LienPrincipal.Add(New Coordonnées(-14, 0, 0))
        Symbole1.LienRéférent = New Collection
        Symbole1.LienRéférent.Add(False)
        Symbole1.Nom = "Concentricité"
        Symbole1.Orientation = 0
        Symbole1.Position = New Vecteur(0, 0, 0)
        Symbole1.Tag = ""
        Symbole1.Ecritures = New Collection
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(0, 0, 0), "0,000", Color.Blue, True, "Tolérance", New Font("Arial", 14), 0))
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(14, 0, 0), "A", Color.Blue, True, "Référence", New Font("Arial", 14), 0))
        Symbole1.Visible = True
        Symbole1.Xmin = -18
        Symbole1.Xmax = 18
        Symbole1.Ymin = -4
        Symbole1.Ymax = 4
        Symboles.Add(Symbole1)
        Symbole1 = New Symbole
        Symbole1.Couleur = Color.Empty
        Symbole1.Géométrie = New Collection
        For Each G In Géométrie1
            Symbole1.Géométrie.Add(G)
        Next G
        C.Couleur = Color.Blue
        C.Style = StyleContinu
        C.Vecteur = New Vecteur(-10, 0, 0)
        C.Rayon = 3
        Symbole1.Géométrie.Add(C)
        C.Rayon = 1.5
        Symbole1.Géométrie.Add(C)
        Symbole1.HVA = "HV"
        Symbole1.LienPrincipal = New Collection
        Symbole1.LienPrincipal.Add(True)
        Symbole1.LienPrincipal.Add(New Coordonnées(-10, 0, 0))
        Symbole1.LienRéférent = New Collection
        Symbole1.LienRéférent.Add(True)
        Symbole1.LienRéférent.Add(New Coordonnées(-10, 0, 0))
        Symbole1.Nom = "Concentricité"
        Symbole1.Orientation = 0
        Symbole1.Position = New Vecteur(0, 0, 0)
        Symbole1.Tag = ""
        Symbole1.Ecritures = New Collection
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(4, 0, 0), "0,000", Color.Blue, True, "Tolérance", New Font("Arial", 14), 0))
        Symbole1.Visible = True
        Symbole1.Xmin = -14
        Symbole1.Xmax = 14
        Symbole1.Ymin = -4
        Symbole1.Ymax = 4
        Symboles.Add(Symbole1)
        Symbole1 = New Symbole
        Symbole1.Couleur = Color.Empty
        Symbole1.Géométrie = New Collection
        For Each G In Géométrie
            Symbole1.Géométrie.Add(G)
        Next G
        Axe.Couleur = Color.Blue
        ' Runout sign: a diagonal line ending at (-11,3), with two shorter lines meeting it there
        ' as an arrowhead.
        Axe.Pt0 = New Coordonnées(-17, -3, 0)
        Axe.Pt1 = New Coordonnées(-11, 3, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-13, -1, 0)
        Axe.Pt1 = New Coordonnées(-11, 3, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-15, 1, 0)
        Axe.Pt1 = New Coordonnées(-11, 3, 0)
        Symbole1.Géométrie.Add(Axe)
        Symbole1.HVA = "HV"
        Symbole1.LienPrincipal = New Collection
        Symbole1.LienPrincipal.Add(True)
        Symbole1.LienPrincipal.Add(New Coordonnées(-14, 0, 0))
        Symbole1.LienRéférent = New Collection
        Symbole1.LienRéférent.Add(False)
        Symbole1.Nom = "Battement simple"
        Symbole1.Orientation = 0
        Symbole1.Position = New Vecteur(0, 0, 0)
        Symbole1.Tag = ""
        Symbole1.Ecritures = New Collection
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(0, 0, 0), "0,000", Color.Blue, True, "Tolérance", New Font("Arial", 14), 0))
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(14, 0, 0), "A", Color.Blue, True, "Référence", New Font("Arial", 14), 0))
        Symbole1.Visible = True
        Symbole1.Xmin = -18
        Symbole1.Xmax = 18
        Symbole1.Ymin = -4
        Symbole1.Ymax = 4
        Symboles.Add(Symbole1)
        Symbole1 = New Symbole
        Symbole1.Couleur = Color.Empty
        Symbole1.Géométrie = New Collection
        For Each G In Géométrie1
            Symbole1.Géométrie.Add(G)
        Next G
        Axe.Couleur = Color.Blue
        Axe.Pt0 = New Coordonnées(-13, -3, 0)
        Axe.Pt1 = New Coordonnées(-7, 3, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-9, -1, 0)
        Axe.Pt1 = New Coordonnées(-7, 3, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-11, 1, 0)
        Axe.Pt1 = New Coordonnées(-7, 3, 0)
        Symbole1.Géométrie.Add(Axe)
        Symbole1.HVA = "HV"
        Symbole1.LienPrincipal = New Collection
        Symbole1.LienPrincipal.Add(True)
        Symbole1.LienPrincipal.Add(New Coordonnées(-10, 0, 0))
        Symbole1.LienRéférent = New Collection
        Symbole1.LienRéférent.Add(True)
        Symbole1.LienRéférent.Add(New Coordonnées(-10, 0, 0))
        Symbole1.Nom = "Battement simple"
        Symbole1.Orientation = 0
        Symbole1.Position = New Vecteur(0, 0, 0)
        Symbole1.Tag = ""
        Symbole1.Ecritures = New Collection
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(4, 0, 0), "0,000", Color.Blue, True, "Tolérance", New Font("Arial", 14), 0))
        Symbole1.Visible = True
        Symbole1.Xmin = -14
        Symbole1.Xmax = 14
        Symbole1.Ymin = -4
        Symbole1.Ymax = 4
        Symboles.Add(Symbole1)
        Symbole1 = New Symbole
        Symbole1.Couleur = Color.Empty
        Symbole1.Géométrie = New Collection
        For Each G In Géométrie
            Symbole1.Géométrie.Add(G)
        Next G
        Axe.Couleur = Color.Blue
        ' Total runout sign: two parallel slanted lines, each ending in a two-line arrowhead at
        ' its upper end.
        Axe.Pt0 = New Coordonnées(-16.5, -2.5, 0)
        Axe.Pt1 = New Coordonnées(-14.5, 2.5, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-13.5, -2.5, 0)
        Axe.Pt1 = New Coordonnées(-11.5, 2.5, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-14.5, 0.5, 0)
        Axe.Pt1 = New Coordonnées(-14.5, 2.5, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-16, 1, 0)
        Axe.Pt1 = New Coordonnées(-14.5, 2.5, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-11.5, 0.5, 0)
        Axe.Pt1 = New Coordonnées(-11.5, 2.5, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-13, 1, 0)
        Axe.Pt1 = New Coordonnées(-11.5, 2.5, 0)
        Symbole1.Géométrie.Add(Axe)
        Symbole1.HVA = "HV"
        Symbole1.LienPrincipal = New Collection
        Symbole1.LienPrincipal.Add(True)
        Symbole1.LienPrincipal.Add(New Coordonnées(-14, 0, 0))
        Symbole1.LienRéférent = New Collection
        Symbole1.LienRéférent.Add(False)
        Symbole1.Nom = "Double battement"
        Symbole1.Orientation = 0
        Symbole1.Position = New Vecteur(0, 0, 0)
        Symbole1.Tag = ""
        Symbole1.Ecritures = New Collection
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(0, 0, 0), "0,000", Color.Blue, True, "Tolérance", New Font("Arial", 14), 0))
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(14, 0, 0), "A", Color.Blue, True, "Référence", New Font("Arial", 14), 0))
        Symbole1.Visible = True
        Symbole1.Xmin = -18
        Symbole1.Xmax = 18
        Symbole1.Ymin = -4
        Symbole1.Ymax = 4
        Symboles.Add(Symbole1)
        Symbole1 = New Symbole
        Symbole1.Couleur = Color.Empty
        Symbole1.Géométrie = New Collection
        For Each G In Géométrie1
            Symbole1.Géométrie.Add(G)
        Next G
        Axe.Couleur = Color.Blue
        Axe.Pt0 = New Coordonnées(-12.5, -2.5, 0)
        Axe.Pt1 = New Coordonnées(-10.5, 2.5, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-9.5, -2.5, 0)
        Axe.Pt1 = New Coordonnées(-7.5, 2.5, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-10.5, 0.5, 0)
        Axe.Pt1 = New Coordonnées(-10.5, 2.5, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-12, 1, 0)
        Axe.Pt1 = New Coordonnées(-10.5, 2.5, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-7.5, 0.5, 0)
        Axe.Pt1 = New Coordonnées(-7.5, 2.5, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-9, 1, 0)
        Axe.Pt1 = New Coordonnées(-7.5, 2.5, 0)
        Symbole1.Géométrie.Add(Axe)
        Symbole1.HVA = "HV"
        Symbole1.LienPrincipal = New Collection
        Symbole1.LienPrincipal.Add(True)
        Symbole1.LienPrincipal.Add(New Coordonnées(-10, 0, 0))
        Symbole1.LienRéférent = New Collection
        Symbole1.LienRéférent.Add(True)
        Symbole1.LienRéférent.Add(New Coordonnées(-10, 0, 0))
        Symbole1.Nom = "Double battement"
        Symbole1.Orientation = 0
        Symbole1.Position = New Vecteur(0, 0, 0)
        Symbole1.Tag = ""
        Symbole1.Ecritures = New Collection
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(4, 0, 0), "0,000", Color.Blue, True, "Tolérance", New Font("Arial", 14), 0))
        Symbole1.Visible = True
        Symbole1.Xmin = -14
        Symbole1.Xmax = 14
        Symbole1.Ymin = -4
        Symbole1.Ymax = 4
        Symboles.Add(Symbole1)
        Symbole1 = New Symbole
        Symbole1.Couleur = Color.Empty
        Symbole1.Géométrie = New Collection
        For Each G In Géométrie
            Symbole1.Géométrie.Add(G)
        Next G
        Axe.Couleur = Color.Blue
        ' Symmetry sign: three horizontal lines, the middle one longer than the outer two.
        Axe.Pt0 = New Coordonnées(-17.5, 0, 0)
        Axe.Pt1 = New Coordonnées(-10.5, 0, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-16, -1.5, 0)
        Axe.Pt1 = New Coordonnées(-12, -1.5, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-16, 1.5, 0)
        Axe.Pt1 = New Coordonnées(-12, 1.5, 0)
        Symbole1.Géométrie.Add(Axe)
        Symbole1.HVA = "HV"
        Symbole1.LienPrincipal = New Collection
        Symbole1.LienPrincipal.Add(True)
        Symbole1.LienPrincipal.Add(New Coordonnées(-14, 0, 0))
        Symbole1.LienRéférent = New Collection
        Symbole1.LienRéférent.Add(False)
        Symbole1.Nom = "Symétrie"
        Symbole1.Orientation = 0
        Symbole1.Position = New Vecteur(0, 0, 0)
        Symbole1.Tag = ""
        Symbole1.Ecritures = New Collection
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(0, 0, 0), "0,000", Color.Blue, True, "Tolérance", New Font("Arial", 14), 0))
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(14, 0, 0), "A", Color.Blue, True, "Référence", New Font("Arial", 14), 0))
        Symbole1.Visible = True
        Symbole1.Xmin = -18
        Symbole1.Xmax = 18
        Symbole1.Ymin = -4
        Symbole1.Ymax = 4
        Symboles.Add(Symbole1)
        Symbole1 = New Symbole
        Symbole1.Couleur = Color.Empty
        Symbole1.Géométrie = New Collection
        For Each G In Géométrie1
            Symbole1.Géométrie.Add(G)
        Next G
        Axe.Couleur = Color.Blue
        Axe.Pt0 = New Coordonnées(-13.5, 0, 0)
        Axe.Pt1 = New Coordonnées(-6.5, 0, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-12, -1.5, 0)
        Axe.Pt1 = New Coordonnées(-8, -1.5, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-12, 1.5, 0)
        Axe.Pt1 = New Coordonnées(-8, 1.5, 0)
        Symbole1.Géométrie.Add(Axe)
        Symbole1.HVA = "HV"
        Symbole1.LienPrincipal = New Collection
        Symbole1.LienPrincipal.Add(True)
        Symbole1.LienPrincipal.Add(New Coordonnées(-10, 0, 0))
        Symbole1.LienRéférent = New Collection
        Symbole1.LienRéférent.Add(True)
        Symbole1.LienRéférent.Add(New Coordonnées(-10, 0, 0))
        Symbole1.Nom = "symétrie"
        Symbole1.Orientation = 0
        Symbole1.Position = New Vecteur(0, 0, 0)
        Symbole1.Tag = ""
        Symbole1.Ecritures = New Collection
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(4, 0, 0), "0,000", Color.Blue, True, "Tolérance", New Font("Arial", 14), 0))
        Symbole1.Visible = True
        Symbole1.Xmin = -14
        Symbole1.Xmax = 14
        Symbole1.Ymin = -4
        Symbole1.Ymax = 4
        Symboles.Add(Symbole1)
        Symbole1 = New Symbole
        Symbole1.Couleur = Color.Empty
        ' Surface-finish mark: a polyline from (-2,4) down to the origin, up to (4,8), then along
        ' y = 8 to x = 14; it uses no frame and no white fill.
        Symbole1.Géométrie = New Collection
        Axe.Couleur = Color.Black
        Axe.Pt0 = New Coordonnées(-2, 4, 0)
        Axe.Pt1 = New Coordonnées(0, 0, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = Axe.Pt1
        Axe.Pt1 = New Coordonnées(4, 8, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = Axe.Pt1
        Axe.Pt1 = New Coordonnées(14, 8, 0)
        Symbole1.Géométrie.Add(Axe)
        ' HVA takes "HVA" for the three surface-finish marks, "HV" for the datum box and tolerance
        ' frames, and "A" for the arrow.
        Symbole1.HVA = "HVA"
        Symbole1.LienPrincipal = New Collection
        Symbole1.LienPrincipal.Add(False)
        Symbole1.LienRéférent = New Collection
        Symbole1.LienRéférent.Add(False)
        Symbole1.Nom = "Etat de surface"
        Symbole1.Orientation = 0
        Symbole1.Position = New Vecteur(0, 0, 0)
        Symbole1.Tag = ""
        Symbole1.Ecritures = New Collection
        ' Three text slots named Fonction, Rugosité and Procédé, with their own positions, sizes
        ' and last arguments; Rugosité starts as "Ra ", the other two as empty strings.
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(4, 4, 0), "", Color.Blue, True, "Fonction", New Font("Arial", 12), 1))
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(1, 6.5, 0), "Ra ", Color.Blue, True, "Rugosité", New Font("Arial", 8), 2))
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(6, 10.5, 0), "", Color.Blue, True, "Procédé", New Font("Arial", 8), 1))
        Symbole1.Visible = True
        Symbole1.Xmin = -4
        Symbole1.Xmax = 24
        Symbole1.Ymin = 0
        Symbole1.Ymax = 8
        Symboles.Add(Symbole1)
        Symbole1 = New Symbole
        Symbole1.Couleur = Color.Empty
        Symbole1.Géométrie = New Collection
        Axe.Couleur = Color.Black
        Axe.Pt0 = New Coordonnées(-2, 4, 0)
        Axe.Pt1 = New Coordonnées(0, 0, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = Axe.Pt1
        Axe.Pt1 = New Coordonnées(4, 8, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = Axe.Pt1
        Axe.Pt1 = New Coordonnées(14, 8, 0)
        Symbole1.Géométrie.Add(Axe)
        ' The machined-surface variant adds a horizontal bar from (-2,4) to (2,4), closing the
        ' mark's left branch.
        Axe.Pt0 = New Coordonnées(-2, 4, 0)
        Axe.Pt1 = New Coordonnées(2, 4, 0)
        Symbole1.Géométrie.Add(Axe)
        Symbole1.HVA = "HVA"
        Symbole1.LienPrincipal = New Collection
        Symbole1.LienPrincipal.Add(False)
        Symbole1.LienRéférent = New Collection
        Symbole1.LienRéférent.Add(False)
        Symbole1.Nom = "Surface usinée"
        Symbole1.Orientation = 0
        Symbole1.Position = New Vecteur(0, 0, 0)
        Symbole1.Tag = ""
        Symbole1.Ecritures = New Collection
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(4, 4, 0), "", Color.Blue, True, "Fonction", New Font("Arial", 12), 1))
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(1, 6.5, 0), "Ra ", Color.Blue, True, "Rugosité", New Font("Arial", 8), 2))
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(6, 10.5, 0), "", Color.Blue, True, "Procédé", New Font("Arial", 8), 1))
        Symbole1.Visible = True
        Symbole1.Xmin = -4
        Symbole1.Xmax = 24
        Symbole1.Ymin = 0
        Symbole1.Ymax = 8
        Symboles.Add(Symbole1)
        Symbole1 = New Symbole
        Symbole1.Couleur = Color.Empty
        Symbole1.Géométrie = New Collection
        Axe.Couleur = Color.Black
        Axe.Pt0 = New Coordonnées(-2, 4, 0)
        Axe.Pt1 = New Coordonnées(0, 0, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = Axe.Pt1
        Axe.Pt1 = New Coordonnées(4, 8, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = Axe.Pt1
        Axe.Pt1 = New Coordonnées(14, 8, 0)
        Symbole1.Géométrie.Add(Axe)
        ' The unmachined variant adds a circle of radius 1 at (0,3.4) inside the mark, using C
        ' with its full turn and the colour left by earlier symbols.
        C.Vecteur = New Vecteur(0, 3.4, 0)
        C.Rayon = 1
        Symbole1.Géométrie.Add(C)
        Symbole1.HVA = "HVA"
        Symbole1.LienPrincipal = New Collection
        Symbole1.LienPrincipal.Add(False)
        Symbole1.LienRéférent = New Collection
        Symbole1.LienRéférent.Add(False)
        Symbole1.Nom = "Surface brute"
        Symbole1.Orientation = 0
        Symbole1.Position = New Vecteur(0, 0, 0)
        Symbole1.Tag = ""
        Symbole1.Ecritures = New Collection
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(4, 4, 0), "", Color.Blue, True, "Fonction", New Font("Arial", 12), 1))
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(1, 6.5, 0), "Ra ", Color.Blue, True, "Rugosité", New Font("Arial", 8), 2))
        Symbole1.Ecritures.Add(New Texte(New Coordonnées(6, 10.5, 0), "", Color.Blue, True, "Procédé", New Font("Arial", 8), 1))
        Symbole1.Visible = True
        Symbole1.Xmin = -4
        Symbole1.Xmax = 24
        Symbole1.Ymin = 0
        Symbole1.Ymax = 8
        Symboles.Add(Symbole1)
        Symbole1 = New Symbole
        Symbole1.Couleur = Color.Empty
        Symbole1.Géométrie = New Collection
        Axe.Couleur = Color.Black
        ' Arrow: a shaft from (0,-10) to the origin, two head lines meeting at the origin, and a
        ' bar from x = -5 to 5 along y = 0.
        Axe.Pt0 = New Coordonnées(0, -10, 0)
        Axe.Pt1 = New Coordonnées(0, 0, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-1.5, -5, 0)
        Axe.Pt1 = New Coordonnées(0, 0, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(1.5, -5, 0)
        Axe.Pt1 = New Coordonnées(0, 0, 0)
        Symbole1.Géométrie.Add(Axe)
        Axe.Pt0 = New Coordonnées(-5, 0, 0)
        Axe.Pt1 = New Coordonnées(5, 0, 0)
        Symbole1.Géométrie.Add(Axe)
        ' The arrow gets no Ecritures assignment, unlike every symbol before it.
        Symbole1.HVA = "A"
        Symbole1.LienPrincipal = New Collection
        Symbole1.LienPrincipal.Add(False)
        Symbole1.LienRéférent = New Collection
        Symbole1.LienRéférent.Add(False)
        Symbole1.Nom = "Flèche"
        Symbole1.Orientation = 0
        Symbole1.Position = New Vecteur(0, 0, 0)
        Symbole1.Tag = ""
        Symbole1.Visible = True
        Symbole1.Xmin = -5
        Symbole1.Xmax = 5
        Symbole1.Ymin = -10
        Symbole1.Ymax = 0
        Symboles.Add(Symbole1)
        ' Leaves Symbole1 holding a fresh Symbole once the last symbol has been stored.
        Symbole1 = New Symbole

    End Sub

    ''' <summary>
    ''' Axis-aligned box giving a minimum and maximum for each of X, Y and Z.
    ''' </summary>
    Public Structure StructureEspace
        '***************************************************************************************
        'Module structure concernant les espaces d'objets et d'affichage
        '***************************************************************************************
        Dim Xmini, Xmaxi, Ymini, Ymaxi, Zmini, Zmaxi As Double

        ''' <summary>
        ''' Parameters are untyped, so the comparisons below are late-bound; each pair is stored
        ''' with the smaller value as minimum whatever order it arrives in.
        ''' </summary>
        Sub New(ByVal Xmin, ByVal Xmax, ByVal Ymin, ByVal Ymax, ByVal Zmin, ByVal Zmax)
            ' Example: New(160, -4, ...) stores Xmini = -4 and Xmaxi = 160; equal values take the
            ' Else branch and give the same number to both.
            If Xmax > Xmin Then
                Xmaxi = Xmax
                Xmini = Xmin
            Else
                Xmaxi = Xmin
                Xmini = Xmax
            End If

            If Ymax > Ymin Then
                Ymaxi = Ymax
                Ymini = Ymin
            Else
                Ymaxi = Ymin
                Ymini = Ymax
            End If

            If Zmax > Zmin Then
                Zmaxi = Zmax
                Zmini = Zmin
            Else
                Zmaxi = Zmin
                Zmini = Zmax
            End If
        End Sub
    End Structure


End Module
