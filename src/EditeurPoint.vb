' Dialog for entering a 3D point: X, Y and Z are held as doubles and shown in three text boxes
' divided by Unité, and typed text is read back through Numcara and multiplied by Unité. Callers
' set ValX, valY and valZ before showing the form and read them after it closes with OK (Enter) or
' Cancel (Escape). A menu switches the display between whole numbers and up to two decimals
' without changing the stored values. Copy and paste items move a point through the shared
' PointCopié, and help points at a CHM file under ChmPath.
#Region " Importations des espaces de noms "

Option Strict On

Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Resources
Imports System.Data

#End Region


Partial Public Class EditeurPoint
    Inherits System.Windows.Forms.Form

    '***************************************************************************
    '*
    '*		EditeurPoint.vb
    '*     --------------
    '*    Classe représentant la boîte de dialogue permettant de saisir
    '*   les coordonnées d'un point.
    '*
    '***************************************************************************


    '***************************************************************************
    '*
    '*    Variables
    '*

    Dim FormatXYZ As String = "0.##"

    ''' <summary>
    ''' Full-precision coordinates; the text boxes show only a rounded, scaled copy, so the
    ''' properties return these values rather than the box texts.
    ''' </summary>
    Dim X As Double
    Dim Y As Double
    Dim Z As Double


    '***************************************************************************
    '*
    '*    Intercepte les touches VALIDER ou ANNULER
    '*

    Private Sub EditeurPoint_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Setting DialogResult before Close lets ShowDialog hand OK or Cancel back to the caller.
        If e.KeyCode = Keys.Enter Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        End If
    End Sub


    '***************************************************************************
    '*
    '*    Affiche une information contextuelle
    '*

    Sub AfficherInfobulle(ByVal Message As String)
        ' InfoBulle decides between two cases: the same message goes on all three boxes and their
        ' labels, or every tooltip of ToolTip1 is removed.
        If InfoBulle Then
            ToolTip1.SetToolTip(CaseX, Message)
            ToolTip1.SetToolTip(CaseY, Message)
            ToolTip1.SetToolTip(CaseZ, Message)
            ToolTip1.SetToolTip(Label1, Message)
            ToolTip1.SetToolTip(Label2, Message)
            ToolTip1.SetToolTip(Label3, Message)
            ToolTip1.Active = True
        Else
            ToolTip1.RemoveAll()
        End If
    End Sub


    '***************************************************************************
    '*
    '*    Active l'info bulle lors de l'activation de la form
    '*

    Private Sub EditeurPoint_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Runs each time the form regains focus, so a change to InfoBulle takes effect on the next
        ' activation.
        AfficherInfobulle("touche RETURN = Valider" & vbCr & "touche ESCAPE = Fermer")
    End Sub


    '***************************************************************************
    '*
    '*    Appel de l'aide
    '*

    Sub Aide(ByVal Cléf As String)
        ' Sets the keyword used when F1 help is asked for on the form; the help file and navigator
        ' are set in the Load handler.
        Me.HelpProvider1.SetHelpKeyword(Me, Cléf)
    End Sub


    '***************************************************************************
    '*
    '*    Gestion du formatage
    '*

    Private Sub MnuEntier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuEntier.Click
        ' Only the displayed text is reformatted from X, Y and Z, and the stored values keep their
        ' decimals, so switching back shows them again. Each item disables itself so that only the
        ' other mode can be chosen.
        FormatXYZ = "0."
        MnuEntier.Enabled = False
        MnuDécimales.Enabled = True
        CaseX.Text = Format(X / Unité, FormatXYZ)
        CaseY.Text = Format(Y / Unité, FormatXYZ)
        CaseZ.Text = Format(Z / Unité, FormatXYZ)
    End Sub

    Private Sub MnuDécimales_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDécimales.Click
        FormatXYZ = "0.##"
        MnuEntier.Enabled = True
        MnuDécimales.Enabled = False
        CaseX.Text = Format(X / Unité, FormatXYZ)
        CaseY.Text = Format(Y / Unité, FormatXYZ)
        CaseZ.Text = Format(Z / Unité, FormatXYZ)
    End Sub


    '***************************************************************************
    '*
    '*    Récupération des données
    '*

    Private Sub ValeurX_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CaseX.TextChanged
        ' Modified is true only after the user types, because WinForms clears it when Text is set
        ' in code. Example: with Unité 1, ValX = 1.234 shows 1.23 but X stays 1.234 until the user
        ' edits the box.
        If CaseX.Modified Then X = Numcara(CaseX.Text) * Unité
    End Sub

    Private Sub ValeurY_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CaseY.TextChanged
        If CaseY.Modified Then Y = Numcara(CaseY.Text) * Unité
    End Sub

    Private Sub ValeurZ_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CaseZ.TextChanged
        If CaseZ.Modified Then Z = Numcara(CaseZ.Text) * Unité
    End Sub


    '***************************************************************************
    '*
    '*    Données d'entrées
    '*

    Public Property ValX() As Double
        Get
            Return X
        End Get
        Set(ByVal Value As Double)
            ' Text is set before X is assigned, so the TextChanged it raises sees Modified false
            ' and X ends up holding the exact Value rather than the rounded text.
            CaseX.Text = Format(Value / Unité, FormatXYZ)
            X = Value
        End Set
    End Property

    Public Property valY() As Double
        Get
            Return Y
        End Get
        Set(ByVal Value As Double)
            CaseY.Text = Format(Value / Unité, FormatXYZ)
            Y = Value
        End Set
    End Property


    Public Property valZ() As Double
        Get
            Return Z
        End Get
        Set(ByVal Value As Double)
            CaseZ.Text = Format(Value / Unité, FormatXYZ)
            Z = Value
        End Set
    End Property


    '***************************************************************************
    '*
    '*    Chargement de la boite de dialogue
    '*

    Private Sub EditeurPoint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ChmPath must already hold the help folder when the dialog loads.
        HelpProvider1.HelpNamespace = ChmPath & "\Vallevo.chm"
        HelpProvider1.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)
    End Sub


    '***************************************************************************
    '*
    '*    Récupération du Copier/Coller de coordonnées de Points
    '*

    Private Sub MnuCopier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCopier.Click
        ' Copies the stored values, not the rounded display text.
        Dim Pt As New Coordonnées(X, Y, Z)
        PointCopié = Pt
    End Sub


    Private Sub MnuColler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuColler.Click
        ' Goes through the property setters so the boxes refresh in the current format; the shared
        ' point is then replaced by a newly built Coordonnées.
        valX = PointCopié.X
        valY = PointCopié.Y
        valZ = PointCopié.Z
        Dim Pt As New Coordonnées
        PointCopié = Pt
    End Sub


    '***************************************************************************
    '*
    '*    Sélection du menu EDITIION
    '*

    Private Sub MnuEdition_Select(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuEdition.Select
        ' Paste is enabled only when at least one copied coordinate is non-zero, so a copied point
        ' lying exactly at the origin cannot be pasted.
        If PointCopié.X = 0 And PointCopié.Y = 0 And PointCopié.Z = 0 Then
            MnuColler.Enabled = False
        Else
            MnuColler.Enabled = True
        End If
    End Sub


    '***************************************************************************
    '*
    '*    Menu Aide
    '*

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        ' Opens the CHM keyword index at a fixed keyword, whatever keyword was set through Aide.
        System.Windows.Forms.Help.ShowHelp(Me, ChmPath & "\Vallevo.chm", HelpNavigator.KeywordIndex, "Aquisition de coordonnées 3D")
    End Sub

End Class
