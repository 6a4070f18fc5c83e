Option Explicit On
Option Strict On

Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D

Partial Module ModuleGéométrie

	'Pour coter une ligne
	Public Structure Cote
		'Pour tout
		Dim Type As Byte
		'Pour les lignes
		Dim PointA As Point3D
		Dim PointB As Point3D
		Dim PointCote As Point3D
		Dim PointTexte As Point3D
		Dim DroiteA As Droite
		Dim DroiteB As Droite
		'Pour les cercles
		Dim Cercle As Cercle
		'Pour toutes
		Dim Text As String
		Dim Valeur As Double
		Dim Format As String
		Dim Couleur As Color
		Dim Visible As Boolean
		Dim Tag As String
		''' <summary>
		''' Font is a class, so every copy of this structure shares one Font object; disposing it
		''' affects all copies.
		''' </summary>
		Dim Police As Font
		''' <summary>
		''' Byte limits the arrow size to 0 through 255.
		''' </summary>
		Dim TailleDesFlèches As Byte
	End Structure

End Module
