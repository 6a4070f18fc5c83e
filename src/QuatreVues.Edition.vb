' Edits drawing entities that are already in the geometry collection. Editer locates an entity at
' the cursor and switches the form into an edit mode for its kind. It keeps the entity index in
' Iédit and the entity in a working field: CourbeLT1, Bézier1, Droite1 or Cercle1. The per-kind
' routines call a ModuleGéométrie locator first, then read IdEdit and TypEdit. With Shift held, a
' dialog replaces the picked value; otherwise only Mode changes. Curve edits are written back into
' Géométrie at Iédit, then the view is refreshed and PetitPoucet is called.
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Imports System.Math
Partial Public Class QuatreVues
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Entry point for editing: it sets up the mode, context menu, tooltip and help keyword that
    ''' match the kind of entity found.
    ''' </summary>
    Private Sub Editer()
        Dim L As String
        ' The kinds that may be edited are passed in L, and the Select Case below compares L
        ' against one of these names.
        L = "Courbe JaltaRio Courbe de Bézier Droite Cercle"

        ' Panque de travail(pointage ou sélection):
        Iédit = ModuleGéométrie.Repère(L, Où, Près, , Dans)
        ' A zero index means nothing editable was located, so Mode and the menu keep their
        ' previous values.
        If Iédit = 0 Then Exit Sub
        Select Case L
            Case "Courbe JaltaRio"
                Voir(Géométrie(Iédit))
                ' Edits go to CourbeLT1, which EditerCourbeCôme later stores back at index Iédit.
                CourbeLT1 = New CourbeLT(Géométrie(Iédit))
                Mode = "Editer Courbe JaltaRio"
                ContextMenu = MenuModifCourbeMiCôSurf
                AfficheInfoBulle("Sélectionner un élément de la courbe à modifier" & vbCr & "Shift = valeurs numériques" & vbCr & "Click droit = menu")
                HelpProvider1.SetHelpKeyword(Me, "Editer une courbe MiCôsurf (3D)")
            Case "Courbe de Bézier"
                Voir(Géométrie(Iédit))
                ' The Bézier working object is built only from the entity's Réseau.
                Bézier1 = New Bézier(Géométrie(Iédit).Réseau)
                Mode = "Editer Courbe Bézier"
                ContextMenu = MenuModifCourbeBézier
                AfficheInfoBulle("Sélectionner un élément de la courbe à modifier" & vbCr & "Shift = valeurs numériques" & vbCr & "Click droit = menu")
                HelpProvider1.SetHelpKeyword(Me, "Editer une courbe de Bézier")
            Case "Droite"
                Voir(Géométrie(Iédit))
                ' Droite1 and Cercle1 take the collection item itself, not a newly built object.
                Droite1 = Géométrie(Iédit)
                Mode = "Editer Droite"
                ContextMenu = MenuModifDroite
                AfficheInfoBulle("Sélectionner un élément de la droite à modifier" & vbCr & "Shift = valeurs numériques")
                HelpProvider1.SetHelpKeyword(Me, "Editer une droite (3D)")
            Case "Cercle"
                Voir(Géométrie(Iédit))
                Cercle1 = Géométrie(Iédit)
                Mode = "Editer Cercle"
                ContextMenu = MenuModifCercle
                AfficheInfoBulle("Sélectionner un élément du cercle à modifier" & vbCr & "Shift = valeurs numériques")
                HelpProvider1.SetHelpKeyword(Me, "Editer un cercle (3D)")
        End Select
    End Sub
    ''' <summary>
    ''' Edits one element of the Jalta curve: an outgoing tangent, an incoming tangent or a point of
    ''' the locus, chosen by TypEdit at index IdEdit.
    ''' </summary>
    Private Sub EditerCourbeCôme()
        Dim L1, L2 As Double
        ' Called first so the element under the cursor is located before TypEdit and IdEdit are
        ' read.
        ModuleGéométrie.RepèreDansCourbeLt(CourbeLT1) ' Repérage
        If Shift Then
            Dim EditP As New EditeurPoint
            ' Shift is consumed here, so it applies to this one pick only.
            Shift = False
            Dim XY As Coordonnées
            Select Case TypEdit
                Case 0
                    EditP.Text = "Tangente --> N°" & CStr(IdEdit)
                    EditP.ValX = CourbeLT1.Tangentes0(IdEdit).X
                    EditP.valY = CourbeLT1.Tangentes0(IdEdit).Y
                    EditP.valZ = CourbeLT1.Tangentes0(IdEdit).Z
                    EditP.Aide("Modifier une tangente (courbe 3D)")
                    If EditP.ShowDialog() = DialogResult.OK Then
                        ' A Collection item cannot be replaced in place. The old vector is removed
                        ' and the new one is inserted before IdEdit, which puts it back at the
                        ' same 1-based position.
                        CourbeLT1.Tangentes0.Remove(IdEdit)
                        CourbeLT1.Tangentes0.Add(New Coordonnées(EditP.ValX, EditP.valY, EditP.valZ), , IdEdit)
                        ' When IdEdit is above 1, Tangentes1 at IdEdit-1 takes the new direction
                        ' but keeps its own length. With a new tangent (3,4,0) of length 5 and a
                        ' neighbour of length 10, the neighbour becomes (6,8,0).
                        If IdEdit - 1 > 0 Then
                            L1 = Sqrt(CourbeLT1.Tangentes0(IdEdit).X ^ 2 + CourbeLT1.Tangentes0(IdEdit).y ^ 2 + CourbeLT1.Tangentes0(IdEdit).Z ^ 2)
                            L2 = Sqrt(CourbeLT1.Tangentes1(IdEdit - 1).X ^ 2 + CourbeLT1.Tangentes1(IdEdit - 1).y ^ 2 + CourbeLT1.Tangentes1(IdEdit - 1).Z ^ 2)
                            XY.X = CourbeLT1.Tangentes0(IdEdit).X * L2 / L1
                            XY.Y = CourbeLT1.Tangentes0(IdEdit).Y * L2 / L1
                            XY.Z = CourbeLT1.Tangentes0(IdEdit).Z * L2 / L1
                            CourbeLT1.Tangentes1.Remove(IdEdit - 1)
                            CourbeLT1.Tangentes1.Add(XY, , IdEdit - 1)
                        End If
                        ' Valider runs after every change and before the curve is put back into
                        ' the drawing.
                        CourbeLT1.Valider()
                        ' Intégration dans le dessin:
                        Géométrie.Remove(Iédit)
                        Géométrie.Add(CourbeLT1, , Iédit)
                        ' Rafraîchissement de la vue:
                        Refresh()
                        ' Et dans GER par la suite via PetitPoucet (ModuleGlobal):
                        PetitPoucet()
                        Voir(CourbeLT1)
                    End If
                Case 1
                    EditP.Text = "Tangente <-- N°" & CStr(IdEdit)
                    EditP.ValX = CourbeLT1.Tangentes1(IdEdit).X
                    EditP.valY = CourbeLT1.Tangentes1(IdEdit).Y
                    EditP.valZ = CourbeLT1.Tangentes1(IdEdit).Z
                    EditP.Aide("Modifier une tangente (courbe 3D)")
                    If EditP.ShowDialog() = DialogResult.OK Then
                        CourbeLT1.Tangentes1.Remove(IdEdit)
                        CourbeLT1.Tangentes1.Add(New Coordonnées(EditP.ValX, EditP.valY, EditP.valZ), , IdEdit)
                        ' This mirrors case 0: Tangentes0 at IdEdit+1 takes the new direction and
                        ' keeps its own length L1. The test skips this when IdEdit is the last
                        ' index of Tangentes1.
                        If IdEdit + 1 <= CourbeLT1.Tangentes1.Count Then
                            L2 = Sqrt(CourbeLT1.Tangentes1(IdEdit).X ^ 2 + CourbeLT1.Tangentes1(IdEdit).y ^ 2 + CourbeLT1.Tangentes1(IdEdit).Z ^ 2)
                            L1 = Sqrt(CourbeLT1.Tangentes0(IdEdit + 1).X ^ 2 + CourbeLT1.Tangentes0(IdEdit + 1).y ^ 2 + CourbeLT1.Tangentes0(IdEdit + 1).Z ^ 2)
                            XY.X = CourbeLT1.Tangentes1(IdEdit).X * L1 / L2
                            XY.Y = CourbeLT1.Tangentes1(IdEdit).Y * L1 / L2
                            XY.Z = CourbeLT1.Tangentes1(IdEdit).Z * L1 / L2
                            CourbeLT1.Tangentes0.Remove(IdEdit + 1)
                            CourbeLT1.Tangentes0.Add(XY, , IdEdit + 1)
                        End If
                        CourbeLT1.Valider()
                        ' Intégration dans le dessin:
                        Géométrie.Remove(Iédit)
                        Géométrie.Add(CourbeLT1, , Iédit)
                        ' Rafraîchissement de la vue:
                        Refresh()
                        ' Et dans GER par la suite via PetitPoucet (ModuleGlobal):
                        PetitPoucet()
                        Voir(CourbeLT1)
                    End If
                ' Only the locus point is replaced here; the tangents are left as they are.
                Case 2
                    EditP.Text = "Point N°" & CStr(IdEdit)
                    EditP.ValX = CourbeLT1.Lieu(IdEdit).X
                    EditP.valY = CourbeLT1.Lieu(IdEdit).y
                    EditP.valZ = CourbeLT1.Lieu(IdEdit).Z
                    EditP.Aide("Modifier un point du lieu (courbe 3D)")
                    If EditP.ShowDialog() = DialogResult.OK Then
                        CourbeLT1.Lieu.Remove(IdEdit)
                        CourbeLT1.Lieu.Add(New Coordonnées(EditP.ValX, EditP.valY, EditP.valZ), , IdEdit)
                        CourbeLT1.Valider()
                        ' Intégration dans le dessin:
                        Géométrie.Remove(Iédit)
                        Géométrie.Add(CourbeLT1, , Iédit)
                        ' Rafraîchissement de la vue:
                        Refresh()
                        ' Et dans GER par la suite via PetitPoucet (ModuleGlobal):
                        PetitPoucet()
                        Voir(CourbeLT1)
                    End If
            End Select
            ' The dialog is disposed whichever case ran and whether it was accepted or cancelled.
            EditP.Dispose()
        Else
            ' Without Shift nothing is changed here; only Mode is set, so the code that reads Mode
            ' carries on the edit.
            Mode = "Editer Courbe LT Down"
        End If
    End Sub
    ''' <summary>
    ''' Edits one point of the Bézier control network, at index IdEdit.
    ''' </summary>
    Private Sub EditerCourbeBézier()
        ' A network of fewer than two points is left untouched, even before the locator runs.
        If Bézier1.Réseau.Count < 2 Then Exit Sub
        ModuleGéométrie.RepèreDansBézier(Bézier1)
        If Shift Then
            Shift = False
            Dim EditP As New EditeurPoint()
            EditP.Text = "Point N°" & CStr(IdEdit)
            EditP.ValX = Bézier1.Réseau(IdEdit).X
            EditP.valY = Bézier1.Réseau(IdEdit).y
            EditP.valZ = Bézier1.Réseau(IdEdit).Z
            EditP.Aide("Modifier un point du réseau (3D)")
            If EditP.ShowDialog() = DialogResult.OK Then
                Bézier1.Réseau.Remove(IdEdit)
                ' The same remove-then-insert-before step keeps the edited point at index IdEdit.
                Bézier1.Réseau.Add(New Coordonnées(EditP.ValX, EditP.valY, EditP.valZ), , IdEdit)
                Bézier1.Valider()
                ' Intégration dans le dessin:
                Géométrie.Remove(Iédit)
                Géométrie.Add(Bézier1, , Iédit)
                ' Rafraîchissement de la vue:
                Refresh()
                ' Et dans GER par la suite via PetitPoucet (ModuleGlobal):
                PetitPoucet()
                Voir(Bézier1)
            End If
            EditP.Dispose()
        Else
            Mode = "Editer Bézier Down"
        End If
    End Sub
    ''' <summary>
    ''' Edits the circle's centre, radius, origin angle or end angle, according to TypEdit 0 to 3.
    ''' </summary>
    Private Sub EditerCercle()
        ' The length and angle editors are both created on entry whatever TypEdit is, so every
        ' exit path disposes both.
        Dim Valeur As New EditeurLongueur
        Dim Valeur1 As New EditeurAngle
        Dim Ech As Double
        ModuleGéométrie.RepèreDansCercle(Cercle1)
        If Shift Then
            Shift = False
            Select Case TypEdit
                Case 0
                    Dim Valeur2 As New EditeurPoint
                    Valeur2.Text = "Centre"
                    Valeur2.ValX = Cercle1.Vecteur.X
                    Valeur2.valY = Cercle1.Vecteur.Y
                    Valeur2.valZ = Cercle1.Vecteur.Z
                    Valeur2.Aide("Modifier le centre (cercle 3D)")
                    ' Cancelling disposes all three dialogs and exits, leaving the circle as it
                    ' was.
                    If Valeur2.ShowDialog() = DialogResult.OK Then Cercle1.Vecteur = New ModuleGéométrie.Vecteur(Valeur2.ValX, Valeur2.valY, Valeur2.valZ) Else Valeur.Dispose() : Valeur1.Dispose() : Valeur2.Dispose() : Exit Sub
                    ' After each accepted change, Valider rebuilds the circle. The selection is
                    ' then replaced by an empty Collection before Voir shows the result.
                    Cercle1.Valider(36) ' = pli cercle 3D
                    EntitésSélectionnées = New Collection()
                    Voir(Cercle1)
                    Valeur2.Dispose()
                Case 1
                    Valeur.Text = "RAYON"
                    Valeur.Nombre = Cercle1.Rayon
                    If Valeur.ShowDialog = DialogResult.OK Then Ech = Valeur.Nombre Else Valeur.Dispose() : Valeur1.Dispose() : Exit Sub
                    ' Only a positive radius is applied; an entry of 0 or below closes the dialog
                    ' with no change.
                    If Ech > 0 Then
                        Cercle1.Rayon = Ech
                        Cercle1.Valider(36) ' = pli cercle 3D
                        EntitésSélectionnées = New Collection()
                        Voir(Cercle1)
                    End If

                Case 2
                    Valeur1.Text = "ORIGINE"
                    Valeur1.Nombre = Cercle1.Alpha0
                    ' The angle dialog is preloaded with Alpha0, and the same dialog object is
                    ' used for Alpha1 in case 3.
                    If Valeur1.ShowDialog() = DialogResult.OK Then Cercle1.Alpha0 = Valeur1.Nombre Else Valeur.Dispose() : Valeur1.Dispose() : Exit Sub
                    Cercle1.Valider(36) ' = pli cercle 3D
                    EntitésSélectionnées = New Collection()
                    Voir(Cercle1)
                Case 3
                    Valeur1.Text = "EXTREMITE"
                    Valeur1.Nombre = Cercle1.Alpha1
                    If Valeur1.ShowDialog() = DialogResult.OK Then Cercle1.Alpha1 = Valeur1.Nombre Else Valeur.Dispose() : Valeur1.Dispose() : Exit Sub
                    Cercle1.Valider(36) ' = pli cercle 3D
                    EntitésSélectionnées = New Collection()
                    Voir(Cercle1)
            End Select
        Else
            Mode = "Editer Cercle Down"
        End If
        ' This is reached after the no-Shift branch and after every completed case.
        Valeur.Dispose()
        Valeur1.Dispose()
    End Sub
    ''' <summary>
    ''' Moves the circle's centre to a picked point, which is either a Point entity, the origin, end
    ''' or centre of another entity, or a free click.
    ''' </summary>
    Private Sub EditerCentre(ByVal Vue As Vue, ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
        Dim L As String
        ' Panque de travail(pointage ou sélection):
        L = "Point Origine Extrémité Centre"
        ' Rep gets the index of what was located, and it is read only when a whole Point entity
        ' was picked.
        Rep = ModuleGéométrie.Repère(L, Où, Près, , Dans)
        If L = "Point" Then
            Point1 = Géométrie(Rep)
        ElseIf L = "Origine" Or L = "Extrémité" Or L = "Centre" Then
            ' For the origin, end or centre of another entity, the located position Où is used
            ' rather than the entity itself.
            Point1 = New ModuleGéométrie.Point3D(Où)
        ElseIf L = "Rien" Then
            ' When nothing is located, PointageOK decides from the view and coordinates whether
            ' the click counts as a point. If it fails, L stays Rien and the circle is untouched.
            If PointageOK(Vue, X, Y, Z) Then L = "Point"
        End If
        ' Any accepted case returns the form to the general circle edit mode.
        If L = "Point" Or L = "Origine" Or L = "Extrémité" Or L = "Centre" Then
            Cercle1.Vecteur = New ModuleGéométrie.Vecteur(Point1.X, Point1.Y, Point1.Z)
            Cercle1.Valider(36) ' = pli cercle 3D
            EntitésSélectionnées = New Collection()
            Voir(Cercle1)
            Mode = "Editer Cercle"
            AfficheInfoBulle("Sélectionner un élément du cercle à modifier" & vbCr & "Shift = valeurs numériques")
            HelpProvider1.SetHelpKeyword(Me, "Editer cercle")
        End If
    End Sub
    ''' <summary>
    ''' Sets the circle's origin angle from a picked point, with the same choice of pick as
    ''' EditerCentre.
    ''' </summary>
    Private Sub EditerOrigineCercle()
        Dim L As String
        '  Panque de travail(pointage ou sélection):
        L = "Point Origine Extrémité Centre"
        Rep = ModuleGéométrie.Repère(L, Où, Près, , Dans)
        If L = "Point" Then
            Point1 = Géométrie(Rep)
        ElseIf L = "Origine" Or L = "Extrémité" Or L = "Centre" Then
            Point1 = New ModuleGéométrie.Point3D(Où)
        ElseIf L = "Rien" Then
            ' Here an empty pick always succeeds: the double-click line is intersected with the
            ' circle's plane, so the point lies in that plane.
            Point1 = New ModuleGéométrie.Point3D(ModuleGéométrie.IntDrtPln(DClick, Cercle1.Plan))
            L = "Point"
        End If
        If L = "Point" Or L = "Origine" Or L = "Extrémité" Or L = "Centre" Then
            ' The point's coordinates are passed to the circle's default member, and the value it
            ' returns becomes Alpha0.
            Cercle1.Alpha0 = Cercle1(Point1.Coor)
            Cercle1.Valider(36) ' = pli cercle 3D
            EntitésSélectionnées = New Collection()
            Voir(Cercle1)
            Mode = "Editer Cercle"
            AfficheInfoBulle("Sélectionner un élément du cercle à modifier" & vbCr & "Shift = valeurs numériques")
            HelpProvider1.SetHelpKeyword(Me, "Editer cercle")
        End If
    End Sub
End Class
