' Saves and loads lines, circles, Bézier curves, LT curves and Bézier patches as comma-delimited
' fields in a sequential file opened by number, using the Write and Input statements. Each Ecrire
' routine emits fields in a fixed order, and its Lire counterpart must consume exactly the same
' order. The file carries no field names, so one field read out of place shifts every later value.
' Variable-length parts are preceded by a count or an upper bound so the reader knows how many
' fields follow. The shared style and matrix helpers mark an absent array with -1, and colours are
' stored as ARGB integers.
Option Strict Off
Option Explicit On
imports System.Windows.Forms
imports VB = Microsoft.VisualBasic
imports Microsoft.VisualBasic.Compatibility
imports Microsoft.VisualBasic.FileIO

partial Public Class FeuilleMère
  Inherits System.Windows.Forms.Form
  
#Region " Ecriture "
#Region " Eléments 2d "

  ''' <summary>
  ''' Writes the two end points, then u0 and u1, the colour as an ARGB integer, the dash pattern,
  ''' the width and the visibility; LireDroite reads them back in exactly this order.
  ''' </summary>
  Private Sub EcrireDroite(ByVal FF As Integer, ByVal Drt As ModuleGéométrie.Droite)
    Write(FF, Drt.Pt0.X)
    Write(FF, Drt.Pt0.Y)
    Write(FF, Drt.Pt0.Z)
    Write(FF, Drt.Pt1.X)
    Write(FF, Drt.Pt1.Y)
    Write(FF, Drt.Pt1.Z)
    '------------------------
    Write(FF, Drt.u0)
    Write(FF, Drt.u1)

    Write(FF, Drt.Couleur.ToArgb)
    EcrireStyle(FF, Drt.Style)
    Write(FF, Drt.Largeur)
    '------------------------
    Write(FF, Drt.Visible)
  End Sub

  ''' <summary>
  ''' Mirrors EcrireDroite field for field, with Input filling the fields of the local Drt in place.
  ''' </summary>
  Private Function LireDroite(ByVal FF As Integer) As ModuleGéométrie.Droite
    Dim Drt As ModuleGéométrie.Droite
    Dim InputArgb As Integer
    Input(FF, Drt.Pt0.X)
    Input(FF, Drt.Pt0.Y)
    Input(FF, Drt.Pt0.Z)
    Input(FF, Drt.Pt1.X)
    Input(FF, Drt.Pt1.Y)
    Input(FF, Drt.Pt1.Z)
    '------------------------
    Input(FF, Drt.u0)
    Input(FF, Drt.u1)

    Input(FF, InputArgb)
    Drt.Couleur = Color.FromArgb(InputArgb)
    ' FromArgb returns a colour that compares unequal to the named Color.Black even with the same
    ' ARGB value, because Color equality also checks the known-colour name. An opaque black
    ' (-16777216 as an Integer) is therefore replaced by Color.Black, so equality tests against it
    ' still succeed after loading.
    If InputArgb = &HFF000000 Then Drt.Couleur = Color.Black
    LireStyle(FF, Drt.Style)
    Input(FF, Drt.Largeur)
    '------------------------
    Input(FF, Drt.Visible)
    Return Drt
  End Function

  ''' <summary>
  ''' The point list is optional: a missing collection is written as a count of 0, the same as an
  ''' empty one. Collection items are indexed from 1.
  ''' </summary>
  Private Sub EcrireCercle(ByVal FF As Integer, ByVal Crc As ModuleGéométrie.Cercle)
    Dim I1 As Integer

    If Crc.Points Is Nothing Then
      Write(FF, 0)
    Else
      Write(FF, Crc.Points.Count)
      For I1 = 1 To Crc.Points.Count
        Write(FF, Crc.Points.Item(I1).X)
        Write(FF, Crc.Points.Item(I1).Y)
        Write(FF, Crc.Points.Item(I1).Z)
      Next
    End If
    Write(FF, Crc.Rayon)
    Write(FF, Crc.Alpha0)
    Write(FF, Crc.Alpha1)
    ' The matrix sits between the angles and the vector, so LireCercle must call LireMatrice at
    ' the same position.
    EcrireMatrice(FF, Crc.Matrice)
    Write(FF, Crc.Vecteur.X)
    Write(FF, Crc.Vecteur.Y)
    Write(FF, Crc.Vecteur.Z)
    Write(FF, Crc.Visible)
    Write(FF, Crc.Couleur.ToArgb)
    Write(FF, Crc.Largeur)
    ' Here the style is written last, after the width, unlike EcrireDroite, where it comes before
    ' the width.
    EcrireStyle(FF, Crc.Style)
  End Sub

  Private Function LireCercle(ByVal FF As Integer) As ModuleGéométrie.Cercle
    Dim Crc As ModuleGéométrie.Cercle
    Dim N As Integer
    Dim X1 As Double, Y1 As Double, Z1 As Double
    Dim I1 As Integer, InputArgb As Integer
    '------------------------------------------
    Input(FF, N)
    If N > 0 Then
      Crc.Points = New Collection
      For I1 = 1 To N
        Input(FF, X1)
        Input(FF, Y1)
        Input(FF, Z1)
        Crc.Points.Add(New ModuleGéométrie.Coordonnées(X1, Y1, Z1))
      Next
    End If
    Input(FF, Crc.Rayon)
    Input(FF, Crc.Alpha0)
    Input(FF, Crc.Alpha1)
    LireMatrice(FF, Crc.Matrice)
    Input(FF, Crc.Vecteur.X)
    Input(FF, Crc.Vecteur.Y)
    Input(FF, Crc.Vecteur.Z)
    Input(FF, Crc.Visible)
    Input(FF, InputArgb)
    Crc.Couleur = Color.FromArgb(InputArgb)
    ' Same black substitution as in LireDroite.
    If InputArgb = &HFF000000 Then Crc.Couleur = Color.Black
    Input(FF, Crc.Largeur)
    LireStyle(FF, Crc.Style)
    Return Crc
  End Function

  ''' <summary>
  ''' Two counted lists follow one another: the Réseau collection (a count, then X, Y, Z triples),
  ''' then Taille followed by Points(1) to Points(Taille). Two style patterns are written, the curve
  ''' style before the network style.
  ''' </summary>
  Private Sub EcrireBézier(ByVal FF As Integer, ByVal Cbz As ModuleGéométrie.Bézier)
    Dim I1 As Integer, I2 As Integer
    Write(FF, Cbz.Réseau.Count)
    For I1 = 1 To Cbz.Réseau.Count
      Write(FF, Cbz.Réseau.Item(I1).X)
      Write(FF, Cbz.Réseau.Item(I1).Y)
      Write(FF, Cbz.Réseau.Item(I1).Z)
    Next
    Write(FF, Cbz.Taille)
    For I1 = 1 To Cbz.Taille
      Write(FF, Cbz.Points(I1).X)
      Write(FF, Cbz.Points(I1).Y)
      Write(FF, Cbz.Points(I1).Z)
    Next
    Write(FF, Cbz.Couleur.ToArgb)
    EcrireStyle(FF, Cbz.Style)
    EcrireStyle(FF, Cbz.StyleRéseau)
    Write(FF, Cbz.Largeur)
    Write(FF, Cbz.u0)
    Write(FF, Cbz.u1)
    Write(FF, Cbz.Visible)
  End Sub

  Private Function LireBézier(ByVal FF As Integer) As ModuleGéométrie.Bézier
    Dim Cbz As ModuleGéométrie.Bézier
    Dim I1 As Integer, I2 As Integer
    Dim ArgbInt As Integer
    Dim J1 As Integer
    Dim X1 As Double, Y1 As Double, Z1 As Double

    ' Reads the first counted list into Réseau and the second into Lieu. A count of 0 yields an
    ' empty collection rather than none.
    Input(FF, I1)
    Cbz.Réseau = New Collection
    For J1 = 1 To I1
      Input(FF, X1) : Input(FF, Y1) : Input(FF, Z1)
      Cbz.Réseau.Add(New ModuleGéométrie.Coordonnées(X1, Y1, Z1))
    Next
    Input(FF, I2)
    Cbz.Lieu = New Collection
    For J1 = 1 To I2
      Input(FF, X1) : Input(FF, Y1) : Input(FF, Z1)
      Cbz.Lieu.Add(New ModuleGéométrie.Coordonnées(X1, Y1, Z1))
    Next
    Input(FF, ArgbInt)
    Cbz.Couleur = Color.FromArgb(ArgbInt)
    If ArgbInt = &HFF000000 Then Cbz.Couleur = Color.Black
    LireStyle(FF, Cbz.Style)
    ' Style is read before StyleRéseau, matching the writer's order.
    LireStyle(FF, Cbz.StyleRéseau)
    Input(FF, Cbz.Largeur)
    Input(FF, Cbz.u0)
    Input(FF, Cbz.u1)
    Input(FF, Cbz.Visible)
    Return Cbz
  End Function

  ''' <summary>
  ''' Four counted point lists come in fixed order (Lieu, Tangentes0, Tangentes1, Points), each as a
  ''' count then X, Y, Z triples. They are followed by two colours, the style, the width and the
  ''' visibility.
  ''' </summary>
  Private Sub EcrireCourbeLT(ByVal FF As Integer, ByVal Clt As ModuleGéométrie.CourbeLT)
    Dim I2 As Integer, I1 As Integer, I3 As Integer, I4 As Integer, I5 As Integer, I6 As Integer

    Write(FF, Clt.Lieu.Count)
    For I1 = 1 To Clt.Lieu.Count
      Write(FF, Clt.Lieu.Item(I1).X)
      Write(FF, Clt.Lieu.Item(I1).y)
      Write(FF, Clt.Lieu.Item(I1).z)
    Next
    Write(FF, Clt.Tangentes0.Count)
    For I2 = 1 To Clt.Tangentes0.Count
      Write(FF, Clt.Tangentes0.Item(I2).X)
      Write(FF, Clt.Tangentes0.Item(I2).Y)
      Write(FF, Clt.Tangentes0.Item(I2).Z)
    Next
    Write(FF, Clt.Tangentes1.Count)
    For I3 = 1 To Clt.Tangentes1.Count
      Write(FF, Clt.Tangentes1.Item(I3).X)
      Write(FF, Clt.Tangentes1.Item(I3).Y)
      Write(FF, Clt.Tangentes1.Item(I3).Z)
    Next
    Write(FF, Clt.Points.Count)
    For I4 = 1 To Clt.Points.Count
      Write(FF, Clt.Points.Item(I4).X)
      Write(FF, Clt.Points.Item(I4).Y)
      Write(FF, Clt.Points.Item(I4).Z)
    Next
    Write(FF, Clt.Couleur.ToArgb)
    Write(FF, Clt.CouleurTg.ToArgb)
    EcrireStyle(FF, Clt.Style)
    Write(FF, Clt.Largeur)
    Write(FF, Clt.Visible)
  End Sub

  Private Function LireCourbeLT(ByVal FF As Integer) As ModuleGéométrie.CourbeLT
    Dim Clt As ModuleGéométrie.CourbeLT
    Dim Argb As Integer, J1 As Integer, J2 As Integer, J3 As Integer, J4 As Integer
    Dim I1 As Integer, I2 As Integer, I3 As Integer, I4 As Integer, I5 As Integer, I6 As Integer
    Dim X1 As Double, Y1 As Double, Z1 As Double

    Input(FF, I1)
    Clt.Lieu = New Collection
    For J1 = 1 To I1
      Input(FF, X1) : Input(FF, Y1) : Input(FF, Z1)
      Clt.Lieu.Add(New ModuleGéométrie.Coordonnées(X1, Y1, Z1))
    Next
    Input(FF, I2)
    Clt.Tangentes0 = New Collection
    For J2 = 1 To I2
      Input(FF, X1) : Input(FF, Y1) : Input(FF, Z1)
      Clt.Tangentes0.Add(New ModuleGéométrie.Coordonnées(X1, Y1, Z1))
    Next
    Input(FF, I3)
    Clt.Tangentes1 = New Collection
    For J3 = 1 To I3
      Input(FF, X1) : Input(FF, Y1) : Input(FF, Z1)
      Clt.Tangentes1.Add(New ModuleGéométrie.Coordonnées(X1, Y1, Z1))
    Next
    Input(FF, I4)
    Clt.Points = New Collection
    For J4 = 1 To I4
      Input(FF, X1) : Input(FF, Y1) : Input(FF, Z1)
      Clt.Points.Add(New ModuleGéométrie.Coordonnées(X1, Y1, Z1))
    Next
    ' Argb is reused for both colours: the first value read is the curve colour and the second the
    ' tangent colour, matching the writer's order.
    Input(FF, Argb)
    Clt.Couleur = Color.FromArgb(argb)
    If argb = &HFF000000 Then Clt.Couleur = Color.Black
    Input(FF, Argb)
    Clt.CouleurTg = Color.FromArgb(Argb)
    If argb = &HFF000000 Then Clt.CouleurTg = Color.Black
    LireStyle(FF, Clt.Style)
    Input(FF, Clt.Largeur)
    Input(FF, Clt.Visible)
    Return Clt
  End Function

  ''' <summary>
  ''' Réseaux is a collection of collections, written as the outer count, then for each inner
  ''' network its own count and triples. Trame is written as its two upper bounds followed by the
  ''' grid row by row; for example, a 3×4 grid gives 2, 3 and then 12 triples.
  ''' </summary>
  Private Sub EcrireCarreau(ByVal FF As Integer, ByVal Car As ModuleGéométrie.SurfaceBézier)
    Dim Rsx As Collection
    Dim J1 As Integer, J2 As Integer, J3 As Integer, J4 As Integer, J5 As Integer

    Write(FF, Car.Réseaux.Count)
    For J1 = 1 To Car.Réseaux.Count
      Rsx = Car.Réseaux.Item(J1)
      Write(FF, Rsx.Count)
      For J2 = 1 To Rsx.Count
        Write(FF, Rsx.Item(J2).X)
        Write(FF, Rsx.Item(J2).Y)
        Write(FF, Rsx.Item(J2).Z)
      Next
    Next
    ' Upper bounds, not sizes, are stored, so a reader must allocate bound + 1 entries per
    ' dimension.
    Write(FF, UBound(Car.Trame))
    Write(FF, UBound(Car.Trame, 2))
    For J4 = 0 To UBound(Car.Trame)
      For J5 = 0 To UBound(Car.Trame, 2)
        Write(FF, Car.Trame(J4, J5).X)
        Write(FF, Car.Trame(J4, J5).Y)
        Write(FF, Car.Trame(J4, J5).Z)
      Next
    Next
    ' Three colours then two styles follow, and any reader must keep this order identical.
    Write(FF, Car.CouleurContours.ToArgb)
    Write(FF, Car.CouleurRéseaux.ToArgb)
    Write(FF, Car.CouleurIsos.ToArgb)
    EcrireStyle(FF, Car.StyleContours)
    EcrireStyle(FF, Car.StyleIsos)
    Write(FF, Car.Largeur)
    Write(FF, Car.Visible)
  End Sub

  ''' <summary>
  ''' Writes the upper bound of the dash pattern, then each value. A pattern that is Nothing (the
  ''' continuous style) is written as -1 with no values.
  ''' </summary>
  Private Sub EcrireStyle(ByVal FF As Integer, ByVal Style() As Single)
    Dim I1 As Integer
    If Style Is Nothing Then
      Write(FF, -1)
    Else
      Write(FF, UBound(Style))
      For I1 = 0 To UBound(Style)
        Write(FF, Style(I1))
      Next
    End If
  End Sub

  ''' <summary>
  ''' N is the stored upper bound, so ReDim Style(N) allocates N + 1 values. For example, the
  ''' pattern {4, 2} is stored as 1, 4, 2 and read back into a two-element array. A stored -1
  ''' restores Nothing, the continuous style.
  ''' </summary>
  Private Sub LireStyle(ByVal FF As Integer, ByRef Style() As Single)
    Dim N As Integer, I1 As Integer
    Input(FF, N)
    If N = -1 Then
      Style = Nothing
    Else
      ReDim Style(N)
      For I1 = 0 To N
        Input(FF, Style(I1))
      Next
    End If
  End Sub

  ''' <summary>
  ''' Writes both upper bounds, then the values row by row. A matrix that is Nothing is written
  ''' as -1, -1 with no values.
  ''' </summary>
  Private Sub EcrireMatrice(ByVal FF As Integer, ByVal Matrice(,) As Double)
    Dim I1 As Integer, I2 As Integer
    If Matrice Is Nothing Then
      Write(FF, -1)
      Write(FF, -1)
    Else
      Write(FF, UBound(Matrice, 1))
      Write(FF, UBound(Matrice, 2))
      For I1 = 0 To UBound(Matrice, 1)
        For I2 = 0 To UBound(Matrice, 2)
          Write(FF, Matrice(I1, I2))
        Next
      Next
    End If
  End Sub

  ''' <summary>
  ''' Both bounds are always read so the file position stays aligned, but only N1 decides whether
  ''' the matrix is Nothing. For example, 2, 2 followed by nine values rebuilds a 3×3 matrix filled
  ''' row by row.
  ''' </summary>
  Private Sub LireMatrice(ByVal FF As Integer, ByRef Matrice(,) As Double)
    Dim N1 As Integer, N2 As Integer, I1 As Integer, I2 As Integer
    Input(FF, N1)
    Input(FF, N2)
    If N1 = -1 Then
      Matrice = Nothing
    Else
      ReDim Matrice(N1, N2)
      For I1 = 0 To N1
        For I2 = 0 To N2
          Input(FF, Matrice(I1, I2))
        Next
      Next
    End If
  End Sub

#End Region


#End Region

End Class
