' Lets the user build a CourbeLT curve from a picked point and line, and add a picked curve to
' Surface1's generatrices. CourbeHélice runs once per pick. The Visible flags on the shared Point1
' and Droite1 fields record what has been chosen. Only when both are set does it ask for pitch and
' turns, store the curve in Géométrie and reset the fields.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Public Class QuatreVues
    Inherits System.Windows.Forms.Form

    Private Sub SurfaceCôme()
        Dim Cmd As String

        Cmd = "Courbe JaltaRio Courbe de Bézier Droite Cercle"
        ' Any Cmd other than "Rien" after Repère is treated as a found entity, indexed by Rep.
        Rep = Repère(Cmd, Où, Près, , Dans)
        Select Case Cmd
            Case "Rien"
            Case Else
                Voir(Géométrie.Item(Rep))
                Surface1.Génératrices.Add(Géométrie.Item(Rep))
                Construction.Add(Rep)
        End Select
    End Sub

	Private Sub CourbeHélice(ByVal Vue As Vue, ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
		Dim r As Double
		Dim hx As Double
		Dim CL As EditeurLongueur
		Dim CN As EditeurValeur
		Dim Chp As System.Windows.Forms.DialogResult
		Dim Cmd As String
		Cmd = ""
		If Vue Is Nothing Then
			Cmd = "Point"
		Else
			If Not Point1.Visible Then Cmd = Cmd & "Point Origine Extrémité Centre"
			If Not Droite1.Visible Then Cmd = Cmd & "Droite"
			Rep = Repère(Cmd, Où, Près, , Dans)
			If Cmd = "Origine" Or Cmd = "Extrémité" Or Cmd = "Centre" Then
				Point1 = New Point3D(Où)
			ElseIf Cmd = "Point" Then
				Point1 = Géométrie.Item(Rep)
				Point1.Visible = True
			ElseIf Cmd = "Rien" Then
				If PointageOK(Vue, X, Y, Z) Then Cmd = "Point"
			ElseIf Cmd = "Droite" Then
				Droite1 = Géométrie.Item(Rep)
				Droite1.Visible = True
				Voir(Droite1)
			End If
		End If
		If Cmd = "Point" Or Cmd = "Origine" Or Cmd = "Extrémité" Or Cmd = "Centre" Then
			Voir(Point1)
			Point1.Visible = True
		End If

		If Point1.Visible And Droite1.Visible Then
			' Le pas et le nombre de spires :
			If DistPD(Point1.Coor, Droite1) < 1 Then
				MsgBox(" Le point est sur la droite:" & vbCr & " Le diamètre d'enroulement est trop petit", MsgBoxStyle.Information, "ATTENTION")
				GoTo Abandon
			End If
			CL = New EditeurLongueur
			CL.Text = "PAS"
			CL.Aide("Hélice")
			Do
				' The proposed pitch is half the point-to-line distance, so a point 10 units away
				' suggests 5; the loop refuses zero.
				CL.Nombre = DistPD(Point1.Coor, Droite1) / 2
				Chp = CL.ShowDialog()
				If Chp = Windows.Forms.DialogResult.OK Then
					r = CL.Nombre
				Else : r = 1 : CL.Dispose() : GoTo Abandon
				End If
			Loop Until r <> 0

			CN = New EditeurValeur
			CN.Text = "SPIRES"
			CN.Aide("Hélice")
			Do
				CN.Nombre = Math.Abs(Droite1.Longueur / r)
				' The proposed turn count is line length over pitch, capped at 2.8: length 20 with
				' pitch 5 gives 4, shown as 2.8.
				If CN.Nombre > 2.8 Then CN.Nombre = 2.8
                Chp = CN.ShowDialog()
                If Chp = Windows.Forms.DialogResult.OK Then
                    hx = CN.Nombre
                Else
                    hx = 1
                    CN.Dispose() : CL.Dispose() : GoTo Abandon
                End If
            Loop Until hx > 0

			CourbeLT1 = New CourbeLT(Droite1, Point1.Coor, r, hx)
			CourbeLT1.Visible = True
			Géométrie.Add(CourbeLT1)
			PetitPoucet()
			' Fields are reset so the next call starts a new curve.
			Point1 = New Point3D
			Droite1 = New Droite(0, 1)
			CourbeLT1 = New CourbeLT(New Collection)
			Me.Refresh()
			CN.Dispose()
			CL.Dispose()
		End If
		Exit Sub

Abandon:
		Point1 = New Point3D
		Droite1 = New Droite(0, 1)
		CourbeLT1 = New CourbeLT(New Collection)
		EntitésSélectionnées = New Collection
		Me.Refresh()
	End Sub
End Class
