' Handles the clicks that place a symbol, copy and paste geometry between projects, and collect
' hatch outlines, along with the form's load step. The click routines all share form state: the
' click Où, the tolerance Près, the exclusion list Sauf and the filter Dans go into Repère, which
' returns Rep, an index into Géométrie. A menu handler first sets Mode and resets its collections.
' Symboliser, Copier and Contourer then each handle one click, adding to ElémentsCopiés, to
' Contour or to the symbol's link collections. Symbol links are Collections read by position: a
' Boolean flag first, then, once complete, the reference entity at position 3 and the clicked
' point at position 4.
Imports Vallevo.ModuleGéométrie
Imports Vallevo.ModuleGlobal
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.IO.File
Imports System.IO.Directory
Imports System.IO.Path
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.FileDialog
Imports System.Drawing.Bitmap
Imports System.ComponentModel

Partial Public Class Planche
    Inherits System.Windows.Forms.Form

#Region " Code généré par le Concepteur Windows Form "

#End Region

#Region " Déclarations Globales: Module - Planche"

    ' Planche:

#End Region

#Region " Création d'un symbole" ' ==================================================

    ''' <summary>
    ''' Places Symbole1 according to its HVA setting and the line or circle under the click, or
    ''' reopens a finished link for editing. The outcome is reported through the new value of Mode.
    ''' Nothing happens while no symbol geometry is loaded.
    ''' </summary>
    Private Sub Symboliser(ByVal H As Double, ByVal V As Double)
        Dim Clic As New Coordonnées(H, V, Dessin1.Profondeur)
        Dim Droite As Droite, Cercle As Cercle

        'Sélection d'un symbole(Répertoire\Fichier)
        If Symbole1.Géométrie Is Nothing Then Exit Sub
        ' Stamps the symbol with this form's Tag, the same tag that pasted zones and symbols
        ' receive in MnuColler_Click.
        Symbole1.Tag = Tag

        'Sélection d'un élément lié:
        'référent
        If Symbole1.LienRéférent IsNot Nothing Then
            ' A link counts as complete when its first item is true and it holds at least four
            ' items. A click within Près of its stored point (item 4) switches to editing that
            ' link instead of placing the symbol. The referent is tested first, so it wins when
            ' both points are near.
            If CBool(Symbole1.LienRéférent.Item(1) And (Symbole1.LienRéférent.Count > 3)) Then
                If DistPP(Clic, Symbole1.LienRéférent.Item(4)) < Près Then
                    Mode = "Edit lien référent"
                    Exit Sub
                End If
            End If
        End If
        'principal:
        If Symbole1.LienPrincipal IsNot Nothing Then
            If CBool(Symbole1.LienPrincipal.Item(1) And (Symbole1.LienPrincipal.Count > 3)) Then
                If DistPP(Clic, Symbole1.LienPrincipal.Item(4)) < Près Then
                    Mode = "Edit lien principal"
                    Exit Sub
                End If
            End If
        End If

        ' Entité starts as the list of accepted kinds; the Select Case relies on Repère leaving in
        ' it the kind actually picked, and any other value falls to Case Else.
        Dim Entité As String = "Droite Cercle"
        Rep = Repère(Entité, Où, Près, Sauf, Dans)
        Select Case Entité
            Case "Droite"
                ' Both the picked line and the click go through Dessin1.Matrice, so the line and
                ' PointClic are expressed in the same frame.
                Droite = CType(Monter(Géométrie(Rep), Dessin1.Matrice), Droite)
                Dim PointClic As Coordonnées = Déplace(Où, Dessin1.Matrice)

                'Définition du lien principale du symbole (droite)
                Select Case Symbole1.HVA
                    Case "A"
                        Symbole1.Position = New Vecteur(PointClic.X, PointClic.Y, Dessin1.Profondeur)
                        ' A vertical line cannot go through Atan, so it gets +PI/2 or -PI/2 from
                        ' the sign of dy, and 0 if both ends coincide.
                        If (Droite.Pt1.X - Droite.Pt0.X) = 0 Then
                            Symbole1.Orientation = Sign(Droite.Pt1.Y - Droite.Pt0.Y) * (2 * PI / 4)
                        Else
                            ' Atan only returns values from -PI/2 to PI/2, so the line's direction
                            ' is dropped: Pt0 (0,0) to Pt1 (-2,-2) gives dy/dx = 1 and PI/4, the
                            ' same as for Pt1 (2,2).
                            Symbole1.Orientation = Atan((Droite.Pt1.Y - Droite.Pt0.Y) / (Droite.Pt1.X - Droite.Pt0.X))
                        End If
                        EntitésSélectionnées = New Collection
                        Voir(Symbole1)
                        ' The Before argument 2 inserts the line just after the flag, which
                        ' requires LienPrincipal to exist and already hold at least two items.
                        Symbole1.LienPrincipal.Add(Droite, , 2)
                        Mode = "Edit position symbole"

                    ' In HV mode the click completes a link whose flag is set. A two-item link
                    ' receives the picked entity at position 3 and the click at position 4. A
                    ' complete link on the same entity only has its point replaced.
                    Case "HV"
                        'Symbole lié  à un référent donné
                        If Symbole1.LienRéférent IsNot Nothing Then
                            If Symbole1.LienRéférent.Count > 1 Then
                                'le référent n'existe pas encore
                                If CBool(Symbole1.LienRéférent.Item(1) And (Symbole1.LienRéférent.Count = 2)) Then
                                    ' Adding the entity and then the point gives the four-item
                                    ' layout that the proximity tests at the top of the method
                                    ' read.
                                    Symbole1.LienRéférent.Add(Droite)
                                    Symbole1.LienRéférent.Add(PointClic)
                                    Voir(Géométrie(Rep))
                                    Mode = "Edit lien référent"
                                    Exit Sub

                                    'le référent existe déja:
                                    'noter qu'un lien hypertexte ou attribut n'effie pas le lien principal
                                ElseIf CBool(Symbole1.LienRéférent.Item(1) And (Symbole1.LienRéférent.Count >= 4) And Droite.Equals(Symbole1.LienRéférent.Item(3))) Then
                                    ' Only the stored point changes; the flag, the second item and
                                    ' the reference line stay as they were.
                                    Symbole1.LienRéférent.Remove(4)
                                    Symbole1.LienRéférent.Add(PointClic, , 4)
                                    Dessin1.Refresh()
                                    Mode = "Edit lien référent"
                                    Exit Sub
                                End If
                            End If
                        End If

                        'Symbole lié à son référent:
                        If Symbole1.LienPrincipal IsNot Nothing Then
                            If Symbole1.LienPrincipal.Count > 1 Then
                                'le référent n'existe pas encore
                                If CBool(Symbole1.LienPrincipal.Item(1) And Symbole1.LienPrincipal.Count = 2) Then
                                    Symbole1.LienPrincipal.Add(Droite)
                                    Symbole1.LienPrincipal.Add(PointClic)
                                    Voir(Géométrie(Rep))
                                    Mode = "Edit lien principal"
                                    Exit Sub

                                    'le référent existe déja:
                                    'noter qu'un lien hypertexte ou attribut n'effie pas le lien principal
                                ElseIf CBool(Symbole1.LienPrincipal.Item(1) And (Symbole1.LienPrincipal.Count >= 4) And Droite.Equals(Symbole1.LienPrincipal.Item(3))) Then
                                    Symbole1.LienPrincipal.Remove(4)
                                    Symbole1.LienPrincipal.Add(PointClic, , 4)
                                    Dessin1.Refresh()
                                    Mode = "Edit lien principal"
                                End If
                            End If
                        End If

                    Case "HVA"
                        ' A dx under 1e-6 counts as vertical: the symbol is turned by -PI/2,
                        ' placed at the click, and given a two-item principal link with its flag
                        ' false.
                        If Abs(Droite.Pt1.X - Droite.Pt0.X) < 1.0E-06 Then
                            Symbole1.Orientation = -PI / 2
                            Symbole1.Position = New Vecteur(PointClic.X, PointClic.Y, Dessin1.Profondeur)
                            EntitésSélectionnées = New Collection
                            Voir(Symbole1)
                            Symbole1.LienPrincipal = New Collection
                            'sens horizontal non imposé
                            Symbole1.LienPrincipal.Add(False)
                            'liaison horizontale
                            Symbole1.LienPrincipal.Add(Droite)
                            Mode = "Edit position symbole"
                        ElseIf Abs(Droite.Pt1.Y - Droite.Pt0.Y) < 1.0E-06 Then
                            Symbole1.Orientation = 0
                            Symbole1.Position = New Vecteur(PointClic.X, PointClic.Y, Dessin1.Profondeur)
                            EntitésSélectionnées = New Collection
                            Voir(Symbole1)
                            Symbole1.LienPrincipal = New Collection
                            'sens horizontal non imposé
                            Symbole1.LienPrincipal.Add(False)
                            'liaison verticale
                            Symbole1.LienPrincipal.Add(Droite)
                            Mode = "Edit position symbole"
                        Else
                            ' An oblique line keeps orientation 0 and gets a four-item principal
                            ' link: flag true, a zero Coordonnées, the line and the click point.
                            ' Mode then waits for that link to be edited rather than for a
                            ' position.
                            Symbole1.Orientation = 0
                            Symbole1.LienPrincipal = New Collection
                            'sens horizontal imposé
                            Symbole1.LienPrincipal.Add(True)
                            'orientation normale
                            Symbole1.LienPrincipal.Add(New Coordonnées(0, 0, 0))
                            'droite de référence
                            Symbole1.LienPrincipal.Add(Droite)
                            'liaison horizontale
                            Symbole1.LienPrincipal.Add(PointClic)
                            Voir(Géométrie(Rep))
                            Mode = "Edit lien principal"
                        End If

                End Select

            Case "Cercle"
                Cercle = CType(Monter(Géométrie(Rep), Dessin1.Matrice), Cercle)
                Dim PointClic As Coordonnées = Déplace(Où, Dessin1.Matrice)
                Select Case Symbole1.HVA
                    Case "A"
                        Symbole1.Position = New Vecteur(PointClic.X, PointClic.Y, Dessin1.Profondeur)
                        ' A click straight above or below the centre gives 0. Otherwise the
                        ' orientation is the angle of the ray from centre to click, folded into
                        ' -PI/2..PI/2; centre (1,1) and click (3,3) give Atan(1) = PI/4.
                        If PointClic.X - Cercle.Centre.X = 0 Then
                            Symbole1.Orientation = 0
                        Else
                            Symbole1.Orientation = Atan((PointClic.Y - Cercle.Centre.Y) / (PointClic.X - Cercle.Centre.X))
                        End If
                        EntitésSélectionnées = New Collection
                        Voir(Symbole1)
                        ' As with a line, the circle is inserted at position 2, which needs at
                        ' least two items already present.
                        Symbole1.LienPrincipal.Add(Cercle, , 2)
                        Mode = "Edit position symbole"



                    ' Same two-step completion as for a line, with the circle stored at position
                    ' 3.
                    Case "HV"

                        'Symbole lié  à un référent donné
                        If Symbole1.LienRéférent IsNot Nothing Then
                            If Symbole1.LienRéférent.Count > 1 Then
                                'le référent n'existe pas encore
                                If CBool(Symbole1.LienRéférent.Item(1) And (Symbole1.LienRéférent.Count = 2)) Then
                                    Symbole1.LienRéférent.Add(Cercle)
                                    Symbole1.LienRéférent.Add(PointClic)
                                    Voir(Géométrie(Rep))
                                    Mode = "Edit lien référent"
                                    Exit Sub

                                    'le référent existe déja:
                                    'noter qu'un lien hypertexte ou attribut n'effie pas le lien principal
                                ElseIf CBool(Symbole1.LienRéférent.Item(1) And (Symbole1.LienRéférent.Count >= 4) And Cercle.Equals(Symbole1.LienRéférent.Item(3))) Then
                                    Symbole1.LienRéférent.Remove(4)
                                    Symbole1.LienRéférent.Add(PointClic, , 4)
                                    Dessin1.Refresh()
                                    Mode = "Edit lien référent"
                                    Exit Sub
                                End If
                            End If
                        End If

                        'Symbole lié à son référent:
                        If Symbole1.LienPrincipal IsNot Nothing Then
                            If Symbole1.LienPrincipal.Count > 1 Then
                                'le référent n'existe pas encore
                                If CBool(Symbole1.LienPrincipal.Item(1) And Symbole1.LienPrincipal.Count = 2) Then
                                    Symbole1.LienPrincipal.Add(Cercle)
                                    Symbole1.LienPrincipal.Add(PointClic)
                                    Voir(Géométrie(Rep))
                                    Mode = "Edit lien principal"
                                    Exit Sub

                                    'le référent existe déja:
                                    'noter qu'un lien hypertexte ou attribut n'effie pas le lien principal
                                ElseIf CBool(Symbole1.LienPrincipal.Item(1) And (Symbole1.LienPrincipal.Count >= 4) And Cercle.Equals(Symbole1.LienPrincipal.Item(3))) Then
                                    Symbole1.LienPrincipal.Remove(4)
                                    Symbole1.LienPrincipal.Add(PointClic, , 4)
                                    Dessin1.Refresh()
                                    Mode = "Edit lien principal"
                                End If
                            End If
                        End If


                    ' For a circle, HVA always builds the four-item principal link with the flag
                    ' true, wherever the click falls.
                    Case "HVA"
                        'Définition du lien principale du symbole (Cercle)
                        'sens horizontal imposé
                        'orientation normale
                        'cercle de référence
                        'liaison horizontale
                        Symbole1.Orientation = 0
                        Symbole1.LienPrincipal = New Collection
                        Symbole1.LienPrincipal.Add(True)
                        Symbole1.LienPrincipal.Add(New Coordonnées(0, 0, 0))
                        Symbole1.LienPrincipal.Add(Cercle)
                        Symbole1.LienPrincipal.Add(PointClic)
                        Voir(Géométrie(Rep))
                        Mode = "Edit lien principal"

                End Select

            ' With no line or circle near the click, the symbol goes at the untransformed H and V
            ' rather than through Dessin1.Matrice.
            Case Else
                'insérer  à une position donnée
                Symbole1.Position = New Vecteur(H, V, Dessin1.Profondeur)
                Mode = "Edit position symbole"
                EntitésSélectionnées = New Collection
                Voir(Symbole1)
                AfficheInfoBulle("Valier: RETURN")
                'le lien selectionné est un référent
                If CBool(Symbole1.LienRéférent.Item(1) And (Symbole1.LienRéférent.Count = 2)) Then
                    AfficheInfoBulle("Elément géométrique lié au symbole")
                ElseIf CBool(Symbole1.LienPrincipal.Item(1) And (Symbole1.LienPrincipal.Count = 2)) Then

                    AfficheInfoBulle("Référence")
                End If

        End Select

    End Sub

#End Region

#Region " Copier et coller une entité géométrique" ' ==================================================

    ''' <summary>
    ''' Starts a copy session by widening the pick filter to every copyable kind. Emptying
    ''' ElémentsCopiés drops any earlier copy that was never pasted.
    ''' </summary>
    Private Sub MnuCopier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCopier.Click
        'initialisation
        MenuInitialise()
        Entités = "Point Droite Courbe de Bézier Courbe JaltaRio Surface Bézier Surface JaltaRio Cercle Plan Zone Symbole"
        Mode = "Copier"
        AfficheInfoBulle("Sélectionner un élément géométrique " + vbCr + "à copier dans un autre projet")
        HelpProvider1.SetHelpKeyword(Me, Mode)
        Me.ContextMenu = MenuSélectionner
        ElémentsCopiés = New Collection
        EntitésSélectionnées = New Collection
    End Sub

    Private Sub Copier()
        Dim Entité As String = Entités

        Rep = Repère(Entité, Où, Près, Sauf, Dans)
        ' When nothing is near the click, the clicked zone index IZoneCliquée is used instead; 0
        ' means no zone was clicked, and the click is ignored.
        If Entité = "Rien" Then
            Dessin1.Refresh()
            If IZoneCliquée = 0 Then Exit Sub
            Entité = "Zone"
            Rep = IZoneCliquée

        End If
        Voir(Géométrie(Rep))
        ' Putting Rep in Sauf stops the same element from being picked again, so repeated clicks
        ' collect distinct elements.
        Sauf.Add(Rep)
        ElémentsCopiés.Add(Géométrie.Item(Rep))

    End Sub

    Private Sub MnuColler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuColler.Click
        Dim TypeGéométrie As Object

        ' Zones and symbols are recognised by their full runtime type name and re-tagged with this
        ' form's Tag so they belong to the current project; other kinds are added unchanged.
        For Each TypeGéométrie In ElémentsCopiés
            'si l'élément collé est une zone ou un symbole, l'associer au projet courant
            If TypeGéométrie.GetType.ToString = "Vallevo.ModuleGéométrie+Zone" Then
                TypeGéométrie.Tag = Tag
            End If
            If TypeGéométrie.GetType.ToString = "Vallevo.ModuleGéométrie+Symbole" Then
                TypeGéométrie.Tag = Tag
            End If

            Géométrie.Add(TypeGéométrie)
        Next
        ' After adding, PetitPoucet runs, then the list is cleared and the menu disabled, so each
        ' copy can be pasted only once.
        PetitPoucet()
        ElémentsCopiés = New Collection
        MnuColler.Enabled = False
        Me.Refresh()

    End Sub
#End Region

#Region " Chargment d'un Projet" ' ==================================================

    ''' <summary>
    ''' Enables paste only when ElémentsCopiés still holds elements, and points the help provider at
    ''' the keyword index of the help file.
    ''' </summary>
    Private Sub Planche_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' MnuColler disponible s'il y a des éléments à coller
        MnuColler.Enabled = (ElémentsCopiés.Count > 0)

        'Charger l'aide associée au projet
        HelpProvider1.HelpNamespace = ChmPath + "\Vallevo.chm"
        HelpProvider1.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)

        'Rendre les boutons invisibles au démarrage sans licence PRO
        ' des valeurs par défaut sont données dans le designer
        ' rendre visible si PRO
        If PRO Then
            BoutonSymbole.Visible = True
            BoutonSymbole.Enabled = True
        Else
            BoutonSymbole.Visible = False
            BoutonSymbole.Enabled = False

        End If

    End Sub
#End Region

#Region " Hachures" ' ================================================================

    Private Sub MnuHachures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuHachures.Click
        Mode = "Hachures"
        HelpProvider1.SetHelpKeyword(Me, "Hachures")
        AfficheInfoBulle("Création de hachures:" + vbCr + "Sélectionner les éléments" + vbCr + "du contour à hachurer")
    End Sub

    ''' <summary>
    ''' Each click adds one bounding element to Contour. Only lines, circles and the two curve kinds
    ''' qualify, and Sauf stops the same element from being added twice.
    ''' </summary>
    Private Sub Contourer()
        'sélectionner une entité  géométrique:
        Dim Entité As String = "Droite Cercle Courbe de Bézier Courbe JaltaRio"
        Rep = Repère(Entité, Où, Près, Sauf, Dans)
        If Entité = "Rien" Then Exit Sub
        Voir(Géométrie(Rep))
        Contour.Add(Géométrie(Rep))
        Sauf.Add(Rep)

    End Sub

#End Region

End Class
