' Declares the per-window state of the Planche form, which inherits System.Windows.Forms.Form:
' private fields with no initializers, plus Friend WithEvents references to menus, context menus,
' toolbar buttons, dialogs, a progress bar, a label and a Vallevo.Dessin control. Because no field
' has an initializer, each one starts at its type's default: Nothing for references and strings, 0
' for numbers, False for Boolean, and Color.Empty for colours. Option Strict Off lets implicit
' narrowing conversions and late-bound calls compile, so type errors of that kind show up only at
' runtime. Option Explicit On still requires every variable to be declared. Imports System.Math
' makes Sin, Cos, Sqrt and PI usable without qualification.
Option Strict Off
Option Explicit On
Imports System.Math
Imports System.Drawing
Imports Microsoft.Win32
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D

Partial Public Class Planche
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Dim at class level declares a Private field. Mode starts as Nothing, so calling a String
    ''' method such as Mode.Length before it is assigned throws NullReferenceException, while VB's
    ''' Len(Mode) returns 0.
    ''' </summary>
    Dim Mode As String
    Dim Shift As Boolean
    ''' <summary>
    ''' Integer is 32-bit signed and starts at 0. Under VB's default overflow checking, arithmetic
    ''' past Integer.MaxValue throws OverflowException instead of wrapping.
    ''' </summary>
    Dim Rep As Integer
    Dim Iédit As Integer
    Dim Où As ModuleGéométrie.Coordonnées
    ''' <summary>
    ''' Unqualified Collection resolves, under the default VB project imports, to
    ''' Microsoft.VisualBasic.Collection. Its items are indexed from 1, and adding an item with a
    ''' key that is already present raises ArgumentException. All four fields are Nothing until a
    ''' New Collection is assigned, so Count or For Each on them throws NullReferenceException
    ''' before that.
    ''' </summary>
    Dim Sauf As Collection
    Dim Dans As Collection
    Dim Effacés As Collection
    Dim Hors As Collection
    ''' <summary>
    ''' Près starts at 0.0. Dividing a nonzero Double by 0.0 yields Infinity (and 0.0/0.0 yields
    ''' NaN) rather than throwing, so a division by this value fails silently.
    ''' </summary>
    Dim Près As Double
    ''' <summary>
    ''' Chaine and Entités start as Nothing, the same as Mode.
    ''' </summary>
    Dim Chaine As String
    Dim Entités As String
    ''' <summary>
    ''' In VB.NET one As clause after a comma-separated list types every name in it, so D1, D2 and
    ''' D3 are all ModuleGéométrie.Droite. In VB6 only the last name would get that type.
    ''' </summary>
    Dim D1, D2, D3 As ModuleGéométrie.Droite
    ''' <summary>
    ''' A Byte holds only 0 to 255. With Option Strict Off an Integer can be assigned here without
    ''' CByte, but a value out of range, for example 256 or -1, throws OverflowException at runtime.
    ''' </summary>
    Dim Alignement As Byte
    ''' <summary>
    ''' Color is a Structure, so both colour fields start as Color.Empty, for which IsEmpty is True.
    ''' Color equality also compares how a colour was created, so Color.FromArgb(0, 0, 0, 0) is not
    ''' equal to Color.Empty even though its ARGB value is the same.
    ''' </summary>
    Dim CouleurContour As Color
    Dim CouleurImposée As Color
    ''' <summary>
    ''' Opacité has the same 0 to 255 range as Alignement and starts at 0.
    ''' </summary>
    Dim Opacité As Byte
#Region " Code généré par le Concepteur Windows Form "
    ''' <summary>
    ''' WithEvents lets methods with a Handles clause on these fields receive their events.
    ''' Assigning a new object to such a field detaches the handlers from the old object and
    ''' attaches them to the new one. Friend makes the controls reachable from anywhere in the
    ''' assembly.
    ''' </summary>
    Friend WithEvents MnuCoteCouleur As System.Windows.Forms.MenuItem
    Friend WithEvents MnuPlanche3D As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCercleTangent3droites As System.Windows.Forms.MenuItem
    Friend WithEvents BoutonCote As System.Windows.Forms.ToolBarButton
    Friend WithEvents MPlancheRotation As System.Windows.Forms.MenuItem
    Friend WithEvents MnuModifCercleExtrémité As System.Windows.Forms.MenuItem
    Friend WithEvents MnuDéplacementCopie As System.Windows.Forms.MenuItem
    Friend WithEvents MnuModifDroiteOrigine As System.Windows.Forms.MenuItem
    Friend WithEvents MnuPlancheOrigine As System.Windows.Forms.MenuItem
    Friend WithEvents BoutonCourbe As System.Windows.Forms.ToolBarButton
    Friend WithEvents BoutonTexte As System.Windows.Forms.ToolBarButton
    Friend WithEvents MnuPointsLieu As System.Windows.Forms.MenuItem
    Friend WithEvents MnuModifierSegmenter As System.Windows.Forms.MenuItem
    Friend WithEvents BoutonCercle As System.Windows.Forms.ToolBarButton
    Friend WithEvents BoutonDroite As System.Windows.Forms.ToolBarButton
    ''' <summary>
    ''' ToolBarButton has no Click event of its own. Clicks on any button are raised once, through
    ''' this ToolBar's ButtonClick event, and e.Button identifies which button was pressed.
    ''' </summary>
    Friend WithEvents BarreOutils As System.Windows.Forms.ToolBar
    Friend WithEvents BoutonPoint As System.Windows.Forms.ToolBarButton
    ''' <summary>
    ''' Because the dialog is held in a single field, one instance can be reused, and its Color
    ''' property keeps the last accepted choice between calls to ShowDialog.
    ''' </summary>
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents MnuPlancheMiroir As System.Windows.Forms.MenuItem
    Friend WithEvents MnuModifierLimiter As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Declaring Dessin1 WithEvents lets handlers on this form subscribe to the events of the
    ''' Vallevo.Dessin control.
    ''' </summary>
    Friend WithEvents Dessin1 As Vallevo.Dessin
    Friend WithEvents MnuPlancheTitre As System.Windows.Forms.MenuItem
    Friend WithEvents MnuModifCercleSens As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A ContextMenu raises Popup just before it appears, which lets a handler enable or check its
    ''' items for the current state. It is shown either through a control's ContextMenu property or
    ''' by calling Show with a control and a point.
    ''' </summary>
    Friend WithEvents MenuDroite As System.Windows.Forms.ContextMenu
    Friend WithEvents MnuCercleConcentrique As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCercleCentreRayon As System.Windows.Forms.MenuItem
    Friend WithEvents MnuAffichageCadrillage As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCourbeMiCô As System.Windows.Forms.MenuItem
    Friend WithEvents MnuSélectionnerCotes As System.Windows.Forms.MenuItem
    Friend WithEvents MnuSélectionnerCourbes As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCourbeBézier As System.Windows.Forms.MenuItem
    Friend WithEvents MnuModifCercleCentre As System.Windows.Forms.MenuItem
    Friend WithEvents SéparateurDéplacements1 As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCercleCentrePoint As System.Windows.Forms.MenuItem
    Friend WithEvents MnuPlancheEchelle As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCercle As System.Windows.Forms.ContextMenu
    Friend WithEvents MnuSéparateurPlanche As System.Windows.Forms.MenuItem
    Friend WithEvents MnuModifier As System.Windows.Forms.MenuItem
    Friend WithEvents MnuModifCercleFermé As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCourbeParallèle As System.Windows.Forms.MenuItem
    Friend WithEvents MnuMidifCercleRayon As System.Windows.Forms.MenuItem
    Friend WithEvents MnuTexteAlignement As System.Windows.Forms.MenuItem
    Friend WithEvents MnuDroiteTangente As System.Windows.Forms.MenuItem
    Friend WithEvents MnuDéplacementInverse As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCourbe As System.Windows.Forms.ContextMenu
    Friend WithEvents MnuDroiteMédiatrice As System.Windows.Forms.MenuItem
    Friend WithEvents MnuDroiteBissectrice As System.Windows.Forms.MenuItem
    Friend WithEvents MnuSélectionnerTextes As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCotes As System.Windows.Forms.ContextMenu
    Friend WithEvents MnuDroitePerpendiculaire As System.Windows.Forms.MenuItem
    Friend WithEvents SéparateurDéplacements2 As System.Windows.Forms.MenuItem
    Friend WithEvents MnuPlancheFormat As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCoteVerticale As System.Windows.Forms.MenuItem
    Friend WithEvents MenuModifCercle As System.Windows.Forms.ContextMenu
    Friend WithEvents MnuModifCercleComplément As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCoteHorizontale As System.Windows.Forms.MenuItem
    Friend WithEvents MnuTexteAlignGauche As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCercleTangent As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A HelpProvider adds help properties to other controls through calls such as SetHelpString or
    ''' SetHelpKeyword, and that help is shown when the user presses F1 on those controls.
    ''' </summary>
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents MnuCoteOblique As System.Windows.Forms.MenuItem
    Friend WithEvents MnuSélectionnerCercles As System.Windows.Forms.MenuItem
    Friend WithEvents MenuModifCourbeMiCô As System.Windows.Forms.ContextMenu
    Friend WithEvents MnuModifMiCôChanger As System.Windows.Forms.MenuItem
    Friend WithEvents MnuModifMiCôInverser As System.Windows.Forms.MenuItem
    Friend WithEvents MnuPlanche As System.Windows.Forms.MenuItem
    Friend WithEvents SéparateurTraits As System.Windows.Forms.MenuItem
    Friend WithEvents MenuModifCourbeBézier As System.Windows.Forms.ContextMenu
    Friend WithEvents MnuModifBézierRemplacer As System.Windows.Forms.MenuItem
    Friend WithEvents MnuModifBézierSens As System.Windows.Forms.MenuItem
    Friend WithEvents MnuTraitsFins As System.Windows.Forms.MenuItem
    Friend WithEvents MnuTraitsMixtes As System.Windows.Forms.MenuItem
    Friend WithEvents MnuTraitsPointillés As System.Windows.Forms.MenuItem
    Friend WithEvents HV As System.Windows.Forms.Label
    Friend WithEvents MnuHachures As System.Windows.Forms.MenuItem
    Friend WithEvents MnuTexteAlignCentré As System.Windows.Forms.MenuItem
    Friend WithEvents MnuColler As System.Windows.Forms.MenuItem
    Friend WithEvents MnuTraitsForts As System.Windows.Forms.MenuItem
    Friend WithEvents MnuSortieImprimante As System.Windows.Forms.MenuItem
    Friend WithEvents MnuSortieBitmap As System.Windows.Forms.MenuItem
    Friend WithEvents MenuQuadrillage As System.Windows.Forms.ContextMenu
    Friend WithEvents MnuCopier As System.Windows.Forms.MenuItem
    Friend WithEvents MnuTrait As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A MainMenu appears on the window only once it is assigned to the form's Menu property. Its
    ''' MenuItem children raise Click individually.
    ''' </summary>
    Friend WithEvents MenuPrincipal As System.Windows.Forms.MainMenu
    Friend WithEvents MnuDésactverQuadrillage As System.Windows.Forms.MenuItem
    Friend WithEvents MnuFichier As System.Windows.Forms.MenuItem
    Friend WithEvents MnuAffichageInfoBulle As System.Windows.Forms.MenuItem
    Friend WithEvents MnuDéplacement As System.Windows.Forms.MenuItem
    Friend WithEvents MnuAffichage3D As System.Windows.Forms.MenuItem
    Friend WithEvents MnuPasDuQuadrillage As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCouleurQuadrillage As System.Windows.Forms.MenuItem
    Friend WithEvents MnuPlancheMarge As System.Windows.Forms.MenuItem
    Friend WithEvents MnuAffichageEffacés As System.Windows.Forms.MenuItem
    Friend WithEvents BoutonZone As System.Windows.Forms.ToolBarButton
    ''' <summary>
    ''' One ToolTip component serves any number of controls: SetToolTip pairs each control with its
    ''' own text.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents SéparateurAfficher As System.Windows.Forms.MenuItem
    Friend WithEvents MenuZone As System.Windows.Forms.ContextMenu
    Friend WithEvents MnuTexteAlignDroite As System.Windows.Forms.MenuItem
    Friend WithEvents MnuZoneCouleur As System.Windows.Forms.MenuItem
    Friend WithEvents MnuAffichageSupprimer As System.Windows.Forms.MenuItem
    Friend WithEvents MnuAffichageRappeler As System.Windows.Forms.MenuItem
    Friend WithEvents MnuSélectionnerZone As System.Windows.Forms.MenuItem
    Friend WithEvents MnuZoneOpaque As System.Windows.Forms.MenuItem
    Friend WithEvents MnuZoneTransparent As System.Windows.Forms.MenuItem
    Friend WithEvents MnuAffichageEffacer As System.Windows.Forms.MenuItem
    Friend WithEvents MnuImprimer As System.Windows.Forms.MenuItem
    Friend WithEvents Séparateur As System.Windows.Forms.MenuItem
    Friend WithEvents MnuPointSurElément As System.Windows.Forms.MenuItem
    Friend WithEvents MnuPointDansPlan As System.Windows.Forms.MenuItem
    Friend WithEvents MnuDéplacementTranslation As System.Windows.Forms.MenuItem
    Friend WithEvents MnuPointIntersection As System.Windows.Forms.MenuItem
    Friend WithEvents MnuZoneDessus As System.Windows.Forms.MenuItem
    Friend WithEvents MnuZoneDessous As System.Windows.Forms.MenuItem
    Friend WithEvents MnuPointProjection As System.Windows.Forms.MenuItem
    Friend WithEvents BoutonSymbole As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuSymbole As System.Windows.Forms.ContextMenu
    Friend WithEvents MnuPointExtrémité As System.Windows.Forms.MenuItem
    Friend WithEvents MnuSymboleCouleur As System.Windows.Forms.MenuItem
    Friend WithEvents MnuSymboleHorizontal As System.Windows.Forms.MenuItem
    Friend WithEvents MenuModifDroite As System.Windows.Forms.ContextMenu
    Friend WithEvents MnuPointCentre As System.Windows.Forms.MenuItem
    Friend WithEvents MnuSélectionnerTousTypes As System.Windows.Forms.MenuItem
    Friend WithEvents MnuModifDroiteExtrémité As System.Windows.Forms.MenuItem
    Friend WithEvents MnuDroite2Points As System.Windows.Forms.MenuItem
    Friend WithEvents MnuPointMilieu As System.Windows.Forms.MenuItem
    Friend WithEvents MnuModifierRaccorder As System.Windows.Forms.MenuItem
    Friend WithEvents MnuSymboleVertical As System.Windows.Forms.MenuItem
    Friend WithEvents MnuDéplacementRotation As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCréationPointCoordonnées As System.Windows.Forms.MenuItem
    Friend WithEvents MnuSymboleSens As System.Windows.Forms.MenuItem
    Friend WithEvents MnuSélectionnerSymbole As System.Windows.Forms.MenuItem
    Friend WithEvents MnuTexteChaine As System.Windows.Forms.MenuItem
    Friend WithEvents MnuPointPointage As System.Windows.Forms.MenuItem
    Friend WithEvents SéparSymbole As System.Windows.Forms.MenuItem
    Friend WithEvents MnuTexte1 As System.Windows.Forms.MenuItem
    Friend WithEvents MnuTexte2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuPoint As System.Windows.Forms.ContextMenu
    Friend WithEvents MnuTexte3 As System.Windows.Forms.MenuItem
    Friend WithEvents MnuTexte4 As System.Windows.Forms.MenuItem
    Friend WithEvents MnuSélectionnerPoints As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCoteTexte As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCoteAbsolu As System.Windows.Forms.MenuItem
    Friend WithEvents MnuPointCentreGravité As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Value must stay between Minimum and Maximum, which default to 0 and 100. Setting Value
    ''' outside that range throws ArgumentOutOfRangeException.
    ''' </summary>
    Friend WithEvents Progression As System.Windows.Forms.ProgressBar
    Friend WithEvents MnuTexteCouleur As System.Windows.Forms.MenuItem
    Friend WithEvents MnuDéplacementSymétrie As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCoteFlèches As System.Windows.Forms.MenuItem
    Friend WithEvents MnuModifDroiteCouleur As System.Windows.Forms.MenuItem
    Friend WithEvents MnuTexteMajuscules As System.Windows.Forms.MenuItem
    Friend WithEvents MnuModifCercleCouleur As System.Windows.Forms.MenuItem
    Friend WithEvents MnuModifMicoCouleur As System.Windows.Forms.MenuItem
    Friend WithEvents MnuModifDroiteSens As System.Windows.Forms.MenuItem
    Friend WithEvents MnuTextePolice As System.Windows.Forms.MenuItem
    Friend WithEvents MnuModifBézierCouleur As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSélectionner As System.Windows.Forms.ContextMenu
    Friend WithEvents MnuDroiteVerticale As System.Windows.Forms.MenuItem
    Friend WithEvents MenuTexte As System.Windows.Forms.ContextMenu
    Friend WithEvents MnuTraitCouleur As System.Windows.Forms.MenuItem
    Friend WithEvents MnuSélectionnerDroites As System.Windows.Forms.MenuItem
    Friend WithEvents MnuDroiteParallèle As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCoteComplément As System.Windows.Forms.MenuItem
    Friend WithEvents MnuDroiteHorizontale As System.Windows.Forms.MenuItem
    Friend WithEvents MnuDéplacementHomothétie As System.Windows.Forms.MenuItem
    Friend WithEvents MnuModifDroiteLongueur As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Like ColorDialog1, this single FontDialog instance keeps its Font property between showings,
    ''' so a later call starts from the last accepted font.
    ''' </summary>
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents MnuModifierEditer As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCotePolice As System.Windows.Forms.MenuItem
    Friend WithEvents MnuDroiteOblique As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCoteDécimales As System.Windows.Forms.MenuItem
    Friend WithEvents MnuAffichageCartouche As System.Windows.Forms.MenuItem
    Friend WithEvents MnuModifCercleOrigine As System.Windows.Forms.MenuItem
    Friend WithEvents MnuAffichage As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCercle3Points As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' components is Private, typed as IContainer, and stays Nothing until something assigns it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
#End Region
End Class
