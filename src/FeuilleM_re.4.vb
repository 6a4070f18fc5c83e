Imports System.math

Partial Public Class FeuilleMère
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads a Bézier patch: networks each prefixed by their point count, then the grid, three
    ''' colours, two styles, width and visibility.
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
            ' A new Collection is needed for each network because the outer collection keeps a
            ' reference; reusing one would make every network the same list.
            Réseaux = New Collection
            For J = 1 To nNbPtsParRéseau
                Input(FF, X)
                Input(FF, Y)
                Input(FF, Z)
                Réseaux.Add(New Coordonnées(X, Y, Z))
            Next
            Surf.Réseaux.Add(Réseaux)
        Next

        Input(FF, nNbPtsuMoins1)
        Input(FF, nNbPtsvMoins1)

        ' The file stores upper bounds, not counts. Values 3 and 2 give a 4 by 3 grid of 12
        ' points, which is 36 numbers.
        ReDim Surf.Trame(nNbPtsuMoins1, nNbPtsvMoins1)
        ' Points are read u outer and v inner. This order must match the one they were written in,
        ' or the grid comes back transposed.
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
        ' Color.FromArgb returns an unnamed colour that does not compare equal to Color.Black even
        ' with the same ARGB value, so opaque black is replaced by the named Color.Black.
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
    Private Sub EcrireSurface(ByVal FF As Integer, ByVal Surf As ModuleGéométrie.Surface)
        Dim I, J As Integer
        Dim Type As String
        Dim objct As Object

        Write(FF, Surf.Génératrices.Count)
        For Each objct In Surf.Génératrices
            ' The type name is written before each generator so LireSurface can choose the
            ' matching reader. Nested types appear with "+", so renaming the namespace or a type
            ' stops older files from reading back.
            Write(FF, objct.GetType.ToString)
            Type = objct.GetType.ToString
            Select Case Type
                Case "Vallevo.ModuleGéométrie+Droite" : Me.EcrireDroite(FF, objct)
                Case "Vallevo.ModuleGéométrie+Cercle" : Me.EcrireCercle(FF, objct)
                Case "Vallevo.ModuleGéométrie+Bézier" : Me.EcrireBézier(FF, objct)
                Case "Vallevo.ModuleGéométrie+CourbeLT" : Me.EcrireCourbeLT(FF, objct)
            End Select
        Next

        ' Upper bounds are written, not counts, because LireSurface passes them straight to ReDim.
        Write(FF, UBound(Surf.Trame, 1))
        Write(FF, UBound(Surf.Trame, 2))
        For I = 0 To UBound(Surf.Trame, 1)
            For J = 0 To UBound(Surf.Trame, 2)
                Write(FF, Surf.Trame(I, J).X)
                Write(FF, Surf.Trame(I, J).Y)
                Write(FF, Surf.Trame(I, J).Z)
            Next
        Next

        ' A surface saves only two colours, contours then isos, and LireSurface reads exactly
        ' these two in this order.
        Write(FF, Surf.CouleurContours.ToArgb)
        Write(FF, Surf.CouleurIsos.ToArgb)

        EcrireStyle(FF, Surf.StyleContours)
        EcrireStyle(FF, Surf.StyleIsos)
        Write(FF, Surf.Largeur)
        Write(FF, Surf.Visible)
    End Sub
    ''' <summary>
    ''' Uses the same field layout and order as EcrireSurface.
    ''' </summary>
    Private Function LireSurface(ByVal FF As Integer) As ModuleGéométrie.Surface
        Dim nCoul, I, J, nCount, nNbPtsuMoins1, nNbPtsvMoins1 As Integer
        Dim Type As String
        Dim X, Y, Z As Double
        Dim Surf As Surface

        Input(FF, nCount)

        Surf.Génératrices = New Collection
        For I = 1 To nCount
            Input(FF, Type)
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
    Private Sub EcrirePlan(ByVal FF As Integer, ByVal Pln As ModuleGéométrie.Plan)

        EcrireMatrice(FF, Pln.Matrice)

        Write(FF, Pln.Décalage.X)
        Write(FF, Pln.Décalage.Y)
        Write(FF, Pln.Décalage.Z)
        Write(FF, Pln.Couleur.ToArgb)

        EcrireStyle(FF, Pln.Style)

        Write(FF, Pln.Visible)

    End Sub
    ''' <summary>
    ''' Reads fields in the order EcrirePlan writes them: matrix, offset, colour, style, visibility.
    ''' </summary>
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
    Private Sub EcrireCote(ByVal FF As Integer, ByVal Cte As ModuleGéométrie.Cote)
        Write(FF, Cte.Type)
        EcrirePoint(FF, Cte.PointA)
        EcrirePoint(FF, Cte.PointB)
        EcrirePoint(FF, Cte.PointCote)
        EcrirePoint(FF, Cte.PointTexte)
        EcrireDroite(FF, Cte.DroiteA)
        EcrireDroite(FF, Cte.DroiteB)
        EcrireCercle(FF, Cte.Cercle)
        ' A missing text is saved as an empty string, so it reloads as empty, not Nothing.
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
        EcrirePolice(FF, Cte.Police)
    End Sub
    ''' <summary>
    ''' Fields are read in exactly the order EcrireCote writes them, so any change must be made to
    ''' both.
    ''' </summary>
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
    Private Sub EcrireZone(ByVal FF As Integer, ByVal Zon As ModuleGéométrie.Zone)
        Dim pnt As Object
        ' A zone with no contour is written with a count of 0, so a count always comes before the
        ' points.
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
End Class
