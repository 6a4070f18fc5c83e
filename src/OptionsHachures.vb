''' <summary>
''' Hatching options, filled in and read back by Planche.Hachurer: the angle (one of the six
''' buttons), the spacing (Ecartement, 1 to 100, stored in the Short EcartementHachures, which
''' divides the sweep so it may not be 0) and the aluminium pattern. VALIDER returns
''' DialogResult.OK, ANNULER or Escape DialogResult.Cancel.
''' </summary>
Public Class OptionsHachures

End Class
