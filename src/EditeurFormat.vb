''' <summary>
''' Dialog for choosing an ISO A paper size and orientation for a Dessin. initialisation must run
''' before the form is shown: it displays the printer's size, ticks the orientation from the
''' drawing's paper and preselects the matching list entry. The orientation radio buttons rewrite
''' the five list entries with width and height swapped, and the validate button parses the chosen
''' entry back into Largeur and hauteur for the caller to read after the dialog closes.
''' </summary>
Public Class EditeurFormat

    ''' <summary>
    ''' Set only by the validate button; stay 0, or keep earlier values, when the dialog is
    ''' cancelled or the text matches no entry.
    ''' </summary>
    Public Largeur, hauteur As Integer
    ''' <summary>
    ''' Both orientations of a size map to the same list index, so the index selects the size and
    ''' the radio button selects the orientation.
    ''' </summary>
    Public Sub initialisation(ByVal Dessin As Dessin)
        Dim Text As String
        ' If the printer size matches no pair, Text stays Nothing, which concatenates as empty, so
        ' the label shows only the dimensions.
        If LargeurImprimante = 297 And HauteurImprimante = 210 Then Text = "A4 "
        If LargeurImprimante = 210 And HauteurImprimante = 297 Then Text = "A4 "
        If LargeurImprimante = 420 And HauteurImprimante = 297 Then Text = "A3 "
        If LargeurImprimante = 297 And HauteurImprimante = 420 Then Text = "A3 "
        If LargeurImprimante = 594 And HauteurImprimante = 420 Then Text = "A2 "
        If LargeurImprimante = 420 And HauteurImprimante = 594 Then Text = "A2 "
        If LargeurImprimante = 840 And HauteurImprimante = 594 Then Text = "A1 "
        If LargeurImprimante = 594 And HauteurImprimante = 840 Then Text = "A1 "
        If LargeurImprimante = 1188 And HauteurImprimante = 840 Then Text = "A0 "
        If LargeurImprimante = 840 And HauteurImprimante = 1188 Then Text = "A0 "
        Imprimante.Text = Text & LargeurImprimante & " x " & HauteurImprimante
        ' A square or portrait sheet ticks Portrait.
        If Dessin.LargeurPapier > Dessin.HauteurPapier Then
            Paysage.Checked = True
        Else : Portrait.Checked = True
        End If
        ' Default to A4 when the drawing's paper matches no listed size.
        ChoixFormat.SelectedIndex = 0
        If Dessin.LargeurPapier = 297 And Dessin.HauteurPapier = 210 Then ChoixFormat.SelectedIndex = 0
        If Dessin.LargeurPapier = 210 And Dessin.HauteurPapier = 297 Then ChoixFormat.SelectedIndex = 0
        If Dessin.LargeurPapier = 420 And Dessin.HauteurPapier = 297 Then ChoixFormat.SelectedIndex = 1
        If Dessin.LargeurPapier = 297 And Dessin.HauteurPapier = 420 Then ChoixFormat.SelectedIndex = 1
        If Dessin.LargeurPapier = 594 And Dessin.HauteurPapier = 420 Then ChoixFormat.SelectedIndex = 2
        If Dessin.LargeurPapier = 420 And Dessin.HauteurPapier = 594 Then ChoixFormat.SelectedIndex = 2
        If Dessin.LargeurPapier = 840 And Dessin.HauteurPapier = 594 Then ChoixFormat.SelectedIndex = 3
        If Dessin.LargeurPapier = 594 And Dessin.HauteurPapier = 840 Then ChoixFormat.SelectedIndex = 3
        If Dessin.LargeurPapier = 1188 And Dessin.HauteurPapier = 840 Then ChoixFormat.SelectedIndex = 4
        If Dessin.LargeurPapier = 840 And Dessin.HauteurPapier = 1188 Then ChoixFormat.SelectedIndex = 4
        ' The entry texts are rewritten after the index is chosen, so the selected entry reads in
        ' the current orientation: paper 420 x 297 gives Paysage, index 1 and the entry "A3 420 x
        ' 297".
        If Paysage.Checked = True Then
            ChoixFormat.Items(0) = "A4 297 x 210"
            ChoixFormat.Items(1) = "A3 420 x 297"
            ChoixFormat.Items(2) = "A2 594 x 420"
            ChoixFormat.Items(3) = "A1 840 x 594"
            ChoixFormat.Items(4) = "A0 1188 x 840"

        Else
            ChoixFormat.Items(0) = "A4 210 x 297"
            ChoixFormat.Items(1) = "A3 297 x 420"
            ChoixFormat.Items(2) = "A2 420 x 594"
            ChoixFormat.Items(3) = "A1 594 x 840"
            ChoixFormat.Items(4) = "A0 840 x 1188"

        End If
    End Sub


    ''' <summary>
    ''' Only the item texts change; the selected index is kept, so switching orientation keeps the
    ''' same A size with its sides swapped.
    ''' </summary>
    Private Sub Paysage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Paysage.CheckedChanged
        If Paysage.Checked = True Then
            ChoixFormat.Items(0) = "A4 297 x 210"
            ChoixFormat.Items(1) = "A3 420 x 297"
            ChoixFormat.Items(2) = "A2 594 x 420"
            ChoixFormat.Items(3) = "A1 840 x 594"
            ChoixFormat.Items(4) = "A0 1188 x 840"
        Else
            ChoixFormat.Items(0) = "A4 210 x 297"
            ChoixFormat.Items(1) = "A3 297 x 420"
            ChoixFormat.Items(2) = "A2 420 x 594"
            ChoixFormat.Items(3) = "A1 594 x 840"
            ChoixFormat.Items(4) = "A0 840 x 1188"
        End If
    End Sub

    ''' <summary>
    ''' Closes without touching Largeur and hauteur.
    ''' </summary>
    Private Sub BoutonAnnuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BoutonAnnuler.Click
        Me.Close()
    End Sub

    Private Sub BoutonValider_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BoutonValider.Click
        ' Matching on the displayed text rather than the index means the orientation comes from
        ' the strings set by the radio buttons: "A3 297 x 420" yields Largeur 297 and hauteur 420.
        Select Case ChoixFormat.Text
            Case "A4 297 x 210"
                Largeur = 297
                hauteur = 210
            Case "A3 420 x 297"
                Largeur = 420
                hauteur = 297
            Case "A2 594 x 420"
                Largeur = 594
                hauteur = 420
            Case "A1 840 x 594"
                Largeur = 840
                hauteur = 594
            Case "A0 1188 x 840"
                Largeur = 1188
                hauteur = 840
            Case "A4 210 x 297"
                Largeur = 210
                hauteur = 297
            Case "A3 297 x 420"
                Largeur = 297
                hauteur = 420
            Case "A2 420 x 594"
                Largeur = 420
                hauteur = 594
            Case "A1 594 x 840"
                Largeur = 594
                hauteur = 840
            Case "A0 840 x 1188"
                Largeur = 840
                hauteur = 1188
        End Select
        Me.Close()
    End Sub

    Private Sub EditeurFormat_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Paramètre la propriété HelpNamespace pour qu'il pointe vers le fichier d'aide.
        HelpProvider1.HelpNamespace = ChmPath & "\Vallevo.chm"
        ' The keyword index tab opens when help is invoked on this form.
        HelpProvider1.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)
    End Sub

    ''' <summary>
    ''' Makes the form's help open at the entry for the given keyword.
    ''' </summary>
    Public Sub Aide(ByVal Cléf As String)
        ' Paramètre la propriété HelpKeyword du formulaire pour qu'il soit égal au texte.
        HelpProvider1.SetHelpKeyword(Me, Cléf)
    End Sub

    Private Sub ChoixFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChoixFormat.SelectedIndexChanged

    End Sub
End Class
