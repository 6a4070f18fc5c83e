' Renders one Symbole onto a Graphics surface and handles the mouse-up and mouse-enter events of
' PictureBox1 in the Dessin user control. DessineSymbole builds one rotation-and-scale transform
' from the symbol's orientation, position and EchDessin. It uses that transform in turn for the
' principal and referent link leaders, the out-of-range extension line, each shape of
' Smb.Géométrie and finally the texts. Pen widths depend on the shared Zoom and EchEcran fields,
' and arrow sizes on TailleDesFlèches. The mouse-up handler reads the shared capture flags and the
' x, y, dx, dy fields to save part of the screen as a bitmap, then clears those flags and raises
' Stopée.
Partial Public Class Dessin
    Inherits System.Windows.Forms.UserControl

#Region "Propriétés"

#End Region

#Region "Méthodes"

    ''' <summary>
    ''' Draws Smb with Graphique; when Sélection is True every stroke and text is forced to red. If
    ''' the symbol's Position has X and Y both exactly zero, nothing is drawn and the pen is only
    ''' disposed. Leaders are drawn before the shapes and texts, so the shapes paint over them.
    ''' </summary>
    Private Sub DessineSymbole(ByVal Smb As Symbole, ByVal Graphique As Graphics, Optional ByVal Sélection As Boolean = False)
        Dim C As Cercle, P As Coordonnées, Pt As Coordonnées, Dép As Déplacement, R As Droite, Pt0, Pt1, PtE2 As Droite, PtE1 As Coordonnées, L As Double
        ' One pen is reused for every stroke. Its Color and Width are reset before each use, and
        ' it is disposed on both exit paths.
        Dim Col As New Pen(Color.Black)
        If Smb.Couleur.Equals(Color.Empty) = False Then Col.Color = Smb.Couleur
        ' Colour priority is red for selection first, then Smb.Couleur when it is not Color.Empty.
        ' Otherwise the pen is black here, and each shape's own colour is used later in the shape
        ' loop.
        If Sélection Then Col.Color = Color.Red
        'On dessine les liens principaux (Liens entrants ou sortants)
        If Smb.Position.X = 0 And Smb.Position.Y = 0 Then
        Else
            Dép = New Déplacement
            ReDim Dép.Matrice(2, 2)
            ' The 2x2 part combines the sine and cosine of Smb.Orientation divided by EchDessin.
            ' For example, Orientation 0 with EchDessin 2 gives 0.5 on the diagonal and 0
            ' elsewhere. Matrice(2,2) is 1 while the other Z terms stay 0 after the ReDim.
            Dép.Matrice(0, 0) = Math.Cos(Smb.Orientation) / EchDessin : Dép.Matrice(0, 1) = Math.Sin(Smb.Orientation) / EchDessin
            Dép.Matrice(1, 0) = -Math.Sin(Smb.Orientation) / EchDessin : Dép.Matrice(1, 1) = Math.Cos(Smb.Orientation) / EchDessin
            Dép.Matrice(2, 2) = 1.0
            ' Vecteur carries Smb.Position as the translation that Déplace and Monter apply
            ' together with Matrice.
            Dép.Vecteur = Smb.Position
            'Lien principal
            If CBool(Smb.LienPrincipal.Item(1)) Then
                ' Link collections are 1-based VB Collections. Item(1) is the on/off flag and
                ' Item(2) the anchor point, moved here into drawing coordinates as PtE1. For a 2D
                ' link, Item(3) is the Droite or Cercle target and Item(4) a Coordonnées point Pt.
                PtE1 = Déplace(CType(Smb.LienPrincipal.Item(2), Coordonnées), Dép.Matrice, Dép.Vecteur)
                'Lien principal 2D
                If Smb.LienPrincipal.Count > 3 Then
                    ' The target type is recognised by comparing the full runtime type name
                    ' string. Renaming the Droite or Cercle type or its module would make neither
                    ' branch match, and no leader would be drawn.
                    If Smb.LienPrincipal.Item(3).GetType.ToString = "Vallevo.ModuleGéométrie+Droite" Then
                        'Le lien a fixer est une droite
                        R = CType(Smb.LienPrincipal.Item(3), Droite) : Pt = CType(Smb.LienPrincipal.Item(4), Coordonnées)
                        ' Num and Den are the rise and run of R from Pt0 to Pt1. The leader is an
                        ' L-shaped path from PtE1 to Pt, and the leg touching Pt, which carries
                        ' the arrow, is perpendicular to R.
                        Dim Den, Num As Double : Num = R.Pt1.Y - R.Pt0.Y : Den = R.Pt1.X - R.Pt0.X
                        ' For a vertical R, the corner (PtE1.X, Pt.Y) gives a vertical leg from
                        ' PtE1 and a horizontal leg to Pt. This case is handled apart because the
                        ' general case divides by L, which would be zero here.
                        If Den = 0 Then
                            'Si la droite du lien est verticale
                            Pt0 = New Droite : Pt0.Pt0 = New Coordonnées(PtE1.X, Pt.Y, PtE1.Z) : Pt0.Pt1 = PtE1
                            Pt1 = New Droite : Pt1.Pt0 = Pt : Pt1.Pt1 = Pt0.Pt0 : DessineFlèche(Pt1, Graphique, Col.Color, TailleDesFlèches, 1)
                        Else
                            ' For a horizontal R, Num = 0 would make L = -Den/Num divide by zero.
                            ' The corner is therefore (Pt.X, PtE1.Y), giving a horizontal leg from
                            ' PtE1 and a vertical leg to Pt.
                            If Num = 0 Then
                                'Si la droite du lien est horizontale
                                Pt0 = New Droite : Pt0.Pt0 = New Coordonnées(Pt.X, PtE1.Y, PtE1.Z) : Pt0.Pt1 = PtE1
                                Pt1 = New Droite : Pt1.Pt0 = Pt : Pt1.Pt1 = Pt0.Pt0 : DessineFlèche(Pt1, Graphique, Col.Color, TailleDesFlèches, 1)
                            Else
                                'Dans les autres cas
                                L = -Den / Num : Dim B = Pt.Y - Pt.X * L
                                'Deux cas possibles 
                                'Le premier cas PtE1--Pt0 perpendiculaire à R et Pt1-PTE1 parallèle en R
                                'On déssine seulement le cas le plus court
                                '1er cas
                                Pt0 = New Droite : Pt0.Pt0 = New Coordonnées(PtE1.X, L * PtE1.X + B, PtE1.Z) : Pt0.Pt1 = PtE1
                                ' L is the slope of the perpendicular to R and B its intercept
                                ' through Pt. Case 1 puts the corner on that perpendicular at
                                ' PtE1.X, with a vertical leg from PtE1. Case 2 puts it at PtE1.Y,
                                ' with a horizontal leg. P1 and P4 sum the Longueur of each pair.
                                Pt1 = New Droite : Pt1.Pt0 = Pt : Pt1.Pt1 = Pt0.Pt0 : Dim P1 = Pt0.Longueur + Pt1.Longueur
                                '2ème cas
                                Dim P2 As New Droite : P2.Pt0 = New Coordonnées((PtE1.Y - B) / L, PtE1.Y, PtE1.Z) : P2.Pt1 = PtE1
                                Dim P3 As New Droite : P3.Pt0 = Pt : P3.Pt1 = P2.Pt0 : Dim P4 = P2.Longueur + P3.Longueur
                                ' Example: R from (0,0) to (1,1) gives L = -1, and Pt = (2,2)
                                ' gives B = 4. For PtE1 = (5,0), case 1's corner is (5,-1) and
                                ' case 2's is (4,0). The legs total about 1 + 4.24 against 1 +
                                ' 2.83, so case 2 is drawn; a tie also picks case 2.
                                If P1 < P4 Then
                                    DessineFlèche(Pt1, Graphique, Col.Color, TailleDesFlèches, 1) 'Cas 1
                                Else
                                    DessineFlèche(P3, Graphique, Col.Color, TailleDesFlèches, 1) 'Cas2
                                    ' Copying the chosen pair into Pt0 and Pt1 makes the
                                    ' DessineSegment calls below stroke the same path that
                                    ' received the arrow.
                                    Pt0 = P2 : Pt1 = P3
                                End If
                            End If
                        End If
                        ' When Pt's parameter on R falls before u0 or after u1, PtE2 becomes a
                        ' segment from R's origin or extremity out to Pt. Both tests read the same
                        ' Upoint value, so at most one applies when u0 ≤ u1.
                        If R.Upoint(Pt) < R.u0 Then
                            PtE2 = New Droite(0, 1.1) : PtE2.Pt1 = Pt : PtE2.Pt0 = R.Origine.Coor
                        End If
                        If R.Upoint(Pt) > R.u1 Then
                            PtE2 = New Droite(0, 1.1) : PtE2.Pt1 = Pt : PtE2.Pt0 = R.Extrémité.Coor
                        End If
                        ' Leader pens are 0.1 scaled by Zoom and EchEcran; for example, Zoom 2 and
                        ' EchEcran 1 give a width of 0.2.
                        Col.Width = 0.1 * Zoom * EchEcran : DessineSegment(PtE2, Graphique, Col)
                        DessineSegment(Pt0, Graphique, Col)
                        DessineSegment(Pt1, Graphique, Col)
                    ElseIf Smb.LienPrincipal.Item(3).GetType.ToString = "Vallevo.ModuleGéométrie+Cercle" Then
                        C = CType(Smb.LienPrincipal.Item(3), Cercle) : Pt = CType(Smb.LienPrincipal.Item(4), Coordonnées)
                        ' For a circle, Num and Den run from the centre to Pt. L = Num/Den is thus
                        ' the slope of the line through the centre and Pt, and the final leg to Pt
                        ' lies on that line.
                        Dim Den, Num As Double : Num = Pt.Y - C.Centre.Y : Den = Pt.X - C.Centre.X
                        ' When that line is vertical, the corner (Pt.X, PtE1.Y) gives a horizontal
                        ' leg from PtE1 and a vertical leg to Pt.
                        If Den = 0 Then
                            'Si la droite du lien est verticale
                            Pt0 = New Droite : Pt0.Pt0 = New Coordonnées(Pt.X, PtE1.Y, PtE1.Z) : Pt0.Pt1 = PtE1
                            Pt1 = New Droite : Pt1.Pt0 = Pt : Pt1.Pt1 = Pt0.Pt0 : DessineFlèche(Pt1, Graphique, Col.Color, TailleDesFlèches, 1)
                        Else
                            ' The same two-corner choice as for a line applies, except the corner
                            ' lies on the centre-to-Pt line. No extension segment is drawn for
                            ' circles.
                            L = Num / Den : Dim B = Pt.Y - Pt.X * L
                            'Deux cas possibles
                            'Le premier cas Pt1-PTE1 perpendiculaire à R et Pt0--Pt1 parallèle en R
                            'On déssine seulement le cas le plus court
                            '1er cas
                            Pt0 = New Droite : Pt0.Pt0 = New Coordonnées(PtE1.X, L * PtE1.X + B, PtE1.Z) : Pt0.Pt1 = PtE1
                            Pt1 = New Droite : Pt1.Pt0 = Pt : Pt1.Pt1 = Pt0.Pt0 : Dim P1 = Pt0.Longueur + Pt1.Longueur
                            '2ème cas
                            Dim P2 As New Droite : P2.Pt0 = New Coordonnées((PtE1.Y - B) / L, PtE1.Y, PtE1.Z) : P2.Pt1 = PtE1
                            Dim P3 As New Droite : P3.Pt0 = Pt : P3.Pt1 = P2.Pt0 : Dim P4 = P2.Longueur + P3.Longueur
                            If P1 < P4 Then
                                DessineFlèche(Pt1, Graphique, Col.Color, TailleDesFlèches, 1) 'Cas 1
                            Else
                                DessineFlèche(P3, Graphique, Col.Color, TailleDesFlèches, 1) 'Cas2
                                Pt0 = P2 : Pt1 = P3
                            End If
                        End If
                        Col.Width = 0.1 * Zoom * EchEcran : DessineSegment(Pt0, Graphique, Col) : DessineSegment(Pt1, Graphique, Col)
                    End If
                End If

            End If
            'Lien référent
            If CBool(Smb.LienRéférent.Item(1)) Then
                ' The referent link repeats the principal link geometry exactly, with
                ' DessineRéférence replacing DessineFlèche on the leg that reaches Pt. A change to
                ' one block must be mirrored in the other.
                PtE1 = Déplace(CType(Smb.LienRéférent.Item(2), Coordonnées), Dép.Matrice, Dép.Vecteur)
                'Lien référent 2D
                If Smb.LienRéférent.Count > 3 Then
                    If Smb.LienRéférent.Item(3).GetType.ToString = "Vallevo.ModuleGéométrie+Droite" Then
                        'Le lien a fixer est une droite
                        R = CType(Smb.LienRéférent.Item(3), Droite) : Pt = CType(Smb.LienRéférent.Item(4), Coordonnées)
                        Dim Den, Num As Double : Num = R.Pt1.Y - R.Pt0.Y : Den = R.Pt1.X - R.Pt0.X
                        If Den = 0 Then
                            'Si la droite du lien est verticale
                            Pt0 = New Droite : Pt0.Pt0 = New Coordonnées(PtE1.X, Pt.Y, PtE1.Z) : Pt0.Pt1 = PtE1
                            Pt1 = New Droite : Pt1.Pt0 = Pt : Pt1.Pt1 = Pt0.Pt0 : DessineRéférence(Pt1, Graphique, Col.Color, TailleDesFlèches)
                        Else
                            If Num = 0 Then
                                'Si la droite du lien est horizontale
                                Pt0 = New Droite : Pt0.Pt0 = New Coordonnées(Pt.X, PtE1.Y, PtE1.Z) : Pt0.Pt1 = PtE1
                                Pt1 = New Droite : Pt1.Pt0 = Pt : Pt1.Pt1 = Pt0.Pt0 : DessineRéférence(Pt1, Graphique, Col.Color, TailleDesFlèches)
                            Else
                                'Dans les autres cas
                                L = -Den / Num : Dim B = Pt.Y - Pt.X * L
                                'Deux cas possibles 
                                'Le premier cas PtE1--Pt0 perpendiculaire à R et Pt1-PTE1 parallèle en R
                                'On déssine seulement le cas le plus court
                                '1er cas
                                Pt0 = New Droite : Pt0.Pt0 = New Coordonnées(PtE1.X, L * PtE1.X + B, PtE1.Z) : Pt0.Pt1 = PtE1
                                Pt1 = New Droite : Pt1.Pt0 = Pt : Pt1.Pt1 = Pt0.Pt0 : Dim P1 = Pt0.Longueur + Pt1.Longueur
                                '2ème cas
                                Dim P2 As New Droite : P2.Pt0 = New Coordonnées((PtE1.Y - B) / L, PtE1.Y, PtE1.Z) : P2.Pt1 = PtE1
                                Dim P3 As New Droite : P3.Pt0 = Pt : P3.Pt1 = P2.Pt0 : Dim P4 = P2.Longueur + P3.Longueur
                                If P1 < P4 Then
                                    DessineRéférence(Pt1, Graphique, Col.Color, TailleDesFlèches) 'Cas 1
                                Else
                                    DessineRéférence(P3, Graphique, Col.Color, TailleDesFlèches) 'Cas2
                                    Pt0 = P2 : Pt1 = P3
                                End If
                            End If
                        End If
                        If R.Upoint(Pt) < R.u0 Then
                            PtE2 = New Droite(0, 1.1) : PtE2.Pt1 = Pt : PtE2.Pt0 = R.Origine.Coor
                        End If
                        If R.Upoint(Pt) > R.u1 Then
                            PtE2 = New Droite(0, 1.1) : PtE2.Pt1 = Pt : PtE2.Pt0 = R.Extrémité.Coor
                        End If
                        Col.Width = 0.1 * Zoom * EchEcran : DessineSegment(PtE2, Graphique, Col)
                        DessineSegment(Pt0, Graphique, Col)
                        DessineSegment(Pt1, Graphique, Col)
                    ElseIf Smb.LienRéférent.Item(3).GetType.ToString = "Vallevo.ModuleGéométrie+Cercle" Then
                        C = CType(Smb.LienRéférent.Item(3), Cercle) : Pt = CType(Smb.LienRéférent.Item(4), Coordonnées)
                        Dim Den, Num As Double : Num = Pt.Y - C.Centre.Y : Den = Pt.X - C.Centre.X
                        If Den = 0 Then
                            'Si la droite du lien est verticale
                            Pt0 = New Droite : Pt0.Pt0 = New Coordonnées(Pt.X, PtE1.Y, PtE1.Z) : Pt0.Pt1 = PtE1
                            Pt1 = New Droite : Pt1.Pt0 = Pt : Pt1.Pt1 = Pt0.Pt0 : DessineRéférence(Pt1, Graphique, Col.Color, TailleDesFlèches)
                        Else
                            L = Num / Den : Dim B = Pt.Y - Pt.X * L
                            'Deux cas possibles
                            'Le premier cas Pt1-PTE1 perpendiculaire à R et Pt0--Pt1 parallèle en R
                            'On déssine seulement le cas le plus court
                            '1er cas
                            Pt0 = New Droite : Pt0.Pt0 = New Coordonnées(PtE1.X, L * PtE1.X + B, PtE1.Z) : Pt0.Pt1 = PtE1
                            Pt1 = New Droite : Pt1.Pt0 = Pt : Pt1.Pt1 = Pt0.Pt0 : Dim P1 = Pt0.Longueur + Pt1.Longueur
                            '2ème cas
                            Dim P2 As New Droite : P2.Pt0 = New Coordonnées((PtE1.Y - B) / L, PtE1.Y, PtE1.Z) : P2.Pt1 = PtE1
                            Dim P3 As New Droite : P3.Pt0 = Pt : P3.Pt1 = P2.Pt0 : Dim P4 = P2.Longueur + P3.Longueur
                            If P1 < P4 Then
                                DessineRéférence(Pt1, Graphique, Col.Color, TailleDesFlèches) 'Cas 1
                            Else
                                DessineRéférence(P3, Graphique, Col.Color, TailleDesFlèches) 'Cas2
                                Pt0 = P2 : Pt1 = P3
                            End If
                        End If
                        Col.Width = 0.1 * Zoom * EchEcran : DessineSegment(Pt0, Graphique, Col) : DessineSegment(Pt1, Graphique, Col)
                    End If
                End If
            End If
            ' For HVA equal to "A" or "HVA", LienPrincipal.Item(2) is tested as a Droite. When the
            ' symbol's own position falls outside R's u0..u1 range, a segment joins it to R's
            ' origin (before u0) or its extremity (after u1).
            If (Smb.HVA = "A" Or Smb.HVA = "HVA") And Smb.LienPrincipal.Count >= 2 Then
                'Si le symbole est accroché à une droite
                If Smb.LienPrincipal.Item(2).GetType.ToString = "Vallevo.ModuleGéométrie+Droite" Then
                    R = CType(Smb.LienPrincipal.Item(2), Droite)
                    'C'est occultant
                    '1er cas le symbole est accroché avant PT0
                    Dim Ur = R.Upoint(New Coordonnées(Smb.Position.X, Smb.Position.Y, Smb.Position.Z))
                    If Ur < R.u0 Then
                        PtE2 = New Droite(0, 1.1) : PtE2.Pt1 = New Coordonnées(Smb.Position.X, Smb.Position.Y, Smb.Position.Z) : PtE2.Pt0 = R.Origine.Coor
                        Col.Width = 0.1 * Zoom * EchEcran : DessineSegment(PtE2, Graphique, Col)
                    End If
                    '2ème cas le symbole est accroché après Pt1
                    If Ur > R.u1 Then
                        PtE2 = New Droite(0, 1.1) : PtE2.Pt1 = New Coordonnées(Smb.Position.X, Smb.Position.Y, Smb.Position.Z) : PtE2.Pt0 = R.Extrémité.Coor
                        Col.Width = 0.1 * Zoom * EchEcran : DessineSegment(PtE2, Graphique, Col)
                    End If
                End If
            End If
            'On dessine le symbole
            For Each Forme In Smb.Géométrie
                ' A shape's own Couleur is used only when the symbol has no colour. Selection red
                ' is reapplied after it so that selection still wins.
                If Smb.Couleur.Equals(Color.Empty) Then
                    Col.Color = CType(Forme.Couleur, Color)
                End If
                If Sélection Then Col.Color = Color.Red
                'Attention les symboles ne sont pas à l'échelle
                Select Case Forme.GetType.ToString
                    Case "Vallevo.ModuleGéométrie+Droite"
                        R = CType(Monter(Forme, Dép.Matrice, Dép.Vecteur), Droite)
                        ' Shapes stored with Largeur 2 are widened to 6.1 before scaling. Width 2
                        ' thus yields 0.61 × Zoom × EchEcran, for example 0.61 at Zoom 1 and
                        ' EchEcran 1; other widths use 0.1 × Largeur.
                        If R.Largeur = 2 Then R.Largeur = 6.1
                        Col.Width = 0.1 * R.Largeur * Zoom * EchEcran : DessineSegment(R, Graphique, Col)
                    Case "Vallevo.ModuleGéométrie+Cercle"
                        ' The arc's centre goes through the symbol transform, while its radius is
                        ' divided by EchDessin alone. Both sweep angles are offset by
                        ' Smb.Orientation, so the arc follows the same rotation and scale as the
                        ' other shapes.
                        C = CType(Forme, Cercle) : P = Déplace(C.Centre.Coor, Dép.Matrice, Dép.Vecteur) : C.Vecteur = New Vecteur(P.X, P.Y, P.Z)
                        C.Rayon = C.Rayon / EchDessin : C.Alpha0 = C.Alpha0 + Smb.Orientation : C.Alpha1 = C.Alpha1 + Smb.Orientation
                        If C.Largeur = 2 Then C.Largeur = 6.1
                        Col.Width = 0.1 * C.Largeur * Zoom * EchEcran : DessineArc(C, Graphique, Col)
                    Case "Vallevo.ModuleGéométrie+CourbeLT"
                        Dim Lieu As New Collection
                        ' Only Coordonnées entries of Points are moved into Lieu; any other entry
                        ' is skipped and not drawn.
                        For Each Elément In Forme.Points
                            If Elément.GetType.ToString = "Vallevo.ModuleGéométrie+Coordonnées" Then
                                'C'est un point du lieu
                                Lieu.Add(Déplace(CType(Elément, Coordonnées), Dép.Matrice, Dép.Vecteur))
                            End If
                        Next Elément
                        If Forme.largeur = 2 Then Forme.largeur = 6.1
                        Col.Width = (0.1 * Forme.Largeur * Zoom * EchEcran) : DessineLieu2D(Lieu, Graphique, Col)
                    Case "Vallevo.ModuleGéométrie+Zone"
                        Dim Z = CType(Forme, Zone)
                        Dim Lieu As New Collection
                        For Each Elément In Z.Contour
                            Lieu.Add(Monter(Elément, Dép.Matrice, Dép.Vecteur))
                        Next Elément
                        ' The zone's contour is replaced by the transformed collection before
                        ' DessineZone2D draws it.
                        Z.Contour = Lieu : DessineZone2D(Z, Graphique, 0, False)
                End Select
            Next Forme
            ' Without texts the method returns here, so the pen is disposed on this path too.
            If Smb.Ecritures Is Nothing Then Col.Dispose() : Exit Sub
            ' Orientations within 1e-6 of ±π/2 or ±π are snapped to the exact value so that the
            ' equality tests below match. For example, 1.5707960 becomes Math.PI / 2.
            If System.Math.Abs(Smb.Orientation - Math.PI / 2) < 0.000001 Then Smb.Orientation = Math.PI / 2
            If System.Math.Abs(Smb.Orientation - -Math.PI / 2) < 0.000001 Then Smb.Orientation = -Math.PI / 2
            If System.Math.Abs(Smb.Orientation - Math.PI) < 0.000001 Then Smb.Orientation = Math.PI
            If System.Math.Abs(Smb.Orientation - -Math.PI) < 0.000001 Then Smb.Orientation = -Math.PI
            'On dessine les écritures
            For Each E As Texte In Smb.Ecritures
                ' At π/2 and π, alignment codes 1 and 2 are swapped, and every other code is kept.
                If Smb.Orientation = Math.PI / 2 Or Smb.Orientation = Math.PI Then
                    If E.Alignement = 1 Then E.Alignement = 2 Else If E.Alignement = 2 Then E.Alignement = 1
                End If
                If Smb.Couleur.Equals(Color.Empty) = False Then E.Couleur = Smb.Couleur
                If Sélection Then E.Couleur = Color.Red
                ' Texts reading exactly "0,000" are lightened by moving each channel two thirds of
                ' the way to 255. Black becomes (170,170,170), and a channel already at 255 stays
                ' 255.
                If E.Chaine = "0,000" Then
                    'Alors plus claire
                    E.Couleur = Color.FromArgb(CInt((E.Couleur.R + 510.0) / 3), CInt((E.Couleur.G + 510.0) / 3), CInt((E.Couleur.B + 510.0) / 3))
                End If
                ' For -π/2, 0 and π/2, the text offset is rotated by hand and divided by
                ' EchDessin. For example, with EchDessin 2, Smb at (10,10) and offset (4,2), -π/2
                ' gives (11,8). Only the two quarter-turn cases pass True as the eighth
                ' DessineTexte argument.
                If Smb.Orientation = -Math.PI / 2 Then
                    Pt = New Coordonnées(Smb.Position.X + E.Position.Y / EchDessin, Smb.Position.Y - E.Position.X / EchDessin, E.Position.Z)
                    E.Position = Pt
                    DessineTexte(E.Chaine, "", E.Position, E.Police, Graphique, E.Couleur, E.Alignement, True, False)
                ElseIf Smb.Orientation = 0 Then
                    Pt = New Coordonnées(E.Position.X / EchDessin + Smb.Position.X, E.Position.Y / EchDessin + Smb.Position.Y, E.Position.Z)
                    E.Position = Pt
                    DessineTexte(E.Chaine, "", E.Position, E.Police, Graphique, E.Couleur, E.Alignement, False, False)
                ElseIf Smb.Orientation = Math.PI / 2 Then
                    Pt = New Coordonnées(Smb.Position.X - E.Position.Y / EchDessin, Smb.Position.Y + E.Position.X / EchDessin, E.Position.Z)
                    E.Position = Pt
                    DessineTexte(E.Chaine, "", E.Position, E.Police, Graphique, E.Couleur, E.Alignement, True, False)
                Else
                    ' Any other orientation, including π and -π, goes through the general
                    ' transform.
                    E.Position = Déplace(E.Position, Dép.Matrice, Dép.Vecteur)
                    DessineTexte(E.Chaine, "", E.Position, E.Police, Graphique, E.Couleur, E.Alignement, False, False)
                End If

            Next E
        End If
        ' This line is reached for symbols that have texts and for symbols at the origin; the
        ' no-text path disposes the pen at its earlier exit.
        Col.Dispose()
    End Sub


    ''' <summary>
    ''' When both capture flags are set, calls ShotScreenPart with dx, dy and the screen position of
    ''' the control point (x, y), then offers to save the result as a .bmp file.
    ''' </summary>
    Private Sub PictureBox1_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        If ModeCapture And Capturer Then
            Dim ScreenShoter As New ScreenShoter
            ' Refreshing first repaints the picture box, so the grab reads a freshly painted
            ' control.
            PictureBox1.Refresh()
            Dim P As Point = Me.PointToScreen(New Point(x, y))
            Dim Bmp As Bitmap = ScreenShoter.ShotScreenPart(dx, dy, P.X, P.Y)
            If Not Bmp Is Nothing Then
                Dim SaveFileDialog1 As New SaveFileDialog
                SaveFileDialog1.Filter = "Fichier image (Bitmap) (*.bmp)|*.bmp"
                ' The bitmap is written only when the dialog returns OK, and it is disposed either
                ' way.
                If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then
                Else
                    Bmp.Save(SaveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
                End If
                Bmp.Dispose() : SaveFileDialog1.Dispose() : ScreenShoter = Nothing
                ' The second refresh repaints the picture box after the modal dialog has closed.
                PictureBox1.Refresh()
            End If
        End If
        ' The flags are cleared and Stopée is raised on every mouse-up, whether or not a capture
        ' happened.
        Bouger = False : ModeCapture = False : Capturer = False
        RaiseEvent Stopée()
    End Sub
    Private Sub PictureBox1_MouseEnter(sender As Object, e As System.EventArgs) Handles PictureBox1.MouseEnter
        ' Taking focus on hover lets the picture box receive keyboard and mouse-wheel input
        ' without a prior click.
        PictureBox1.Focus()
    End Sub
#End Region

End Class
