' Saves and restores the drawing's geometry (surfaces, Bézier patches, planes, dimensions, texts,
' zones, symbols, points and fonts) as flat field sequences on a file number the caller has
' opened, using Visual Basic's Write and Input. Each Ecrire method writes fields in a fixed order
' and its Lire partner reads them back in that same order. Apart from item counts and type-name
' tags, the file carries nothing to realign a reader, so any change to one side must be mirrored
' in the other. Nested parts are delegated to shared helpers such as EcrirePoint, EcrireStyle,
' EcrireDroite and EcrirePolice. Colours travel as ARGB integers.
Imports System.math

Partial Public Class FeuilleMère
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads a Bézier patch in this order: control networks, a grid of points, three colours, two
    ''' styles, a width and visibility. The networks become a collection of collections of
    ''' Coordonnées, one inner collection per network, and their sizes may differ because each
    ''' network carries its own point count.
    ''' </summary>
    Private Function LireCarreau(ByVal FF As Integer) As ModuleGéométrie.SurfaceBézier
        Dim nNbRéseaux, nNbPtsParRéseau, nNbPtsuMoins1, nNbPtsvMoins1, nCoul As Integer
        Dim I, J As Integer
        Dim X, Y, Z As Double
        Dim Réseaux As Collection
        Dim Surf As SurfaceBézier

        Input(FF, nNbRéseaux)

        Surf.Réseaux = New Collection
        For I = 1 To nNbRéseaux
            Input(FF, nNbPtsParRéseau)
            Réseaux = New Collection
            For J = 1 To nNbPtsParRéseau
                Input(FF, X)
                Input(FF, Y)
                Input(FF, Z)
                Réseaux.Add(New Coordonnées(X, Y, Z))
            Next
            Surf.Réseaux.Add(Réseaux)
        Next

        ' The file stores the highest index of each grid dimension rather than its length. For
        ' example, values 3 and 4 give a 4 by 5 grid, so 20 points and 60 numbers are read.
        Input(FF, nNbPtsuMoins1)
        Input(FF, nNbPtsvMoins1)

        ReDim Surf.Trame(nNbPtsuMoins1, nNbPtsvMoins1)
        For J = 0 To nNbPtsuMoins1
            For I = 0 To nNbPtsvMoins1
                Input(FF, X)
                Input(FF, Y)
                Input(FF, Z)
                Surf.Trame(J, I) = New Coordonnées(X, Y, Z)
            Next
        Next

        Input(FF, nCoul)
        Surf.CouleurContours = Color.FromArgb(nCoul)
        ' Color.FromArgb returns an unnamed colour, which does not compare equal to Color.Black
        ' even though its ARGB value is the same. Opaque black is therefore swapped for the named
        ' colour, and the same test follows every colour read in this class.
        If nCoul = -16777216 Then Surf.CouleurContours = Color.Black
        Input(FF, nCoul)
        Surf.CouleurRéseaux = Color.FromArgb(nCoul)
        If nCoul = -16777216 Then Surf.CouleurRéseaux = Color.Black
        Input(FF, nCoul)
        Surf.CouleurIsos = Color.FromArgb(nCoul)
        If nCoul = -16777216 Then Surf.CouleurIsos = Color.Black

        LireStyle(FF, Surf.StyleContours)
        LireStyle(FF, Surf.StyleIsos)
        Input(FF, Surf.Largeur)
        Input(FF, Surf.Visible)

        Return Surf
    End Function
    ''' <summary>
    ''' Writes the generators as a count followed by each item's runtime type name and data. Then
    ''' come the grid, two colours, two styles, the width and visibility, which is the exact order
    ''' LireSurface reads.
    ''' </summary>
    Private Sub EcrireSurface(ByVal FF As Integer, ByVal Surf As ModuleGéométrie.Surface)
        Dim I, J As Integer
        Dim Type As String
        Dim objct As Object

        Write(FF, Surf.Génératrices.Count)
        For Each objct In Surf.Génératrices
            ' The full name of a nested type, such as "Vallevo.ModuleGéométrie+Droite", is the tag
            ' LireSurface switches on. A generator of any other type is written as its name alone
            ' and is dropped on reading, although the count still includes it.
            Write(FF, objct.GetType.ToString)
            Type = objct.GetType.ToString
            Select Case Type
                Case "Vallevo.ModuleGéométrie+Droite" : Me.EcrireDroite(FF, objct)
                Case "Vallevo.ModuleGéométrie+Cercle" : Me.EcrireCercle(FF, objct)
                Case "Vallevo.ModuleGéométrie+Bézier" : Me.EcrireBézier(FF, objct)
                Case "Vallevo.ModuleGéométrie+CourbeLT" : Me.EcrireCourbeLT(FF, objct)
            End Select
        Next

        ' Upper bounds, not lengths, are written, and LireSurface passes them straight to ReDim.
        Write(FF, UBound(Surf.Trame, 1))
        Write(FF, UBound(Surf.Trame, 2))
        For I = 0 To UBound(Surf.Trame, 1)
            For J = 0 To UBound(Surf.Trame, 2)
                Write(FF, Surf.Trame(I, J).X)
                Write(FF, Surf.Trame(I, J).Y)
                Write(FF, Surf.Trame(I, J).Z)
            Next
        Next

        Write(FF, Surf.CouleurContours.ToArgb)
        Write(FF, Surf.CouleurIsos.ToArgb)

        EcrireStyle(FF, Surf.StyleContours)
        EcrireStyle(FF, Surf.StyleIsos)
        Write(FF, Surf.Largeur)
        Write(FF, Surf.Visible)
    End Sub
    Private Function LireSurface(ByVal FF As Integer) As ModuleGéométrie.Surface
        Dim nCoul, I, J, nCount, nNbPtsuMoins1, nNbPtsvMoins1 As Integer
        Dim Type As String
        Dim X, Y, Z As Double
        Dim Surf As Surface

        Input(FF, nCount)

        Surf.Génératrices = New Collection
        For I = 1 To nCount
            Input(FF, Type)
            ' An unrecognised tag reads no data and adds nothing, matching a writer that wrote no
            ' data for it. Génératrices may therefore hold fewer items than nCount.
            Select Case Type
                Case "Vallevo.ModuleGéométrie+Droite" : Surf.Génératrices.Add(LireDroite(FF))
                Case "Vallevo.ModuleGéométrie+Cercle" : Surf.Génératrices.Add(LireCercle(FF))
                Case "Vallevo.ModuleGéométrie+Bézier" : Surf.Génératrices.Add(LireBézier(FF))
                Case "Vallevo.ModuleGéométrie+CourbeLT" : Surf.Génératrices.Add(LireCourbeLT(FF))
            End Select
        Next

        Input(FF, nNbPtsuMoins1)
        Input(FF, nNbPtsvMoins1)
        ReDim Surf.Trame(nNbPtsuMoins1, nNbPtsvMoins1)
        For I = 0 To nNbPtsuMoins1
            For J = 0 To nNbPtsvMoins1
                Input(FF, X)
                Input(FF, Y)
                Input(FF, Z)
                Surf.Trame(I, J) = New Coordonnées(X, Y, Z)
            Next
        Next

        Input(FF, nCoul)
        Surf.CouleurContours = Color.FromArgb(nCoul)
        If nCoul = -16777216 Then Surf.CouleurContours = Color.Black
        Input(FF, nCoul)
        Surf.CouleurIsos = Color.FromArgb(nCoul)
        If nCoul = -16777216 Then Surf.CouleurIsos = Color.Black

        LireStyle(FF, Surf.StyleContours)
        LireStyle(FF, Surf.StyleIsos)
        Input(FF, Surf.Largeur)
        Input(FF, Surf.Visible)

        Return Surf
    End Function
    ''' <summary>
    ''' Writes the matrix, the offset, the colour as ARGB, the style and visibility, in the order
    ''' LirePlan reads them back.
    ''' </summary>
    Private Sub EcrirePlan(ByVal FF As Integer, ByVal Pln As ModuleGéométrie.Plan)

        EcrireMatrice(FF, Pln.Matrice)

        Write(FF, Pln.Décalage.X)
        Write(FF, Pln.Décalage.Y)
        Write(FF, Pln.Décalage.Z)
        Write(FF, Pln.Couleur.ToArgb)

        EcrireStyle(FF, Pln.Style)

        Write(FF, Pln.Visible)

    End Sub
    Private Function LirePlan(ByVal FF As Integer) As ModuleGéométrie.Plan
        Dim nCoul As Integer
        Dim Pln As Plan

        LireMatrice(FF, Pln.Matrice)

        Input(FF, Pln.Décalage.X)
        Input(FF, Pln.Décalage.Y)
        Input(FF, Pln.Décalage.Z)

        Input(FF, nCoul)
        Pln.Couleur = Color.FromArgb(nCoul)
        If nCoul = -16777216 Then Pln.Couleur = Color.Black
        LireStyle(FF, Pln.Style)

        Input(FF, Pln.Visible)

        Return Pln

    End Function
    ''' <summary>
    ''' Writes the dimension's type, four points, two lines and a circle, then its text, display
    ''' fields and font. The points go through EcrirePoint, so each carries its own colour, style
    ''' and visibility.
    ''' </summary>
    Private Sub EcrireCote(ByVal FF As Integer, ByVal Cte As ModuleGéométrie.Cote)
        Write(FF, Cte.Type)
        EcrirePoint(FF, Cte.PointA)
        EcrirePoint(FF, Cte.PointB)
        EcrirePoint(FF, Cte.PointCote)
        EcrirePoint(FF, Cte.PointTexte)
        EcrireDroite(FF, Cte.DroiteA)
        EcrireDroite(FF, Cte.DroiteB)
        EcrireCercle(FF, Cte.Cercle)
        ' A missing text is saved as an empty string, so LireCote returns "" rather than Nothing
        ' for it.
        If Cte.Text Is Nothing Then
            Write(FF, "")
        Else
            Write(FF, Cte.Text)
        End If
        Write(FF, Cte.Valeur)
        Write(FF, Cte.Format)
        Write(FF, Cte.Couleur.ToArgb)
        Write(FF, Cte.Visible)
        Write(FF, Cte.Tag)
        Write(FF, Cte.TailleDesFlèches)
        ' EcrirePolice writes one field when there is no font and three when there is one, so
        ' LirePolice decides from the name alone how many fields to read.
        EcrirePolice(FF, Cte.Police)
    End Sub
    Private Function LireCote(ByVal FF As Integer) As ModuleGéométrie.Cote
        Dim nCoul As Integer
        Dim Cte As Cote

        Input(FF, Cte.Type)
        Cte.PointA = LirePoint(FF)
        Cte.PointB = LirePoint(FF)
        Cte.PointCote = LirePoint(FF)
        Cte.PointTexte = LirePoint(FF)
        Cte.DroiteA = LireDroite(FF)
        Cte.DroiteB = LireDroite(FF)
        Cte.Cercle = LireCercle(FF)
        Input(FF, Cte.Text)
        Input(FF, Cte.Valeur)
        Input(FF, Cte.Format)
        Input(FF, nCoul)
        Cte.Couleur = Color.FromArgb(nCoul)
        If nCoul = -16777216 Then Cte.Couleur = Color.Black
        Input(FF, Cte.Visible)
        Input(FF, Cte.Tag)
        Input(FF, Cte.TailleDesFlèches)
        Cte.Police = LirePolice(FF)

        Return Cte
    End Function
    ''' <summary>
    ''' Writes position, string, colour, visibility, tag, font and alignment. Because the
    ''' variable-length font comes before alignment, LirePolice must consume exactly what
    ''' EcrirePolice wrote before alignment can be read.
    ''' </summary>
    Private Sub EcrireTexte(ByVal FF As Integer, ByVal Txt As ModuleGéométrie.Texte)
        Write(FF, Txt.Position.X)
        Write(FF, Txt.Position.Y)
        Write(FF, Txt.Position.Z)
        Write(FF, Txt.Chaine)
        Write(FF, Txt.Couleur.ToArgb)
        Write(FF, Txt.Visible)
        Write(FF, Txt.Tag)
        EcrirePolice(FF, Txt.Police)
        Write(FF, Txt.Alignement)
    End Sub
    ''' <summary>
    ''' Reads the fields in the order EcrireTexte writes them.
    ''' </summary>
    Private Function LireTexte(ByVal FF As Integer) As ModuleGéométrie.Texte
        Dim nCoul As Integer
        Dim Txt As ModuleGéométrie.Texte

        Input(FF, Txt.Position.X)
        Input(FF, Txt.Position.Y)
        Input(FF, Txt.Position.Z)
        Input(FF, Txt.Chaine)
        Input(FF, nCoul)
        Txt.Couleur = Color.FromArgb(nCoul)
        If nCoul = -16777216 Then Txt.Couleur = Color.Black
        Input(FF, Txt.Visible)
        Input(FF, Txt.Tag)
        Txt.Police = LirePolice(FF)
        Input(FF, Txt.Alignement)

        Return Txt
    End Function
    ''' <summary>
    ''' Writes the contour as a point count followed by each point through EcrirePoint, writing 0
    ''' when there is no contour. Colour, tag, visibility and transparency follow.
    ''' </summary>
    Private Sub EcrireZone(ByVal FF As Integer, ByVal Zon As ModuleGéométrie.Zone)
        Dim pnt As Object
        If Zon.Contour Is Nothing Then
            Write(FF, 0)
        Else
            Write(FF, Zon.Contour.Count)
            For Each pnt In Zon.Contour : EcrirePoint(FF, pnt) : Next
        End If
        Write(FF, Zon.Couleur.ToArgb)
        Write(FF, Zon.Tag)
        Write(FF, Zon.Visible)
        Write(FF, Zon.Transparence)
    End Sub
    ''' <summary>
    ''' Reads the fields in the order EcrireZone writes them. The contour is always a new
    ''' collection, empty when the count is 0.
    ''' </summary>
    Private Function LireZone(ByVal FF As Integer) As ModuleGéométrie.Zone
        Dim nCoul, I, nCount As Integer
        Dim Zon As ModuleGéométrie.Zone

        Input(FF, nCount)
        Zon.Contour = New Collection
        For I = 1 To nCount
            Zon.Contour.Add(LirePoint(FF))
        Next
        Input(FF, nCoul)
        Zon.Couleur = Color.FromArgb(nCoul)
        If nCoul = -16777216 Then Zon.Couleur = Color.Black
        Input(FF, Zon.Tag)
        Input(FF, Zon.Visible)
        Input(FF, Zon.Transparence)

        Return Zon
    End Function
    ''' <summary>
    ''' Writes the plain fields first, then the four lists Géométrie, Ecritures, LienPrincipal and
    ''' LienRéférent. Each list is its count (-1 when Nothing) followed, for each item, by its
    ''' type name and its data, as EcrireSurface does for the generators.
    ''' </summary>
    Private Sub EcrireSymbole(ByVal FF As Integer, ByVal Smb As ModuleGéométrie.Symbole)
        Dim Liste As Collection
        Dim objct As Object
        Dim Crd As Coordonnées

        Write(FF, Smb.Nom)
        Write(FF, Smb.Tag)
        Write(FF, Smb.HVA)
        Write(FF, Smb.Orientation)
        Write(FF, Smb.Position.X)
        Write(FF, Smb.Position.Y)
        Write(FF, Smb.Position.Z)
        Write(FF, Smb.Xmin)
        Write(FF, Smb.Xmax)
        Write(FF, Smb.Ymin)
        Write(FF, Smb.Ymax)
        Write(FF, Smb.Couleur.ToArgb)
        Write(FF, Smb.Visible)

        ' The four lists are written in a fixed order that LireSymbole maps back by index 0 to 3.
        ' Reordering them on only one side would shift every list into the wrong field.
        For Each Liste In New Collection() {Smb.Géométrie, Smb.Ecritures, Smb.LienPrincipal, Smb.LienRéférent}
            If Liste Is Nothing Then
                Write(FF, -1)
            Else
                Write(FF, Liste.Count)
                For Each objct In Liste
                    ' An item whose type matches none of the cases below, a Bézier for instance,
                    ' is written as its name only. LireSymbole then reads that name and adds
                    ' nothing for it.
                    Write(FF, objct.GetType.ToString)
                    Select Case objct.GetType.ToString
                        Case "System.Boolean" : Write(FF, CBool(objct))
                        ' Coordonnées are written as three bare numbers, without the colour, style
                        ' and visibility that a point written through EcrirePoint carries.
                        Case "Vallevo.ModuleGéométrie+Coordonnées"
                            Crd = objct
                            Write(FF, Crd.X)
                            Write(FF, Crd.Y)
                            Write(FF, Crd.Z)
                        Case "Vallevo.ModuleGéométrie+Droite" : EcrireDroite(FF, objct)
                        Case "Vallevo.ModuleGéométrie+Cercle" : EcrireCercle(FF, objct)
                        Case "Vallevo.ModuleGéométrie+CourbeLT" : EcrireCourbeLT(FF, objct)
                        Case "Vallevo.ModuleGéométrie+Zone" : EcrireZone(FF, objct)
                        Case "Vallevo.ModuleGéométrie+Texte" : EcrireTexte(FF, objct)
                    End Select
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reads the fields in the order EcrireSymbole writes them. A list saved with a count of -1
    ''' stays Nothing.
    ''' </summary>
    Private Function LireSymbole(ByVal FF As Integer) As ModuleGéométrie.Symbole
        Dim nCoul, I, J, nCount As Integer
        Dim Type As String
        Dim Drapeau As Boolean
        Dim X, Y, Z As Double
        Dim Listes(3) As Collection
        Dim Smb As ModuleGéométrie.Symbole

        Input(FF, Smb.Nom)
        Input(FF, Smb.Tag)
        Input(FF, Smb.HVA)
        Input(FF, Smb.Orientation)
        Input(FF, Smb.Position.X)
        Input(FF, Smb.Position.Y)
        Input(FF, Smb.Position.Z)
        Input(FF, Smb.Xmin)
        Input(FF, Smb.Xmax)
        Input(FF, Smb.Ymin)
        Input(FF, Smb.Ymax)
        Input(FF, nCoul)
        Smb.Couleur = Color.FromArgb(nCoul)
        If nCoul = -16777216 Then Smb.Couleur = Color.Black
        ' Color.Empty is written as 0. It is restored so that the symbol keeps drawing its shapes
        ' in their own colours.
        If nCoul = 0 Then Smb.Couleur = Color.Empty
        Input(FF, Smb.Visible)

        For I = 0 To 3
            ' A count of 0 still creates an empty collection, so an empty list and a missing list
            ' stay distinct after a round trip.
            Input(FF, nCount)
            If nCount > -1 Then
                Listes(I) = New Collection
                For J = 1 To nCount
                    Input(FF, Type)
                    Select Case Type
                        Case "System.Boolean"
                            Input(FF, Drapeau)
                            Listes(I).Add(Drapeau)
                        Case "Vallevo.ModuleGéométrie+Coordonnées"
                            Input(FF, X)
                            Input(FF, Y)
                            Input(FF, Z)
                            Listes(I).Add(New Coordonnées(X, Y, Z))
                        Case "Vallevo.ModuleGéométrie+Droite" : Listes(I).Add(LireDroite(FF))
                        Case "Vallevo.ModuleGéométrie+Cercle" : Listes(I).Add(LireCercle(FF))
                        Case "Vallevo.ModuleGéométrie+CourbeLT" : Listes(I).Add(LireCourbeLT(FF))
                        Case "Vallevo.ModuleGéométrie+Zone" : Listes(I).Add(LireZone(FF))
                        Case "Vallevo.ModuleGéométrie+Texte" : Listes(I).Add(LireTexte(FF))
                    End Select
                Next
            End If
        Next
        Smb.Géométrie = Listes(0)
        Smb.Ecritures = Listes(1)
        Smb.LienPrincipal = Listes(2)
        Smb.LienRéférent = Listes(3)

        Return Smb
    End Function
    ''' <summary>
    ''' Writes the coordinates, the colour as ARGB, the style and visibility. This sequence is
    ''' embedded inside dimension and zone records.
    ''' </summary>
    Private Sub EcrirePoint(ByVal FF As Integer, ByVal Pt As Point3D)
        Write(FF, Pt.X)
        Write(FF, Pt.Y)
        Write(FF, Pt.Z)
        Write(FF, Pt.Couleur.ToArgb)
        EcrireStyle(FF, Pt.Style)
        Write(FF, Pt.Visible)
    End Sub
    ''' <summary>
    ''' Reads the fields in the order EcrirePoint writes them.
    ''' </summary>
    Private Function LirePoint(ByVal FF As Integer) As Point3D
        Dim nCoul As Integer
        Dim Pt As Point3D

        ' The three numbers that EcrirePoint takes from Pt.X, Pt.Y and Pt.Z are stored here into
        ' Pt.Coor.
        Input(FF, Pt.Coor.X)
        Input(FF, Pt.Coor.Y)
        Input(FF, Pt.Coor.Z)
        Input(FF, nCoul)
        Pt.Couleur = Color.FromArgb(nCoul)
        If nCoul = -16777216 Then Pt.Couleur = Color.Black
        LireStyle(FF, Pt.Style)
        Input(FF, Pt.Visible)

        Return Pt
    End Function
    ''' <summary>
    ''' Writes the font name, its size in points and its style. A missing font is written as an
    ''' empty name alone.
    ''' </summary>
    Private Sub EcrirePolice(ByVal FF As Integer, ByVal Police As Font)
        If Police Is Nothing Then
            Write(FF, "")
        Else
            Write(FF, Police.Name)
            ' The size is written in points, and the Font constructor in LirePolice takes its size
            ' in points, so a font created in another unit comes back at the same size expressed
            ' in points. A 12-point bold Arial is written as "Arial", 12, 1.
            Write(FF, Police.SizeInPoints)
            Write(FF, CInt(Police.Style))
        End If
    End Sub
    ''' <summary>
    ''' Reads the name first, because an empty name means EcrirePolice wrote no size or style, and
    ''' returning at once keeps the stream aligned. The style integer is cast back to FontStyle, so
    ''' combined flags such as bold plus italic, written as 3, survive the round trip.
    ''' </summary>
    Private Function LirePolice(ByVal FF As Integer) As Font
        Dim Nom As String
        Dim Taille As Single
        Dim nStyle As Integer

        Input(FF, Nom)
        If Nom = "" Then Return Nothing
        Input(FF, Taille)
        Input(FF, nStyle)

        Return New Font(Nom, Taille, CType(nStyle, FontStyle))
    End Function
End Class
