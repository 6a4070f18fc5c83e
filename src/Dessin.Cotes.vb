' Draws one dimension annotation (Cote) on a Graphics surface for the Dessin control. The geometry
' comes from the numeric Cte.Type code: linear dimensions between points or lines, angle arcs
' between DroiteA and DroiteB, and diameter or radius leaders on a circle. Each branch builds a
' dimension line DA0 (or the arc DDim), offsets or aims it so it reaches the text position, and
' widens its parameter range to include that position. It then draws extension lines (cavaliers)
' back to the measured geometry, the arrows, and the label through DessineSegment, DessineArc,
' DessineFlèche and DessineTexte. One pen, sized by Zoom and EchEcran, serves every segment and is
' disposed at the end. The label is the custom Text, or Valeur formatted with Cte.Format, divided
' by Unité for lengths.
Partial Public Class Dessin
    Inherits System.Windows.Forms.UserControl

#Region "Dessin/Efface/Trace cotes des entités géométriques"
    'Trace une cote de dimension
    Private Sub DessineCote(ByVal Cte As Cote, ByVal Graphique As Graphics)
        ' SAB, VAB and VCD are scratch vectors reused across branches. SAB ends up as the sideways
        ' offset from the measured points to the dimension line, and VAB and VCD feed the side
        ' test done through ProdVect.
        Dim SAB As Vecteur, VAB As Vecteur, VCD As Vecteur, V As Vecteur
        ' Only the angle branches (32 and 33) use this arc. They set its Vecteur, Rayon, Alpha0
        ' and Alpha1 before drawing, so the constructor arguments are overwritten there.
        Dim DDim As New Cercle(0, 2 * Math.PI)
        ' DA0 is the dimension line in every branch. DB0 and DA1 are the first and second
        ' extension lines, or helper lines in the angle branches.
        Dim DA0 As Droite, DB0 As Droite, DA1 As Droite

        Dim Alpha As Double

        ' Local scratch points that hold the two arc end points in the angle branches. They are
        ' separate from Cte.PointTexte and Cte.PointCote despite the names.
        Dim PointTexte As Coordonnées, PointCote As Coordonnées

        Dim Info As String

        Dim P As Point3D
        Dim CC As Color
        ' The pen starts in the colour as passed in; its colour, style and width are all
        ' reassigned below, after the default-colour check.
        Dim Crayon As New Pen(Cte.Couleur)
        ' With Resume Next, any statement that raises an error is skipped and drawing goes on with
        ' whatever values are left, so the Dispose at the end is still reached.
        On Error Resume Next

        ' This must run before the pen colour is taken. It writes the default back into
        ' Cte.Couleur, which the arrow and text calls below also read.
        If Cte.Couleur.Equals(Color.Empty) Then Cte.Couleur = CouleurParDéfaut

        'Couleur d'effacement des cotes (couleur par défaut de toute entité)
        CC = Color.FromArgb(Cte.Couleur.R / 4 + 191, Cte.Couleur.G / 4 + 191, Cte.Couleur.B / 4 + 191)
        ' The pen draws in the entity colour itself, after any default substitution.
        CC = Cte.Couleur

        Crayon.DashStyle = Drawing2D.DashStyle.Solid
        Crayon.Color = CC
        ' Pen width scales with both zoom factors; for example, Zoom 2 and EchEcran 5 give a width
        ' of 1.
        Crayon.Width = 0.1 * Zoom * EchEcran

        ' A type code not listed below draws nothing, and the pen is still disposed.
        Select Case Cte.Type
            Case 1 'Cote classique
                'Calcul des trois vecteurs de la cote 
                VAB.X = Cte.PointB.X - Cte.PointA.X
                VAB.Y = Cte.PointB.Y - Cte.PointA.Y
                VCD.X = Cte.PointTexte.X - Cte.PointA.X
                VCD.Y = Cte.PointTexte.Y - Cte.PointA.Y
                ' The sign of V.Z tells which side of AB PointTexte lies on, and SAB is VAB turned
                ' a quarter turn toward that side. With V.Z positive and VAB=(10,0), SAB=(0,10).
                ' If PointTexte lies on AB, V.Z is 0 and both SAB components become 0.
                V = ProdVect(VAB, VCD)
                SAB.X = -VAB.Y * Math.Sign(V.Z)
                SAB.Y = VAB.X * Math.Sign(V.Z)
                DA0.Pt0 = Cte.PointA.Coor
                DA0.Pt1 = Cte.PointB.Coor
                ' SAB keeps its direction but takes PointTexte's distance from AB as its length,
                ' so shifting A and B by it moves the line to the text. For example, A(0,0),
                ' B(10,0) and text (5,3) give a dimension line from (0,3) to (10,3).
                SAB.Longueur = DistPD(Cte.PointTexte.Coor, DA0)
                'Calcul le point A et le point B en fonction de PointTexte
                DA0.Pt0.X = DA0.Pt0.X + SAB.X
                DA0.Pt0.Y = DA0.Pt0.Y + SAB.Y
                DA0.Pt1.X = DA0.Pt1.X + SAB.X
                DA0.Pt1.Y = DA0.Pt1.Y + SAB.Y

                ' The range is reset to the shifted A..B span before the text position is tested
                ' against it.
                DA0.u0 = 0
                DA0.u1 = 1

                'On complete la droite pour inclure PointTexte
                Alpha = DA0.Upoint(Cte.PointTexte.Coor)
                ' If the text lies past an end, the range is widened so the line runs out to it.
                ' With the line (0,3)-(10,3), a text at (14,3) that Upoint places at 1.4 makes u1
                ' equal 1.4.
                If Alpha > DA0.u1 Then DA0.u1 = Alpha
                If Alpha < DA0.u0 Then DA0.u0 = Alpha

                ' Drawn over the possibly widened u0..u1, so the line covers both shifted ends and
                ' the text.
                DessineSegment(DA0, Graphique, Crayon)

                'Cette ligne pointe vers l'extrémité de la cote
                SAB = New Vecteur(Cte.PointA, New Point3D(DA0.Pt0))
                ' The extension line from A runs to the shifted end DA0.Pt0 and overshoots it by
                ' TailleDesPoints/(2*EchDessin). With a 3-unit offset its length is 3 plus that
                ' amount.
                SAB.Longueur = SAB.Longueur + TailleDesPoints / (2 * EchDessin)
                DB0.Pt0 = Cte.PointA.Coor
                DB0.Pt1.X = DB0.Pt0.X + SAB.X
                DB0.Pt1.Y = DB0.Pt0.Y + SAB.Y
                DB0.u0 = 0
                DB0.u1 = 1
                DessineSegment(DB0, Graphique, Crayon)

                'Cette ligne pointe vers l'extrémité de la cote
                VAB = New Vecteur(Cte.PointB.Coor, DA0.Pt1)
                ' Same construction for B, aimed at the other shifted end DA0.Pt1.
                VAB.Longueur = VAB.Longueur + TailleDesPoints / (2 * EchDessin)
                DA1.Pt0 = Cte.PointB.Coor
                DA1.Pt1.X = DA1.Pt0.X + VAB.X
                DA1.Pt1.Y = DA1.Pt0.Y + VAB.Y
                DA1.u0 = 0
                DA1.u1 = 1
                DessineSegment(DA1, Graphique, Crayon)

                ' Arrows go on DA0 after its range may have been stretched to the text. The last
                ' argument is 2 here and in every branch except the radius one.
                DessineFlèche(DA0, Graphique, Cte.Couleur, Cte.TailleDesFlèches, 2)


                ' An empty Text means the measured value is shown; any other Text is drawn instead
                ' of the value.
                If Cte.Text <> "" Then
                    ' When Text contains "absolu", only the part before it is drawn and
                    ' DessineTexte's last flag is True; for example, "12absolu" draws "12".
                    If InStr(Cte.Text, "absolu") > 0 Then
                        Info = Strings.Left(Cte.Text, InStr(Cte.Text, "absolu") - 1)
                        DessineTexte(Info, "", Cte.PointTexte.Coor, Cte.Police, Graphique, Cte.Couleur, 0, False, True)
                    Else
                        DessineTexte(Cte.Text, "", Cte.PointTexte.Coor, Cte.Police, Graphique, Cte.Couleur, 0, False, False)
                    End If
                Else
                    ' Valeur is divided by Unité before formatting; for example, Valeur 250, Unité
                    ' 10 and Format "0.0" show "25.0".
                    DessineTexte(Format(Cte.Valeur / Unité, Cte.Format), "", Cte.PointTexte.Coor, Cte.Police, Graphique, Cte.Couleur, 0, False, False)
                End If

            ' Code 11 measures the X span. The dimension line lies at PointTexte's Y and runs from
            ' PointA's X to PointB's X, so A(0,0), B(10,5) and text (4,8) give the line
            ' (0,8)-(10,8).
            Case 11 'COTE VERTICLE
                'Positionne les trois droites paralleles à l'axe x
                DA0.Pt0.X = Cte.PointA.X : DA0.Pt0.Y = Cte.PointTexte.Y
                DA0.Pt1.X = Cte.PointB.X : DA0.Pt1.Y = Cte.PointTexte.Y
                DA0.u0 = 0 : DA0.u1 = 1

                'On complete la droite pour inclure PointTexte
                Alpha = DA0.Upoint(Cte.PointTexte.Coor)
                If Alpha > DA0.u1 Then DA0.u1 = Alpha
                If Alpha < DA0.u0 Then DA0.u0 = Alpha

                DessineSegment(DA0, Graphique, Crayon)

                'Cette ligne pointe vers l'extrémité de la cote
                SAB = New Vecteur(Cte.PointA, New Point3D(DA0.Pt0))
                SAB.Longueur = SAB.Longueur + TailleDesPoints / (2 * EchDessin)
                DB0.Pt0 = Cte.PointA.Coor
                ' X is kept and only SAB's Y is added, so the extension lines stay perpendicular
                ' to the dimension line and climb from A and B past its height.
                DB0.Pt1.X = DB0.Pt0.X
                DB0.Pt1.Y = DB0.Pt0.Y + SAB.Y
                DB0.u0 = 0
                DB0.u1 = 1
                DessineSegment(DB0, Graphique, Crayon)

                ' Same for B, aimed at DA0.Pt1 and lengthened by the same overshoot.
                VAB = New Vecteur(Cte.PointB.Coor, DA0.Pt1)
                VAB.Longueur = VAB.Longueur + TailleDesPoints / (2 * EchDessin)
                DA1.Pt0 = Cte.PointB.Coor
                DA1.Pt1.X = DA1.Pt0.X
                DA1.Pt1.Y = DA1.Pt0.Y + VAB.Y
                DA1.u0 = 0
                DA1.u1 = 1
                DessineSegment(DA1, Graphique, Crayon)

                DessineFlèche(DA0, Graphique, Cte.Couleur, Cte.TailleDesFlèches, 2)

                If Cte.Text <> "" Then
                    If InStr(Cte.Text, "absolu") > 0 Then
                        Info = Strings.Left(Cte.Text, InStr(Cte.Text, "absolu") - 1)
                        DessineTexte(Info, "", Cte.PointTexte.Coor, Cte.Police, Graphique, Cte.Couleur, 0, False, True)
                    Else
                        DessineTexte(Cte.Text, "", Cte.PointTexte.Coor, Cte.Police, Graphique, Cte.Couleur, 0, False, False)
                    End If
                Else
                    DessineTexte(Format(Cte.Valeur / Unité, Cte.Format), "", Cte.PointTexte.Coor, Cte.Police, Graphique, Cte.Couleur, 0, False, False)
                End If

            ' Code 12 mirrors code 11. The line lies at PointTexte's X from PointA's Y to PointB's
            ' Y, and its extension lines keep their Y and move only in X.
            Case 12 'COTE HORIZONTALE
                DA0.Pt0.X = Cte.PointTexte.X : DA0.Pt0.Y = Cte.PointA.Y
                DA0.Pt1.X = Cte.PointTexte.X : DA0.Pt1.Y = Cte.PointB.Y
                DA0.u0 = 0 : DA0.u1 = 1

                'On complete la droite pour inclure PointTexte
                Alpha = DA0.Upoint(Cte.PointTexte.Coor)
                If Alpha > DA0.u1 Then DA0.u1 = Alpha
                If Alpha < DA0.u0 Then DA0.u0 = Alpha

                DessineSegment(DA0, Graphique, Crayon)

                'Cette ligne pointe vers l'extrémité de la cote
                SAB = New Vecteur(Cte.PointA, New Point3D(DA0.Pt0))
                SAB.Longueur = SAB.Longueur + TailleDesPoints / (2 * EchDessin)
                DB0.Pt0 = Cte.PointA.Coor
                DB0.Pt1.X = DB0.Pt0.X + SAB.X
                DB0.Pt1.Y = DB0.Pt0.Y
                DB0.u0 = 0
                DB0.u1 = 1
                DessineSegment(DB0, Graphique, Crayon)

                VAB = New Vecteur(Cte.PointB.Coor, DA0.Pt1)
                VAB.Longueur = VAB.Longueur + TailleDesPoints / (2 * EchDessin)
                DA1.Pt0 = Cte.PointB.Coor
                DA1.Pt1.X = DA1.Pt0.X + VAB.X
                DA1.Pt1.Y = DA1.Pt0.Y
                DA1.u0 = 0
                DA1.u1 = 1
                DessineSegment(DA1, Graphique, Crayon)

                DessineFlèche(DA0, Graphique, Cte.Couleur, Cte.TailleDesFlèches, 2)

                If Cte.Text <> "" Then
                    If InStr(Cte.Text, "absolu") > 0 Then
                        Info = Strings.Left(Cte.Text, InStr(Cte.Text, "absolu") - 1)
                        ' This branch passes True as the second-to-last DessineTexte flag, where
                        ' the other branches pass False.
                        DessineTexte(Info, "", Cte.PointTexte.Coor, Cte.Police, Graphique, Cte.Couleur, 0, True, True)
                    Else
                        DessineTexte(Cte.Text, "", Cte.PointTexte.Coor, Cte.Police, Graphique, Cte.Couleur, 0, True, False)
                    End If
                Else
                    DessineTexte(Format(Cte.Valeur / Unité, Cte.Format), "", Cte.PointTexte.Coor, Cte.Police, Graphique, Cte.Couleur, 0, True, False)
                End If

            ' Code 2 measures from PointA to DroiteA. The dimension line first joins the point of
            ' DroiteA at PointA's parameter to PointA, then is shifted sideways through PointTexte
            ' with the same side test as code 1.
            Case 2 'Dimension lineaire
                'Calcul des trois vecteurs de la cote 
                DA0.Pt0 = Cte.DroiteA.PointU((Cte.DroiteA.Upoint(Cte.PointA.Coor)))
                DA0.Pt1 = Cte.PointA.Coor
                VAB = New Vecteur(DA0.Pt0, DA0.Pt1)
                VCD = New Vecteur(DA0.Pt0, Cte.PointTexte.Coor)
                V = ProdVect(VAB, VCD)
                SAB.X = -VAB.Y * Math.Sign(V.Z)
                SAB.Y = VAB.X * Math.Sign(V.Z)
                SAB.Longueur = DistPD(Cte.PointTexte.Coor, DA0)
                'Calcul le point A et le point B en fonction de PointTexte
                DA0.Pt0.X = DA0.Pt0.X + SAB.X
                DA0.Pt0.Y = DA0.Pt0.Y + SAB.Y
                DA0.Pt1.X = DA0.Pt1.X + SAB.X
                DA0.Pt1.Y = DA0.Pt1.Y + SAB.Y

                DA0.u0 = 0
                DA0.u1 = 1
                'On complete la droite pour inclure PointTexte
                Alpha = DA0.Upoint(Cte.PointTexte.Coor)
                If Alpha > DA0.u1 Then DA0.u1 = Alpha
                If Alpha < DA0.u0 Then DA0.u0 = Alpha

                DessineSegment(DA0, Graphique, Crayon)

                'Traitement des cavaliers
                'Premier cavalier
                Alpha = Cte.DroiteA.Upoint(Cte.PointTexte.Coor)
                ' An extension line to DroiteA is needed only when the text's parameter on DroiteA
                ' lies outside its u0..u1. It then starts at the nearer end of DroiteA; inside the
                ' range, no segment is drawn for DroiteA.
                If Alpha > Cte.DroiteA.u1 Then DB0.Pt0 = Cte.DroiteA.PointU(Cte.DroiteA.u1)
                If Alpha < Cte.DroiteA.u0 Then DB0.Pt0 = Cte.DroiteA.PointU(Cte.DroiteA.u0)
                If Alpha > Cte.DroiteA.u1 Or Alpha < Cte.DroiteA.u0 Then
                    VAB = New Vecteur(DB0.Pt0, DA0.Pt0)
                    ' Extension lines here overshoot by a fixed 2 drawing units, not the
                    ' TailleDesPoints-based amount used by codes 1, 11 and 12.
                    VAB.Longueur = VAB.Longueur + 2
                    DB0.Pt1.X = DB0.Pt0.X + VAB.X
                    DB0.Pt1.Y = DB0.Pt0.Y + VAB.Y
                    DB0.u0 = 0
                    DB0.u1 = 1
                    DessineSegment(DB0, Graphique, Crayon)
                End If

                ' The second extension line always runs from PointA to the shifted end DA0.Pt1.
                VAB = New Vecteur(Cte.PointA.Coor, DA0.Pt1)
                VAB.Longueur = VAB.Longueur + 2
                DA1.Pt0 = Cte.PointA.Coor
                DA1.Pt1.X = DA1.Pt0.X + VAB.X
                DA1.Pt1.Y = DA1.Pt0.Y + VAB.Y
                DA1.u0 = 0
                DA1.u1 = 1
                DessineSegment(DA1, Graphique, Crayon)

                DessineFlèche(DA0, Graphique, Cte.Couleur, Cte.TailleDesFlèches, 2)

                If Cte.Text <> "" Then
                    If InStr(Cte.Text, "absolu") > 0 Then
                        Info = Strings.Left(Cte.Text, InStr(Cte.Text, "absolu") - 1)
                        DessineTexte(Info, "", Cte.PointTexte.Coor, Cte.Police, Graphique, Cte.Couleur, 0, False, True)
                    Else
                        DessineTexte(Cte.Text, "", Cte.PointTexte.Coor, Cte.Police, Graphique, Cte.Couleur, 0, False, False)
                    End If
                Else
                    DessineTexte(Format(Cte.Valeur / Unité, Cte.Format), "", Cte.PointTexte.Coor, Cte.Police, Graphique, Cte.Couleur, 0, False, False)
                End If

            Case 31 'Entre deux droites quelconques
                ' Code 31 joins the points of DroiteA and DroiteB found at PointTexte's parameter
                ' on each, so the dimension line spans the gap between the two lines near the
                ' text.
                DA0.Pt0 = Cte.DroiteA.PointU(Cte.DroiteA.Upoint(Cte.PointTexte.Coor))
                DA0.Pt1 = Cte.DroiteB.PointU(Cte.DroiteB.Upoint(Cte.PointTexte.Coor))
                DA0.u0 = 0 : DA0.u1 = 1

                'On complete la droite pour inclure PointTexte
                Alpha = DA0.Upoint(Cte.PointTexte.Coor)
                If Alpha > DA0.u1 Then DA0.u1 = Alpha
                If Alpha < DA0.u0 Then DA0.u0 = Alpha
                ' Drawn after widening to PointTexte, as in the other branches.
                DessineSegment(DA0, Graphique, Crayon)


                'Premier cavalier
                Alpha = Cte.DroiteA.Upoint(Cte.PointTexte.Coor)
                ' Each line gets its own extension line only when the text's parameter lies
                ' outside that line's u0..u1, starting from the nearer end. DB0 serves DroiteA and
                ' DA1 serves DroiteB.
                If Alpha > Cte.DroiteA.u1 Then DB0.Pt0 = Cte.DroiteA.PointU(Cte.DroiteA.u1)
                If Alpha < Cte.DroiteA.u0 Then DB0.Pt0 = Cte.DroiteA.PointU(Cte.DroiteA.u0)
                If Alpha > Cte.DroiteA.u1 Or Alpha < Cte.DroiteA.u0 Then
                    VAB = New Vecteur(DB0.Pt0, DA0.Pt0)
                    VAB.Longueur = VAB.Longueur + 2
                    DB0.Pt1.X = DB0.Pt0.X + VAB.X
                    DB0.Pt1.Y = DB0.Pt0.Y + VAB.Y
                    DB0.u0 = 0
                    DB0.u1 = 1
                    DessineSegment(DB0, Graphique, Crayon)
                End If

                'Second cavalier
                Alpha = Cte.DroiteB.Upoint(Cte.PointTexte.Coor)
                If Alpha > Cte.DroiteB.u1 Then DA1.Pt0 = Cte.DroiteB.PointU(Cte.DroiteB.u1)
                If Alpha < Cte.DroiteB.u0 Then DA1.Pt0 = Cte.DroiteB.PointU(Cte.DroiteB.u0)
                If Alpha > Cte.DroiteB.u1 Or Alpha < Cte.DroiteB.u0 Then
                    VAB = New Vecteur(DA1.Pt0, DA0.Pt1)
                    VAB.Longueur = VAB.Longueur + 2
                    DA1.Pt1.X = DA1.Pt0.X + VAB.X
                    DA1.Pt1.Y = DA1.Pt0.Y + VAB.Y
                    DA1.u0 = 0
                    DA1.u1 = 1
                    DessineSegment(DA1, Graphique, Crayon)
                End If

                DessineFlèche(DA0, Graphique, Cte.Couleur, Cte.TailleDesFlèches, 2)


                If Cte.Text <> "" Then
                    If InStr(Cte.Text, "absolu") > 0 Then
                        Info = Strings.Left(Cte.Text, InStr(Cte.Text, "absolu") - 1)
                        DessineTexte(Info, "", Cte.PointTexte.Coor, Cte.Police, Graphique, Cte.Couleur, 0, False, True)
                    Else
                        DessineTexte(Cte.Text, "", Cte.PointTexte.Coor, Cte.Police, Graphique, Cte.Couleur, 0, False, False)
                    End If
                Else
                    DessineTexte(Format(Cte.Valeur / Unité, Cte.Format), "", Cte.PointTexte.Coor, Cte.Police, Graphique, Cte.Couleur, 0, False, False)
                End If

            Case 32 'ANGLE ORIENTE
                ' Code 32 centres the arc on the crossing of DroiteA and DroiteB, with radius
                ' equal to the distance from that centre to PointTexte.
                P = New Point3D(IntersectionDroites2D(Cte.DroiteA, Cte.DroiteB))
                DDim.Vecteur = New Vecteur(P.X, P.Y, P.Z)
                DDim.Rayon = DistPP(DDim.Centre.Coor, Cte.PointTexte.Coor)
                ' DB0 and DA1 are built from DroiteA and DroiteB with PointCote. Their crossings
                ' with the other line give the two arc end points held in the local PointTexte and
                ' PointCote.
                DB0 = DroitePara(Cte.DroiteA, Cte.PointCote, 0)

                'alpha0 au niveau du point d'intersection de la droiteA//DPC avec DB
                PointTexte = IntersectionDroites2D(DB0, Cte.DroiteB)
                DA1 = DroitePara(Cte.DroiteB, Cte.PointCote, 0)

                'alpha1 au niveau du point d'intersection de la droiteB//DPC avec DA
                PointCote = IntersectionDroites2D(DA1, Cte.DroiteA)

                'Verifie que l'angle à tracer n'est pas plus grand que 180° 
                DDim.Alpha0 = DDim.AlphaPoint(PointTexte)
                DDim.Alpha1 = DDim.AlphaPoint(PointCote)
                ' The two angles are brought within π of each other. Alpha0 0.2 and Alpha1 6.0
                ' differ by 5.8, so Alpha0 becomes about 6.483, and the swap below yields 6.0 to
                ' 6.483: an arc of 0.483 rad instead of 5.8.
                If DDim.Alpha1 - DDim.Alpha0 > Math.PI Then DDim.Alpha0 = DDim.Alpha0 + 2 * Math.PI
                If DDim.Alpha0 - DDim.Alpha1 > Math.PI Then DDim.Alpha1 = DDim.Alpha1 + 2 * Math.PI
                'Dans tous les cas DDim.Alpha0 doit etre inférieur à DDim.Alpha1
                If DDim.Alpha0 > DDim.Alpha1 Then
                    Alpha = DDim.Alpha0
                    DDim.Alpha0 = DDim.Alpha1
                    DDim.Alpha1 = Alpha
                End If

                ' Arrows use the ordered end angles before the arc is widened toward the text
                ' further down.
                DessineFlèche(DDim, Graphique, Cte.Couleur, Cte.TailleDesFlèches, 2)

                'Trace le cavalier sur la droiteA
                'corrige le cavalier de DDim.Alpha0
                DA0.u0 = 0 : DA0.u1 = 1.1
                DA0.Pt1 = DDim.PointAlpha(DDim.Alpha0)
                ' Each arc end is attached to whichever of DroiteA and DroiteB is nearer, with
                ' ties going to DroiteB. A segment is drawn only when the point's parameter lies
                ' outside that line's u0..u1, starting from Extrémité past u1 or from Origine
                ' below u0.
                If DistPD(DA0.Pt1, Cte.DroiteA) < DistPD(DA0.Pt1, Cte.DroiteB) Then
                    'caracaterise l'emplacement sur la droite
                    Alpha = Cte.DroiteA.Upoint(DA0.Pt1)
                    'Calcul du cavalier partant du PointAlpha de la droite A 
                    If Alpha > Cte.DroiteA.u1 Or Alpha < Cte.DroiteA.u0 Then
                        If Alpha > Cte.DroiteA.u1 Then DA0.Pt0 = Cte.DroiteA.Extrémité.Coor
                        If Alpha < Cte.DroiteA.u0 Then DA0.Pt0 = Cte.DroiteA.Origine.Coor
                        DessineSegment(DA0, Graphique, Crayon)
                    End If
                Else
                    'caracaterise l'emplacement sur la droite
                    Alpha = Cte.DroiteB.Upoint(DA0.Pt1)
                    'Calcul du cavalier partant du PointAlpha de la droite B 
                    If Alpha > Cte.DroiteB.u1 Or Alpha < Cte.DroiteB.u0 Then
                        If Alpha > Cte.DroiteB.u1 Then DA0.Pt0 = Cte.DroiteB.Extrémité.Coor
                        If Alpha < Cte.DroiteB.u0 Then DA0.Pt0 = Cte.DroiteB.Origine.Coor
                        DessineSegment(DA0, Graphique, Crayon)
                    End If
                End If
                'corrige le cavalier de DDim.Alpha1
                DA0.Pt1 = DDim.PointAlpha(DDim.Alpha1)
                ' Same test for the other arc end. DA0.u0 and u1 are still 0 and 1.1 from above,
                ' and Pt0 is set afresh before each draw.
                If DistPD(DA0.Pt1, Cte.DroiteA) < DistPD(DA0.Pt1, Cte.DroiteB) Then
                    'caracaterise l'emplacement sur la droite
                    Alpha = Cte.DroiteA.Upoint(DA0.Pt1)
                    'Calcul du cavalier partant du PointAlpha de la droite A 
                    If Alpha > Cte.DroiteA.u1 Or Alpha < Cte.DroiteA.u0 Then
                        If Alpha > Cte.DroiteA.u1 Then DA0.Pt0 = Cte.DroiteA.Extrémité.Coor
                        If Alpha < Cte.DroiteA.u0 Then DA0.Pt0 = Cte.DroiteA.Origine.Coor
                        DessineSegment(DA0, Graphique, Crayon)
                    End If
                Else
                    'caracaterise l'emplacement sur la droite
                    Alpha = Cte.DroiteB.Upoint(DA0.Pt1)
                    'Calcul du cavalier partant du PointAlpha de la droite B 
                    If Alpha > Cte.DroiteB.u1 Or Alpha < Cte.DroiteB.u0 Then
                        If Alpha > Cte.DroiteB.u1 Then DA0.Pt0 = Cte.DroiteB.Extrémité.Coor
                        If Alpha < Cte.DroiteB.u0 Then DA0.Pt0 = Cte.DroiteB.Origine.Coor
                        DessineSegment(DA0, Graphique, Crayon)
                    End If
                End If

                ' The arc is widened to reach the text angle. An angle more than π below Alpha0 is
                ' first lifted by 2π: with Alpha0 6.0, Alpha1 6.2 and text at 0.1, Alpha becomes
                ' about 6.383 and Alpha1 is raised to it.
                Alpha = DDim.AlphaPoint(Cte.PointTexte.Coor)
                If DDim.Alpha0 - Alpha > Math.PI Then Alpha = Alpha + 2 * Math.PI
                If Alpha < DDim.Alpha0 Then DDim.Alpha0 = Alpha
                If Alpha > DDim.Alpha1 Then DDim.Alpha1 = Alpha

                'Trace l'arc de la cote
                DessineArc(DDim, Graphique, Crayon)


                If Cte.Text <> "" Then
                    If InStr(Cte.Text, "absolu") > 0 Then
                        Info = Strings.Left(Cte.Text, InStr(Cte.Text, "absolu") - 1)
                        DessineTexte(Info, "", Cte.PointTexte.Coor, Cte.Police, Graphique, Cte.Couleur, 0, False, True)
                    Else
                        DessineTexte(Cte.Text, "", Cte.PointTexte.Coor, Cte.Police, Graphique, Cte.Couleur, 0, False, False)
                    End If
                Else
                    ' Angle values are formatted without dividing by Unité, and "°" is passed as
                    ' the second text argument.
                    DessineTexte(Format(Cte.Valeur, Cte.Format), "°", Cte.PointTexte.Coor, Cte.Police, Graphique, Cte.Couleur, 0, False, False)
                End If

            Case 33 'ANGLE NON ORIENTE
                ' Code 33 builds the same centre, radius, end points and ordering as code 32, then
                ' switches to the complementary arc.
                P = New Point3D(IntersectionDroites2D(Cte.DroiteA, Cte.DroiteB))
                DDim.Vecteur = New Vecteur(P.X, P.Y, P.Z)
                DDim.Rayon = DistPP(DDim.Centre.Coor, Cte.PointTexte.Coor)

                DB0 = DroitePara(Cte.DroiteA, Cte.PointCote, 0)

                'alpha0 au niveau du point d'intersection de la droiteA sur DPC avec DB
                PointTexte = IntersectionDroites2D(DB0, Cte.DroiteB)
                DA1 = DroitePara(Cte.DroiteB, Cte.PointCote, 0)

                'alpha1 au niveau du point d'intersection de la droiteB sur DPC avec DA
                PointCote = IntersectionDroites2D(DA1, Cte.DroiteA)

                'Verifie que l'angle entre DDim.PointAlpha(DDim.Alpha0 et DDim.PointAlpha(DDim.Alpha1 à tracer, n'est pas plus grand que 180° 
                DDim.Alpha0 = DDim.AlphaPoint(PointTexte)
                DDim.Alpha1 = DDim.AlphaPoint(PointCote)
                If DDim.Alpha1 - DDim.Alpha0 > Math.PI Then DDim.Alpha0 = DDim.Alpha0 + 2 * Math.PI
                If DDim.Alpha0 - DDim.Alpha1 > Math.PI Then DDim.Alpha1 = DDim.Alpha1 + 2 * Math.PI
                'Dans tous les cas DDim.Alpha0 doit etre inférieur à DDim.Alpha1
                If DDim.Alpha0 > DDim.Alpha1 Then
                    Alpha = DDim.Alpha0
                    DDim.Alpha0 = DDim.Alpha1
                    DDim.Alpha1 = Alpha
                End If

                ' The ordered range is replaced by its complement. Alpha0 1 and Alpha1 2 become 2
                ' and 1 + 2π ≈ 7.283, a sweep of about 5.283 rad instead of 1.
                Alpha = DDim.Alpha0 + 2 * Math.PI
                DDim.Alpha0 = DDim.Alpha1
                DDim.Alpha1 = Alpha

                DessineFlèche(DDim, Graphique, Cte.Couleur, Cte.TailleDesFlèches, 2)

                'Trace le cavalier sur la droiteA
                'corrige le cavalier de DDim.Alpha0
                DA0.u0 = 0 : DA0.u1 = 1.1
                DA0.Pt1 = DDim.PointAlpha(DDim.Alpha0)
                If DistPD(DA0.Pt1, Cte.DroiteA) < DistPD(DA0.Pt1, Cte.DroiteB) Then
                    'caracaterise l'emplacement sur la droite
                    Alpha = Cte.DroiteA.Upoint(DA0.Pt1)
                    'Calcul du cavalier partant du PointAlpha de la droite A 
                    If Alpha > Cte.DroiteA.u1 Or Alpha < Cte.DroiteA.u0 Then
                        If Alpha > Cte.DroiteA.u1 Then DA0.Pt0 = Cte.DroiteA.Extrémité.Coor
                        If Alpha < Cte.DroiteA.u0 Then DA0.Pt0 = Cte.DroiteA.Origine.Coor
                        DessineSegment(DA0, Graphique, Crayon)
                    End If
                Else
                    'caracaterise l'emplacement sur la droite
                    Alpha = Cte.DroiteB.Upoint(DA0.Pt1)
                    'Calcul du cavalier partant du PointAlpha de la droite B 
                    If Alpha > Cte.DroiteB.u1 Or Alpha < Cte.DroiteB.u0 Then
                        If Alpha > Cte.DroiteB.u1 Then DA0.Pt0 = Cte.DroiteB.Extrémité.Coor
                        If Alpha < Cte.DroiteB.u0 Then DA0.Pt0 = Cte.DroiteB.Origine.Coor
                        DessineSegment(DA0, Graphique, Crayon)
                    End If
                End If
                'corrige le cavalier de DDim.Alpha1
                DA0.Pt1 = DDim.PointAlpha(DDim.Alpha1)
                If DistPD(DA0.Pt1, Cte.DroiteA) < DistPD(DA0.Pt1, Cte.DroiteB) Then
                    'caracaterise l'emplacement sur la droite
                    Alpha = Cte.DroiteA.Upoint(DA0.Pt1)
                    'Calcul du cavalier partant du PointAlpha de la droite A 
                    If Alpha > Cte.DroiteA.u1 Or Alpha < Cte.DroiteA.u0 Then
                        If Alpha > Cte.DroiteA.u1 Then DA0.Pt0 = Cte.DroiteA.Extrémité.Coor
                        If Alpha < Cte.DroiteA.u0 Then DA0.Pt0 = Cte.DroiteA.Origine.Coor
                        DessineSegment(DA0, Graphique, Crayon)
                    End If
                Else
                    'caracaterise l'emplacement sur la droite
                    Alpha = Cte.DroiteB.Upoint(DA0.Pt1)
                    'Calcul du cavalier partant du PointAlpha de la droite B 
                    If Alpha > Cte.DroiteB.u1 Or Alpha < Cte.DroiteB.u0 Then
                        If Alpha > Cte.DroiteB.u1 Then DA0.Pt0 = Cte.DroiteB.Extrémité.Coor
                        If Alpha < Cte.DroiteB.u0 Then DA0.Pt0 = Cte.DroiteB.Origine.Coor
                        DessineSegment(DA0, Graphique, Crayon)
                    End If
                End If

                Alpha = DDim.AlphaPoint(Cte.PointTexte.Coor)
                ' The text counts as on the arc when its angle, or that angle plus 2π, lies
                ' strictly between the ends. Otherwise Cte.PointTexte is moved to the middle
                ' angle; for 2 and 7.283 that is about 4.64, and the label is drawn there.
                If (Alpha > DDim.Alpha0 And Alpha < DDim.Alpha1) Or _
                (Alpha + 2 * Math.PI > DDim.Alpha0 And Alpha + 2 * Math.PI < DDim.Alpha1) Then
                Else
                    Cte.PointTexte.Coor = DDim.PointAlpha((DDim.Alpha0 + DDim.Alpha1) / 2)
                End If

                'Trace l'arc de la cote
                DessineArc(DDim, Graphique, Crayon)

                If Cte.Text <> "" Then
                    If InStr(Cte.Text, "absolu") > 0 Then
                        Info = Strings.Left(Cte.Text, InStr(Cte.Text, "absolu") - 1)
                        DessineTexte(Info, "", Cte.PointTexte.Coor, Cte.Police, Graphique, Cte.Couleur, 0, False, True)
                    Else
                        DessineTexte(Cte.Text, "", Cte.PointTexte.Coor, Cte.Police, Graphique, Cte.Couleur, 0, False, False)
                    End If
                Else
                    DessineTexte(Format(Cte.Valeur, Cte.Format), "°", Cte.PointTexte.Coor, Cte.Police, Graphique, Cte.Couleur, 0, False, False)
                End If

            Case 41 'DIAMETRE
                ' Code 41 draws a full diameter: DA0.Pt1 is the circle point in the direction of
                ' PointTexte, and DA0.Pt0 is replaced below by the opposite point.
                DA0.Pt0 = Cte.PointTexte.Coor
                DA0.Pt1 = Cte.Cercle.PointAlpha(Cte.Cercle.AlphaPoint(Cte.PointTexte.Coor))
                DA0.u0 = 0
                DA0.u1 = 1
                VAB = New Vecteur(DA0.Pt1, Cte.Cercle.Centre.Coor)
                ' The vector from the circle point toward the centre, resized to twice the radius,
                ' lands on the opposite point. With centre (0,0), radius 5 and text toward (5,0),
                ' the ends are (5,0) and (-5,0); Pt0 keeps PointTexte's Z because only X and Y are
                ' replaced.
                VAB.Longueur = Cte.Cercle.Rayon * 2
                DA0.Pt0.X = DA0.Pt1.X + VAB.X
                DA0.Pt0.Y = DA0.Pt1.Y + VAB.Y
                ' The diameter is stretched to reach the text when it lies past either circle
                ' point.
                Alpha = DA0.Upoint(Cte.PointTexte.Coor)
                If Alpha > DA0.u1 Then DA0.u1 = Alpha
                If Alpha < DA0.u0 Then DA0.u0 = Alpha
                DessineSegment(DA0, Graphique, Crayon)

                DessineFlèche(DA0, Graphique, Cte.Couleur, Cte.TailleDesFlèches, 2)

                If Cte.Text <> "" Then
                    If InStr(Cte.Text, "absolu") > 0 Then
                        Info = Strings.Left(Cte.Text, InStr(Cte.Text, "absolu") - 1)
                        DessineTexte(Info, "", Cte.PointTexte.Coor, Cte.Police, Graphique, Cte.Couleur, 0, False, True)
                    Else
                        DessineTexte(Cte.Text, "", Cte.PointTexte.Coor, Cte.Police, Graphique, Cte.Couleur, 0, False, False)
                    End If
                Else
                    ' The default label passes a Chr(216) prefix and a space as the first text
                    ' argument, and the formatted value as the second.
                    DessineTexte(Chr(216) & " ", Format(Cte.Valeur / Unité, Cte.Format), Cte.PointTexte.Coor, Cte.Police, Graphique, Cte.Couleur, 0, False, False)
                End If

            Case 42 'RAYON
                ' Code 42 draws a radius leader from a circle point to the centre.
                VAB = New Vecteur(Cte.Cercle.Centre, Cte.PointTexte)
                Alpha = Cte.Cercle.AlphaPoint(Cte.PointTexte.Coor)
                ' If the text's angle lies between the circle's Alpha0 and Alpha1, in either
                ' order, the leader points toward the text. Otherwise its length is negated so the
                ' circle end falls on the side opposite the text.
                If (Alpha >= Cte.Cercle.Alpha0 And Alpha <= Cte.Cercle.Alpha1) _
                Or (Alpha >= Cte.Cercle.Alpha1 And Alpha <= Cte.Cercle.Alpha0) Then
                    VAB.Longueur = Cte.Cercle.Rayon
                Else
                    VAB.Longueur = -Cte.Cercle.Rayon
                End If
                DA0.Pt1 = Cte.Cercle.Centre.Coor
                DA0.Pt0.X = DA0.Pt1.X + VAB.X
                DA0.Pt0.Y = DA0.Pt1.Y + VAB.Y
                ' Pt0 takes the control's Profondeur as its Z, while Pt1 is the circle centre.
                DA0.Pt0.Z = Profondeur
                DA0.u0 = 0
                DA0.u1 = 1
                ' Stretched to the text as in the other branches, so a label outside the circle is
                ' still reached by the leader.
                Alpha = DA0.Upoint(Cte.PointTexte.Coor)
                If Alpha > DA0.u1 Then DA0.u1 = Alpha
                If Alpha < DA0.u0 Then DA0.u0 = Alpha
                DessineSegment(DA0, Graphique, Crayon)

                ' Passes 1 as the last argument; every other branch passes 2.
                DessineFlèche(DA0, Graphique, Cte.Couleur, Cte.TailleDesFlèches, 1)

                If Cte.Text <> "" Then
                    If InStr(Cte.Text, "absolu") > 0 Then
                        Info = Strings.Left(Cte.Text, InStr(Cte.Text, "absolu") - 1)
                        DessineTexte(Info, "", Cte.PointTexte.Coor, Cte.Police, Graphique, Cte.Couleur, 0, False, True)
                    Else
                        DessineTexte(Cte.Text, "", Cte.PointTexte.Coor, Cte.Police, Graphique, Cte.Couleur, 0, False, False)
                    End If
                Else
                    DessineTexte("R=", Format(Cte.Valeur / Unité, Cte.Format), Cte.PointTexte.Coor, Cte.Police, Graphique, Cte.Couleur, 0, False, False)
                End If
        End Select
        ' Reached once for every type code, including unmatched ones, and with Resume Next also
        ' after an error inside a branch.
        Crayon.Dispose()
    End Sub


#End Region


End Class
