' Builds and shows helper geometry for surfaces held in the shared Géométrie collection, and on
' closing finds which visible elements lie on a 2D drawing sheet. The picking routines call Repère
' with a list of type names in Objet, take the picked index in Rep, and then branch on the single
' type name Objet must then hold. New curves are appended to Géométrie with Visible set. An entry
' that is hidden or changed is written back by removing it and re-adding it before index Rep, so
' it keeps its position. The display is then redrawn with Me.Refresh.
Imports System.Math

Partial Public Class QuatreVues
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the four boundary curves of the picked surface and hides the surface itself.
    ''' </summary>
    Private Sub ContourSurface()

        Dim Objet, Générat As Object
        Objet = "Surface JaltaRio Surface Bézier"
        ' The equality tests below can only succeed if Repère has replaced the list in Objet with
        ' the one type name it matched; any other result leaves the routine doing nothing.
        Rep = Repère(Objet, Où, Près, , Dans)

        If Objet = "Surface JaltaRio" Then

            'En attendant le formalisme OO
            Surface1 = Géométrie.Item(Rep)
            ' Generatrices are indexed from 1, so the first and the last generatrix are the two
            ' boundaries running along each generatrix.
            Générat = Surface1.Génératrices.Item(1)
            Générat.Visible = True
            Géométrie.Add(Générat)
            Générat = Surface1.Génératrices.Item(Surface1.Génératrices.Count)
            Générat.Visible = True
            Géométrie.Add(Générat)

            Dim CpContour As Collection
            Dim Courbe As CourbeLT
            Dim i As Integer
            CpContour = New Collection
            ' The other two boundaries pass through the same end of every generatrix: PointU(1)
            ' here and PointU(0) below. They are joined in generatrix order into a CourbeLT.
            For i = 1 To Surface1.Génératrices.Count
                CpContour.Add(Surface1.Génératrices.Item(i).PointU(1))
            Next i
            Courbe = New CourbeLT(CpContour)
            CourbeLT1 = Courbe
            CourbeLT1.Visible = True
            Géométrie.Add(CourbeLT1)
            CpContour = New Collection
            For i = 1 To Surface1.Génératrices.Count
                CpContour.Add(Surface1.Génératrices.Item(i).PointU(0))
            Next i
            Courbe = New CourbeLT(CpContour)
            CourbeLT1 = Courbe
            CourbeLT1.Visible = True
            Géométrie.Add(CourbeLT1)

            ' The surface is hidden and written back at index Rep, so that only the four contour
            ' curves remain displayed in its place.
            Surface1.Visible = False
            Géométrie.Remove(Rep)
            Géométrie.Add(Surface1, , Rep)
            PetitPoucet()
            Me.Refresh()
        End If

        If Objet = "Surface Bézier" Then

            'En attendant le formalisme OO
            SurfaceBézier1 = Géométrie.Item(Rep)

            Dim Courbe As Bézier
            ' Each item of Réseaux is one row of control points. The first row and the last row
            ' become two boundary Bézier curves.
            Courbe = New Bézier(SurfaceBézier1.Réseaux.Item(1))
            Générat = Courbe
            Générat.Visible = True
            Géométrie.Add(Générat)
            Courbe = New Bézier(SurfaceBézier1.Réseaux.Item(SurfaceBézier1.Réseaux.Count))
            Générat = Courbe
            Générat.Visible = True
            Géométrie.Add(Générat)

            Dim CpContour As Collection
            Dim i As Integer
            Dim Taille As Integer
            CpContour = New Collection
            ' The first control point of every row, and then the last one (index Taille), form the
            ' other two boundaries. For example, 4 rows of 5 points give two curves with 5 control
            ' points and two curves with 4.
            For i = 1 To SurfaceBézier1.Réseaux.Count
                CpContour.Add(SurfaceBézier1.Réseaux.Item(i)(1))
            Next i

            Courbe = New Bézier(CpContour)
            Bézier1 = Courbe
            Bézier1.Visible = True
            Géométrie.Add(Bézier1)

            CpContour = New Collection
            For i = 1 To SurfaceBézier1.Réseaux.Count
                Taille = SurfaceBézier1.Réseaux.Item(i).Count
                CpContour.Add(SurfaceBézier1.Réseaux.Item(i)(Taille))
            Next i

            Courbe = New Bézier(CpContour)
            Bézier1 = Courbe
            Bézier1.Visible = True
            Géométrie.Add(Bézier1)
            SurfaceBézier1.Visible = False
            Géométrie.Remove(Rep)
            Géométrie.Add(SurfaceBézier1, , Rep)
            PetitPoucet()
            Me.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Makes every generatrix of the picked surface visible. The surface itself stays visible,
    ''' unlike in ContourSurface.
    ''' </summary>
    Private Sub Génératrices()

        Dim Objet, Générat As Object
        Objet = "Surface JaltaRio Surface Bézier"
        Rep = Repère(Objet, Où, Près, , Dans)

        If Objet = "Surface JaltaRio" Then

            'En attendant le formalisme OO
            Surface1 = Géométrie.Item(Rep)

            Dim i As Integer
            For i = 1 To Surface1.Génératrices.Count
                Générat = Surface1.Génératrices.Item(i)
                Générat.Visible = True
                Géométrie.Add(Générat)
            Next
            PetitPoucet()
            Me.Refresh()
        End If

        ' A Bézier surface has no stored generatrices, so one Bézier curve is built from each row
        ' of Réseaux and appended.
        If Objet = "Surface Bézier" Then

            'En attendant le formalisme OO
            SurfaceBézier1 = Géométrie.Item(Rep)

            Dim Courbe As Bézier
            Dim i As Integer
            For i = 1 To SurfaceBézier1.Réseaux.Count
                Courbe = New Bézier(SurfaceBézier1.Réseaux.Item(i))
                Générat = Courbe
                Générat.Visible = True
                Géométrie.Add(Générat)
            Next
            PetitPoucet()
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Hides every element whose index is listed in Construction, without deleting it.
    ''' </summary>
    Private Sub EffacerConstruction()

        Dim GGR As Integer
        Dim Gén As Object

        For Each GGR In Construction
            ' Indices beyond the current collection size are skipped silently rather than raising
            ' an error.
            If GGR <= Géométrie.Count Then
                Gén = Géométrie.Item(GGR)
                Gén.Visible = False
                ' Re-adding before index GGR puts the hidden element back at the same position, so
                ' the other indices in Construction still point to the elements they named.
                Géométrie.Remove(GGR)
                Géométrie.Add(Gén, , GGR)
            End If
        Next GGR

    End Sub

    ''' <summary>
    ''' Lets the user pick any element to view it; for a Bézier surface it also offers commands
    ''' typed by name.
    ''' </summary>
    Private Sub Commande()

        Dim Réponse As String, Objet As String

        Objet = "Point Droite Courbe de Bézier Courbe JaltaRio Surface Bézier Surface JaltaRio Cercle Plan"

        Rep = Repère(Objet, Où, Près, , Dans)

        ' Picking "Rien" leaves before the selection is cleared and the view refreshed.
        If Objet = "Rien" Then Exit Sub

        Voir(Géométrie.Item(Rep))

        'Voir de près les surfaces de Bézier
        If Géométrie.Item(Rep).GetType.ToString = "Vallevo.ModuleGéométrie+SurfaceBézier" Then

            ' The type is recognised by its full runtime name, where "+" marks SurfaceBézier as
            ' nested in ModuleGéométrie.
            SurfaceBézier1 = Géométrie.Item(Rep)
            Réponse = InputBox("Commande" & vbLf & "nU ou nV : modifie le nombre d'iso" & vbLf & "isoU ou isoV extrait une courbe", "Avancé")
            Dim ModifNbreIsoU, ModifNbreIsoV As Double
            ' The current upper bounds of Trame serve as the iso counts. They fill the default
            ' prompt value and are passed back unchanged for whichever direction is not being
            ' edited.
            ModifNbreIsoU = UBound(SurfaceBézier1.Trame, 1)
            ModifNbreIsoV = UBound(SurfaceBézier1.Trame, 2)

            If UCase(Réponse) = "NU" Then
                ModifNbreIsoU = Val(InputBox("Nombre d'isoU", "Carreau de Bézier", ModifNbreIsoU))
                ' Val gives 0 for empty or non-numeric input, so cancelling, or entering 2 or
                ' less, keeps the old counts. The entry is still written back either way.
                If ModifNbreIsoU > 2 Then
                    SurfaceBézier1.Valider(ModifNbreIsoU, ModifNbreIsoV)
                End If
                Géométrie.Remove(Rep)
                Géométrie.Add(SurfaceBézier1, , Rep)
            End If
            If UCase(Réponse) = "NV" Then
                ModifNbreIsoV = Val(InputBox("Nombre d'isoV", "Carreau de Bézier", ModifNbreIsoV))
                If ModifNbreIsoV > 2 Then
                    SurfaceBézier1.Valider(ModifNbreIsoU, ModifNbreIsoV)
                End If
                Géométrie.Remove(Rep)
                Géométrie.Add(SurfaceBézier1, , Rep)
            End If
            If UCase(Réponse) = "ISOU" Then
                Dim Extract As Double
                Extract = Numcara(InputBox("IsoU : Valeur de u", "Carreau de Bézier", 0.5))
                ' Only parameters from 0 to 1 are accepted. The default 0.5 extracts the iso-curve
                ' halfway across the patch, and the patch is then hidden so the new curve stands
                ' alone.
                If Extract >= 0 And Extract <= 1 Then
                    Bézier1 = SurfaceBézier1.IsoU(Extract)
                    Géométrie.Add(Bézier1)
                    SurfaceBézier1.Visible = False
                    Géométrie.Remove(Rep)
                    Géométrie.Add(SurfaceBézier1, , Rep)
                End If
            End If
            If UCase(Réponse) = "ISOV" Then
                Dim Extract As Double
                Extract = Numcara(InputBox("IsoV : Valeur de v", "Carreau de Bézier", 0.5))
                If Extract >= 0 And Extract <= 1 Then
                    Bézier1 = SurfaceBézier1.IsoV(Extract)
                    Géométrie.Add(Bézier1)
                    SurfaceBézier1.Visible = False
                    Géométrie.Remove(Rep)
                    Géométrie.Add(SurfaceBézier1, , Rep)
                End If
            End If
        End If

        ' The selection is emptied after every command that picked something.
        EntitésSélectionnées = New Collection
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Keeps a visible element if at least one MDI child of type Planche uses it, then offers to
    ''' delete all the others.
    ''' </summary>
    Private Sub QuatreVues_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Nothing is offered for deletion when the main window closes: its own prompt asks whether
        ' to save the project.
        If e.CloseReason = CloseReason.MdiFormClosing Then Exit Sub
        'Vérifier si tous les éléments de la collection sont utilisés 
        'par la planche de dessin (planches 2D uniquement)

        Dim ConseilUtiliser As New Collection
        Dim Test As Boolean
        Dim i As Integer
        Dim CeCh As System.Windows.Forms.Form
        Dim Planche As Vallevo.Planche
        Dim ConsPt As Coordonnées
        Dim ConsPt3D As Point3D
        Dim ConsDr As Droite
        Dim ConsDr3D0, ConsDr3D1 As Point3D
        Dim ConsCe As Cercle
        Dim ConsCe3D As Cercle
        Dim ConsBz As Bézier
        Dim k As Integer
        Dim PtBz As Coordonnées
        Dim EnPlan As Boolean
        Dim ConsLt As CourbeLT
        Dim PtLt As Coordonnées
        Dim PtLt3D As Coordonnées
        Dim PlanLt As Boolean
        Dim j As Integer
        Dim PCote As Cote
        Dim PTexte As Texte
        Dim PSymbole As Symbole
        Dim PZone As Zone

        For i = 1 To Géométrie.Count
            If Géométrie.Item(i).Visible Then
                Test = False
                ' Test is set false once per element and only ever set true, so a single matching
                ' sheet is enough to keep the element.
                For Each CeCh In Fmère.MdiChildren
                    If CeCh.GetType.ToString.Equals("Vallevo.Planche") Then
                        Planche = CeCh

                        Select Case Géométrie.Item(i).GetType.ToString


                            Case "Vallevo.ModuleGéométrie+Point3D"
                                ConsPt3D = Géométrie.Item(i)
                                ConsPt = Déplace(ConsPt3D.Coor, Planche.Dessin1.Matrice, _
                                     Nothing)
                                ' Points, lines, circles and curves count as used when their
                                ' transformed Z equals the sheet's Profondeur to within 1e-6,
                                ' meaning they lie in that sheet's drawing plane.
                                If Abs(ConsPt.Z - Planche.Dessin1.Profondeur) < 0.000001 _
                                     Then Test = True

                            Case "Vallevo.ModuleGéométrie+Droite"
                                ConsDr = Géométrie.Item(i)
                                ConsDr3D0.Coor = Déplace(ConsDr.Pt0, Planche.Dessin1.Matrice, _
                                     Nothing)
                                ConsDr3D1.Coor = Déplace(ConsDr.Pt1, Planche.Dessin1.Matrice, _
                                     Nothing)
                                If Abs(ConsDr3D0.Z - Planche.Dessin1.Profondeur) < 0.000001 And _
                                    Abs(ConsDr3D1.Z - Planche.Dessin1.Profondeur) < 0.000001 _
                                     Then Test = True

                            Case "Vallevo.ModuleGéométrie+Cercle"
                                ConsCe = Géométrie.Item(i)
                                ConsCe3D = ConsCe.MontageRapide(Planche.Dessin1.Matrice, _
                                     Nothing)

                                ' The centre and two points of the mounted circle are tested,
                                ' since these three points fix the circle's plane.
                                If (Abs(ConsCe3D.Centre.Z - Planche.Dessin1.Profondeur) < 0.000001) And _
                                    (Abs(ConsCe3D.Points.Item(1).Z - Planche.Dessin1.Profondeur) < 0.000001) And _
                                    (Abs(ConsCe3D.Points.Item(2).Z - Planche.Dessin1.Profondeur) < 0.000001) _
                                Then Test = True

                            Case "Vallevo.ModuleGéométrie+Bézier"
                                ConsBz = Géométrie.Item(i)
                                ' EnPlan starts true and is cleared by any control point off the
                                ' plane. A curve with Taille 0 therefore counts as lying in the
                                ' plane.
                                EnPlan = True
                                For k = 1 To ConsBz.Taille
                                    PtBz = Déplace(ConsBz.Points(k), Planche.Dessin1.Matrice, _
                                         Nothing)
                                    If Abs(PtBz.Z - Planche.Dessin1.Profondeur) > 0.000001 Then EnPlan = False
                                Next
                                If EnPlan Then Test = True

                            Case "Vallevo.ModuleGéométrie+CourbeLT"
                                ConsLt = Géométrie.Item(i)
                                ' A CourbeLT with too few locus points, control points or tangents
                                ' jumps to PROp, just before Next, which skips its test on this
                                ' sheet.
                                If ConsLt.Lieu.Count < 2 Then GoTo PROp
                                If ConsLt.Tangentes0.Count = 0 Then GoTo PROp
                                If ConsLt.Tangentes1.Count = 0 Then GoTo PROp
                                If ConsLt.Points.Count < 2 Then GoTo PROp

                                PlanLt = True
                                For j = 1 To ConsLt.Points.Count

                                    PtLt = ConsLt.Points.Item(j)
                                    PtLt3D = Déplace(PtLt, Planche.Dessin1.Matrice, _
                                         Nothing)
                                    If Abs(PtLt3D.Z - Planche.Dessin1.Profondeur) > 0.000001 Then PlanLt = False
                                Next j
                                If PlanLt Then Test = True

                            Case "Vallevo.ModuleGéométrie+Cote"
                                PCote = Géométrie.Item(i)
                                If PCote.Tag = Planche.Tag Then Test = True
                            Case "Vallevo.ModuleGéométrie+Texte"
                                PTexte = Géométrie.Item(i)
                                If PTexte.Tag = Planche.Tag Then Test = True
                            Case "Vallevo.ModuleGéométrie+Symbole"
                                PSymbole = Géométrie.Item(i)
                                If PSymbole.Tag = Planche.Tag Then Test = True
                            Case "Vallevo.ModuleGéométrie+Zone"
                                PZone = Géométrie.Item(i)
                                If PZone.Tag = Planche.Tag Then Test = True

                        End Select

                    End If
PROp:
                Next
                ' Invisible elements never reach this line, so they are never added to
                ' ConseilUtiliser and are dropped too if the user accepts.
                If Test Then ConseilUtiliser.Add(Géométrie.Item(i))
            End If
        Next

        ' Example: with 10 elements of which 7 are kept, the message reports 3 unused elements.
        ' Equal counts mean every element is visible and used on some sheet.
        If Géométrie.Count > ConseilUtiliser.Count Then
            If MsgBox(CStr(Géométrie.Count - ConseilUtiliser.Count) & " éléments graphiques ne sont utilisés par aucune planche de dessin (2D)" + vbLf + " VOULEZ VOUS SUPPRIMER LES ELEMENTS INUTILISES ?", MsgBoxStyle.YesNo, "SUPPRIMER LES ELEMENTS INUTILES") = MsgBoxResult.Yes Then
                ' Géométrie becomes the kept list. The kept elements keep their relative order but
                ' are renumbered from 1.
                Géométrie = ConseilUtiliser
                PetitPoucet()
            End If
        Else
            MsgBox("Ce projet contient " + CStr(Géométrie.Count) + " éléments géométriques" + vbLf + "___________________________________" + vbLf + vbLf + "Il n'y a pas d'élément inutile à supprimer", MsgBoxStyle.Information, "INFO : Géométrie optimisée")
        End If


    End Sub

    ''' <summary>
    ''' Every mouse-down on the form shows a fixed message box.
    ''' </summary>
    Private Sub QuatreVues_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        MsgBox("maous daoun")
    End Sub

End Class
