Imports System.Math
Partial Public Class QuatreVues
    Inherits System.Windows.Forms.Form

#Region " Code généré par le Concepteur Windows Form "

    Public Sub New()
        ' The base Form must be built before InitializeComponent creates and attaches child
        ' controls and menus to it.
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Managed members are released only when disposing is True; on the finalizer path the objects
    ''' they refer to may already have been finalized, so touching them there is unsafe.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' The container stays Nothing when no component was ever registered in it, so calling
            ' Dispose without this check would throw.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths and comes last, so the form's own handle is released
        ' even when disposing is False, and only after the members that depend on it.
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents VueF As Vue
    Friend WithEvents VueG As Vue
    Friend WithEvents VueD As Vue
    Friend WithEvents VueP As Vallevo.Vue
    Friend WithEvents MenuPoint As System.Windows.Forms.ContextMenu
    Friend WithEvents MnuPointMilieu As System.Windows.Forms.MenuItem
    Friend WithEvents MnuPointCentre As System.Windows.Forms.MenuItem
    Friend WithEvents MnuPointExtrémité As System.Windows.Forms.MenuItem
    Friend WithEvents MnuPointIntersection As System.Windows.Forms.MenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents MnuPointDansPlan As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' This is the container that Dispose empties. Components placed here are released with the
    ''' form rather than one by one.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

#End Region

    Public Mode As String 'Mode de fonctionnement
    Private Entités As String 'Entités de création
    Private Rep As Integer
    Private Où As Coordonnées
    ''' <summary>
    ''' These are Microsoft.VisualBasic.Collection objects, which index from 1, not 0. Each form
    ''' instance creates its own, so they start empty and are never Nothing.
    ''' </summary>
    Private Sauf As New Collection 'Objets à sauter
    Private Dans As New Collection 'Objets à inclure dans une sélection
    Private Effacés As New Collection 'Objets à effacer
    Private Près As Double 'Distance de tolérance d'affichage/interaction dans les vues.
    ''' <summary>
    ''' Because the collections are 1-based, 0 is not a valid position and cannot refer to an item.
    ''' </summary>
    Private Iédit As Integer '# d'objet de la collection édité par sa boîte de dialogue à l'arrivée en mode Mise à jour
    Private Construction As New Collection 'Objets mis en construction
    Private ObjMoul As Object 'Chemin de la moulure en attente du profil
    Private ObjCréé As Object
    Private TypeMoul As String
    ''' <summary>
    ''' Public, so code outside the form can read and set it directly.
    ''' </summary>
    Public Shift As Boolean
    ''' <summary>
    ''' Dim at class level declares a Private field. Each form instance gets its own Rappel, created
    ''' with the form.
    ''' </summary>
    Dim LignRapL As New Rappel 'Variable locale pour les lignes de rappel avant explosion

End Class
