' Turns clicks on the drawing surface into geometric constructions. Each click is routed by the
' current Mode string to a construction or editing routine, and those routines call Defpoint to
' turn the click into an exact point. Defpoint snaps the point to a nearby entity or intersection,
' or opens a numeric editor when Shift is held. It then returns both the model coordinates (X, Y,
' Z) and the view coordinates (H, V). The menu handlers set Mode and the help keyword, so a
' construction only starts on the next click.
Option Strict Off
Option Explicit On
Imports System
Imports VB = Microsoft.VisualBasic
Imports System.Drawing
Imports System.Drawing.Printing
Partial Public Class Planche
    Inherits System.Windows.Forms.Form
    Dim l As Coordonnées
#Region " Windows Form Designer generated code "
    Private Sub Planche_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' Defpoint opens a numeric editor only while Shift is True, so releasing any key clears it
        ' and the next click snaps graphically.
        Shift = False
    End Sub
    Private Sub Dessin1_Zoomée(ByVal Rapport As Object) Handles Dessin1.Zoomée
        ' Keeps the snap tolerance Près in step with the zoom: with PréciRep 5 and RapportGlobal
        ' 2, Près becomes 2.5. A zoom ratio of 2 therefore halves the distance that Defpoint
        ' accepts.
        Près = PréciRep / Dessin1.RapportGlobal
    End Sub
    ''' <summary>
    ''' The selection collection keeps growing with each call, so callers that want only one entity
    ''' highlighted replace EntitésSélectionnées with a new collection first.
    ''' </summary>
    Public Sub Voir(ByVal EntitéGéométrique)
        EntitésSélectionnées.Add(EntitéGéométrique)
        Dessin1.Refresh()
    End Sub
    ''' <summary>
    ''' Receives the clicked position in model coordinates (X, Y, Z) and view coordinates (H, V) and
    ''' hands it to the handler chosen by Mode. A Mode string that matches no case leaves the click
    ''' without effect.
    ''' </summary>
    Private Sub Dessin1_Cliqué(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double) Handles Dessin1.Cliqué
        ' Dans and Hors are copied from the drawing before dispatch, and Defpoint passes Dans on
        ' to Repère.
        Dans = Dessin1.Dans
        Hors = Dessin1.Hors
        Cursor.Current = Cursors.WaitCursor
        Select Case Mode
            Case "Point: Pointage" : PointPointage(X, Y, Z, H, V)
            Case "Point: Coordonnées" : PointCoordonnées(X, Y, Z, H, V)
            Case "Point: Milieu" : PointMilieu()
            Case "Point: Centre" : PointCentre()
            Case "Point: Extrémité" : PointExtrémité()
            Case "Point: Projection" : PointProjeté()
            Case "Lieu de courbe" : LieuDeCourbe()
            Case "Droite: 2 points" : Droite2Points(X, Y, Z, H, V)
            Case "Droite verticale" : DroiteVerticale(X, Y, Z, H, V)
            Case "Droite horizontale" : DroiteHorizontale(X, Y, Z, H, V)
            Case "Droite oblique" : DroiteOblique(X, Y, Z, H, V)
            Case "Droite parallèle" : DroiteParallèle(X, Y, Z, H, V)
            Case "Droite perpendiculaire" : DroitePerpendiculaire(X, Y, Z, H, V)
            Case "Droite bissectrice" : DroiteBissectrice()
            Case "Droite médiatrice" : DroiteMédiatrice()
            Case "Droite tangente" : DroiteTangente(X, Y, Z, H, V)
            Case "Cercle Centre+Point" : CercleCentrePoint(X, Y, Z, H, V)
            Case "Cercle Centre+Rayon" : CercleCentreRayon(X, Y, Z, H, V)
            Case "Cercle Concentrique" : CercleConcentrique(X, Y, Z, H, V)
            Case "Cercle 3 points" : Cercle3points(X, Y, Z, H, V)
            ' This construction uses the stored lines D1, D2 and D3 rather than the clicked
            ' position.
            Case "Cercle tangent 3 Droites" : Cercle3droites(D1, D2, D3)
            Case "Cercle tangent" : CercleTangent2(X, Y, Z, H, V)
            Case "Courbe de Bézier" : CourbeBézierRéseau(X, Y, Z, H, V)
            Case "Courbe JaltaRio" : CourbeMiCôLieu(X, Y, Z, H, V)
            Case "Courbe parallèle" : CourbeParallèle(X, Y, Z, H, V)
            Case "Cote" : Cotation(X, Y, Z, H, V)
            Case "Texte" : Ecriture(X, Y, Z, H, V)
            Case "Effacer" : Effacer()
            Case "Rappeler" : Rappeler()
            Case "Supprimer" : Supprimer()
            Case "Origine Vue" : Origine(X, Y, Z, H, V)
            Case "Trait : Fort" : TraitFort()
            Case "Trait : Pointillé" : TraitPointillé()
            Case "Trait : Mixte" : TraitMixte()
            Case "Trait : Fin" : TraitFin()
            Case "Traits de couleur" : TraitCouleur()
            Case "Importer: Projection 3D > 2D" : Importer3D()
            Case "Déplacer" : Déplacer()
            Case "Déplacement Translation" : DéplacementTranslation(X, Y, Z, H, V)
            Case "Déplacement Rotation" : DéplacementRotation(X, Y, Z, H, V)
            Case "Déplacement Symétrie" : DéplacementSymétrie()
            Case "Déplacement Homothétie" : DéplacementHomothétie(X, Y, Z, H, V)
            Case "Segmenter" : Segmenter(X, Y, Z, H, V)
            Case "Limiter" : Limiter(X, Y, Z, H, V)
            Case "Raccorder" : Raccorder(X, Y, Z, H, V)
            Case "Editer" : Editer()
            Case "Editer Droite" : EditerDroite(X, Y, Z, H, V)
            Case "Editer Origine Droite" : EditerOrigineDroite(X, Y, Z, H, V)
            Case "Editer Extrémité Droite" : EditerExtrémitéDroite(X, Y, Z, H, V)
            Case "Editer Cercle" : EditerCercle()
            Case "Editer centre" : EditerCentre(X, Y, Z, H, V)
            Case "Editer Origine Cercle" : EditerOrigineCercle(X, Y, Z, H, V)
            Case "Editer Extrémité Cercle" : EditerExtrémitéCercle(X, Y, Z, H, V)
            Case "Editer Courbe JaltaRio" : EditerCourbeMiCô()
            Case "Remplacer Point Courbe JaltaRio" : RemplacerPointCourbeMiCo(X, Y, Z, H, V)
            Case "Editer Courbe Bézier" : EditerCourbeBézier()
            Case "Remplacer Point Courbe Bézier" : RemplacerPointCourbeBézier(X, Y, Z, H, V)
            ' After the text is replaced, Mode switches away from "Editer texte", so later clicks
            ' no longer call ReplaceTexte.
            Case "Editer texte"
                ReplaceTexte(H, V) : Mode = "Glisser/déposer un texte"
            Case "Editer cote"
                ReplaceCote(H, V) : Mode = "Glisser/déposer une cote"
            Case "Copier" : Copier()
            ' Hachures, Centre de gravité and Zone share the same Contourer routine, so it
            ' receives no sign of which of the three modes is active.
            Case "Hachures" : Contourer()
            Case "Centre de gravité" : Contourer()
            Case "Zone" : Contourer()
            Case "Symbole" : Symboliser(H, V)
        End Select
        Cursor.Current = Cursors.Default
    End Sub
    '=================================================================================== MENUS
    Private Sub MenuInitialise()
        '------------------------------------------- Aide
        HelpProvider1.HelpNamespace = ChmPath & "\Vallevo.chm"
        '--------------------------------------------Modes de travail
        Mode = ""
        ToolTip1.RemoveAll()
        '--------------------------------------------variables
        Dim P1, P2, P3 As New Point3D
        ' Each working entity is rebuilt here, so a construction begun under a previous mode does
        ' not carry its collected points into the next one.
        Dim D11 As New Droite(0.0, 1.0)
        Dim C11 As New Cercle(0.0, 2 * Math.PI)
        Dim B11 As New Bézier(0.0, 1.0)
        Dim CURK1 As New CourbeLT(New Collection())
        Dim Co1 As New Cote
        Dim Te1 As New Texte
        Dim Z1 As New Zone
        Point1 = P1
        Point2 = P2
        Point3 = P3
        Droite1 = D11
        Cercle1 = C11
        Bézier1 = B11
        CourbeLT1 = CURK1
        Cote1 = Co1
        Texte1 = Te1
        Zone1 = Z1
        Elément1 = New Object 'Indispensable au Rappel général
        Elément2 = New Object
        ' EntitésSélectionnées, Sauf and Contour start empty, which Voir and Defpoint rely on to
        ' build their lists from scratch.
        EntitésSélectionnées = New Collection
        Sauf = New Collection 'Pour la méthode Defpoint
        Contour = New Collection
        '-------------------------------------------Dessin
        Dessin1.ModeCapture = False
        Me.Refresh()
    End Sub 'MenuInitialise
    ''' <summary>
    ''' Returns True with X, Y, Z and H, V overwritten by the final point. It returns False only
    ''' when the user cancels one of the numeric editors, and the callers then add nothing.
    ''' </summary>
    Public Function Defpoint(ByRef X As Double, ByRef Y As Double, ByRef Z As Double, ByRef H As Double, ByRef V As Double) As Boolean
        'Cette fonction est rappelée pour chaque entité point
        Dim Poidet As New Coordonnées
        Defpoint = False
        ' Question lists the same kinds as AutorisationGraphique minus Point, so the second search
        ' can find a line or curve to intersect with but not an isolated point.
        Dim AutorisationGraphique As String = "Point Origine Extrémité Centre Droite Courbe de Bézier Courbe JaltaRio Cercle"
        Dim Question As String = " Origine Extrémité Centre Droite Courbe de Bézier Courbe JaltaRio Cercle"
        Dim Msg As String = "Position "
        'Légère simplification  du code par comparaison avec les anciennes versions.
        'Recherche d'un rattachement à une entité géométrique de type 'AutorisationGraphique'
        Rep = Repère(AutorisationGraphique, Où, Près, Sauf, Dans)
        ' Adding the first entity found to Sauf keeps the second Repère call from returning that
        ' same entity as its own intersection partner.
        Sauf.Add(Rep)
        Dim Pt As Point3D = New Point3D
        ' Each branch reads AutorisationGraphique and Où as the Repère call left them. If they
        ' still held their initial values, only the final Else branch would match.
        If AutorisationGraphique = "Point" Then
            Pt = Géométrie.Item(Rep)  'Accepte seulement les points stockés en collection
            Msg = "Position du point"
        ElseIf AutorisationGraphique = "Extrémité" Or AutorisationGraphique = "Origine" Or AutorisationGraphique = "Centre" Then
            Pt = New Point3D(Où)  'Les autres ont déjà la cote exacte du point 2D
            If AutorisationGraphique = "Extrémité" Then Msg = "Position de l' extrémité"
            If AutorisationGraphique = "Origine" Then Msg = "Position de l' origine"
            If AutorisationGraphique = "Centre" Then Msg = "Position du centre"
        ElseIf AutorisationGraphique = "Rien" Then
            ' With no entity nearby, the clicked model coordinates are used as they are.
            Pt = New Point3D(X, Y, Z)
            'Le point n'est pas rattaché à une entité géométrique : il est situé dans le plan ou l'espace 3D
        Else 'Projeté sur une droite, son lieu ou un cercle
            If AutorisationGraphique = "Droite" Then Msg = "Position du point sur la droite"
            If AutorisationGraphique = "Cercle" Then Msg = "Position sur le cercle"
            If AutorisationGraphique = "Courbe de Bézier" Then Msg = "Position du point"
            If AutorisationGraphique = "Courbe JaltaRio" Then Msg = "Position du point"
            Pt = New Point3D(Où)
            Dim Rep2 As Integer
            'Calcul du point et recherche d'un rattachement
            'à un autre ensemble d'entités géométriques de type 'Question'
            Rep2 = Repère(Question, Poidet, Près, Sauf, Dans)
            Sauf = New Collection
            If Question <> "Rien" Then
                ' The intersection is worked out near Où, the point projected onto the first
                ' entity.
                Pt = New Point3D(Intersection(Géométrie.Item(Rep), Géométrie.Item(Rep2), Dessin1, Où))
                ' The intersection is kept only when it lies within Près of the projected point.
                ' For example, with Près 0.5, a distance of 0.3 snaps to the intersection and a
                ' distance of 0.8 keeps the projection.
                If DistPP(Où, Pt.Coor) > Près Then
                    Pt = New Point3D(Où)
                Else
                    Msg = "Position de l'intersection"
                    ' Clearing the kind sends a Shift entry for an intersection to the generic H/V
                    ' editor instead of the line or circle positioner.
                    AutorisationGraphique = ""
                End If
            End If
        End If
'============================================================ISOLATION DE LA PARTIE ANALYTIQUE
NumériquementIci:
        ' Sauf is reset here too, because the Point, Extrémité, Origine and Centre branches add to
        ' it without clearing it, and a cancelled entry below leaves at once.
        Sauf = New Collection
        If Shift Then
            Shift = False
            If AutorisationGraphique = "Droite" Then
                ' The position on the line is edited through Pt.Coor. Cancel leaves the function
                ' with its result still False.
                If EditerPositionNumériqueSurDroite(Géométrie.Item(Rep), Pt.Coor, Me) = DialogResult.Cancel Then Exit Function
            ElseIf AutorisationGraphique = "Cercle" Then
                If EditerPositionNumériqueSurCercle(Géométrie.Item(Rep), Pt.Coor, Me) = DialogResult.Cancel Then Exit Function
            Else
                ' For a vertical line, only the horizontal position matters, so only H is edited
                ' and V keeps its clicked value.
                If Mode = "Droite verticale" Then
                    Dim EditeurX As EditeurLongueur = New EditeurLongueur
                    Dim Poidt As Coordonnées
                    EditeurX.Aide("Droite verticale")
                    EditeurX.Text = "Position droite verticale"
                    EditeurX.Nombre = H
                    If EditeurX.ShowDialog = DialogResult.OK Then
                        H = EditeurX.Nombre
                        Poidt = New Coordonnées()
                        Poidt = New Coordonnées(H, V, Dessin1.Profondeur)
                        ' Replace is used to turn the view pair H, V at the drawing depth into the
                        ' point that becomes X, Y, Z. Monter below goes the other way.
                        Poidt = Replace(Poidt, Dessin1.Matrice, New Vecteur)
                        Pt = New Point3D(Poidt)
                        ' The editor is disposed on both the OK path and the Cancel path.
                        EditeurX.Dispose()
                    Else
                        EditeurX.Dispose()
                        Exit Function
                    End If
                ElseIf Mode = "Droite horizontale" Then
                    Dim EditeurX As EditeurLongueur = New EditeurLongueur
                    Dim Poidt As Coordonnées
                    EditeurX.Aide("Droite horizontale")
                    EditeurX.Text = "Position droite horizontale"
                    ' For a horizontal line, the mirror case applies: only V is edited and H keeps
                    ' its clicked value.
                    EditeurX.Nombre = V
                    If EditeurX.ShowDialog = DialogResult.OK Then
                        V = EditeurX.Nombre
                        Poidt = New Coordonnées
                        Poidt = New Coordonnées(H, V, Dessin1.Profondeur)
                        Poidt = Replace(Poidt, Dessin1.Matrice, New Vecteur)
                        Pt = New Point3D(Poidt)
                        EditeurX.Dispose()
                    Else
                        EditeurX.Dispose()
                        Exit Function
                    End If
                Else
                    'Coordonnées du point ou du lieu 2D saisis directement
                    '(Coordonnées horizontale et verticale du point demandé)
                    Dim EditeurHV As New EditeurHV
                    Dim PoidHV As New Coordonnées
                    EditeurHV.Aide("Coordonnées horizontale et verticale")
                    EditeurHV.Text = Msg
                    EditeurHV.PositionHorizontale = H
                    EditeurHV.PositionVerticale = V
                    ' The editor receives the scale, matrix and depth of the drawing so it can
                    ' show and convert positions in the same view as the click.
                    EditeurHV.Echelle = Dessin1.EchDessin
                    EditeurHV.Matrice = Dessin1.Matrice
                    EditeurHV.Profondeur = Dessin1.Profondeur
                    If EditeurHV.ShowDialog = DialogResult.OK Then
                        H = EditeurHV.PositionHorizontale
                        V = EditeurHV.PositionVerticale
                        PoidHV = New Coordonnées(H, V, Dessin1.Profondeur)
                        PoidHV = Replace(PoidHV, Dessin1.Matrice, New Vecteur)
                        EditeurHV.Text = "POSITION"
                        Pt = New Point3D(PoidHV)
                        EditeurHV.Dispose()
                    Else
                        EditeurHV.Dispose()
                        Exit Function
                    End If
                End If
            End If
        End If
        ' The model coordinates are taken before Monter replaces Pt with its view projection,
        ' whose X and Y become H and V.
        X = Pt.X : Y = Pt.Y : Z = Pt.Z
        Pt = Monter(Pt, Dessin1.Matrice, New Vecteur)
        H = Pt.X : V = Pt.Y
        Defpoint = True
    End Function
#End Region
    '******************************************************************Courbes
    '----------------------------------Courbe MiCô
    Private Sub CourbeMiCôLieu(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
        ' Each accepted click adds one passage point. Tangenter and Valider run on every addition,
        ' even while the curve has fewer than three points.
        If Defpoint(X, Y, Z, H, V) Then
            CourbeLT1.Lieu.Add(New Coordonnées(X, Y, Z))
            ' From the third point on, the selection is reset and the whole curve is shown. For
            ' example, the third click gives Count 3, so the curve appears, while the first two
            ' clicks each show only their point.
            If CourbeLT1.Lieu.Count > 2 Then
                EntitésSélectionnées = New Collection
                CourbeLT1.Tangenter()
                CourbeLT1.Valider()
                Me.Voir(CourbeLT1)
            Else
                CourbeLT1.Tangenter()
                CourbeLT1.Valider()
                Me.Voir(New Point3D(X, Y, Z))
            End If
        End If
    End Sub
    Private Sub CourbeBézierRéseau(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
        ' A cancelled numeric entry adds no control point.
        If Defpoint(X, Y, Z, H, V) = False Then Exit Sub
        Bézier1.Réseau.Add(New Coordonnées(X, Y, Z))
        ' Two control points are enough to show the Bézier curve. The first click only marks its
        ' point, and that mark is added to the existing selection.
        If Bézier1.Réseau.Count > 1 Then
            EntitésSélectionnées = New Collection
            Bézier1.Valider()
            Me.Voir(Bézier1)
        Else : Me.Voir(New Point3D(X, Y, Z))
        End If
    End Sub
    Private Sub MnuCourbeBézier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCourbeBézier.Click
        ' Setting Mode routes the following clicks through Dessin1_Cliqué to CourbeBézierRéseau,
        ' which adds each clicked point to Bézier1.
        Mode = "Courbe de Bézier"
        AfficheInfoBulle("Courbe de Bézier : Lieu des points du réseau")
        Me.HelpProvider1.SetHelpKeyword(Me, "Courbe de Bézier (2D)")
    End Sub
    Private Sub MnuCourbeMiCô_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCourbeJaltaRio.Click
        ' Setting Mode routes the following clicks to CourbeMiCôLieu, which adds each clicked
        ' point to CourbeLT1.
        Mode = "Courbe JaltaRio"
        AfficheInfoBulle("Courbe : Lieu des points de passage")
        Me.HelpProvider1.SetHelpKeyword(Me, "Courbe SyveVik (2D)")
    End Sub
End Class
