' Handles toolbar and menu actions of the four-view form: reversing the point order of the current
' Bézier curve, choosing a construction mode from a toolbar button, and opening a drawing sheet as
' a child window. Each action works through form-level state (Mode, Bézier1, Plan1, FeuilleDessin,
' the context menu and the help keyword), which later mouse and keyboard handling reads.
Option Strict Off
Option Explicit On 
Partial Public Class QuatreVues
	Inherits System.Windows.Forms.Form

    Private Sub MnuModifBézierSens_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuModifBézierSens.Click
        Dim Inverse As New Collection
        Dim i As Integer

        'Inversion de l'ordre des points de la courbe
        For i = 1 To Bézier1.Réseau.Count
            ' Collection indices start at 1, so with 3 points i = 1, 2, 3 picks items 3, 2, 1; an
            ' empty curve leaves Inverse empty.
            Inverse.Add(Bézier1.Réseau(Bézier1.Réseau.Count + 1 - i))
        Next
        Bézier1.Réseau = Inverse
        ' Valider runs on the reversed points only after they replace the old network; the
        ' selection is then emptied before redisplay.
        Bézier1.Valider()
        EntitésSélectionnées = New Collection
        Voir(Bézier1)
        AfficheInfoBulle("Inverser le sens de la courbe")
        HelpProvider1.SetHelpKeyword(Me, "Modifier sens courbe Bézier")
    End Sub

	Private Sub BarreOutils_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles BarreOutils.ButtonClick
        ' MenuInitialise runs for every button, so an index outside 0 to 5 only resets the menus
        ' and leaves Mode unchanged.
        MenuInitialise()
        Select Case BarreOutils.Buttons.IndexOf(e.Button)
            Case 0
                '** Construction d'un Point
                Mode = "Point pointage"
                ' Clearing all three flags makes a new point start with no coordinate confirmed.
                ValidX = False
                ValidY = False
                ValidZ = False
                AfficheInfoBulle("Création de point")
                ContextMenu = MenuPoint
                HelpProvider1.SetHelpKeyword(Me, "Bouton Point 3D")
            Case 1
                '** Construction d'une droite
                Mode = "Droite 2 points"
                AfficheInfoBulle("Création de droite")
                ContextMenu = MenuDroite
                HelpProvider1.SetHelpKeyword(Me, "Bouton Droite 3D")
            Case 2
                '** Construction d'un cercle
                Mode = "Cercle Axe+Point"
                AfficheInfoBulle("Cercle Axe+Point")
                ContextMenu = MenuCercle
                HelpProvider1.SetHelpKeyword(Me, "Bouton Cercle 3D")
            Case 3
                '** Construction d'une Courbe
                Mode = "Courbe JaltaRio"
                AfficheInfoBulle(("Lieu de points définissant une courbe" ) & ControlChars.Cr & "<Return> ou <Entrée> pour valider")
                ContextMenu = MenuCourbe
                HelpProvider1.SetHelpKeyword(Me, "Bouton Courbe (3D)")
            Case 4
                '** Construction d'une surface
                Mode = "Surface JaltaRio"
                ' A fresh collection drops curves gathered by an earlier surface construction.
                Construction = New Collection
                AfficheInfoBulle(("Courbes définissant une surface" ) & ControlChars.Cr & "<Return> ou <Entrée> pour valider")
                ContextMenu = MenuSurface
                HelpProvider1.SetHelpKeyword(Me, "Bouton Surface")
            Case 5
                '** Construction d'un plan
                Mode = "Plan (Point & droite)"
                AfficheInfoBulle("Plan perpendiculaire à une direction" & ControlChars.Cr & "... et passant par un point")
                ContextMenu = MenuPlan
                HelpProvider1.SetHelpKeyword(Me, "Bouton Plan")
        End Select
    End Sub


    Private Sub PlancheDessin(ByVal Vue As Vue, ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
        Dim i, j As Byte

        'Changement de mode
        Mode = ""
        AfficheInfoBulle("")
        HelpProvider1.SetHelpKeyword(Me, "")

        'Création de planche
        FeuilleDessin = New Planche
        FeuilleDessin.MdiParent = Fmère
        FeuilleDessin.Dessin1.Matrice = New Double(2, 2) {}

        Dim TypeEntité As String = "Plan"
        ' The branch below depends on TypeEntité as it stands after this call; Rep is then used as
        ' the key into Géométrie.
        Rep = Repère(TypeEntité, Où, Près, Nothing, Dans)
        If TypeEntité = "Plan" Then
            Plan1 = CType(Géométrie.Item(Rep), Plan)
            For i = 0 To 2
                For j = 0 To 2
                    ' Transposed copy: cell (0,1) of the sheet takes cell (1,0) of the plane, and
                    ' so on for all nine cells.
                    FeuilleDessin.Dessin1.Matrice(i, j) = Plan1.Matrice(j, i)
                Next
            Next
            FeuilleDessin.Dessin1.Profondeur = Plan1.D
            'On modifie la vue de la planche si besoin est.
            Perspective(Plan1)
            ' Plan1 is replaced by a new empty plane once its matrix and depth have been copied.
            Plan1 = New Plan
        Else
            For i = 0 To 2
                For j = 0 To 2
                    ' Unlike the plane branch, the view matrix is copied without transposing.
                    FeuilleDessin.Dessin1.Matrice(i, j) = Vue.Matrice(i, j)
                Next
            Next
            FeuilleDessin.Dessin1.Profondeur = Vue.Profondeur
        End If

        FeuilleDessin.Show()
        ' Formatage is called after Show, once the sheet is displayed.
        FeuilleDessin.Formatage()

    End Sub
End Class
