Option Explicit

Partial Public Class QuatreVues
	Inherits System.Windows.Forms.Form


    Friend WithEvents MenuCourbe As System.Windows.Forms.ContextMenu
    Friend WithEvents MnuCourbeBézier As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCourbeLieu As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCourbeIsoU As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCourbeIsoV As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCourbeIntersection As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSurface As System.Windows.Forms.ContextMenu
    Friend WithEvents MnuSurfaceBézier As System.Windows.Forms.MenuItem
    Friend WithEvents MnuSurfaceLieux As System.Windows.Forms.MenuItem
    Friend WithEvents MenuDroite As System.Windows.Forms.ContextMenu
    Friend WithEvents MnuCréationDroite2Points As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCréationDroiteParallèle As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCréationDroitePerpendiculaire As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCréationDroiteTangente As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEffacer As System.Windows.Forms.ContextMenu
    Friend WithEvents MnuEffacerTousTypes As System.Windows.Forms.MenuItem
    Friend WithEvents MnuEffacerPoints As System.Windows.Forms.MenuItem
    Friend WithEvents MnuEffacerDroites As System.Windows.Forms.MenuItem
    Friend WithEvents MnuEffacerCercles As System.Windows.Forms.MenuItem
    Friend WithEvents MnuEffacerCourbes As System.Windows.Forms.MenuItem
    Friend WithEvents MnuEffacerSurfaces As System.Windows.Forms.MenuItem
    Friend WithEvents MnuEffacerPlans As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCercle As System.Windows.Forms.ContextMenu
    Friend WithEvents MnuCréationCercleAxeRayon As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCréationCercle3Points As System.Windows.Forms.MenuItem
    Friend WithEvents MnuSurfaceTuyau As System.Windows.Forms.MenuItem
    Friend WithEvents MnuSurfaceMoulure As System.Windows.Forms.MenuItem
    Friend WithEvents MenuModifCercle As System.Windows.Forms.ContextMenu
    Friend WithEvents MnuModifCercleCentre As System.Windows.Forms.MenuItem
    Friend WithEvents MnuModifCercleRayon As System.Windows.Forms.MenuItem
    Friend WithEvents MnuModifCercleSens As System.Windows.Forms.MenuItem
    Friend WithEvents MnuModifCercleOrientation As System.Windows.Forms.MenuItem
    Friend WithEvents MenuPrincipal As System.Windows.Forms.MainMenu
    Friend WithEvents MnuOptions As System.Windows.Forms.MenuItem
    Friend WithEvents MnuPointPointage As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCréationPointCoordonnées As System.Windows.Forms.MenuItem
    Friend WithEvents MnuModifCercleRepérage As System.Windows.Forms.MenuItem
    Friend WithEvents MnuModifCercleFermer As System.Windows.Forms.MenuItem
    Friend WithEvents MnuModifCercleOrigine As System.Windows.Forms.MenuItem
    Friend WithEvents MnuModifCercleExtrémité As System.Windows.Forms.MenuItem
    Friend WithEvents MnuModifCercleComplément As System.Windows.Forms.MenuItem
    Friend WithEvents MenuPlan As System.Windows.Forms.ContextMenu
    Friend WithEvents MnuCréationPlanDirection As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCréationPlan3points As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCréationPlanCercle As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCréationPlanParallèle As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCréationDroiteIntersection As System.Windows.Forms.MenuItem
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents MnuPointProjection As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCréationCercleConcentrique As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCourbeHélice As System.Windows.Forms.MenuItem
    Friend WithEvents MnuSurfaceRévolution As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCréationPlanPerpendiculaire As System.Windows.Forms.MenuItem
End Class
