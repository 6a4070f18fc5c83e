' Edits the circle held in Cercle1 and the curve held in CourbeLT1. The menu handlers either
' change the circle at once or store a Mode name and a tooltip for a following point pick; the
' point-taking methods then receive X, Y, Z, H and V. Those methods accept the point only when
' Defpoint returns True. When Shift is set, EditerCercle and EditerCourbeMiCô open numeric dialogs
' instead: values are mapped through Dessin1.Matrice with Déplace for display and back with
' Replace. Every path reads or writes the shared fields Cercle1, CourbeLT1, TypEdit, IdEdit,
' Iédit, Shift, Mode, EntitésSélectionnées and Géométrie. Option Strict Off lets items taken from
' a Collection as Object be read late-bound, as in Tangentes0.Item(IdEdit).X.
Option Strict Off
Option Explicit On 
Imports Vallevo.ModuleGlobal
Imports Vallevo.ModuleGéométrie
Partial Public Class Planche
    Inherits System.Windows.Forms.Form
    '变量声明

#Region " EditerCercle "

    ''' <summary>
    ''' TypEdit is read right after RepèreDansCercle(Cercle1) runs and picks which part of the
    ''' circle gets a dialog. Editeur and EditeurA are created up front so that the Sortie label can
    ''' dispose both on every path, including a cancelled dialog.
    ''' </summary>
    Private Sub EditerCercle()
        Dim Editeur As New EditeurLongueur
        Dim EditeurA As New EditeurAngle
        RepèreDansCercle(Cercle1)
        ' Shift is cleared before any dialog opens, so only this one edit is done numerically.
        If Shift Then
            Shift = False
            Dim p As Coordonnées
            Select Case TypEdit
                'Type d'élément à renommer: 0-->centre, 1-->rayon, 2--> origine, 3-->extrémité.
                Case 0  'centre
                    'Modifier un cercle--> modifier le centre
                    Dim Editeur2 As New EditeurHV
                    Editeur2.Aide("Centre (modifier un cercle en 2D)")
                    Editeur2.Text = "Centre"
                    Dim q As Coordonnées = Cercle1.Centre.Coor
                    ' The dialog shows the centre as it appears after Déplace with the drawing
                    ' matrix. The scale, matrix and depth are passed along so the editor works in
                    ' that same view.
                    p = Déplace(q, Dessin1.Matrice, New Vecteur())
                    Editeur2.PositionHorizontale = p.X
                    Editeur2.PositionVerticale = p.Y
                    Editeur2.Echelle = Dessin1.EchDessin
                    Editeur2.Matrice = Dessin1.Matrice
                    Editeur2.Profondeur = Dessin1.Profondeur
                    If Editeur2.ShowDialog() = DialogResult.OK Then
                        ' The typed horizontal and vertical values get the current
                        ' Dessin1.Profondeur as their third coordinate before Replace maps them
                        ' back. The centre therefore lands at the current depth.
                        p = New Coordonnées(Editeur2.PositionHorizontale, Editeur2.PositionVerticale, Dessin1.Profondeur)
                        p = Replace(p, Dessin1.Matrice, New Vecteur())
                        Cercle1.Vecteur = New Vecteur(p.X, p.Y, p.Z)
                    Else
                        ' On cancel, Editeur2 is disposed here because Sortie only disposes
                        ' Editeur and EditeurA.
                        Editeur2.Dispose() : Editeur2 = Nothing
                        GoTo Sortie
                    End If
                    Cercle1.Valider(36)
                    'Oublier toute selection
                    EntitésSélectionnées = New Collection
                    Voir(Cercle1)
                    Editeur2.Dispose() : Editeur2 = Nothing
                Case 1  'rayon
                    Editeur.Text = "RAYON"
                    Editeur.Aide("Rayon (modifier un cercle en 2D)")
                    Editeur.Nombre = Cercle1.Rayon
                    Dim R As Double
                    If Editeur.ShowDialog() = DialogResult.OK Then
                        R = Editeur.Nombre
                    Else
                        GoTo Sortie
                    End If
                    ' A radius of zero or less is dropped without any message. Entering 0 or -5
                    ' leaves Cercle1.Rayon, the circle and the selection as they were.
                    If R > 0 Then
                        Cercle1.Rayon = R
                        Cercle1.Valider(36)
                        'Oublier toute selection
                        EntitésSélectionnées = New Collection
                        Voir(Cercle1)
                    End If
                Case 2  'origine
                    EditeurA.Text = "ORIGINE"
                    ' Alpha0 goes to the angle editor without conversion. Angles here are in
                    ' radians, as the full circle from 0 to 2 * Math.PI in
                    ' MnuModifCercleFermé_Click shows.
                    EditeurA.Nombre = Cercle1.Alpha0
                    EditeurA.Aide("Origine (modifier un cercle en 2D)")
                    If EditeurA.ShowDialog() = DialogResult.OK Then
                        Cercle1.Alpha0 = EditeurA.Nombre
                    Else
                        GoTo Sortie
                    End If
                    Cercle1.Valider(36)
                    'Oublier toute selection
                    EntitésSélectionnées = New Collection
                    Voir(Cercle1)
                Case 3  'extrémité
                    EditeurA.Text = "EXTREMITE"
                    EditeurA.Nombre = Cercle1.Alpha1
                    EditeurA.Aide("Extrémité (modifier un cercle en 2D)")
                    If EditeurA.ShowDialog() = DialogResult.OK Then
                        Cercle1.Alpha1 = EditeurA.Nombre
                    Else
                        GoTo Sortie
                    End If
                    Cercle1.Valider(36)
                    'Oublier toute selection
                    EntitésSélectionnées = New Collection
                    Voir(Cercle1)
            End Select
        Else
            ' Without Shift nothing is edited. Only the mode moves on to "Editer Cercle Down".
            Mode = "Editer Cercle Down"
        End If
Sortie:
        Editeur.Dispose()
        EditeurA.Dispose()
    End Sub

#End Region

#Region " MnuModifCercle..._Click "

    Private Sub MnuModifCercleCentre_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles MnuModifCercleCentre.Click
        'Nom du mode de dessin
        Mode = "Editer centre"
        'Afficher le mode de dessin dans la barre de status
        AfficheInfoBulle("Sélectionner un point" & vbCr & "comme nouveau centre")
        Me.HelpProvider1.SetHelpKeyword(Me, "Centre (modifier un cercle en 2D)")
    End Sub

    ''' <summary>
    ''' Called with a picked point while in the centre mode. If Defpoint returns False, the circle,
    ''' the selection and Mode all stay as they were.
    ''' </summary>
    Private Sub EditerCentre(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
        If Defpoint(X, Y, Z, H, V) Then
            ' The picked point becomes the centre through Cercle1.Vecteur, the same property the
            ' numeric centre dialog sets.
            Cercle1.Vecteur = New Vecteur(X, Y, Z)
            Cercle1.Valider(36)
            'Oublier toute selection
            EntitésSélectionnées = New Collection
            Voir(Cercle1)
            ' After a successful pick the mode returns to general circle editing, so the next
            ' click selects another part of the circle.
            Mode = "Editer Cercle"
            AfficheInfoBulle("Sélectionner un élément du cercle à modifier" & vbCr & "Shift = valeurs numériques")
            Me.HelpProvider1.SetHelpKeyword(Me, "Editer cercle")
        Else
            GoTo Sortie
        End If
Sortie:
    End Sub

    ''' <summary>
    ''' Unlike centre, origin and extremity, the radius needs no point pick: a dialog opens at once.
    ''' A value that is not above zero is ignored, as in EditerCercle.
    ''' </summary>
    Private Sub MnuMidifCercleRayon_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles MnuMidifCercleRayon.Click
        AfficheInfoBulle("Modifier le rayon d' un cercle")
        Me.HelpProvider1.SetHelpKeyword(Me, "Rayon (modifier un cercle en 2D)")
        Dim Editeur As New EditeurLongueur
        Editeur.Text = "RAYON"
        Editeur.Aide("Rayon (modifier un cercle en 2D)")
        Editeur.Nombre = Cercle1.Rayon
        If Editeur.ShowDialog() = DialogResult.OK Then
            Dim tmp As Double = Editeur.Nombre
            If tmp > 0 Then
                Cercle1.Rayon = tmp
                Cercle1.Valider(36)
                'Oublier toutes les sélections
                EntitésSélectionnées = New Collection
                Voir(Cercle1)
            End If
        End If
        Editeur.Dispose() : Editeur = Nothing
    End Sub

    Private Sub MnuModifCercleOrigine_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles MnuModifCercleOrigine.Click
        'Nom du mode de dessin
        Mode = "Editer Origine Cercle"
        'Afficher le mode de dessin dans la barre de status
        AfficheInfoBulle("Définir un point" & vbCr & "comme Origine du cercle")
        Me.HelpProvider1.SetHelpKeyword(Me, "Origine (modifier un cercle en 2D)")
    End Sub

    ''' <summary>
    ''' Cercle1.AlphaPoint turns the picked point into an angle on the circle, and that angle is
    ''' stored as Alpha0. If Defpoint returns False, nothing changes.
    ''' </summary>
    Private Sub EditerOrigineCercle(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
        If Defpoint(X, Y, Z, H, V) Then
            Cercle1.Alpha0 = Cercle1.AlphaPoint(New Coordonnées(X, Y, Z))
            Cercle1.Valider(36)
            'Oublier toutes les sélections
            EntitésSélectionnées = New Collection
            Voir(Cercle1)
            Mode = "Editer Cercle"
            AfficheInfoBulle("Sélectionner un élément du cercle à modifier" & vbCr & "Shift = valeurs numériques")
            ' The help keyword is taken from Mode, which was just set to "Editer Cercle".
            Me.HelpProvider1.SetHelpKeyword(Me, Mode)
        End If
    End Sub

    Private Sub MnuModifCercleExtrémité_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles MnuModifCercleExtrémité.Click
        'Nom du mode de dessin
        Mode = "Editer Extrémité Cercle"
        'Afficher le mode de dessin dans la barre de status
        AfficheInfoBulle("Définir un point" & vbCr & "comme Extrémité du cercle")
        Me.HelpProvider1.SetHelpKeyword(Me, "Extrémité (modifier un cercle en 2D)")
    End Sub

    Private Sub EditerExtrémitéCercle(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
        If Defpoint(X, Y, Z, H, V) Then
            ' Same as EditerOrigineCercle, but the angle from the picked point replaces Alpha1.
            Cercle1.Alpha1 = Cercle1.AlphaPoint(New Coordonnées(X, Y, Z))
            Cercle1.Valider(36)
            'Oublier toutes les sélections
            EntitésSélectionnées = New Collection
            Voir(Cercle1)
            Mode = "Editer Cercle"
            AfficheInfoBulle("Sélectionner un élément du cercle à modifier" & vbCr & "Shift = valeurs numériques")
            Me.HelpProvider1.SetHelpKeyword(Me, Mode)
        End If
    End Sub

    ''' <summary>
    ''' Swapping the two angles reverses the direction in which the arc runs. For example, Alpha0 =
    ''' 0 and Alpha1 = π/2 become Alpha0 = π/2 and Alpha1 = 0.
    ''' </summary>
    Private Sub MnuModifCercleSens_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles MnuModifCercleSens.Click
        Dim tmp As Double
        tmp = Cercle1.Alpha0
        Cercle1.Alpha0 = Cercle1.Alpha1
        Cercle1.Alpha1 = tmp
        Cercle1.Valider(36)
        Me.HelpProvider1.SetHelpKeyword(Me, "Inverser le sens (cercle 2D)")
        'Oublier toutes les sélections
        EntitésSélectionnées = New Collection
        Voir(Cercle1)
    End Sub

    Private Sub MnuModifCercleFermé_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles MnuModifCercleFermé.Click
        ' Any earlier arc is replaced by a full turn running from 0 to 2π.
        Cercle1.Alpha0 = 0
        Cercle1.Alpha1 = 2 * Math.PI
        Cercle1.Valider(36)
        Me.HelpProvider1.SetHelpKeyword(Me, "Fermer (modifier un cercle en 2D)")
        'Oublier toutes les sélections
        EntitésSélectionnées = New Collection
        Voir(Cercle1)
    End Sub

    Private Sub MnuModifCercleComplément_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles MnuModifCercleComplément.Click
        ' v keeps the arc's direction, so the remaining part of the circle is traced the same way.
        ' With Alpha0 = 0 and Alpha1 = π/2, v = 1, giving Alpha0 = π/2 and Alpha1 = 2π, a span of
        ' 3π/2. With Alpha0 = π/2 and Alpha1 = 0, v = -1, giving Alpha0 = 0 and Alpha1 = π/2 - 2π
        ' = -3π/2. Equal angles give v = 0 and leave the arc unchanged.
        Dim v As Integer = Math.Sign(Cercle1.Alpha1 - Cercle1.Alpha0)
        Dim tmp As Double = Cercle1.Alpha0
        Cercle1.Alpha0 = Cercle1.Alpha1
        Cercle1.Alpha1 = tmp + 2 * Math.PI * v
        Cercle1.Valider(36)
        Me.HelpProvider1.SetHelpKeyword(Me, "Complément (modifier un cercle en 2D)")
        'Oublier toutes les sélections
        EntitésSélectionnées = New Collection
        Voir(Cercle1)
    End Sub

    Private Sub MnuModifCercleCouleur_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles MnuModifCercleCouleur.Click
        ColorDialog1.Color = Cercle1.Couleur
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            ' A colour equal to the background colour CouleurPapier is refused with a message, and
            ' Cercle1 keeps its colour.
            If ColorDialog1.Color.Equals(CouleurPapier) Then
                MsgBox("Il n'est pas judicieux d'utiliser cette couleur" & vbCr & "C'est la couleur du fond", MsgBoxStyle.OKOnly + MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "ATTENTION")
            Else
                Cercle1.Couleur = ColorDialog1.Color
                ' Of the circle handlers here, this is the only one that writes Cercle1 back into
                ' Géométrie. The item at position Iédit is removed, and Cercle1 is inserted before
                ' whatever now holds that position.
                Géométrie.Remove(Iédit)
                Géométrie.Add(Cercle1, , Iédit)
                PetitPoucet()
                'Nom du mode de dessin
                Mode = "Editer"
                Me.ContextMenu = MenuSélectionner
                Me.HelpProvider1.SetHelpKeyword(Me, "Editer un élément graphique en 2D")
                AfficheInfoBulle("EDITER: Sélectionner" & vbCr & "Une droite, un cercle, une courbe," & vbCr & "une cote, ou un texte")
                ' After the stored circle is put back, the handler returns to generic "Editer"
                ' mode with the selection menu. Cercle1 is then pointed at a new full circle.
                Cercle1 = New Cercle(0, 2 * Math.PI)
                Refresh()
            End If
        End If
    End Sub

#End Region

#Region "EditerCourbeMiCô"

    ''' <summary>
    ''' Mirrors EditerCercle for CourbeLT1. TypEdit 0 edits a start tangent, 1 an end tangent and 2
    ''' a point of Lieu, each at position IdEdit. Every accepted change ends the same way: Valider,
    ''' replace the curve at Iédit in Géométrie, then Refresh, PetitPoucet and Voir.
    ''' </summary>
    Private Sub EditerCourbeMiCô()
        Me.HelpProvider1.SetHelpKeyword(Me, "Editer une courbe SyveVik en 2D")
        RepèreDansCourbeLt(CourbeLT1)
        If Shift Then
            Dim p As Coordonnées
            Dim A, B As Double
            Dim Editeur2 As New EditeurHV
            Shift = False
            Select Case TypEdit
                Case 0  'Tangente départ
                    p = Déplace(CType(CourbeLT1.Tangentes0.Item(IdEdit), Coordonnées), Dessin1.Matrice, New Vecteur())
                    Editeur2.Aide("Modifier les tangentes d' une courbe en 2D")
                    Editeur2.Text = "Tangente --> N°" & IdEdit
                    Editeur2.PositionHorizontale = p.X
                    Editeur2.PositionVerticale = p.Y
                    Editeur2.Echelle = Dessin1.EchDessin
                    Editeur2.Matrice = Dessin1.Matrice
                    ' Tangents are edited with depth 0, so their third component before Replace is
                    ' 0. Points of Lieu instead use Dessin1.Profondeur.
                    Editeur2.Profondeur = 0
                    If Editeur2.ShowDialog() = DialogResult.OK Then
                        p = New Coordonnées(Editeur2.PositionHorizontale, Editeur2.PositionVerticale, 0)
                        p = Replace(p, Dessin1.Matrice, New Vecteur())
                        ' Collection positions are 1-based. The old tangent at IdEdit is removed,
                        ' and the new one is inserted before whatever then sits at IdEdit.
                        CourbeLT1.Tangentes0.Remove(IdEdit)
                        CourbeLT1.Tangentes0.Add(New Coordonnées(p.X, p.Y, p.Z), , IdEdit)
                        ' When a previous segment exists (IdEdit > 1), its end tangent
                        ' Tangentes1(IdEdit - 1) takes the new start tangent's direction but keeps
                        ' its own length B. For example, a new tangent (3, 4, 0) has A = 5; with B
                        ' = 10 the previous end tangent becomes (6, 8, 0). A zero tangent makes A
                        ' = 0, and the components then come out as NaN.
                        If IdEdit - 1 > 0 Then
                            A = Math.Sqrt(CourbeLT1.Tangentes0.Item(IdEdit).X ^ 2 + CourbeLT1.Tangentes0.Item(IdEdit).Y ^ 2 + CourbeLT1.Tangentes0.Item(IdEdit).Z ^ 2)
                            B = Math.Sqrt(CourbeLT1.Tangentes1.Item(IdEdit - 1).X ^ 2 + CourbeLT1.Tangentes1.Item(IdEdit - 1).Y ^ 2 + CourbeLT1.Tangentes1.Item(IdEdit - 1).Z ^ 2)
                            p.X = CourbeLT1.Tangentes0.Item(IdEdit).X * B / A
                            p.Y = CourbeLT1.Tangentes0.Item(IdEdit).Y * B / A
                            p.Z = CourbeLT1.Tangentes0.Item(IdEdit).Z * B / A
                            CourbeLT1.Tangentes1.Remove((IdEdit) - 1)
                            CourbeLT1.Tangentes1.Add(p, , IdEdit - 1)
                        End If
                        CourbeLT1.Valider()
                        Géométrie.Remove(Iédit)
                        Géométrie.Add(CourbeLT1, , Iédit)
                        Refresh()
                        PetitPoucet()
                        Voir(CourbeLT1)
                    End If
                Case 1  'Tangente arrivée
                    p = Déplace(CType(CourbeLT1.Tangentes1.Item(IdEdit), Coordonnées), Dessin1.Matrice, New Vecteur())
                    Editeur2.Aide("Modifier les tangentes d' une courbe en 2D")
                    Editeur2.Text = "Tangente <-- N°" & IdEdit
                    Editeur2.PositionHorizontale = p.X
                    Editeur2.PositionVerticale = p.Y
                    Editeur2.Echelle = Dessin1.EchDessin
                    Editeur2.Matrice = Dessin1.Matrice
                    Editeur2.Profondeur = 0
                    If Editeur2.ShowDialog() = DialogResult.OK Then
                        p = New Coordonnées(Editeur2.PositionHorizontale, Editeur2.PositionVerticale, 0)
                        p = Replace(p, Dessin1.Matrice, New Vecteur())
                        CourbeLT1.Tangentes1.Remove(IdEdit)
                        CourbeLT1.Tangentes1.Add(New Coordonnées(p.X, p.Y, p.Z), , IdEdit)
                        ' The reverse of the start-tangent case. When a next segment exists, its
                        ' start tangent Tangentes0(IdEdit + 1) takes the new end tangent's
                        ' direction scaled by A / B, which keeps its own length A.
                        If IdEdit + 1 <= CourbeLT1.Tangentes1.Count Then
                            B = Math.Sqrt(CourbeLT1.Tangentes1.Item(IdEdit).X ^ 2 + CourbeLT1.Tangentes1.Item(IdEdit).Y ^ 2 + CourbeLT1.Tangentes1.Item(IdEdit).Z ^ 2)
                            A = Math.Sqrt(CourbeLT1.Tangentes0.Item(IdEdit + 1).X ^ 2 + CourbeLT1.Tangentes0.Item(IdEdit + 1).Y ^ 2 + CourbeLT1.Tangentes0.Item(IdEdit + 1).Z ^ 2)
                            p.X = CourbeLT1.Tangentes1.Item(IdEdit).X * A / B
                            p.Y = CourbeLT1.Tangentes1.Item(IdEdit).Y * A / B
                            p.Z = CourbeLT1.Tangentes1.Item(IdEdit).Z * A / B
                            CourbeLT1.Tangentes0.Remove(IdEdit + 1)
                            CourbeLT1.Tangentes0.Add(p, , IdEdit + 1)
                        End If
                        CourbeLT1.Valider()
                        Géométrie.Remove(Iédit)
                        Géométrie.Add(CourbeLT1, , Iédit)
                        Refresh()
                        PetitPoucet()
                        Voir(CourbeLT1)
                    End If
                Case 2
                    'Points du lieu
                    p = Déplace(CType(CourbeLT1.Lieu.Item(IdEdit), Coordonnées), Dessin1.Matrice, New Vecteur())
                    Editeur2.Aide("Modifier un point du lieu sur une courbe en 2D")
                    Editeur2.Text = "Point N°" & IdEdit
                    Editeur2.PositionHorizontale = p.X
                    Editeur2.PositionVerticale = p.Y
                    Editeur2.Echelle = Dessin1.EchDessin
                    Editeur2.Matrice = Dessin1.Matrice
                    Editeur2.Profondeur = Dessin1.Profondeur
                    If Editeur2.ShowDialog() = DialogResult.OK Then
                        p = New Coordonnées(Editeur2.PositionHorizontale, Editeur2.PositionVerticale, Dessin1.Profondeur)
                        p = Replace(p, Dessin1.Matrice, New Vecteur())
                        ' A point of Lieu is replaced the same way as a tangent. Neighbouring
                        ' tangents are not adjusted, and the geometry is rebuilt only through
                        ' Valider.
                        CourbeLT1.Lieu.Remove(IdEdit)
                        CourbeLT1.Lieu.Add(New Coordonnées(p.X, p.Y, p.Z), , IdEdit)
                        CourbeLT1.Valider()
                        Géométrie.Remove(Iédit)
                        Géométrie.Add(CourbeLT1, , Iédit)
                        Refresh()
                        PetitPoucet()
                        Voir(CourbeLT1)
                    End If
            End Select
            Editeur2.Dispose() : Editeur2 = Nothing
        Else
            ' Without Shift, only the mode moves on to "Editer Courbe LT Down".
            Mode = "Editer Courbe LT Down"
        End If
Sortie:
    End Sub

    ''' <summary>
    ''' Runs RepèreDansCourbeLt before reading TypEdit, as EditerCourbeMiCô does. The "replace
    ''' point" entry is shown only when the element is a point of Lieu (TypEdit = 2), and it is
    ''' labelled with that point's number.
    ''' </summary>
    Private Sub MenuModifCourbeMiCô_Popup(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles MenuModifCourbeMiCô.Popup
        RepèreDansCourbeLt(CourbeLT1)
        If TypEdit = 2 Then
            MnuModifMiCôChanger.Visible = True
            MnuModifMiCôChanger.Text = "Remplacer le point N°" & IdEdit
        Else
            MnuModifMiCôChanger.Visible = False
        End If
        'Afficher le mode de dessin dans la barre de status
        AfficheInfoBulle("Modifier la courbe SyveVik")
        Me.HelpProvider1.SetHelpKeyword(Me, "Editer une courbe SyveVik en 2D")
    End Sub

    ''' <summary>
    ''' Stores the replace-point mode. The tooltip names IdEdit, so that field must already hold the
    ''' point chosen when the menu opened.
    ''' </summary>
    Private Sub MnuModifMiCôChanger_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles MnuModifMiCôChanger.Click
        'Nom du mode de dessin
        Mode = "Remplacer Point Courbe JaltaRio"
        'Afficher le mode de dessin dans la barre de status
        AfficheInfoBulle("Sélectionner un point" & vbCr & "Pour remplacer le point N°" & IdEdit)
        Me.HelpProvider1.SetHelpKeyword(Me, "Modifier un point du lieu sur une courbe en 2D")
    End Sub

    ''' <summary>
    ''' Replaces point IdEdit of Lieu with a picked point, going through Point1. The method stops if
    ''' Defpoint fails or if Lieu holds fewer than IdEdit points.
    ''' </summary>
    Private Sub RemplacerPointCourbeMiCo(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
        If Defpoint(X, Y, Z, H, V) Then
            Point1 = New Point3D(X, Y, Z)
        Else : GoTo Sortie
        End If
        If CourbeLT1.Lieu.Count < IdEdit Then : GoTo Sortie
        End If
        CourbeLT1.Lieu.Remove(IdEdit)
        CourbeLT1.Lieu.Add(Point1.Coor, , IdEdit)
        ' Unlike the dialog path in EditerCourbeMiCô, this path does not write CourbeLT1 back into
        ' Géométrie. It revalidates the curve, clears the selection and shows it.
        CourbeLT1.Valider()
        'Oublier toutes les sélections
        EntitésSélectionnées = New Collection
        Voir(CourbeLT1)
        Mode = "Editer Courbe JaltaRio"
        AfficheInfoBulle("Sélectionner un élément de la courbe à modifier" & vbCr & "Shift = valeurs numériques")
        Me.HelpProvider1.SetHelpKeyword(Me, "Modifier un point du lieu sur une courbe en 2D")
Sortie:
    End Sub

#End Region

End Class
