' Paints the whole drawing onto a Graphics, either on screen or, through the print handler, onto a
' page measured in millimetres. DessineTout first draws the optional border frame with its scale
' and title, then walks every element of Géométrie and sends each one to the drawing routine for
' its runtime type name. While drawing, it rebuilds the Dans and Hors collections of element
' indices and resets IZoneCliquée, so these reflect the latest paint. Printing differs only in the
' page unit, which leaves erased annotations out.
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Partial Public Class Dessin
	Inherits System.Windows.Forms.UserControl
	
	''' <summary>
	''' Event signatures for the control; the moved and clicked events both carry the same five
	''' values X, Y, Z, H and V.
	''' </summary>
	Public Delegate Sub BougéeEventHandler(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
	Public Delegate Sub CliquéEventHandler(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal H As Double, ByVal V As Double)
	Public Delegate Sub StopéeEventHandler()
	Public Delegate Sub ZooméeEventHandler(ByVal Rapport As Object)
	
	Private Sub DessineTout(ByVal Graphique As System.Drawing.Graphics)
		
		Dim IndiceEcran, IndiceZone As Integer
        Dim Trait As New System.Drawing.Pen(Color.Black)
		Dim Cadre As System.Drawing.SizeF
		Dim A As Vallevo.ModuleGéométrie.Cote
		Dim Txt As System.Drawing.Font
		Dim Ecriture As Vallevo.ModuleGéométrie.Texte
		Dim T As Vallevo.ModuleGéométrie.Texte
		Dim Z As Vallevo.ModuleGéométrie.Zone
		Dim S As Vallevo.ModuleGéométrie.Symbole
		Dim TypeGeometrie As String
		
		' Nothing is drawn while H0 and V0 are both zero; the pen is disposed before this early
		' exit because the final Dispose is never reached.
		If (H0 = 0) And (V0 = 0) Then Trait.Dispose() : Exit Sub
		
		' Zero factors are forced to 1 so the later divisions by EchDessin, such as 1 / EchDessin
		' for the scale label, cannot divide by zero.
		If FacteurEcran = 0 Then FacteurEcran = 1
		If EchDessin = 0 Then EchDessin = 1
		
		' From here on, any runtime error skips to the next statement, so a failing element is
		' left partly drawn and the loop carries on.
		On Error Resume Next
		
		'TRACE FIGURE DEPUIS LES VARIABLES d'état
		If VoirBordure Then
			' The border pen width grows with both Zoom and EchEcran; for example, Zoom 2 and
			' EchEcran 5 give a width of 1.
			Trait.Width = 0.1 * Zoom * EchEcran
			
			' Bordure is indexed from 1: items 1 to 4 are the outer frame, 5 to 11 the title block
			' segments, and 12 and 13 its two arcs; Encadrement is called when the collection is
			' empty.
			If Bordure.Count = 0 Then Encadrement()
			For IndiceZone = 1 To 4
				DessineSegment(CType(Bordure.Item(IndiceZone), ModuleGéométrie.Droite), Graphique, Trait)
			Next 
			
			If Titre <> "" Then
				For IndiceZone = 5 To 11
					DessineSegment(CType(Bordure.Item(IndiceZone), ModuleGéométrie.Droite), Graphique, Trait)
				Next 
				
				DessineArc(CType(Bordure.Item(12), ModuleGéométrie.Cercle), Graphique, Trait)
				DessineArc(CType(Bordure.Item(13), ModuleGéométrie.Cercle), Graphique, Trait)
				
				Ecriture = New Vallevo.ModuleGéométrie.Texte
				' Scales up to 1 are written as a reciprocal, so EchDessin 0.02 gives 1/50, while
				' larger scales are printed as they are, so 5 gives 5.
				If EchDessin <= 1 Then
					Ecriture.Chaine = "1/" & Math.Abs(1 / EchDessin)
				Else
					Ecriture.Chaine = CStr(EchDessin)
				End If
				' Label positions are worked out in paper units from the margin and centring
				' offsets, then divided by EchDessin to land in drawing units.
				Ecriture.Position.X = (23 + Marge - CentrageH) / EchDessin
				Ecriture.Position.Y = (4 + Marge + CentrageV - HauteurPapier) / EchDessin
				
				Txt = New System.Drawing.Font("Arial", 14)
				DessineTexte("ECHELLE ", Ecriture.Chaine, Ecriture.Position, Txt, Graphique, Color.Black, 1, False, False)
				Txt.Dispose()
				
				Ecriture.Position.X = (LargeurPapier - (5 + Marge) - CentrageH) / EchDessin
				Ecriture.Position.Y = (5 + Marge + CentrageV - HauteurPapier) / EchDessin
				
				Txt = New System.Drawing.Font("Arial", 20)
				DessineTexte(Titre, "", Ecriture.Position, Txt, Graphique, Color.Black, 2, False, False)
				Txt.Dispose()
			End If
		End If
		
		' Dans and Hors hold 1-based indices into Géométrie and are rebuilt from scratch on every
		' paint; IZoneCliquée is cleared at the same time.
		Dans = New Collection
		Hors = New Collection
		IZoneCliquée = 0
		
		'DESSIN DE TOUS LES ELEMENTS GEOMETRIQUES
		For IndiceEcran = 1 To Géométrie.Count
			' Erased elements are drawn only when VoirEffacés is set. An erased point, line,
			' circle or curve goes into neither Dans nor Hors.
			If (Géométrie.Item(IndiceEcran).Visible Or VoirEffacés) Then
				TypeGeometrie = Géométrie.Item(IndiceEcran).GetType.ToString
				' Matching uses the full runtime type name, with + separating the nested type from
				' ModuleGéométrie, so a type whose name changes matches no case and is silently
				' skipped.
				Select Case TypeGeometrie
					Case "Vallevo.ModuleGéométrie+Point3D"
                        ' Each drawing function reports whether it drew the element; drawn
                        ' elements go into Dans and undrawn visible ones into Hors.
                        If DessinePoint(CType(Géométrie.Item(IndiceEcran), ModuleGéométrie.Point3D), Graphique, False) Then
                            Dans.Add(IndiceEcran)
                        Else
                            If Géométrie.Item(IndiceEcran).Visible Then Hors.Add(IndiceEcran)
                        End If
                        'dessine les points
                        
					Case "Vallevo.ModuleGéométrie+Droite"
                        If DessineDroite(CType(Géométrie.Item(IndiceEcran), ModuleGéométrie.Droite), Graphique, False) Then
                            Dans.Add(IndiceEcran)
                        Else
                            If Géométrie.Item(IndiceEcran).Visible Then Hors.Add(IndiceEcran)
                        End If
                        'dessine les droites
                        
					Case "Vallevo.ModuleGéométrie+Cercle"
                        If DessineCercle3(CType(Géométrie.Item(IndiceEcran), ModuleGéométrie.Cercle), Graphique, False) Then
                            Dans.Add(IndiceEcran)
                        Else
                            If Géométrie.Item(IndiceEcran).Visible Then Hors.Add(IndiceEcran)
                        End If
                        'dessine les cercles
                        
					Case "Vallevo.ModuleGéométrie+Bézier"
                        If DessineCourbeBézier(CType(Géométrie.Item(IndiceEcran), ModuleGéométrie.Bézier), Graphique, False) Then
                            Dans.Add(IndiceEcran)
                        Else
                            If Géométrie.Item(IndiceEcran).Visible Then Hors.Add(IndiceEcran)
                        End If
						
					Case "Vallevo.ModuleGéométrie+CourbeLT"
                        If dessineCourbeLT(CType(Géométrie.Item(IndiceEcran), ModuleGéométrie.CourbeLT), Graphique, False) Then
                            Dans.Add(IndiceEcran)
                        Else
                            If Géométrie.Item(IndiceEcran).Visible Then Hors.Add(IndiceEcran)
                        End If
						
					Case "Vallevo.ModuleGéométrie+Cote"
                        A = CType(Géométrie.Item(IndiceEcran), ModuleGéométrie.Cote)
                        ' Dimensions, texts, zones and symbols are drawn only when their Tag
                        ' equals the parent's Tag, and they never go into Hors.
                        If A.Tag = Parent.Tag Then
                            If A.Visible Then
                                Dans.Add(IndiceEcran)
                                DessineCote(A, Graphique)
                            ElseIf Graphique.PageUnit <> Drawing.GraphicsUnit.Millimeter Then
                                A.Couleur = CouleurEffacé
                                DessineCote(A, Graphique)
                            End If
                        End If
						
					Case "Vallevo.ModuleGéométrie+Texte"
                        T = CType(Géométrie.Item(IndiceEcran), ModuleGéométrie.Texte)
                        If T.Tag = Parent.Tag Then
                            If T.Visible Then
                                Dans.Add(IndiceEcran)
                                DessineTexte(T.Chaine, "", T.Position, T.Police, Graphique, T.Couleur, T.Alignement, False, False)
                            ElseIf Graphique.PageUnit <> Drawing.GraphicsUnit.Millimeter Then
                                T.Couleur = CouleurEffacé
                                DessineTexte(T.Chaine, "", T.Position, T.Police, Graphique, T.Couleur, T.Alignement, False, False)
                            End If
                        End If
                        'Ecrit les textes
                        
					Case "Vallevo.ModuleGéométrie+Zone"
                        Z = CType(Géométrie.Item(IndiceEcran), ModuleGéométrie.Zone)
                        If Z.Tag = Parent.Tag Then
                            If Z.Visible Then
                                Dans.Add(IndiceEcran)
                                DessineZone2D(Z, Graphique, IndiceEcran, False)
                            ElseIf Graphique.PageUnit <> Drawing.GraphicsUnit.Millimeter Then
                                Z.Couleur = CouleurEffacé
                                DessineZone2D(Z, Graphique, IndiceEcran, False)
                            End If
                        End If
						
					Case "Vallevo.ModuleGéométrie+Symbole"
                        S = CType(Géométrie.Item(IndiceEcran), ModuleGéométrie.Symbole)
                        If S.Tag = Parent.Tag Then
                            If S.Visible Then
                                Dans.Add(IndiceEcran)
                                DessineSymbole(S, Graphique, False)
                            ElseIf Graphique.PageUnit <> Drawing.GraphicsUnit.Millimeter Then
                                S.Couleur = CouleurEffacé
                                DessineSymbole(S, Graphique, False)
                            End If
                        End If
                        
				End Select
			End If
		Next IndiceEcran
		
		Trait.Dispose()
		
	End Sub
	
	Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' Switching to millimetres before painting is what makes DessineTout leave erased
        ' dimensions, texts, zones and symbols out of the printout.
        e.Graphics.PageUnit = Drawing.GraphicsUnit.Millimeter
        DessineTout(e.Graphics)
	End Sub
	
	Private Sub Dessin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		
	End Sub
End Class
