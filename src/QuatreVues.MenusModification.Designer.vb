Partial Public Class QuatreVues
    Inherits System.Windows.Forms.Form

#Region " Code généré par le Concepteur Windows Form "


    Friend WithEvents MenuModifDroite As System.Windows.Forms.ContextMenu

    Friend WithEvents MnuModifDroiteOrigine As System.Windows.Forms.MenuItem

    Friend WithEvents MnuModifDroiteExtrémité As System.Windows.Forms.MenuItem

    Friend WithEvents MnuModifDroiteLongueur As System.Windows.Forms.MenuItem

    Friend WithEvents MnuModifDroiteSens As System.Windows.Forms.MenuItem

    Friend WithEvents MenuModifCourbeMiCôSurf As System.Windows.Forms.ContextMenu

    Friend WithEvents MnuModifCourbeMiCôSurfSens As System.Windows.Forms.MenuItem

    Friend WithEvents MnuModifCourbeMiCôSurfPoint As System.Windows.Forms.MenuItem

    Friend WithEvents MnuModifCourbeMiCôSurfSegmenter As System.Windows.Forms.MenuItem

    Friend WithEvents MenuModifCourbeBézier As System.Windows.Forms.ContextMenu

    Friend WithEvents MnuModifBézierRemplacer As System.Windows.Forms.MenuItem

    Friend WithEvents MnuModifBézierSens As System.Windows.Forms.MenuItem

    Friend WithEvents BarreOutils As System.Windows.Forms.ToolBar

    Friend WithEvents BoutonPoint As System.Windows.Forms.ToolBarButton

    Friend WithEvents BoutonDroite As System.Windows.Forms.ToolBarButton

    Friend WithEvents BoutonCercle As System.Windows.Forms.ToolBarButton

    Friend WithEvents BoutonCourbe As System.Windows.Forms.ToolBarButton

    Friend WithEvents BoutonSurface As System.Windows.Forms.ToolBarButton

    Friend WithEvents BoutonPlan As System.Windows.Forms.ToolBarButton

    Friend WithEvents BoutonVue As System.Windows.Forms.ToolBarButton

    Friend WithEvents MnuVuePerspective As System.Windows.Forms.MenuItem

    Friend WithEvents MenuVue As System.Windows.Forms.ContextMenu

    Friend WithEvents MnuAffichage As System.Windows.Forms.MenuItem

    Friend WithEvents MnuAffichageEffacer As System.Windows.Forms.MenuItem

    Friend WithEvents MnuAffichageRappeler As System.Windows.Forms.MenuItem

    Friend WithEvents MnuAffichageSupprimer As System.Windows.Forms.MenuItem

    Friend WithEvents SéparateurAffichage As System.Windows.Forms.MenuItem

    Friend WithEvents MnuAffichageInfoBulle As System.Windows.Forms.MenuItem

    Friend WithEvents MnuDep As System.Windows.Forms.MenuItem

    Friend WithEvents MnuDepTranslation As System.Windows.Forms.MenuItem

    Friend WithEvents MnuDepRotation As System.Windows.Forms.MenuItem

    Friend WithEvents MnuDepSymétrie As System.Windows.Forms.MenuItem

    Friend WithEvents MnuDepBalancement As System.Windows.Forms.MenuItem

    Friend WithEvents MnuDepHomothétie As System.Windows.Forms.MenuItem

    Friend WithEvents SéparateurDep As System.Windows.Forms.MenuItem

    Friend WithEvents MnuDepSuite As System.Windows.Forms.MenuItem

    Friend WithEvents MnuDepActiver As System.Windows.Forms.MenuItem

    Friend WithEvents SéparateurCopie As System.Windows.Forms.MenuItem

    Friend WithEvents MnuDepCopie As System.Windows.Forms.MenuItem

    Friend WithEvents MnuDepInverse As System.Windows.Forms.MenuItem

    Friend WithEvents MnuEditer As System.Windows.Forms.MenuItem

    Friend WithEvents MnuFichier As System.Windows.Forms.MenuItem

    Friend WithEvents MnuCopier As System.Windows.Forms.MenuItem

    Friend WithEvents MnuColler As System.Windows.Forms.MenuItem

    Friend WithEvents DeusièmeSéparateur As System.Windows.Forms.MenuItem

    Friend WithEvents MnuAffichageInitialiser As System.Windows.Forms.MenuItem

    Friend WithEvents MnuCourbeContour As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCourbesGénératrices As System.Windows.Forms.MenuItem
    Friend WithEvents MnuAffichageRecadrer As System.Windows.Forms.MenuItem
    Friend WithEvents MnuAffichageAutomatique As System.Windows.Forms.MenuItem

#End Region


End Class
