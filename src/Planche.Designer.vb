Imports System.Math

Partial Public Class Planche
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Planche))
        Me.Dessin1 = New Dessin
        Me.BarreOutils = New System.Windows.Forms.ToolBar
        Me.BoutonPoint = New System.Windows.Forms.ToolBarButton
        Me.BoutonDroite = New System.Windows.Forms.ToolBarButton
        Me.BoutonCercle = New System.Windows.Forms.ToolBarButton
        Me.BoutonCourbe = New System.Windows.Forms.ToolBarButton
        Me.BoutonCote = New System.Windows.Forms.ToolBarButton
        Me.BoutonTexte = New System.Windows.Forms.ToolBarButton
        Me.BoutonZone = New System.Windows.Forms.ToolBarButton
        Me.BoutonSymbole = New System.Windows.Forms.ToolBarButton
        Me.MenuPrincipal = New System.Windows.Forms.MainMenu
        Me.MnuFichier = New System.Windows.Forms.MenuItem
        Me.MnuCopier = New System.Windows.Forms.MenuItem
        Me.MnuColler = New System.Windows.Forms.MenuItem
        Me.MnuImprimer = New System.Windows.Forms.MenuItem
        Me.MnuSortieImprimante = New System.Windows.Forms.MenuItem
        Me.MnuSortieBitmap = New System.Windows.Forms.MenuItem
        Me.MnuAffichage = New System.Windows.Forms.MenuItem
        Me.MnuAffichageEffacer = New System.Windows.Forms.MenuItem
        Me.MnuAffichageRappeler = New System.Windows.Forms.MenuItem
        Me.MnuAffichageSupprimer = New System.Windows.Forms.MenuItem
        Me.SéparateurAfficher = New System.Windows.Forms.MenuItem
        Me.MnuAffichageEffacés = New System.Windows.Forms.MenuItem
        Me.MnuAffichage3D = New System.Windows.Forms.MenuItem
        Me.MnuAffichageInfoBulle = New System.Windows.Forms.MenuItem
        Me.MnuAffichageCartouche = New System.Windows.Forms.MenuItem
        Me.MnuAffichageCadrillage = New System.Windows.Forms.MenuItem
        Me.MnuTrait = New System.Windows.Forms.MenuItem
        Me.MnuTraitsForts = New System.Windows.Forms.MenuItem
        Me.MnuTraitsPointillés = New System.Windows.Forms.MenuItem
        Me.MnuTraitsMixtes = New System.Windows.Forms.MenuItem
        Me.MnuTraitsFins = New System.Windows.Forms.MenuItem
        Me.SéparateurTraits = New System.Windows.Forms.MenuItem
        Me.MnuTraitCouleur = New System.Windows.Forms.MenuItem
        Me.MnuPlanche = New System.Windows.Forms.MenuItem
        Me.MnuPlancheFormat = New System.Windows.Forms.MenuItem
        Me.MnuPlancheEchelle = New System.Windows.Forms.MenuItem
        Me.MnuPlancheTitre = New System.Windows.Forms.MenuItem
        Me.MnuPlancheOrigine = New System.Windows.Forms.MenuItem
        Me.MPlancheRotation = New System.Windows.Forms.MenuItem
        Me.MnuPlancheMiroir = New System.Windows.Forms.MenuItem
        Me.MnuPlancheMarge = New System.Windows.Forms.MenuItem
        Me.MnuSéparateurPlanche = New System.Windows.Forms.MenuItem
        Me.MnuPlanche3D = New System.Windows.Forms.MenuItem
        Me.MnuDéplacement = New System.Windows.Forms.MenuItem
        Me.MnuDéplacementTranslation = New System.Windows.Forms.MenuItem
        Me.MnuDéplacementRotation = New System.Windows.Forms.MenuItem
        Me.MnuDéplacementSymétrie = New System.Windows.Forms.MenuItem
        Me.MnuDéplacementHomothétie = New System.Windows.Forms.MenuItem
        Me.SéparateurDéplacements1 = New System.Windows.Forms.MenuItem
        Me.MnuDéplacementInverse = New System.Windows.Forms.MenuItem
        Me.SéparateurDéplacements2 = New System.Windows.Forms.MenuItem
        Me.MnuDéplacementCopie = New System.Windows.Forms.MenuItem
        Me.MnuModifier = New System.Windows.Forms.MenuItem
        Me.MnuModifierEditer = New System.Windows.Forms.MenuItem
        Me.MnuModifierSegmenter = New System.Windows.Forms.MenuItem
        Me.MnuModifierLimiter = New System.Windows.Forms.MenuItem
        Me.MnuModifierRaccorder = New System.Windows.Forms.MenuItem
        Me.MenuDroite = New System.Windows.Forms.ContextMenu
        Me.MnuDroite2Points = New System.Windows.Forms.MenuItem
        Me.MnuDroiteVerticale = New System.Windows.Forms.MenuItem
        Me.MnuDroiteHorizontale = New System.Windows.Forms.MenuItem
        Me.MnuDroiteOblique = New System.Windows.Forms.MenuItem
        Me.MnuDroiteParallèle = New System.Windows.Forms.MenuItem
        Me.MnuDroitePerpendiculaire = New System.Windows.Forms.MenuItem
        Me.MnuDroiteBissectrice = New System.Windows.Forms.MenuItem
        Me.MnuDroiteMédiatrice = New System.Windows.Forms.MenuItem
        Me.MnuDroiteTangente = New System.Windows.Forms.MenuItem
        Me.MnuHachures = New System.Windows.Forms.MenuItem
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.MenuCercle = New System.Windows.Forms.ContextMenu
        Me.MnuCercleCentrePoint = New System.Windows.Forms.MenuItem
        Me.MnuCercleCentreRayon = New System.Windows.Forms.MenuItem
        Me.MnuCercleConcentrique = New System.Windows.Forms.MenuItem
        Me.MnuCercle3Points = New System.Windows.Forms.MenuItem
        Me.MnuCercleTangent3droites = New System.Windows.Forms.MenuItem
        Me.MnuCercleTangent = New System.Windows.Forms.MenuItem
        Me.MenuCourbe = New System.Windows.Forms.ContextMenu
        Me.MnuCourbeJaltaRio = New System.Windows.Forms.MenuItem
        Me.MnuCourbeBézier = New System.Windows.Forms.MenuItem
        Me.MnuCourbeParallèle = New System.Windows.Forms.MenuItem
        Me.MenuCotes = New System.Windows.Forms.ContextMenu
        Me.MnuCoteVerticale = New System.Windows.Forms.MenuItem
        Me.MnuCoteHorizontale = New System.Windows.Forms.MenuItem
        Me.MnuCoteOblique = New System.Windows.Forms.MenuItem
        Me.MnuCoteTexte = New System.Windows.Forms.MenuItem
        Me.MnuCotePolice = New System.Windows.Forms.MenuItem
        Me.MnuCoteDécimales = New System.Windows.Forms.MenuItem
        Me.MnuCoteComplément = New System.Windows.Forms.MenuItem
        Me.MnuCoteCouleur = New System.Windows.Forms.MenuItem
        Me.MnuCoteAbsolu = New System.Windows.Forms.MenuItem
        Me.MnuCoteFlèches = New System.Windows.Forms.MenuItem
        Me.FontDialog1 = New System.Windows.Forms.FontDialog
        Me.MenuTexte = New System.Windows.Forms.ContextMenu
        Me.MnuTextePolice = New System.Windows.Forms.MenuItem
        Me.MnuTexteMajuscules = New System.Windows.Forms.MenuItem
        Me.MnuTexteCouleur = New System.Windows.Forms.MenuItem
        Me.MnuTexteAlignement = New System.Windows.Forms.MenuItem
        Me.MnuTexteAlignGauche = New System.Windows.Forms.MenuItem
        Me.MnuTexteAlignCentré = New System.Windows.Forms.MenuItem
        Me.MnuTexteAlignDroite = New System.Windows.Forms.MenuItem
        Me.MnuTexteChaine = New System.Windows.Forms.MenuItem
        Me.MenuSélectionner = New System.Windows.Forms.ContextMenu
        Me.MnuSélectionnerTousTypes = New System.Windows.Forms.MenuItem
        Me.MnuSélectionnerPoints = New System.Windows.Forms.MenuItem
        Me.MnuSélectionnerDroites = New System.Windows.Forms.MenuItem
        Me.MnuSélectionnerCercles = New System.Windows.Forms.MenuItem
        Me.MnuSélectionnerCourbes = New System.Windows.Forms.MenuItem
        Me.MnuSélectionnerCotes = New System.Windows.Forms.MenuItem
        Me.MnuSélectionnerTextes = New System.Windows.Forms.MenuItem
        Me.MnuSélectionnerZone = New System.Windows.Forms.MenuItem
        Me.MnuSélectionnerSymbole = New System.Windows.Forms.MenuItem
        Me.MenuPoint = New System.Windows.Forms.ContextMenu
        Me.MnuPointPointage = New System.Windows.Forms.MenuItem
        Me.MnuCréationPointCoordonnées = New System.Windows.Forms.MenuItem
        Me.MnuPointMilieu = New System.Windows.Forms.MenuItem
        Me.MnuPointCentre = New System.Windows.Forms.MenuItem
        Me.MnuPointExtrémité = New System.Windows.Forms.MenuItem
        Me.MnuPointProjection = New System.Windows.Forms.MenuItem
        Me.MnuPointIntersection = New System.Windows.Forms.MenuItem
        Me.MnuPointDansPlan = New System.Windows.Forms.MenuItem
        Me.MnuPointSurElément = New System.Windows.Forms.MenuItem
        Me.MnuPointsLieu = New System.Windows.Forms.MenuItem
        Me.MnuPointCentreGravité = New System.Windows.Forms.MenuItem
        Me.MenuModifDroite = New System.Windows.Forms.ContextMenu
        Me.MnuModifDroiteOrigine = New System.Windows.Forms.MenuItem
        Me.MnuModifDroiteExtrémité = New System.Windows.Forms.MenuItem
        Me.MnuModifDroiteSens = New System.Windows.Forms.MenuItem
        Me.MnuModifDroiteLongueur = New System.Windows.Forms.MenuItem
        Me.MnuModifDroiteCouleur = New System.Windows.Forms.MenuItem
        Me.MenuModifCercle = New System.Windows.Forms.ContextMenu
        Me.MnuModifCercleCentre = New System.Windows.Forms.MenuItem
        Me.MnuMidifCercleRayon = New System.Windows.Forms.MenuItem
        Me.MnuModifCercleOrigine = New System.Windows.Forms.MenuItem
        Me.MnuModifCercleExtrémité = New System.Windows.Forms.MenuItem
        Me.MnuModifCercleSens = New System.Windows.Forms.MenuItem
        Me.MnuModifCercleFermé = New System.Windows.Forms.MenuItem
        Me.MnuModifCercleComplément = New System.Windows.Forms.MenuItem
        Me.MnuModifCercleCouleur = New System.Windows.Forms.MenuItem
        Me.MenuModifCourbeMiCô = New System.Windows.Forms.ContextMenu
        Me.MnuModifMiCôChanger = New System.Windows.Forms.MenuItem
        Me.MnuModifMiCôInverser = New System.Windows.Forms.MenuItem
        Me.MnuModifMicoCouleur = New System.Windows.Forms.MenuItem
        Me.MenuModifCourbeBézier = New System.Windows.Forms.ContextMenu
        Me.MnuModifBézierRemplacer = New System.Windows.Forms.MenuItem
        Me.MnuModifBézierSens = New System.Windows.Forms.MenuItem
        Me.MnuModifBézierCouleur = New System.Windows.Forms.MenuItem
        Me.HV = New System.Windows.Forms.Label
        Me.MenuQuadrillage = New System.Windows.Forms.ContextMenu
        Me.MnuDésactverQuadrillage = New System.Windows.Forms.MenuItem
        Me.MnuPasDuQuadrillage = New System.Windows.Forms.MenuItem
        Me.MnuCouleurQuadrillage = New System.Windows.Forms.MenuItem
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.MenuZone = New System.Windows.Forms.ContextMenu
        Me.MnuZoneCouleur = New System.Windows.Forms.MenuItem
        Me.MnuZoneOpaque = New System.Windows.Forms.MenuItem
        Me.MnuZoneTransparent = New System.Windows.Forms.MenuItem
        Me.Séparateur = New System.Windows.Forms.MenuItem
        Me.MnuZoneDessus = New System.Windows.Forms.MenuItem
        Me.MnuZoneDessous = New System.Windows.Forms.MenuItem
        Me.MenuSymbole = New System.Windows.Forms.ContextMenu
        Me.MnuTexte1 = New System.Windows.Forms.MenuItem
        Me.MnuTexte2 = New System.Windows.Forms.MenuItem
        Me.MnuTexte3 = New System.Windows.Forms.MenuItem
        Me.MnuTexte4 = New System.Windows.Forms.MenuItem
        Me.SéparSymbole = New System.Windows.Forms.MenuItem
        Me.MnuSymboleCouleur = New System.Windows.Forms.MenuItem
        Me.MnuSymboleHorizontal = New System.Windows.Forms.MenuItem
        Me.MnuSymboleVertical = New System.Windows.Forms.MenuItem
        Me.MnuSymboleSens = New System.Windows.Forms.MenuItem
        Me.Progression = New System.Windows.Forms.ProgressBar
        Me.SuspendLayout()
        '
        'Dessin1
        '
        Me.Dessin1.Location = New System.Drawing.Point(24, 96)
        Me.Dessin1.Name = "Dessin1"
        Me.Dessin1.Size = New System.Drawing.Size(584, 294)
        Me.Dessin1.TabIndex = 0
        '
        'BarreOutils
        '
        Me.BarreOutils.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.BoutonPoint, Me.BoutonDroite, Me.BoutonCercle, Me.BoutonCourbe, Me.BoutonCote, Me.BoutonTexte, Me.BoutonZone, Me.BoutonSymbole})
        Me.BarreOutils.ButtonSize = New System.Drawing.Size(80, 22)
        Me.BarreOutils.DropDownArrows = True
        Me.BarreOutils.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BarreOutils.Location = New System.Drawing.Point(0, 0)
        Me.BarreOutils.Name = "BarreOutils"
        Me.HelpProvider1.SetShowHelp(Me.BarreOutils, True)
        Me.BarreOutils.ShowToolTips = True
        Me.BarreOutils.Size = New System.Drawing.Size(696, 28)
        Me.BarreOutils.TabIndex = 1
        Me.BarreOutils.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        '
        'BoutonPoint
        '
        Me.BoutonPoint.Tag = "POINT"
        Me.BoutonPoint.Text = "POINT"
        Me.BoutonPoint.ToolTipText = "Création de points"
        '
        'BoutonDroite
        '
        Me.BoutonDroite.Tag = "DROITE"
        Me.BoutonDroite.Text = "DROITE"
        Me.BoutonDroite.ToolTipText = "création de droite"
        '
        'BoutonCercle
        '
        Me.BoutonCercle.Tag = "CERCLE"
        Me.BoutonCercle.Text = "CERCLE"
        Me.BoutonCercle.ToolTipText = "Création de cercle"
        '
        'BoutonCourbe
        '
        Me.BoutonCourbe.Tag = "COURBE"
        Me.BoutonCourbe.Text = "COURBE"
        Me.BoutonCourbe.ToolTipText = "Création de coube"
        '
        'BoutonCote
        '
        Me.BoutonCote.Tag = "COTE"
        Me.BoutonCote.Text = "COTE"
        Me.BoutonCote.ToolTipText = "Création de cote"
        '
        'BoutonTexte
        '
        Me.BoutonTexte.Tag = "TEXTE"
        Me.BoutonTexte.Text = "TEXTE"
        Me.BoutonTexte.ToolTipText = "Création de texte"
        '
        'BoutonZone
        '
        Me.BoutonZone.Tag = "ZONE"
        Me.BoutonZone.Text = "ZONE"
        Me.BoutonZone.ToolTipText = "Création de zone"
        '
        'BoutonSymbole
        '
        Me.BoutonSymbole.Enabled = False
        Me.BoutonSymbole.Tag = "SYMBOLE"
        Me.BoutonSymbole.Text = "SYMBOLE"
        Me.BoutonSymbole.ToolTipText = "Ajouter un symbole"
        Me.BoutonSymbole.Visible = False
        '
        'MenuPrincipal
        '
        Me.MenuPrincipal.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuFichier, Me.MnuImprimer, Me.MnuAffichage, Me.MnuTrait, Me.MnuPlanche, Me.MnuDéplacement, Me.MnuModifier})
        '
        'MnuFichier
        '
        Me.MnuFichier.Index = 0
        Me.MnuFichier.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuCopier, Me.MnuColler})
        Me.MnuFichier.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.MnuFichier.Text = "Fichier"
        '
        'MnuCopier
        '
        Me.MnuCopier.Index = 0
        Me.MnuCopier.Text = "Copier"
        '
        'MnuColler
        '
        Me.MnuColler.Index = 1
        Me.MnuColler.Text = "Coller"
        '
        'MnuImprimer
        '
        Me.MnuImprimer.Index = 1
        Me.MnuImprimer.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuSortieImprimante, Me.MnuSortieBitmap})
        Me.MnuImprimer.Text = "Sortie"
        '
        'MnuSortieImprimante
        '
        Me.MnuSortieImprimante.Index = 0
        Me.MnuSortieImprimante.Text = "Imprimante"
        '
        'MnuSortieBitmap
        '
        Me.MnuSortieBitmap.Index = 1
        Me.MnuSortieBitmap.Text = "Fichier Bitmap"
        '
        'MnuAffichage
        '
        Me.MnuAffichage.Index = 2
        Me.MnuAffichage.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuAffichageEffacer, Me.MnuAffichageRappeler, Me.MnuAffichageSupprimer, Me.SéparateurAfficher, Me.MnuAffichageEffacés, Me.MnuAffichage3D, Me.MnuAffichageInfoBulle, Me.MnuAffichageCartouche, Me.MnuAffichageCadrillage})
        Me.MnuAffichage.Text = "Affichage"
        '
        'MnuAffichageEffacer
        '
        Me.MnuAffichageEffacer.Index = 0
        Me.MnuAffichageEffacer.Text = "Effacer"
        '
        'MnuAffichageRappeler
        '
        Me.MnuAffichageRappeler.Index = 1
        Me.MnuAffichageRappeler.Text = "Rappeler"
        '
        'MnuAffichageSupprimer
        '
        Me.MnuAffichageSupprimer.Index = 2
        Me.MnuAffichageSupprimer.Text = "Supprimer"
        '
        'SéparateurAfficher
        '
        Me.SéparateurAfficher.Index = 3
        Me.SéparateurAfficher.Text = "-"
        '
        'MnuAffichageEffacés
        '
        Me.MnuAffichageEffacés.Checked = True
        Me.MnuAffichageEffacés.Index = 4
        Me.MnuAffichageEffacés.Text = "Tracer éléments effacés"
        '
        'MnuAffichage3D
        '
        Me.MnuAffichage3D.Index = 5
        Me.MnuAffichage3D.Text = "Voir  les éléments 3D"
        '
        'MnuAffichageInfoBulle
        '
        Me.MnuAffichageInfoBulle.Checked = True
        Me.MnuAffichageInfoBulle.Index = 6
        Me.MnuAffichageInfoBulle.Text = "Voir infos-bulles"
        '
        'MnuAffichageCartouche
        '
        Me.MnuAffichageCartouche.Checked = True
        Me.MnuAffichageCartouche.Index = 7
        Me.MnuAffichageCartouche.Text = "Cadre et cartouche"
        '
        'MnuAffichageCadrillage
        '
        Me.MnuAffichageCadrillage.Index = 8
        Me.MnuAffichageCadrillage.Text = "Quadrillage"
        '
        'MnuTrait
        '
        Me.MnuTrait.Index = 3
        Me.MnuTrait.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuTraitsForts, Me.MnuTraitsPointillés, Me.MnuTraitsMixtes, Me.MnuTraitsFins, Me.SéparateurTraits, Me.MnuTraitCouleur})
        Me.MnuTrait.Text = "Trait"
        '
        'MnuTraitsForts
        '
        Me.MnuTraitsForts.Index = 0
        Me.MnuTraitsForts.Text = "Fort"
        '
        'MnuTraitsPointillés
        '
        Me.MnuTraitsPointillés.Index = 1
        Me.MnuTraitsPointillés.Text = "Pointillé"
        '
        'MnuTraitsMixtes
        '
        Me.MnuTraitsMixtes.Index = 2
        Me.MnuTraitsMixtes.Text = "Mixte"
        '
        'MnuTraitsFins
        '
        Me.MnuTraitsFins.Index = 3
        Me.MnuTraitsFins.Text = "Fin"
        '
        'SéparateurTraits
        '
        Me.SéparateurTraits.Index = 4
        Me.SéparateurTraits.Text = "-"
        '
        'MnuTraitCouleur
        '
        Me.MnuTraitCouleur.Index = 5
        Me.MnuTraitCouleur.Text = "Couleur"
        '
        'MnuPlanche
        '
        Me.MnuPlanche.Index = 4
        Me.MnuPlanche.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuPlancheFormat, Me.MnuPlancheEchelle, Me.MnuPlancheTitre, Me.MnuPlancheOrigine, Me.MPlancheRotation, Me.MnuPlancheMiroir, Me.MnuPlancheMarge, Me.MnuSéparateurPlanche, Me.MnuPlanche3D})
        Me.MnuPlanche.Text = "Planche"
        '
        'MnuPlancheFormat
        '
        Me.MnuPlancheFormat.Index = 0
        Me.MnuPlancheFormat.Text = "Format"
        '
        'MnuPlancheEchelle
        '
        Me.MnuPlancheEchelle.Index = 1
        Me.MnuPlancheEchelle.Text = "Echelle"
        '
        'MnuPlancheTitre
        '
        Me.MnuPlancheTitre.Index = 2
        Me.MnuPlancheTitre.Text = "Titre"
        '
        'MnuPlancheOrigine
        '
        Me.MnuPlancheOrigine.Index = 3
        Me.MnuPlancheOrigine.Text = "Origine"
        '
        'MPlancheRotation
        '
        Me.MPlancheRotation.Index = 4
        Me.MPlancheRotation.Text = "Rotation"
        '
        'MnuPlancheMiroir
        '
        Me.MnuPlancheMiroir.Index = 5
        Me.MnuPlancheMiroir.Text = "Miroir"
        '
        'MnuPlancheMarge
        '
        Me.MnuPlancheMarge.Index = 6
        Me.MnuPlancheMarge.Text = "Marge"
        '
        'MnuSéparateurPlanche
        '
        Me.MnuSéparateurPlanche.Index = 7
        Me.MnuSéparateurPlanche.Text = "-"
        '
        'MnuPlanche3D
        '
        Me.MnuPlanche3D.Index = 8
        Me.MnuPlanche3D.Text = "Importer 3D"
        '
        'MnuDéplacement
        '
        Me.MnuDéplacement.Index = 5
        Me.MnuDéplacement.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuDéplacementTranslation, Me.MnuDéplacementRotation, Me.MnuDéplacementSymétrie, Me.MnuDéplacementHomothétie, Me.SéparateurDéplacements1, Me.MnuDéplacementInverse, Me.SéparateurDéplacements2, Me.MnuDéplacementCopie})
        Me.MnuDéplacement.Text = "Déplacement"
        '
        'MnuDéplacementTranslation
        '
        Me.MnuDéplacementTranslation.Index = 0
        Me.MnuDéplacementTranslation.Text = "Translation"
        '
        'MnuDéplacementRotation
        '
        Me.MnuDéplacementRotation.Index = 1
        Me.MnuDéplacementRotation.Text = "Rotation"
        '
        'MnuDéplacementSymétrie
        '
        Me.MnuDéplacementSymétrie.Index = 2
        Me.MnuDéplacementSymétrie.Text = "Symétrie"
        '
        'MnuDéplacementHomothétie
        '
        Me.MnuDéplacementHomothétie.Index = 3
        Me.MnuDéplacementHomothétie.Text = "Homothétie"
        '
        'SéparateurDéplacements1
        '
        Me.SéparateurDéplacements1.Index = 4
        Me.SéparateurDéplacements1.Text = "-"
        '
        'MnuDéplacementInverse
        '
        Me.MnuDéplacementInverse.Index = 5
        Me.MnuDéplacementInverse.Text = "Inverse"
        '
        'SéparateurDéplacements2
        '
        Me.SéparateurDéplacements2.Index = 6
        Me.SéparateurDéplacements2.Text = "-"
        '
        'MnuDéplacementCopie
        '
        Me.MnuDéplacementCopie.Index = 7
        Me.MnuDéplacementCopie.Text = "Copie"
        '
        'MnuModifier
        '
        Me.MnuModifier.Index = 6
        Me.MnuModifier.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuModifierEditer, Me.MnuModifierSegmenter, Me.MnuModifierLimiter, Me.MnuModifierRaccorder})
        Me.MnuModifier.Text = "Modifier"
        '
        'MnuModifierEditer
        '
        Me.MnuModifierEditer.Index = 0
        Me.MnuModifierEditer.Text = "Editer"
        '
        'MnuModifierSegmenter
        '
        Me.MnuModifierSegmenter.Index = 1
        Me.MnuModifierSegmenter.Text = "Segmenter"
        '
        'MnuModifierLimiter
        '
        Me.MnuModifierLimiter.Index = 2
        Me.MnuModifierLimiter.Text = "Limiter"
        '
        'MnuModifierRaccorder
        '
        Me.MnuModifierRaccorder.Index = 3
        Me.MnuModifierRaccorder.Text = "Raccorder"
        '
        'MenuDroite
        '
        Me.MenuDroite.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuDroite2Points, Me.MnuDroiteVerticale, Me.MnuDroiteHorizontale, Me.MnuDroiteOblique, Me.MnuDroiteParallèle, Me.MnuDroitePerpendiculaire, Me.MnuDroiteBissectrice, Me.MnuDroiteMédiatrice, Me.MnuDroiteTangente, Me.MnuHachures})
        '
        'MnuDroite2Points
        '
        Me.MnuDroite2Points.Index = 0
        Me.MnuDroite2Points.Text = "2 points"
        '
        'MnuDroiteVerticale
        '
        Me.MnuDroiteVerticale.Index = 1
        Me.MnuDroiteVerticale.Text = "Verticale"
        '
        'MnuDroiteHorizontale
        '
        Me.MnuDroiteHorizontale.Index = 2
        Me.MnuDroiteHorizontale.Text = "Horizontale"
        '
        'MnuDroiteOblique
        '
        Me.MnuDroiteOblique.Index = 3
        Me.MnuDroiteOblique.Text = "Oblique"
        '
        'MnuDroiteParallèle
        '
        Me.MnuDroiteParallèle.Index = 4
        Me.MnuDroiteParallèle.Text = "Parallèle"
        '
        'MnuDroitePerpendiculaire
        '
        Me.MnuDroitePerpendiculaire.Index = 5
        Me.MnuDroitePerpendiculaire.Text = "Perpendiculaire"
        '
        'MnuDroiteBissectrice
        '
        Me.MnuDroiteBissectrice.Index = 6
        Me.MnuDroiteBissectrice.Text = "Bissectrice"
        '
        'MnuDroiteMédiatrice
        '
        Me.MnuDroiteMédiatrice.Index = 7
        Me.MnuDroiteMédiatrice.Text = "Médiatrice"
        '
        'MnuDroiteTangente
        '
        Me.MnuDroiteTangente.Index = 8
        Me.MnuDroiteTangente.Text = "Tangente"
        '
        'MnuHachures
        '
        Me.MnuHachures.Index = 9
        Me.MnuHachures.Text = "Hachures"
        '
        'MenuCercle
        '
        Me.MenuCercle.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuCercleCentrePoint, Me.MnuCercleCentreRayon, Me.MnuCercleConcentrique, Me.MnuCercle3Points, Me.MnuCercleTangent3droites, Me.MnuCercleTangent})
        '
        'MnuCercleCentrePoint
        '
        Me.MnuCercleCentrePoint.Index = 0
        Me.MnuCercleCentrePoint.Text = "Centre + Point"
        '
        'MnuCercleCentreRayon
        '
        Me.MnuCercleCentreRayon.Index = 1
        Me.MnuCercleCentreRayon.Text = "Centre + Rayon"
        '
        'MnuCercleConcentrique
        '
        Me.MnuCercleConcentrique.Index = 2
        Me.MnuCercleConcentrique.Text = "Concentrique"
        '
        'MnuCercle3Points
        '
        Me.MnuCercle3Points.Index = 3
        Me.MnuCercle3Points.Text = "3 Points"
        '
        'MnuCercleTangent3droites
        '
        Me.MnuCercleTangent3droites.Index = 4
        Me.MnuCercleTangent3droites.Text = "3 droites"
        '
        'MnuCercleTangent
        '
        Me.MnuCercleTangent.Index = 5
        Me.MnuCercleTangent.Text = "Tangent"
        '
        'MenuCourbe
        '
        Me.MenuCourbe.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuCourbeJaltaRio, Me.MnuCourbeBézier, Me.MnuCourbeParallèle})
        '
        'MnuCourbeJaltaRio
        '
        Me.MnuCourbeJaltaRio.Index = 0
        Me.MnuCourbeJaltaRio.Text = "Courbe MiCôSurf"
        '
        'MnuCourbeBézier
        '
        Me.MnuCourbeBézier.Index = 1
        Me.MnuCourbeBézier.Text = "Courbe de Bézier"
        '
        'MnuCourbeParallèle
        '
        Me.MnuCourbeParallèle.Index = 2
        Me.MnuCourbeParallèle.Text = "Parallèle"
        '
        'MenuCotes
        '
        Me.MenuCotes.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuCoteVerticale, Me.MnuCoteHorizontale, Me.MnuCoteOblique, Me.MnuCoteTexte, Me.MnuCotePolice, Me.MnuCoteDécimales, Me.MnuCoteComplément, Me.MnuCoteCouleur, Me.MnuCoteAbsolu, Me.MnuCoteFlèches})
        '
        'MnuCoteVerticale
        '
        Me.MnuCoteVerticale.Index = 0
        Me.MnuCoteVerticale.Text = "Verticale"
        Me.MnuCoteVerticale.Visible = False
        '
        'MnuCoteHorizontale
        '
        Me.MnuCoteHorizontale.Index = 1
        Me.MnuCoteHorizontale.Text = "Horizontale"
        Me.MnuCoteHorizontale.Visible = False
        '
        'MnuCoteOblique
        '
        Me.MnuCoteOblique.Index = 2
        Me.MnuCoteOblique.Text = "Oblique"
        Me.MnuCoteOblique.Visible = False
        '
        'MnuCoteTexte
        '
        Me.MnuCoteTexte.Index = 3
        Me.MnuCoteTexte.Text = "Texte"
        '
        'MnuCotePolice
        '
        Me.MnuCotePolice.Index = 4
        Me.MnuCotePolice.Text = "Police de caractères"
        '
        'MnuCoteDécimales
        '
        Me.MnuCoteDécimales.Index = 5
        Me.MnuCoteDécimales.Text = "Nombre de décimales"
        '
        'MnuCoteComplément
        '
        Me.MnuCoteComplément.Index = 6
        Me.MnuCoteComplément.Text = "Complément"
        Me.MnuCoteComplément.Visible = False
        '
        'MnuCoteCouleur
        '
        Me.MnuCoteCouleur.Index = 7
        Me.MnuCoteCouleur.Text = "Couleur"
        '
        'MnuCoteAbsolu
        '
        Me.MnuCoteAbsolu.Index = 8
        Me.MnuCoteAbsolu.Text = "Valeur absolue"
        '
        'MnuCoteFlèches
        '
        Me.MnuCoteFlèches.Index = 9
        Me.MnuCoteFlèches.Text = "Taille des flèches"
        '
        'FontDialog1
        '
        Me.FontDialog1.MaxSize = 72
        Me.FontDialog1.MinSize = 3
        '
        'MenuTexte
        '
        Me.MenuTexte.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuTextePolice, Me.MnuTexteMajuscules, Me.MnuTexteCouleur, Me.MnuTexteAlignement, Me.MnuTexteChaine})
        '
        'MnuTextePolice
        '
        Me.MnuTextePolice.Index = 0
        Me.MnuTextePolice.Text = "Police de caractères"
        '
        'MnuTexteMajuscules
        '
        Me.MnuTexteMajuscules.Index = 1
        Me.MnuTexteMajuscules.Text = "Majuscules"
        '
        'MnuTexteCouleur
        '
        Me.MnuTexteCouleur.Index = 2
        Me.MnuTexteCouleur.Text = "Couleur"
        '
        'MnuTexteAlignement
        '
        Me.MnuTexteAlignement.Index = 3
        Me.MnuTexteAlignement.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuTexteAlignGauche, Me.MnuTexteAlignCentré, Me.MnuTexteAlignDroite})
        Me.MnuTexteAlignement.Text = "Alignement"
        '
        'MnuTexteAlignGauche
        '
        Me.MnuTexteAlignGauche.Index = 0
        Me.MnuTexteAlignGauche.Text = "à gauche"
        '
        'MnuTexteAlignCentré
        '
        Me.MnuTexteAlignCentré.Index = 1
        Me.MnuTexteAlignCentré.Text = "Centré"
        '
        'MnuTexteAlignDroite
        '
        Me.MnuTexteAlignDroite.Index = 2
        Me.MnuTexteAlignDroite.Text = "à droite"
        '
        'MnuTexteChaine
        '
        Me.MnuTexteChaine.Index = 4
        Me.MnuTexteChaine.Text = "Chaine de caractères"
        '
        'MenuSélectionner
        '
        Me.MenuSélectionner.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuSélectionnerTousTypes, Me.MnuSélectionnerPoints, Me.MnuSélectionnerDroites, Me.MnuSélectionnerCercles, Me.MnuSélectionnerCourbes, Me.MnuSélectionnerCotes, Me.MnuSélectionnerTextes, Me.MnuSélectionnerZone, Me.MnuSélectionnerSymbole})
        Me.MenuSélectionner.RightToLeft = System.Windows.Forms.RightToLeft.No
        '
        'MnuSélectionnerTousTypes
        '
        Me.MnuSélectionnerTousTypes.Index = 0
        Me.MnuSélectionnerTousTypes.Text = "Tous types"
        '
        'MnuSélectionnerPoints
        '
        Me.MnuSélectionnerPoints.Index = 1
        Me.MnuSélectionnerPoints.Text = " Point"
        '
        'MnuSélectionnerDroites
        '
        Me.MnuSélectionnerDroites.Index = 2
        Me.MnuSélectionnerDroites.Text = " Droite"
        '
        'MnuSélectionnerCercles
        '
        Me.MnuSélectionnerCercles.Index = 3
        Me.MnuSélectionnerCercles.Text = " Cercle"
        '
        'MnuSélectionnerCourbes
        '
        Me.MnuSélectionnerCourbes.Index = 4
        Me.MnuSélectionnerCourbes.Text = "Courbe"
        '
        'MnuSélectionnerCotes
        '
        Me.MnuSélectionnerCotes.Index = 5
        Me.MnuSélectionnerCotes.Text = "Cote"
        '
        'MnuSélectionnerTextes
        '
        Me.MnuSélectionnerTextes.Index = 6
        Me.MnuSélectionnerTextes.Text = "Texte"
        '
        'MnuSélectionnerZone
        '
        Me.MnuSélectionnerZone.Index = 7
        Me.MnuSélectionnerZone.Text = "Zone"
        '
        'MnuSélectionnerSymbole
        '
        Me.MnuSélectionnerSymbole.Index = 8
        Me.MnuSélectionnerSymbole.Text = "Symbole"
        '
        'MenuPoint
        '
        Me.MenuPoint.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuPointPointage, Me.MnuCréationPointCoordonnées, Me.MnuPointMilieu, Me.MnuPointCentre, Me.MnuPointExtrémité, Me.MnuPointProjection, Me.MnuPointIntersection, Me.MnuPointDansPlan, Me.MnuPointSurElément, Me.MnuPointsLieu, Me.MnuPointCentreGravité})
        Me.MenuPoint.RightToLeft = System.Windows.Forms.RightToLeft.No
        '
        'MnuPointPointage
        '
        Me.MnuPointPointage.Index = 0
        Me.MnuPointPointage.Text = "Pointage"
        '
        'MnuCréationPointCoordonnées
        '
        Me.MnuCréationPointCoordonnées.Index = 1
        Me.MnuCréationPointCoordonnées.Text = "Coordonnées"
        '
        'MnuPointMilieu
        '
        Me.MnuPointMilieu.Index = 2
        Me.MnuPointMilieu.Text = "Milieu d'un segment"
        '
        'MnuPointCentre
        '
        Me.MnuPointCentre.Index = 3
        Me.MnuPointCentre.Text = "Centre d'un cercle"
        '
        'MnuPointExtrémité
        '
        Me.MnuPointExtrémité.Index = 4
        Me.MnuPointExtrémité.Text = "Extrémité"
        '
        'MnuPointProjection
        '
        Me.MnuPointProjection.Index = 5
        Me.MnuPointProjection.Text = "Projection"
        '
        'MnuPointIntersection
        '
        Me.MnuPointIntersection.Index = 6
        Me.MnuPointIntersection.Text = "Intersection"
        Me.MnuPointIntersection.Visible = False
        '
        'MnuPointDansPlan
        '
        Me.MnuPointDansPlan.Index = 7
        Me.MnuPointDansPlan.Text = "Dans un plan"
        Me.MnuPointDansPlan.Visible = False
        '
        'MnuPointSurElément
        '
        Me.MnuPointSurElément.Index = 8
        Me.MnuPointSurElément.Text = "Sur un élément"
        Me.MnuPointSurElément.Visible = False
        '
        'MnuPointsLieu
        '
        Me.MnuPointsLieu.Index = 9
        Me.MnuPointsLieu.Text = "Lieu de courbe"
        Me.MnuPointsLieu.Visible = False
        '
        'MnuPointCentreGravité
        '
        Me.MnuPointCentreGravité.Index = 10
        Me.MnuPointCentreGravité.Text = "Centre de gravité"
        '
        'MenuModifDroite
        '
        Me.MenuModifDroite.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuModifDroiteOrigine, Me.MnuModifDroiteExtrémité, Me.MnuModifDroiteSens, Me.MnuModifDroiteLongueur, Me.MnuModifDroiteCouleur})
        '
        'MnuModifDroiteOrigine
        '
        Me.MnuModifDroiteOrigine.Index = 0
        Me.MnuModifDroiteOrigine.Text = "Origine"
        '
        'MnuModifDroiteExtrémité
        '
        Me.MnuModifDroiteExtrémité.Index = 1
        Me.MnuModifDroiteExtrémité.Text = "Extrémité"
        '
        'MnuModifDroiteSens
        '
        Me.MnuModifDroiteSens.Index = 2
        Me.MnuModifDroiteSens.Text = "Sens"
        '
        'MnuModifDroiteLongueur
        '
        Me.MnuModifDroiteLongueur.Index = 3
        Me.MnuModifDroiteLongueur.Text = "Longueur"
        '
        'MnuModifDroiteCouleur
        '
        Me.MnuModifDroiteCouleur.Index = 4
        Me.MnuModifDroiteCouleur.Text = "Couleur"
        '
        'MenuModifCercle
        '
        Me.MenuModifCercle.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuModifCercleCentre, Me.MnuMidifCercleRayon, Me.MnuModifCercleOrigine, Me.MnuModifCercleExtrémité, Me.MnuModifCercleSens, Me.MnuModifCercleFermé, Me.MnuModifCercleComplément, Me.MnuModifCercleCouleur})
        '
        'MnuModifCercleCentre
        '
        Me.MnuModifCercleCentre.Index = 0
        Me.MnuModifCercleCentre.Text = "Centre"
        '
        'MnuMidifCercleRayon
        '
        Me.MnuMidifCercleRayon.Index = 1
        Me.MnuMidifCercleRayon.Text = "Rayon"
        '
        'MnuModifCercleOrigine
        '
        Me.MnuModifCercleOrigine.Index = 2
        Me.MnuModifCercleOrigine.Text = "Origine"
        '
        'MnuModifCercleExtrémité
        '
        Me.MnuModifCercleExtrémité.Index = 3
        Me.MnuModifCercleExtrémité.Text = "Extrémité"
        '
        'MnuModifCercleSens
        '
        Me.MnuModifCercleSens.Index = 4
        Me.MnuModifCercleSens.Text = "Sens"
        '
        'MnuModifCercleFermé
        '
        Me.MnuModifCercleFermé.Index = 5
        Me.MnuModifCercleFermé.Text = "Fermé"
        '
        'MnuModifCercleComplément
        '
        Me.MnuModifCercleComplément.Index = 6
        Me.MnuModifCercleComplément.Text = "Complément"
        '
        'MnuModifCercleCouleur
        '
        Me.MnuModifCercleCouleur.Index = 7
        Me.MnuModifCercleCouleur.Text = "Couleur"
        '
        'MenuModifCourbeMiCô
        '
        Me.MenuModifCourbeMiCô.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuModifMiCôChanger, Me.MnuModifMiCôInverser, Me.MnuModifMicoCouleur})
        '
        'MnuModifMiCôChanger
        '
        Me.MnuModifMiCôChanger.Index = 0
        Me.MnuModifMiCôChanger.Text = "Changer le point N°"
        '
        'MnuModifMiCôInverser
        '
        Me.MnuModifMiCôInverser.Index = 1
        Me.MnuModifMiCôInverser.Text = "Inverser le sens"
        '
        'MnuModifMicoCouleur
        '
        Me.MnuModifMicoCouleur.Index = 2
        Me.MnuModifMicoCouleur.Text = "Couleur"
        '
        'MenuModifCourbeBézier
        '
        Me.MenuModifCourbeBézier.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuModifBézierRemplacer, Me.MnuModifBézierSens, Me.MnuModifBézierCouleur})
        Me.MenuModifCourbeBézier.RightToLeft = System.Windows.Forms.RightToLeft.No
        '
        'MnuModifBézierRemplacer
        '
        Me.MnuModifBézierRemplacer.Index = 0
        Me.MnuModifBézierRemplacer.Text = "Remplacer le point N°"
        '
        'MnuModifBézierSens
        '
        Me.MnuModifBézierSens.Index = 1
        Me.MnuModifBézierSens.Text = "Inverser le sens"
        '
        'MnuModifBézierCouleur
        '
        Me.MnuModifBézierCouleur.Index = 2
        Me.MnuModifBézierCouleur.Text = "Couleur"
        '
        'HV
        '
        Me.HV.Dock = System.Windows.Forms.DockStyle.Right
        Me.HV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HV.Location = New System.Drawing.Point(656, 28)
        Me.HV.Name = "HV"
        Me.HV.Size = New System.Drawing.Size(40, 450)
        Me.HV.TabIndex = 2
        Me.HV.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'MenuQuadrillage
        '
        Me.MenuQuadrillage.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuDésactverQuadrillage, Me.MnuPasDuQuadrillage, Me.MnuCouleurQuadrillage})
        '
        'MnuDésactverQuadrillage
        '
        Me.MnuDésactverQuadrillage.Index = 0
        Me.MnuDésactverQuadrillage.Text = "Désactiver le quadrillage"
        '
        'MnuPasDuQuadrillage
        '
        Me.MnuPasDuQuadrillage.Index = 1
        Me.MnuPasDuQuadrillage.Text = "Changer le pas"
        '
        'MnuCouleurQuadrillage
        '
        Me.MnuCouleurQuadrillage.Index = 2
        Me.MnuCouleurQuadrillage.Text = "Couleur"
        '
        'MenuZone
        '
        Me.MenuZone.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuZoneCouleur, Me.MnuZoneOpaque, Me.MnuZoneTransparent, Me.Séparateur, Me.MnuZoneDessus, Me.MnuZoneDessous})
        '
        'MnuZoneCouleur
        '
        Me.MnuZoneCouleur.Index = 0
        Me.MnuZoneCouleur.Text = "Couleur"
        '
        'MnuZoneOpaque
        '
        Me.MnuZoneOpaque.Index = 1
        Me.MnuZoneOpaque.Text = "Opaque"
        '
        'MnuZoneTransparent
        '
        Me.MnuZoneTransparent.Index = 2
        Me.MnuZoneTransparent.Text = "Transparent"
        '
        'Séparateur
        '
        Me.Séparateur.Index = 3
        Me.Séparateur.Text = "-"
        '
        'MnuZoneDessus
        '
        Me.MnuZoneDessus.Index = 4
        Me.MnuZoneDessus.Text = "Mettre dessus"
        '
        'MnuZoneDessous
        '
        Me.MnuZoneDessous.Index = 5
        Me.MnuZoneDessous.Text = "Mettre dessous"
        '
        'MenuSymbole
        '
        Me.MenuSymbole.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuTexte1, Me.MnuTexte2, Me.MnuTexte3, Me.MnuTexte4, Me.SéparSymbole, Me.MnuSymboleCouleur, Me.MnuSymboleHorizontal, Me.MnuSymboleVertical, Me.MnuSymboleSens})
        '
        'MnuTexte1
        '
        Me.MnuTexte1.Index = 0
        Me.MnuTexte1.Text = "Texte1"
        Me.MnuTexte1.Visible = False
        '
        'MnuTexte2
        '
        Me.MnuTexte2.Index = 1
        Me.MnuTexte2.Text = "Texte2"
        Me.MnuTexte2.Visible = False
        '
        'MnuTexte3
        '
        Me.MnuTexte3.Index = 2
        Me.MnuTexte3.Text = "Texte3"
        Me.MnuTexte3.Visible = False
        '
        'MnuTexte4
        '
        Me.MnuTexte4.Index = 3
        Me.MnuTexte4.Text = "Texte4"
        Me.MnuTexte4.Visible = False
        '
        'SéparSymbole
        '
        Me.SéparSymbole.Index = 4
        Me.SéparSymbole.Text = "-"
        Me.SéparSymbole.Visible = False
        '
        'MnuSymboleCouleur
        '
        Me.MnuSymboleCouleur.Index = 5
        Me.MnuSymboleCouleur.Text = "Couleur"
        '
        'MnuSymboleHorizontal
        '
        Me.MnuSymboleHorizontal.Index = 6
        Me.MnuSymboleHorizontal.Text = "Horizontal"
        '
        'MnuSymboleVertical
        '
        Me.MnuSymboleVertical.Index = 7
        Me.MnuSymboleVertical.Text = "Vertical"
        '
        'MnuSymboleSens
        '
        Me.MnuSymboleSens.Index = 8
        Me.MnuSymboleSens.Text = "Sens"
        '
        'Progression
        '
        Me.Progression.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Progression.Location = New System.Drawing.Point(0, 462)
        Me.Progression.Name = "Progression"
        Me.Progression.Size = New System.Drawing.Size(656, 16)
        Me.Progression.Step = 1
        Me.Progression.TabIndex = 3
        Me.Progression.Visible = False
        '
        'Planche
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(696, 478)
        Me.Controls.Add(Me.Progression)
        Me.Controls.Add(Me.HV)
        Me.Controls.Add(Me.BarreOutils)
        Me.Controls.Add(Me.Dessin1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Menu = Me.MenuPrincipal
        Me.Name = "Planche"
        Me.Text = "MiCôPlan"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
