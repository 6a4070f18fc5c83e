''' <summary>
''' Builds a composite displacement from a user-chosen sequence of existing displacements. Clicking
''' an entry in the first list appends it to the sequence, and clicking an entry in the second list
''' removes it. Homothety and symmetry entries are refused. Confirming chains the matrices and
''' translation vectors in list order, then appends the result to the shared Déplacements
''' collection.
''' </summary>
Public Class SuiteDéplacements

    ''' <summary>
    ''' This is a 1-based VB Collection kept in step with ListBox2: position n + 1 here matches list
    ''' index n.
    ''' </summary>
    Dim Suite As New Collection

    Private Sub ListBox1_SelectedIndexChanged( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
    Handles ListBox1.SelectedIndexChanged
        Dim Dep1 As New Déplacement
        Dim n As Integer
        n = ListBox1.SelectedIndex
        ' Collection indices start at 1, so list index n maps to item n + 1.
        Dep1 = Déplacements(n + 1)
        If Dep1.Typ = "Homothétie" Then
            MsgBox("Une liste de déplacements ne peut contenir la transformation homothétie", vbOKOnly + vbInformation, "LISTE")
        ElseIf Dep1.Typ = "Symétrie" Then
            MsgBox("Une liste de déplacements ne peut contenir la transformation symétrie", vbOKOnly + vbInformation, "LISTE")
        Else
            Suite.Add(Dep1)
            ListBox2.Items.Add(ListBox1.SelectedItem)
        End If
    End Sub

    Private Sub ListBox2_SelectedIndexChanged( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
    Handles ListBox2.SelectedIndexChanged
        Dim n As Integer
        n = ListBox2.SelectedIndex
        ' Removing an item changes the selection and raises this event again with index -1. The
        ' guard makes that second call do nothing.
        If n >= 0 Then Suite.Remove(n + 1)
        If n >= 0 Then ListBox2.Items.RemoveAt(n)
    End Sub

    Private Sub Button1_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
    Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
    Handles Button2.Click
        Dim Repë As Coordonnées
        Dim Oë As New Coordonnées(0, 0, 0)
        Dim Déplt As Déplacement
        Dim MatDepTemp(2, 2) As Double
        Dim Cte As Double = 1
        ' The running result starts from a scale factor of 1 and a zero offset, and each chosen
        ' displacement is folded into it in turn.
        Déplacement1 = New Déplacement(Cte, Oë)
        For Each Déplt In Suite
            Dim i, j As Integer
            For i = 0 To 2
                For j = 0 To 2
                    ' Copying the current matrix first means ProdMat never receives its output
                    ' array as one of its inputs.
                    MatDepTemp(i, j) = Déplacement1.Matrice(i, j)
                Next j
            Next i
            ProdMat(Déplacement1.Matrice, MatDepTemp, Déplt.Matrice)
            Oë = New Coordonnées(Déplacement1.Vecteur.X, Déplacement1.Vecteur.Y, Déplacement1.Vecteur.Z)
            Repë = Oë
            ' The translation is reset to zero before the next line runs, so Déplace is passed a
            ' zero vector.
            Déplacement1.Vecteur = New Vecteur(0, 0, 0)
            ' The new translation is the chosen displacement's vector plus the previous
            ' translation (taken as the point Repë) as mapped by that displacement's matrix.
            Déplacement1.Vecteur = New Vecteur(Déplt.Vecteur.X + Déplace(Repë, Déplt.Matrice, Déplacement1.Vecteur).X, Déplt.Vecteur.Y + Déplace(Repë, Déplt.Matrice, Déplacement1.Vecteur).Y, Déplt.Vecteur.Z + Déplace(Repë, Déplt.Matrice, Déplacement1.Vecteur).Z)
        Next
        ' The number is one past the current count, so it matches this entry's 1-based position
        ' after the Add.
        Déplacement1.Nom = "Déplacement N°" & CStr(Déplacements.Count + 1) & " (Suite)"
        Déplacement1.Typ = "Suite"
        Déplacements.Add(Déplacement1)
        Me.Close()
    End Sub

    Private Sub SuiteDéplacements_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        HelpProvider1.HelpNamespace = ChmPath & "\Vallevo.chm"
        HelpProvider1.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)
        HelpProvider1.SetHelpKeyword(Me, "Suite de déplacements")
    End Sub


End Class
