' Builds displacements from points picked in the views (a move from one plane to another, a
' scaling about a point, or the inverse of the current move) and handles the context-menu actions
' that edit the selected line, MiCôSurf curve or Bézier curve. The methods share form-level state:
' Point1 to Point3, Plan1, Sauf, Rep, Où, Déplacement1, the Déplacements collection,
' EntitésSélectionnées, IdEdit and the Mode string. The pick handlers run once per click and move
' forward through that state. Each new displacement is appended to Déplacements and becomes
' Déplacement1. Most menu handlers only set Mode and a hint, and leave the work to a later pick.
Option Strict Off
Option Explicit On 
Partial Public Class QuatreVues
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Called once per click, this takes six picks in all: three points for the start plane Plan1,
    ''' then three for the end plane. A point's Visible flag marks its slot as filled, so the first
    ''' empty slot of Point1, Point2 and Point3 takes the pick. A click that Repère does not resolve
    ''' to a point or an end leaves every slot unchanged, and the next click retries the same slot.
    ''' </summary>
    Private Sub DéplacementBalancement()
        ' Typ goes in as the list of accepted kinds and is tested afterwards as the single kind
        ' that was found.
        Dim Typ As String = "Point Origine Extrémité Centre"
        Rep = Repère(Typ, Où, Près, Sauf, Dans)
        If Not Point1.Visible Then
            ' AFFECTATION POINT1 
            If Typ = "Point" Then
                Point1 = Géométrie.Item(Rep)
                ' A picked existing point is added to Sauf, which is passed to Repère on the later
                ' picks of the same plane; Sauf is emptied once a plane is complete or rejected.
                Sauf.Add(Rep)
                Point1.Visible = True
            End If
            If Typ = "Origine" Or Typ = "Extrémité" Or Typ = "Centre" Then
                Point1 = New Point3D(Où)
                Point1.Visible = True
            End If
            If Point1.Visible Then Voir(Point1)
        ElseIf Not Point2.Visible Then
            ' AFFECTATION POINT2
            If Typ = "Point" Then
                Point2 = Géométrie.Item(Rep)
                Sauf.Add(Rep)
                Point2.Visible = True
            End If
            If Typ = "Origine" Or Typ = "Extrémité" Or Typ = "Centre" Then
                Point2 = New Point3D(Où)
                Point2.Visible = True
            End If
            If Point2.Visible Then Voir(Point2)
        ElseIf Not Point3.Visible Then
            ' AFFECTATION POINT3
            If Typ = "Point" Then
                Point3 = Géométrie.Item(Rep)
                Sauf.Add(Rep)
                Point3.Visible = True
            End If
            If Typ = "Origine" Or Typ = "Extrémité" Or Typ = "Centre" Then
                Point3 = New Point3D(Où)
                Point3.Visible = True
            End If
            If Point3.Visible Then Voir(Point3)
            ' AFFECTATION PLAN1
            If Not Plan1.Visible Then
                ' Plan1 stays invisible when the three points do not define a plane. Its Visible
                ' flag then also records that the first plane is still missing.
                Plan1 = New Plan(Point1.Coor, Point2.Coor, Point3.Coor)
                ' The plane's offset is anchored at its first point.
                Plan1.Décalage = New Vecteur(Point1.X, Point1.Y, Point1.Z)
                If Not Plan1.Visible Then
                    MsgBox("Les points sont alignés", 64, "ATTENTION")
                    ' Collinear points discard all three picks, so the user starts the current
                    ' plane again.
                    Point1 = New Point3D()
                    Point2 = New Point3D()
                    Point3 = New Point3D()
                    Sauf = New Collection
                    Me.Refresh()
                    Exit Sub
                End If
                Sauf = New Collection
            Else
                ' Second triple: this is the end plane. It is checked for collinearity the same
                ' way before the move is built from Plan1 to it.
                Dim PlanE As New Plan(Point1.Coor, Point2.Coor, Point3.Coor)
                If Not PlanE.Visible Then
                    MsgBox("Les points sont alignés", 64, "ATTENTION")
                    Point1 = New Point3D()
                    Point2 = New Point3D()
                    Point3 = New Point3D()
                    Sauf = New Collection
                    Me.Refresh()
                    Exit Sub
                End If
                PlanE.Décalage = New Vecteur(Point1.X, Point1.Y, Point1.Z)
                ' AFFECTATION DEPLACEMENT
                Déplacement1 = New Déplacement(Plan1, PlanE)
                ' The name's number is the new position in Déplacements, e.g. with two entries
                ' already stored it becomes "Déplacement N°3".
                Déplacement1.Nom = "Déplacement N°" & CStr(Déplacements.Count + 1) & " (Balancement)"
                Déplacement1.Typ = "Balancement"
                Déplacements.Add(Déplacement1)
                AfficheInfoBulle("Sélectionner l'élément à déplacer" & Chr(13) & Déplacement1.Nom)
                ' Resetting Plan1 makes the next six picks define a new move from scratch.
                Plan1 = New Plan
                Sauf = New Collection
                Mode = "Déplacer"
                Me.Refresh()
            End If
            ' Runs after the first plane is stored and after the move is created, so the next
            ' click fills Point1 again.
            Point1 = New Point3D()
            Point2 = New Point3D()
            Point3 = New Point3D()
        End If
    End Sub
    ''' <summary>
    ''' With Vue set to Nothing, no pick is made and the centre must already be in Point1. Otherwise
    ''' one pick gives the centre; if nothing is found there, a true result from PointageOK is
    ''' accepted as a point.
    ''' </summary>
    Private Sub DéplacementHomothétie(ByVal Vue As Vue, ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
        ' Static, so the ratio last confirmed is offered again on the next call; it starts at 1.
        Static Rapport As Double = 1
        Dim Typ As String = ""
        If Vue Is Nothing Then
            Typ = "Point"
        Else
            Typ = "Point Origine Extrémité Centre"
            Rep = Repère(Typ, Où, Près, Sauf, Dans)
            If Typ = "Origine" Or Typ = "Extrémité" Or Typ = "Centre" Then
                Point1 = New Point3D(Où)
            ElseIf Typ = "Point" Then
                Point1 = Géométrie.Item(Rep)
                Point1.Visible = True
                Sauf.Add(Rep)
            ElseIf Typ = "Rien" Then
                If PointageOK(Vue, X, Y, Z) Then Typ = "Point"
            End If
        End If
        If Typ = "Point" Or Typ = "Origine" Or Typ = "Extrémité" Or Typ = "Centre" Then
            EntitésSélectionnées = New Collection
            Voir(Point1)
            Dim EditH As New EditeurValeur()
            EditH.Text = "RAPPORT"
            EditH.Nombre = Rapport
            ' 1 is the value of DialogResult.OK, so any other close cancels. The ratio is kept
            ' only when confirmed.
            If EditH.ShowDialog = 1 Then
                Rapport = EditH.Nombre
                Déplacement1 = New Déplacement(Rapport, Point1.Coor)
                Déplacement1.Nom = "Déplacement N°" & CStr(Déplacements.Count + 1) & " (Homothétie)"
                Déplacement1.Typ = "Homothétie"
                Déplacements.Add(Déplacement1)
                AfficheInfoBulle("Sélectionner l'élément à déplacer" & Chr(13) & Déplacement1.Nom)
                EntitésSélectionnées = New Collection
                Me.Refresh()
                Mode = "Déplacer"
                Point1 = New Point3D()
            Else
                Point1 = New Point3D()
                EntitésSélectionnées = New Collection
                Me.Refresh()
            End If
            EditH.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Lets the user make any stored displacement current again. Combo index 0 matches collection
    ''' item 1, hence the +1 when reading Déplacements.
    ''' </summary>
    Private Sub DéplacementDéfini()
        ' Static, so the dialog opens on the entry chosen last time.
        Static Numéro As Integer = 0
        Dim Réponse As New ListeDéplacements()
        Dim Déplacement As Déplacement
        For Each Déplacement In Déplacements
            Réponse.ComboBox1.Items.Add(Déplacement.Nom)
        Next
        Réponse.ComboBox1.SelectedIndex = Numéro
        Réponse.ShowDialog()
        Numéro = Réponse.ComboBox1.SelectedIndex
        Déplacement1 = Déplacements.Item(Numéro + 1)
        AfficheInfoBulle("Sélectionner l'élément à déplacer" & Chr(13) & Déplacement1.Nom)
        Mode = "Déplacer"
        Réponse.Dispose()
    End Sub
    ''' <summary>
    ''' Lists the names of all stored displacements in the SuiteDéplacements dialog. Nothing is read
    ''' back from the dialog here.
    ''' </summary>
    Private Sub DéplacementSuite()
        Dim Réponse As New SuiteDéplacements
        Dim Déplacement As Déplacement
        For Each Déplacement In Déplacements
            Réponse.ListBox1.Items.Add(Déplacement.Nom)
        Next
        Réponse.ShowDialog()
        Réponse.Dispose()
    End Sub
    ''' <summary>
    ''' Appends the inverse of Déplacement1 and makes it current. Typ is saved first because
    ''' Déplacement1 is replaced before the name and type are set.
    ''' </summary>
    Private Sub DéplacementInverse()
        Dim Typ As String = Déplacement1.Typ
        If Déplacement1.Typ = "Homothétie" Then
            ' For a scaling the ratio k is read from the first diagonal entry of the matrix.
            Dim Homo As Double = Déplacement1.Matrice(0, 0)
            Dim U As Vecteur = Déplacement1.Vecteur
            ' Dividing by −k turns a translation of (1 − k)·C into (1 − 1/k)·C, which is ratio 1/k
            ' about the same centre C. For example, k = 2 gives a factor of −0.5. A ratio of 0
            ' has no inverse.
            If Homo = 0 Then
                MsgBox("Pas d'inverse possible", 64, "Déplacement")
                Exit Sub
            End If
            U.X = -U.X / Homo
            U.Y = -U.Y / Homo
            U.Z = -U.Z / Homo
            Déplacement1 = New Déplacement(1 / Homo, New Coordonnées(0, 0, 0))
            Déplacement1.Vecteur = U
        ElseIf Déplacement1.Typ = "Symétrie" Then
            ' Symmetries are refused here, and nothing is added.
            MsgBox("Pas d'inverse possible", 64, "Déplacement")
            Exit Sub
        Else
            ' Other types are treated as x' = M·x + v. Undoing that gives x = M⁻¹·x' − M⁻¹·v, so v
            ' is carried through the inverse matrix with a zero offset and then negated. With M
            ' the identity and v = (2, 0, 0), the inverse translation is (−2, 0, 0).
            Dim Arrivée As Coordonnées
            Dim Matrice(2, 2) As Double
            Inverse(Déplacement1.Matrice, Matrice)
            Dim Départ As New Coordonnées(Déplacement1.Vecteur.X, Déplacement1.Vecteur.Y, Déplacement1.Vecteur.Z)
            Arrivée = Déplace(Départ, Matrice, New Vecteur(0, 0, 0))
            Déplacement1 = New Déplacement(1, New Coordonnées(0, 0, 0))
            Déplacement1.Matrice = Matrice
            Déplacement1.Vecteur = New Vecteur(-Arrivée.X, -Arrivée.Y, -Arrivée.Z)
        End If
        Déplacement1.Nom = "Déplacement N°" & CStr(Déplacements.Count + 1) & " (" & Typ & " Inverse)"
        Déplacement1.Typ = Typ
        Déplacements.Add(Déplacement1)
        AfficheInfoBulle("Sélectionner l'élément à déplacer" & Chr(13) & Déplacement1.Nom)
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Items are compared by their full runtime type name; "+" marks Rappel as a type nested in
    ''' ModuleGéométrie. Rang is the 1-based position of the current item and is stepped back after
    ''' each removal, so it stays aligned with the shortened collection.
    ''' </summary>
    Private Sub EffaceRappel() 'Supprime les rappels de la sélection
        Dim Objet As Object
        Dim Rang As Integer = 0
        For Each Objet In EntitésSélectionnées
            Rang += 1
            If Objet.GetType.ToString = "Vallevo.ModuleGéométrie+Rappel" Then
                EntitésSélectionnées.Remove(Rang)
                Rang -= 1
            End If
        Next
    End Sub
    ' OPTIONS MENU CHOIX //////////////////////////////////////////////////////////////////////////////////////////
    ' ========================================================
    ' OPTION MENU CHOIX,DROITE, ORIGINE //////////////////////
    ' ========================================================
    Private Sub MnuModifDroiteOrigine_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles MnuModifDroiteOrigine.Click
        ' CHANGEMENT DU MODE POUR SE METTRE EN MODE POINT
        Mode = "Editer Origine Droite"
        ' Only the mode and the hint change here; the chosen point is applied on a later pick,
        ' according to Mode.
        AfficheInfoBulle("Sélectionner un point" & Chr(13) & "comme Origine de la droite")
        HelpProvider1.SetHelpKeyword( _
            Me, "Modifier l' origine d' une droite")
    End Sub
    ' =======================================================
    ' OPTION MENU CHOIX,DROITE, EXTREMITE ////////////////////
    ' =======================================================
    Private Sub MnuModifDroiteExtrémité_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles MnuModifDroiteExtrémité.Click
        ' CHANGEMENT DU MODE POUR SE METTRE EN MODE POINT
        Mode = "Editer Extrémité Droite"
        AfficheInfoBulle("Sélectionner un point" & Chr(13) & "comme Extrémité de la droite")
        HelpProvider1.SetHelpKeyword( _
            Me, "Modifier l' extrémité d' une droite")
    End Sub
    ' ===================================================
    ' OPTION MENU CHOIX,DROITE,SENS MODIF ////////////////
    ' ===================================================
    Private Sub MnuModifDroiteSens_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles MnuModifDroiteSens.Click
        ' INVERSION DU SENS DE LA DROITE
        Dim Interm As Coordonnées = Droite1.Pt0
        ' Swaps the two stored end coordinates, which reverses the direction of the line.
        Droite1.Pt0 = Droite1.Pt1
        Droite1.Pt1 = Interm
        EntitésSélectionnées = New Collection
        Voir(Droite1)
        AfficheInfoBulle("Inversion du sens")
        HelpProvider1.SetHelpKeyword( _
            Me, "Inverser le sens d' une droite")
        Mode = "Editer Droite"
    End Sub
    ' ===================================================
    ' OPTION MENU CHOIX,DROITE,LONGUEUR //////////////////
    ' ===================================================
    Private Sub MnuModifDroiteLongueur_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles MnuModifDroiteLongueur.Click
        ' The dialog is shown again until a strictly positive length is entered. Cancelling leaves
        ' the line unchanged.
        Dim VE As New EditeurLongueur()
        Dim L As Double
        Dim [Long] As Double
        VE.Text = "LONGUEUR"
        Do
            VE.Nombre = Droite1.Longueur
            If VE.ShowDialog = 1 Then
                L = VE.Nombre
            Else
                L = 1
                Me.Refresh()
                VE.Dispose()
                Exit Sub
            End If
        Loop Until L > 0
        ' The segment is first reset to its defining points with parameters 0 and 1. Its length is
        ' read afterwards, and Pt1 is moved along the Pt0→Pt1 direction to the new length.
        Droite1.Pt0 = Droite1.Origine.Coor
        Droite1.u0 = 0
        Droite1.Pt1 = Droite1.Extrémité.Coor
        Droite1.u1 = 1
        [Long] = Droite1.Longueur
        ' Skipped for a zero-length segment to avoid dividing by zero. Example: Pt0 (0,0,0), Pt1
        ' (3,4,0), length 5, L = 10 gives Pt1 (6,8,0).
        If [Long] > 0 Then
            Droite1.Pt1.X = Droite1.Pt0.X + L * (Droite1.Pt1.X - Droite1.Pt0.X) / [Long]
            Droite1.Pt1.Y = Droite1.Pt0.Y + L * (Droite1.Pt1.Y - Droite1.Pt0.Y) / [Long]
            Droite1.Pt1.Z = Droite1.Pt0.Z + L * (Droite1.Pt1.Z - Droite1.Pt0.Z) / [Long]
        End If
        EntitésSélectionnées = New Collection
        Voir(Droite1)
        AfficheInfoBulle("Longueur de la droite")
        HelpProvider1.SetHelpKeyword( _
            Me, "Modifier la longueur d' un segment de droite")
        Mode = "Editer Droite"
        VE.Dispose()
    End Sub
    
    Private Sub Perspective(ByVal Plan As Plan)
        Dim I, J As Byte
        For I = 0 To 2
            For J = 0 To 2
                VueP.Matrice(I, J) = Plan.Matrice(J, I)
            Next
        Next
        VueP.Profondeur = Plan.D
        Me.Refresh()
    End Sub
    
    Private Sub MenuModifCourbeMiCôSurf_Popup( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles MenuModifCourbeMiCôSurf.Popup
        ' RepèreDansCourbeLt is called before TypEdit and IdEdit are read. The replace item is
        ' offered only when TypEdit is 2, and its label shows point number IdEdit.
        RepèreDansCourbeLt(CourbeLT1)
        If TypEdit = 2 Then
            MnuModifCourbeMiCôSurfPoint.Visible = True
            MnuModifCourbeMiCôSurfPoint.Text = "Remplacer le point N°" & CStr(IdEdit)
        Else
            MnuModifCourbeMiCôSurfPoint.Visible = False
        End If
        AfficheInfoBulle("Modifier la courbe MiCôSurf")
        HelpProvider1.SetHelpKeyword( _
            Me, "Editer courbe MiCôsurf")
    End Sub
    Private Sub MnuModifCourbeMiCôSurfPoint_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles MnuModifCourbeMiCôSurfPoint.Click
        Mode = "Remplacer Point Courbe MiCôSurf"
        AfficheInfoBulle("Sélectionner un point" & Chr(13) & "Pour remplacer le point N°" & CStr(IdEdit))
        HelpProvider1.SetHelpKeyword( _
            Me, "Modifier point courbe MiCôSurf")
    End Sub
    ''' <summary>
    ''' Resolves one pick as in the other handlers; here no exclusion list is passed to Repère. The
    ''' point at IdEdit is removed, and the new coordinates are inserted before that same index so
    ''' the order of the other points is kept. Valider is then called on the changed curve.
    ''' </summary>
    Private Sub RemplacerPointCourbeTalroVel(ByVal Vue As Vue, ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
        Dim Typ As String = "Point Origine Extrémité Centre"
        Rep = Repère(Typ, Où, Près, Nothing, Dans)
        If Typ = "Point" Then
            Point1 = Géométrie.Item(Rep)
        ElseIf Typ = "Origine" Or Typ = "Extrémité" Or Typ = "Centre" Then
            Point1 = New Point3D(Où)
        ElseIf Typ = "Rien" Then
            If PointageOK(Vue, X, Y, Z) Then Typ = "Point"
        End If
        If Typ = "Point" Or Typ = "Origine" Or Typ = "Extrémité" Or Typ = "Centre" Then
            CourbeLT1.Lieu.Remove(IdEdit)
            CourbeLT1.Lieu.Add(Point1.Coor, , IdEdit)
            CourbeLT1.Valider()
            EntitésSélectionnées = New Collection
            Voir(CourbeLT1)
            Mode = "Editer Courbe JaltaRio"
            AfficheInfoBulle("Sélectionner un élément de la courbe à modifier" & Chr(13) & "Shift = valeurs numériques")
            HelpProvider1.SetHelpKeyword( _
                Me, "Modifier point courbe MiCôSurf")
        End If
    End Sub
    Private Sub MnuModifCourbeMiCôSurfSens_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles MnuModifCourbeMiCôSurfSens.Click
        ' Builds reversed copies of the curve's collections. Points A, B, C become C, B, A. Start
        ' and end tangents trade collections, in reverse order and negated, because each segment
        ' is now run the other way: start tangents t1, t2 give end tangents −t2, −t1.
        Dim Lieu As New Collection
        Dim Tan0 As New Collection
        Dim Tan1 As New Collection
        Dim T As New Coordonnées
        Dim I As Integer
        For I = 1 To CourbeLT1.Lieu.Count
            Lieu.Add(CourbeLT1.Lieu.Item(CourbeLT1.Lieu.Count + 1 - I))
        Next I
        ' One count drives both tangent collections, so Tangentes0 and Tangentes1 are expected to
        ' be the same length.
        For I = 1 To CourbeLT1.Tangentes0.Count
            T = CourbeLT1.Tangentes0.Item(CourbeLT1.Tangentes0.Count + 1 - I)
            Tan1.Add(New Coordonnées(-T.X, -T.Y, -T.Z))
            T = CourbeLT1.Tangentes1.Item(CourbeLT1.Tangentes1.Count + 1 - I)
            Tan0.Add(New Coordonnées(-T.X, -T.Y, -T.Z))
        Next
        CourbeLT1.Lieu = Lieu
        CourbeLT1.Tangentes0 = Tan0
        CourbeLT1.Tangentes1 = Tan1
        CourbeLT1.Valider()
        EntitésSélectionnées = New Collection
        Voir(CourbeLT1)
        AfficheInfoBulle("Inverser le sens de la courbe")
        HelpProvider1.SetHelpKeyword( _
            Me, "Inverser le sens d'une courbe MiCôSurf")
    End Sub
    Private Sub MnuModifBézierRemplacer_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles MnuModifBézierRemplacer.Click
        Mode = "Remplacer Point Courbe Bézier"
        AfficheInfoBulle("Sélectionner un point" & Chr(13) & "Pour remplacer le point N°" & CStr(IdEdit))
        HelpProvider1.SetHelpKeyword( _
            Me, "")
    End Sub
    Private Sub RemplacerPointCourbeBézier(ByVal Vue As Vue, ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
        Dim Typ As String = "Point Origine Extrémité Centre"
        Rep = Repère(Typ, Où, Près, Nothing, Dans)
        If Typ = "Point" Then
            Point1 = Géométrie.Item(Rep)
        ElseIf Typ = "Origine" Or Typ = "Extrémité" Or Typ = "Centre" Then
            Point1 = New Point3D(Où)
        ElseIf Typ = "Rien" Then
            If PointageOK(Vue, X, Y, Z) Then Typ = "Point"
        End If
        If Typ = "Point" Or Typ = "Origine" Or Typ = "Extrémité" Or Typ = "Centre" Then
            ' An IdEdit past the last pole leaves the net unchanged.
            If Bézier1.Réseau.Count < IdEdit Then Exit Sub
            Bézier1.Réseau.Remove(IdEdit)
            Bézier1.Réseau.Add(Point1.Coor, , IdEdit)
            Bézier1.Valider()
            EntitésSélectionnées = New Collection
            Voir(Bézier1)
            Mode = "Editer Courbe Bézier"
            AfficheInfoBulle("Sélectionner un élément de la courbe à modifier" & Chr(13) & "Shift = valeurs numériques")
            HelpProvider1.SetHelpKeyword(Me, "Modifier pôle réseau")
        End If
    End Sub
    Private Sub MenuModifCourbeBézier_Popup( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles MenuModifCourbeBézier.Popup
        ' RepèreDansBézier is called before IdEdit is read for the label of the replace item.
        RepèreDansBézier(Bézier1)
        MnuModifBézierRemplacer.Text = "Remplacer le point N°" & CStr(IdEdit)
        AfficheInfoBulle("Modifier la courbe de Bézier")
        HelpProvider1.SetHelpKeyword( _
            Me, "Editer courbe de Bézier")
    End Sub
End Class
