' Keyboard handling for the four-view modelling form: one KeyDown handler turns Escape, Enter and
' a set of key codes into undo and cancel, commits of the current construction, bulk actions on
' the geometry list, and zoom, pan and rotation of the views. The handler reads and writes state
' kept on the form, chiefly the Géométrie collection, the Mode string, the construction buffers
' (Point1, Droite1, Bézier1 and the like), Focal and Echelle. Whatever branch runs, every key ends
' by clearing the ValidX/ValidY/ValidZ flags and rebuilding the Dans and Effacés index lists from
' Géométrie. ProcessDialogKey lets the arrow keys reach that handler. Option Strict Off is what
' allows the late-bound Visible calls on items typed as Object.
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Drawing.Printing


Partial Public Class QuatreVues
    Inherits System.Windows.Forms.Form

#Region "Clavier"

    ''' <summary>
    ''' Dispatches on e.KeyCode. Escape and Enter are named cases, and the other keys are tested by
    ''' their numeric Keys values inside Case Else. The code after the Select runs for every key, so
    ''' even a key with no branch resets the ValidX/Y/Z flags and rebuilds Dans and Effacés.
    ''' </summary>
    Private Sub QuatreVues_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode

            ' Escape either undoes the last step or clears the selection. It then always abandons
            ' the construction in progress and resets the help keyword.
            Case Windows.Forms.Keys.Escape
                'GESTION DU CLAVIER
                HelpProvider1.SetHelpKeyword(Me, "MiCôSurf Modeleur 3D")

                ' Undo step: Traçabilité holds earlier states of the geometry as 1-based
                ' Collections. With at least two of them and nothing selected, the last one is
                ' dropped and Géométrie is rebuilt from the new last one. For example, with 3
                ' states, state 3 is removed and the items of state 2 are copied one by one. The
                ' first state is never removed, and when a selection exists Escape only clears it
                ' below.
                If Traçabilité.Count > 1 And EntitésSélectionnées.Count = 0 Then
                    Traçabilité.Remove(Traçabilité.Count)
                    ' A fresh Collection is filled instead of assigning Temp, so a later Add or
                    ' Remove on Géométrie does not change the list stored in Traçabilité.
                    Géométrie = New Collection
                    Dim Temp As Collection = Traçabilité.Item(Traçabilité.Count)
                    For m As Integer = 1 To Temp.Count
                        Géométrie.Add(Temp.Item(m))
                    Next m
                End If
                'Annulation de la construction en cours
                Point1 = Nothing
                Point2 = Nothing
                Point3 = Nothing
                ' Every construction buffer is replaced by an empty instance, so an unfinished
                ' construction is discarded whether or not the undo above ran.
                Droite1 = New Droite(0, 1)
                Cercle1 = New Cercle
                Bézier1 = New Bézier
                SurfaceBézier1 = New SurfaceBézier(New Collection)
                Surface1 = New Surface(New Collection)
                CourbeLT1 = New CourbeLT(New Collection)
                Plan1 = Nothing
                ' Sauf and the selection are cleared too, so a second Escape finds no selection
                ' and can undo.
                Sauf = New Collection
                EntitésSélectionnées = New Collection
                Refresh()
                ValidX = False
                ValidY = False
                ValidZ = False
                ' Only modes containing Editer and the two point-replacement modes fall back to
                ' plain Editer with no context menu. Every other mode is left as it was.
                If InStr(Mode, "Editer") > 0 Or Mode = "Remplacer Point Courbe MiCôSurf" Or Mode = "Remplacer Point Courbe Bézier" Then
                    Mode = "Editer"
                    ContextMenu = Nothing
                End If

            ' Enter commits or advances the command named by Mode. The wait cursor is reset after
            ' the final Refresh below, and a Mode with no case here gets only that Refresh.
            Case Windows.Forms.Keys.Enter
                Cursor.Current = Cursors.WaitCursor
                HelpProvider1.SetHelpKeyword(Me, "MiCôSurf Modeleur 3D")
                Select Case Mode


                    Case "Point pointage"
                        ' Each of these commands is handled entirely by its own method, called
                        ' here with Nothing and three zero values.
                        PointPointage(Nothing, 0, 0, 0)
                    Case "Droite 2 points"
                        Droite2Points(Nothing, 0, 0, 0)
                    Case "Droite parallèle"
                        DroiteParallèle(Nothing, 0, 0, 0)
                    Case "Droite perpendiculaire"
                        DroitePerpendiculaire(Nothing, 0, 0, 0)
                    Case "Cercle Axe+Point"
                        CercleAxePoint(Nothing, 0, 0, 0)
                    Case "Cercle 3 Points"
                        Cercle3Points(Nothing, 0, 0, 0)
                    Case "Plan 3 points"
                        Plan3Points(Nothing, 0, 0, 0)
                    Case "Plan parallèle"
                        PlanParallèle(Nothing, 0, 0, 0)
                    Case "Plan (Point & droite)"
                        PlanPointDroite(Nothing, 0, 0, 0)
                    Case "Editer Origine Droite"
                        EditerOrigineDroite(Nothing, 0, 0, 0)
                    Case "Editer Extrémité Droite"
                        EditerExtrémitéDroite(Nothing, 0, 0, 0)
                    Case "Editer centre"
                        EditerCentre(Nothing, 0, 0, 0)
                    Case "Remplacer Point Courbe MiCôSurf"
                        RemplacerPointCourbeTalroVel(Nothing, 0, 0, 0)
                    Case "Remplacer Point Courbe Bézier"
                        RemplacerPointCourbeBézier(Nothing, 0, 0, 0)
                    Case "Courbe hélice"
                        CourbeHélice(Nothing, 0, 0, 0)
                    Case "Déplacement Translation"
                        DéplacementTranslation(Nothing, 0, 0, 0)
                    Case "Déplacement Homothétie"
                        DéplacementHomothétie(Nothing, 0, 0, 0)


                    ' Here Enter can do two things. With none of ValidX, ValidY or ValidZ set it
                    ' tries to finish the curve. Otherwise the step is passed to CourbeBézier
                    ' instead.
                    Case "Courbe de Bézier"
                        'DIVERS
                        If Not ValidX And Not ValidY And Not ValidZ Then
                            ' Valider gates the commit. On success the curve is made visible,
                            ' appended to Géométrie and PetitPoucet runs. Bézier1 is then replaced
                            ' by an empty curve so the next one starts from nothing.
                            If Bézier1.Valider Then
                                Bézier1.Visible = True
                                Géométrie.Add(Bézier1)
                                PetitPoucet()
                                Bézier1 = New Bézier(New Collection)
                            Else
                                MsgBox("Le réseau d'une courbe de Bezier doit avoir plusieurs points", MsgBoxStyle.Information, "ATTENTION")
                            End If
                        Else
                            CourbeBézier(Nothing, 0, 0, 0)

                        End If
                    Case "Carreau de Bézier"
                        ' Unlike the curve cases, surface commits have no coordinate-flag branch,
                        ' so Enter always tries to finish the surface. They also call
                        ' EffacerConstruction before PetitPoucet.
                        If SurfaceBézier1.Valider() Then
                            SurfaceBézier1.Visible = True
                            Géométrie.Add(SurfaceBézier1)
                            EffacerConstruction()
                            PetitPoucet()
                            SurfaceBézier1 = New SurfaceBézier(New Collection)
                        Else
                            MsgBox("Un carreau de Bézier doit avoir plusieurs directrices", MsgBoxStyle.Information, "ATTENTION")
                        End If
                    Case "Surface JaltaRio"
                        If Surface1.Valider() Then
                            Surface1.Visible = True
                            Géométrie.Add(Surface1)
                            EffacerConstruction()
                            PetitPoucet()
                            Surface1 = New Surface(New Collection)
                        Else
                            MsgBox("Erreur lors de la création de surface", MsgBoxStyle.Information, "ATTENTION")
                        End If

                    Case "Courbe JaltaRio"
                        'DIVERS
                        If Not ValidX And Not ValidY And Not ValidZ Then
                            ' Tangenter's Boolean result is the only gate. Valider is called only
                            ' after it succeeds, and Valider's own return value is not read.
                            If CourbeLT1.Tangenter Then
                                CourbeLT1.Valider()
                                CourbeLT1.Visible = True
                                Géométrie.Add(CourbeLT1)
                                PetitPoucet()
                                CourbeLT1 = New CourbeLT(New Collection)
                            Else
                                MsgBox("Le lieu des points de passage n'est pas valide", MsgBoxStyle.Information, "ATTENTION")
                            End If
                        Else
                            CourbeDalrator(Nothing, 0, 0, 0)
                        End If

                    ' Edit commits replace the entry at index Iédit in place. Remove shifts later
                    ' items down by one, then Add with Before:=Iédit puts the edited object back
                    ' at the same position. With Iédit = 2 in a list of 4, item 2 is removed and
                    ' the new curve becomes item 2 again, with the old items 3 and 4 still after
                    ' it in order.
                    Case "Editer Courbe JaltaRio"
                        CourbeLT1.Valider()
                        Géométrie.Remove(Iédit)
                        Géométrie.Add(CourbeLT1, Before:=Iédit)
                        ' Returns to the selection step of edit mode and shows its prompt again.
                        Mode = "Editer"
                        ContextMenu = Nothing
                        AfficheInfoBulle("Sélectionner un élément géométrique à modifier" & vbCr & "Droite Cercle Courbe")
                        PetitPoucet()
                        CourbeLT1 = New CourbeLT(New Collection)

                    Case "Editer Courbe Bézier"
                        ' Same replace-in-place pattern, except that Bézier1 is made visible and
                        ' validated before being stored.
                        Bézier1.Visible = True
                        Bézier1.Valider()
                        Géométrie.Remove(Iédit)
                        Géométrie.Add(Bézier1, Before:=Iédit)
                        Mode = "Editer"
                        ContextMenu = Nothing
                        AfficheInfoBulle("Sélectionner un élément géométrique à modifier" & vbCr & "Droite Cercle Courbe")
                        PetitPoucet()
                        Bézier1 = New Bézier

                    Case "Editer Droite"
                        ' Droite and Cercle edits have no validation step, so the edited buffer
                        ' goes straight back in place of the original.
                        Géométrie.Remove(Iédit)
                        Géométrie.Add(Droite1, Before:=Iédit)
                        Mode = "Editer"
                        ContextMenu = Nothing
                        AfficheInfoBulle("Sélectionner un élément géométrique à modifier" & vbCr & "Droite Cercle Courbe")
                        PetitPoucet()
                        Droite1 = New Droite

                    Case "Editer Cercle"
                        Géométrie.Remove(Iédit)
                        Géométrie.Add(Cercle1, Before:=Iédit)
                        Mode = "Editer"
                        ContextMenu = Nothing
                        AfficheInfoBulle("Sélectionner un élément géométrique à modifier" & vbCr & "Droite Cercle Courbe")
                        PetitPoucet()
                        Cercle1 = New Cercle

                    ' Hides every object whose kind is named in Entités. The type name is mapped
                    ' to a label and searched for in Entités with InStr, a substring test, so
                    ' Entités can hold several labels in one string. A type outside the map keeps
                    ' its full name and matches only if that name appears in Entités.
                    Case "Effacer"
                        Dim i As Integer
                        Dim Chaine As String
                        Dim Obj As Object
                        For i = 1 To Géométrie.Count
                            Obj = Géométrie.Item(i)
                            ' GetType.ToString gives the full type name, in which + separates a
                            ' nested type from its enclosing ModuleGéométrie.
                            Chaine = Obj.GetType.ToString
                            'POINTS
                            If Chaine = "Vallevo.ModuleGéométrie+Point3D" Then
                                Chaine = "Point"
                            End If
                            If Chaine = "Vallevo.ModuleGéométrie+Droite" Then
                                Chaine = "Droite"
                            End If
                            If Chaine = "Vallevo.ModuleGéométrie+Cercle" Then
                                Chaine = "Cercle"
                            End If
                            If Chaine = "Vallevo.ModuleGéométrie+Bézier" Then
                                Chaine = "Courbe de Bézier"
                            End If
                            If Chaine = "Vallevo.ModuleGéométrie+CourbeLT" Then
                                Chaine = "Courbe JaltaRio"
                            End If
                            If Chaine = "Vallevo.ModuleGéométrie+SurfaceBézier" Then
                                Chaine = "Surface Bézier"
                            End If
                            If Chaine = "Vallevo.ModuleGéométrie+Surface" Then
                                Chaine = "Surface JaltaRio"
                            End If
                            If Chaine = "Vallevo.ModuleGéométrie+Plan" Then
                                Chaine = "Plan"
                            End If
                            ' Remove then Add puts Obj back at index i. When i was the last index,
                            ' the list is one shorter after Remove, so Add appends. Otherwise Add
                            ' inserts before the item now at i. With 3 items and i = 3, Count
                            ' drops to 2 and Obj is appended as item 3; with i = 2 it is inserted
                            ' before the new item 2. The stored entry becomes the Obj whose
                            ' Visible was just set.
                            If InStr(Entités, Chaine) > 0 Then
                                Obj.Visible = False
                                Géométrie.Remove(i)
                                If i > Géométrie.Count Then
                                    Géométrie.Add(Obj)
                                Else
                                    Géométrie.Add(Obj, , i)
                                End If
                            End If
                        Next i
                        ' PetitPoucet runs once after the whole pass, not once per object.
                        PetitPoucet()

                    ' Same pass as Effacer, but Visible is set to True, which brings the matching
                    ' objects back.
                    Case "Rappeler"
                        Dim i As Integer
                        Dim Chaine As String
                        Dim Obj As Object
                        For i = 1 To Géométrie.Count
                            Obj = Géométrie.Item(i)
                            Chaine = Obj.GetType.ToString
                            'POINTS
                            If Chaine = "Vallevo.ModuleGéométrie+Point3D" Then
                                Chaine = "Point"
                            End If
                            If Chaine = "Vallevo.ModuleGéométrie+Droite" Then
                                Chaine = "Droite"
                            End If
                            If Chaine = "Vallevo.ModuleGéométrie+Cercle" Then
                                Chaine = "Cercle"
                            End If
                            If Chaine = "Vallevo.ModuleGéométrie+Bézier" Then
                                Chaine = "Courbe de Bézier"
                            End If
                            If Chaine = "Vallevo.ModuleGéométrie+CourbeLT" Then
                                Chaine = "Courbe JaltaRio"
                            End If
                            If Chaine = "Vallevo.ModuleGéométrie+SurfaceBézier" Then
                                Chaine = "Surface Bézier"
                            End If
                            If Chaine = "Vallevo.ModuleGéométrie+Surface" Then
                                Chaine = "Surface JaltaRio"
                            End If
                            If Chaine = "Vallevo.ModuleGéométrie+Plan" Then
                                Chaine = "Plan"
                            End If
                            If InStr(Entités, Chaine) > 0 Then
                                Obj.Visible = True
                                Géométrie.Remove(i)
                                If i > Géométrie.Count Then
                                    Géométrie.Add(Obj)
                                Else
                                    Géométrie.Add(Obj, , i)
                                End If
                            End If
                        Next i
                        PetitPoucet()

                    ' Builds a new list and swaps it in, so nothing is removed while For Each is
                    ' iterating. An object is kept when it is visible or when its kind is not
                    ' named in Entités. So only hidden objects of the named kinds are deleted, and
                    ' a visible Droite survives even if Entités names Droite.
                    Case "Supprimer"
                        Dim GéométrieReconstituée As New Collection
                        Dim Chaine As String
                        For Each Obj As Object In Géométrie
                            Chaine = Obj.GetType.ToString
                            'POINTS
                            If Chaine = "Vallevo.ModuleGéométrie+Point3D" Then
                                Chaine = "Point"
                            End If
                            If Chaine = "Vallevo.ModuleGéométrie+Droite" Then
                                Chaine = "Droite"
                            End If
                            If Chaine = "Vallevo.ModuleGéométrie+Cercle" Then
                                Chaine = "Cercle"
                            End If
                            If Chaine = "Vallevo.ModuleGéométrie+Bézier" Then
                                Chaine = "Courbe de Bézier"
                            End If
                            If Chaine = "Vallevo.ModuleGéométrie+CourbeLT" Then
                                Chaine = "Courbe JaltaRio"
                            End If
                            If Chaine = "Vallevo.ModuleGéométrie+SurfaceBézier" Then
                                Chaine = "Surface Bézier"
                            End If
                            If Chaine = "Vallevo.ModuleGéométrie+Surface" Then
                                Chaine = "Surface JaltaRio"
                            End If
                            If Chaine = "Vallevo.ModuleGéométrie+Plan" Then
                                Chaine = "Plan"
                            End If
                            If Obj.Visible Or InStr(Entités, Chaine) = 0 Then
                                GéométrieReconstituée.Add(Obj)
                            End If
                        Next
                        Géométrie = GéométrieReconstituée
                        PetitPoucet()

                    ' Applies Déplacement1 through Transformer to each object whose kind is named
                    ' in Entités, rebuilding the list in the same order. When Copie is set, the
                    ' object is added once before Transformer runs and once after, giving two
                    ' entries at that place; without Copie it has one.
                    Case "Déplacer"
                        Dim GéométrieDéplacée As New Collection
                        Dim Chaine As String
                        For Each Obj As Object In Géométrie
                            Chaine = Obj.GetType.ToString
                            'POINTS
                            If Chaine = "Vallevo.ModuleGéométrie+Point3D" Then
                                Chaine = "Point"
                            End If
                            If Chaine = "Vallevo.ModuleGéométrie+Droite" Then
                                Chaine = "Droite"
                            End If
                            If Chaine = "Vallevo.ModuleGéométrie+Cercle" Then
                                Chaine = "Cercle"
                            End If
                            If Chaine = "Vallevo.ModuleGéométrie+Bézier" Then
                                Chaine = "Courbe de Bézier"
                            End If
                            If Chaine = "Vallevo.ModuleGéométrie+CourbeLT" Then
                                Chaine = "Courbe JaltaRio"
                            End If
                            If Chaine = "Vallevo.ModuleGéométrie+SurfaceBézier" Then
                                Chaine = "Surface Bézier"
                            End If
                            If Chaine = "Vallevo.ModuleGéométrie+Surface" Then
                                Chaine = "Surface JaltaRio"
                            End If
                            If Chaine = "Vallevo.ModuleGéométrie+Plan" Then
                                Chaine = "Plan"
                            End If
                            If InStr(Entités, Chaine) > 0 Then
                                If Copie Then
                                    GéométrieDéplacée.Add(Obj)
                                End If
                                Transformer(Obj, Déplacement1)
                            End If
                            GéométrieDéplacée.Add(Obj)
                        Next
                        Géométrie = GéométrieDéplacée
                        PetitPoucet()

                End Select
                ' Refresh and the cursor reset run for every Enter, whichever mode matched.
                Refresh()
                Cursor.Current = Cursors.Default

            Case Else

                ' Keys.Oemplus (187) zooms in by 10% only when the Shift field is set. That field
                ' holds e.Shift from the previous KeyDown, and when Shift is held down that is the
                ' Shift key's own event.
                If e.KeyCode = 187 Then
                    If Shift Then
                        Echelle = Echelle * 1.1
                        Dim i As Control
                        For Each i In Controls
                            If TypeOf i Is Vue Then
                                With CType(i, Vue)
                                    ' Each Vue is re-centred on Focal: Déplace projects Focal into
                                    ' the view's frame, and H0/V0 are set so that point lands in
                                    ' the middle. For a 400-pixel-wide view with projected X = 5
                                    ' and Echelle = 2, H0 = 200 - 10 = 190.
                                    Dim temp As ModuleGéométrie.Coordonnées = Déplace(Focal.Coor, .Matrice)
                                    .H0 = (i.Width / 2) - temp.X * Echelle
                                    .V0 = (i.Height / 2) - temp.Y * Echelle
                                End With
                            End If
                        Next i
                        ' Près keeps the pick tolerance at a fixed on-screen size. With PréciRep =
                        ' 5 and Echelle going from 2 to 2.2, Près falls from 2.5 to about 2.27
                        ' model units.
                        Près = PréciRep / Echelle
                        Refresh()
                    End If

                ElseIf e.KeyCode = 107 Then
                    ' Keys.Add (107), the keypad plus, zooms in with no Shift test.
                    Echelle = Echelle * 1.1
                    Dim i As Control
                    For Each i In Controls
                        If TypeOf i Is Vue Then
                            With CType(i, Vue)
                                Dim temp As ModuleGéométrie.Coordonnées = Déplace(Focal.Coor, .Matrice)
                                .H0 = (i.Width / 2) - temp.X * Echelle
                                .V0 = (i.Height / 2) - temp.Y * Echelle
                            End With
                        End If
                    Next i
                    Près = PréciRep / Echelle
                    Refresh()

                ElseIf e.KeyCode = 54 Then
                    If Shift = False Then
                        ' Keys.D6 (54) zooms out by dividing Echelle by 1.1, but only when the
                        ' stored Shift field is False.
                        Echelle = Echelle / 1.1
                        Dim i As Control
                        For Each i In Controls
                            If TypeOf i Is Vue Then
                                With CType(i, Vue)
                                    Dim temp As ModuleGéométrie.Coordonnées = Déplace(Focal.Coor, .Matrice)
                                    .H0 = (i.Width / 2) - temp.X * Echelle
                                    .V0 = (i.Height / 2) - temp.Y * Echelle
                                End With
                            End If
                        Next i
                        Près = PréciRep / Echelle
                        Refresh()
                    End If
                ElseIf e.KeyCode = 109 Then
                    ' Keys.Subtract (109), the keypad minus, zooms out with no Shift test.
                    ' Dividing by 1.1 reverses one zoom-in step.
                    Echelle = Echelle / 1.1
                    Dim i As Control
                    For Each i In Controls
                        If TypeOf i Is Vue Then
                            With CType(i, Vue)
                                Dim temp As ModuleGéométrie.Coordonnées = Déplace(Focal.Coor, .Matrice)
                                .H0 = (i.Width / 2) - temp.X * Echelle
                                .V0 = (i.Height / 2) - temp.Y * Echelle
                            End With
                        End If
                    Next i
                    Près = PréciRep / Echelle
                    Refresh()

                ElseIf e.KeyCode = 38 Then 'Haut
                    ' Shift+Up pivots. A Droite whose Pt1 has X = 1, together with the value 0.1,
                    ' builds a Déplacement. Monter applies its matrix and vector to Focal, and
                    ' VuePivotée applies the same Déplacement to the views. Down uses -0.1 on the
                    ' same line.
                    If e.Shift Then
                        Dim Droite As New ModuleGéométrie.Droite
                        Droite.Pt1.X = 1
                        Dim Distance As Double = 0.1
                        Dim Déplacement As New ModuleGéométrie.Déplacement(Droite, Distance)
                        Focal = Monter(Focal, Déplacement.Matrice, Déplacement.Vecteur)
                        VuePivotée(Déplacement)
                    Else
                        Dim Déplacement As ModuleGéométrie.Coordonnées
                        ' Plain Up pans by 10 pixels. The offset is made in view units as 10 /
                        ' Echelle, so 5 model units at Echelle 2. Replace turns it from VueF's
                        ' frame into model coordinates, and Focal moves by that vector before
                        ' VueFocalisée re-centres.
                        Déplacement = New ModuleGéométrie.Coordonnées(0, -10 / Echelle, 0)
                        Déplacement = ModuleGéométrie.Replace(Déplacement, VueF.Matrice)
                        Focal = New Point3D(Focal.X + Déplacement.X, Focal.Y + Déplacement.Y, Focal.Z + Déplacement.Z)
                        VueFocalisée()
                    End If
                ElseIf e.KeyCode = 40 Then 'Bas
                    If e.Shift Then
                        Dim Droite As New ModuleGéométrie.Droite
                        Droite.Pt1.X = 1
                        Dim Distance As Double = -0.1
                        Dim Déplacement As New ModuleGéométrie.Déplacement(Droite, Distance)
                        Focal = Monter(Focal, Déplacement.Matrice, Déplacement.Vecteur)
                        VuePivotée(Déplacement)
                    Else
                        Dim Déplacement As ModuleGéométrie.Coordonnées
                        Déplacement = New ModuleGéométrie.Coordonnées(0, +10 / Echelle, 0)
                        Déplacement = ModuleGéométrie.Replace(Déplacement, VueF.Matrice)
                        Focal = New Point3D(Focal.X + Déplacement.X, Focal.Y + Déplacement.Y, Focal.Z + Déplacement.Z)
                        VueFocalisée()
                    End If
                ElseIf e.KeyCode = 39 Then    'Droit
                    If e.Shift Then
                        ' Left and Right pivot about a line with Pt1.Z = 1 instead of X, using
                        ' +0.1 for Right and -0.1 for Left.
                        Dim Droite As New ModuleGéométrie.Droite
                        Droite.Pt1.Z = 1
                        Dim Distance As Double = 0.1
                        Dim Déplacement As New ModuleGéométrie.Déplacement(Droite, Distance)
                        Focal = Monter(Focal, Déplacement.Matrice, Déplacement.Vecteur)

                        VuePivotée(Déplacement)
                    Else
                        Dim Déplacement As ModuleGéométrie.Coordonnées
                        ' Right pans with a negative view X offset and Left with a positive one,
                        ' each 10 / Echelle in size.
                        Déplacement = New ModuleGéométrie.Coordonnées(-10 / Echelle, 0, 0)
                        Déplacement = ModuleGéométrie.Replace(Déplacement, VueF.Matrice)
                        Focal = New Point3D(Focal.X + Déplacement.X, Focal.Y + Déplacement.Y, Focal.Z + Déplacement.Z)
                        VueFocalisée()
                    End If
                ElseIf e.KeyCode = 37 Then 'Gauche
                    If e.Shift Then
                        Dim Droite As New ModuleGéométrie.Droite
                        Droite.Pt1.Z = 1
                        Dim Distance As Double = -0.1
                        Dim Déplacement As New ModuleGéométrie.Déplacement(Droite, Distance)
                        Focal = Monter(Focal, Déplacement.Matrice, Déplacement.Vecteur)

                        VuePivotée(Déplacement)
                    Else
                        Dim Déplacement As ModuleGéométrie.Coordonnées
                        Déplacement = New ModuleGéométrie.Coordonnées(10 / Echelle, 0, 0)
                        Déplacement = ModuleGéométrie.Replace(Déplacement, VueF.Matrice)
                        Focal = New Point3D(Focal.X + Déplacement.X, Focal.Y + Déplacement.Y, Focal.Z + Déplacement.Z)
                        VueFocalisée()
                    End If

                ElseIf e.KeyCode = 88 Then
                    If e.Shift Then
                        ' Keys.X, Y and Z (88, 89, 90) nudge Focal along that model axis by 10 /
                        ' Echelle. The move is positive with Shift and negative without, and
                        ' unlike the arrows no view matrix is used.
                        Focal = New Point3D(Focal.X + 10 / Echelle, Focal.Y, Focal.Z)
                    Else
                        Focal = New Point3D(Focal.X - 10 / Echelle, Focal.Y, Focal.Z)
                    End If
                    VueFocalisée()

                ElseIf e.KeyCode = 89 Then
                    If e.Shift Then
                        Focal = New Point3D(Focal.X, Focal.Y + 10 / Echelle, Focal.Z)
                    Else
                        Focal = New Point3D(Focal.X, Focal.Y - 10 / Echelle, Focal.Z)
                    End If
                    VueFocalisée()

                ElseIf e.KeyCode = 90 Then
                    If e.Shift Then
                        Focal = New Point3D(Focal.X, Focal.Y, Focal.Z + 10 / Echelle)
                    Else
                        Focal = New Point3D(Focal.X, Focal.Y, Focal.Z - 10 / Echelle)
                    End If
                    VueFocalisée()
                ElseIf e.KeyCode = 113 Then 'F2
                    ' Shift+F2 asks for a password and sets Mode to Commande only when the typed
                    ' text matches. Here Shift is the stored field, not e.Shift.
                    If Shift Then
                        Dim Reponse As String = InputBox("Mot de passe", , )
                        If Reponse = "modepas" Then
                            Mode = "Commande"
                        End If
                    End If

                ElseIf e.KeyCode = 123 Then 'F12
                    ' F12 captures the screen through the shared ShotScreen method and offers to
                    ' save it as a BMP. The bitmap and the dialog are disposed whether or not a
                    ' file is saved.
                    Dim MonScreenShot As New ScreenShoter
                    Dim MonImageBitmap As Bitmap = ScreenShoter.ShotScreen 'return a bitmap
                    Dim DialogueSauvegarde As New SaveFileDialog()
                    DialogueSauvegarde.Filter = "Fichier image (Bitmap) (*.bmp)|*.bmp"
                    Dim Response As Windows.Forms.DialogResult = DialogueSauvegarde.ShowDialog()
                    If Response = DialogResult.OK Then
                        MonImageBitmap.Save(DialogueSauvegarde.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
                    End If
                    MonImageBitmap.Dispose()
                    DialogueSauvegarde.Dispose()
                    MonScreenShot = Nothing
                End If
        End Select
        ' Runs after every key, so a pending coordinate flag never carries over to the next key.
        ValidX = False
        ValidY = False
        ValidZ = False
        ' Stores this event's Shift state for the next KeyDown, which the Oemplus, D6 and F2
        ' branches read.
        Me.Shift = e.Shift
        ' Dans and Effacés are rebuilt from scratch as 1-based indices into Géométrie, with
        ' visible objects in Dans and hidden ones in Effacés. With items 1 and 3 visible and item
        ' 2 hidden, Dans = {1, 3} and Effacés = {2}. They are built after the branches above, so
        ' they reflect any change those made to Géométrie.
        Dans = New Collection
        Effacés = New Collection
        For i As Integer = 1 To Géométrie.Count
            If Géométrie.Item(i).Visible = True Then
                Dans.Add(i)
            Else
                Effacés.Add(i)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Masking with Keys.KeyCode drops the modifier bits, so Shift+arrow is also let through, which
    ''' the pivot branches need. Returning False keeps the base class from using those keys to move
    ''' focus, and every other key keeps the base behaviour.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        ' The arrows (codes 37 to 40) pan the views (QuatreVues_KeyDown) instead of moving the focus to the next control.
        If (keyData And Keys.KeyCode) >= Keys.Left And (keyData And Keys.KeyCode) <= Keys.Down Then Return False
        Return MyBase.ProcessDialogKey(keyData)
    End Function

#End Region

End Class
