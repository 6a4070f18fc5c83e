' Dialog form that lets the user set a project's working space as a box of X, Y and Z limits kept
' in millimetres, choose the unit those limits are shown in, and pick a paper format and drawing
' scale. Each activation copies the shared Espace and Unité into the form's Option fields, and the
' six text boxes show those millimetre values divided by OptionUnité. Typing a limit updates the
' box and then rederives page orientation and a suggested scale. Choosing a format, scale or
' orientation works the other way and rebuilds all six limits from the sheet size. The Enabled
' flags of ChoixFormat, ChoixEchelle and FormatHorizontal, together with each text box's Modified
' flag, keep these handlers from overwriting one another when the code changes controls itself.
' Nothing reaches the shared state until one of the two buttons writes Espace and Unité back and
' then triggers the parent's MnuFenêtreEspace3D item or opens a new Planche sheet.
Option Strict Off
Option Explicit On
#Region " UserForm FeuilleProjet "
Public Class FeuilleProjet


    'Variables FeuilleProjet
    Dim OptionXmini As Double
    Dim OptionXmaxi As Double
    Dim OptionYmini As Double
    Dim OptionYmaxi As Double
    Dim OptionZmini As Double
    Dim OptionZmaxi As Double
    ''' <summary>
    ''' Millimetres per displayed unit: 1, 10, 100 or 1000 for the four fixed buttons, or the value
    ''' typed in mmUnité, which the handlers never set to zero. Every displayed limit is an Option
    ''' value divided by this, and every typed limit is multiplied by it.
    ''' </summary>
    Dim OptionUnité As Double
    ''' <summary>
    ''' Unit suffix for the title; only Activated sets it, and it is empty for a custom unit.
    ''' </summary>
    Dim TextUnité As String
    ''' <summary>
    ''' Prefix of the Imprimante label. It stays "(?)" until Activated finds the printer paper equal
    ''' to one of the A0 to A4 sizes, and afterwards it keeps the last name matched.
    ''' </summary>
    Dim Standard As String = "(?)"
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Only builds the controls; values are loaded in Activated instead, which runs on every
    ''' activation and not just once.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#End Region


#Region "   Sub FeuilleProjet_Activated"
    ''' <summary>
    ''' Runs every time the form becomes active, not only when first shown, so it reloads Espace and
    ''' Unité and discards any limits typed but not yet committed by a button. It then picks the
    ''' unit button, fills the six boxes, reads the default printer paper, chooses orientation and
    ''' format, and suggests a scale.
    ''' </summary>
    Private Sub FeuilleProjet_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        'Chargement des paramêtres par défaut
        OptionXmini = Espace.Xmini
        OptionXmaxi = Espace.Xmaxi
        OptionYmini = Espace.Ymini
        OptionYmaxi = Espace.Ymaxi
        OptionZmini = Espace.Zmini
        OptionZmaxi = Espace.Zmaxi
        OptionUnité = Unité                             'mm/unité
        ' The custom-unit box becomes editable only in the last branch below, when the unit is not
        ' one of the four fixed values.
        mmUnité.Enabled = False

        'Formatage de l'espace de travail
        If OptionUnité = 1 Then
            Unité1.Checked = True : TextUnité = "(mm)"              'Sélection du bouton-option
        ElseIf OptionUnité = 10 Then
            Unité10.Checked = True : TextUnité = "(cm)"             'Sélection du bouton-option
        ElseIf OptionUnité = 100 Then
            Unité100.Checked = True : TextUnité = "(dm)"            'Sélection du bouton-option
        ElseIf OptionUnité = 1000 Then
            Unité1000.Checked = True : TextUnité = "(m)"            'Sélection du bouton-option
        Else
            UnitéAutre.Checked = True : mmUnité.Enabled = True : mmUnité.Text = Caranum(Unité, "0.00") : TextUnité = ""
        End If
        TitreEspace.Text = "ESPACE DE TRAVAIL " & TextUnité

        'mémorisation de la valeur limite
        ValXmini.Text = Caranum((OptionXmini / OptionUnité), "0.###")
        ValXmaxi.Text = Caranum((OptionXmaxi / OptionUnité), "0.###")
        ValYmini.Text = Caranum((OptionYmini / OptionUnité), "0.###")
        ValYmaxi.Text = Caranum((OptionYmaxi / OptionUnité), "0.###")
        ValZmini.Text = Caranum((OptionZmini / OptionUnité), "0.###")
        ValZmaxi.Text = Caranum((OptionZmaxi / OptionUnité), "0.###")

        'format de page par defaut (paysage)
        ChoixFormat.Enabled = False
        ChoixEchelle.Enabled = False
        FormatHorizontal.Enabled = False
        PrintDocument1.DefaultPageSettings.Landscape = True
        ' PaperSize measures in hundredths of an inch, so × 25.4 / 100 gives millimetres, rounded
        ' by CInt. A paper of 827 × 1169 gives 210.06 → 210 and 296.93 → 297, which the next lines
        ' name "A4 ".
        LargeurImprimante = CInt(PrintDocument1.DefaultPageSettings.PaperSize.Width * 25.4 / 100)
        HauteurImprimante = CInt(PrintDocument1.DefaultPageSettings.PaperSize.Height * 25.4 / 100)
        ' Only exact rounded millimetre pairs in portrait order are recognised; any other paper,
        ' for instance one of 216 × 279, leaves Standard unchanged.
        If LargeurImprimante = 210 And HauteurImprimante = 297 Then Standard = "A4 "
        If LargeurImprimante = 297 And HauteurImprimante = 420 Then Standard = "A3 "
        If LargeurImprimante = 420 And HauteurImprimante = 594 Then Standard = "A2 "
        If LargeurImprimante = 594 And HauteurImprimante = 840 Then Standard = "A1 "
        If LargeurImprimante = 840 And HauteurImprimante = 1188 Then Standard = "A0 "
        ' Portrait is chosen only when the Z span exceeds the X span. The Y span plays no part,
        ' and equal spans give landscape. The label lists the page's horizontal side first, so the
        ' two printer dimensions swap with orientation.
        If OptionZmaxi - OptionZmini > OptionXmaxi - OptionXmini Then
            PrintDocument1.DefaultPageSettings.Landscape = False
            FormatVertical.Checked = True
            Imprimante.Text = Standard & LargeurImprimante & " x " & HauteurImprimante
        Else
            PrintDocument1.DefaultPageSettings.Landscape = True
            FormatHorizontal.Checked = True
            Imprimante.Text = Standard & HauteurImprimante & " x " & LargeurImprimante
        End If
        ' Both lists hold A4 to A0 at indexes 0 to 4, only with sides swapped, so an index names
        ' the same sheet in either orientation; the scale handlers rely on this index to size the
        ' sheet.
        If FormatHorizontal.Checked Then 'ecran large
            ChoixFormat.Items.Clear()
            ChoixFormat.Items.Add("A4 297 x 210")
            ChoixFormat.Items.Add("A3 420 x 297")
            ChoixFormat.Items.Add("A2 594 x 420")
            ChoixFormat.Items.Add("A1 840 x 594")
            ChoixFormat.Items.Add("A0 1188 x 840")
        Else 'ecran haut
            ChoixFormat.Items.Clear()
            ChoixFormat.Items.Add("A4 210 x 297")
            ChoixFormat.Items.Add("A3 297 x 420")
            ChoixFormat.Items.Add("A2 420 x 594")
            ChoixFormat.Items.Add("A1 594 x 840")
            ChoixFormat.Items.Add("A0 840 x 1188")
        End If
        ' Index 0 (A4) is the fallback. It is replaced only if the printer paper matched a size
        ' above, compared in portrait order whatever the orientation.
        ChoixFormat.SelectedIndex = 0
        If LargeurImprimante = 210 And HauteurImprimante = 297 Then ChoixFormat.SelectedIndex = 0
        If LargeurImprimante = 297 And HauteurImprimante = 420 Then ChoixFormat.SelectedIndex = 1
        If LargeurImprimante = 420 And HauteurImprimante = 594 Then ChoixFormat.SelectedIndex = 2
        If LargeurImprimante = 594 And HauteurImprimante = 840 Then ChoixFormat.SelectedIndex = 3
        If LargeurImprimante = 840 And HauteurImprimante = 1188 Then ChoixFormat.SelectedIndex = 4

        'Echelle calculée par rapport au plus grand coté de la boite
        Dim current As Double
        ' P1 becomes the largest of the three spans in millimetres; a box with every span zero or
        ' negative leaves P1 at or below zero.
        Dim P1 As Double = OptionXmaxi - OptionXmini    'X
        If (OptionYmaxi - OptionYmini) > P1 Then P1 = OptionYmaxi - OptionYmini 'Y
        If (OptionZmaxi - OptionZmini) > P1 Then P1 = OptionZmaxi - OptionZmini 'Z
        ' Dividing by 1.414, about √2, shrinks the span before it is compared with the printer
        ' width in the next line.
        P1 = P1 / 1.414 'P1 est la mesure du plus grand coté calculée en mm
        ' current is printer width over that reduced span. A 10000 mm box on 210 mm paper gives P1
        ' = 7072.1 and current ≈ 0.0297, so the cascade below stops at "1 / 50". With P1 = 0 the
        ' Double division gives positive infinity, which selects "10".
        current = LargeurImprimante / P1 'diagonale si hauteur
        ' The tests ascend and do not stop, so the last threshold met sets the text. A value under
        ' 0.0001, including a negative one, leaves ChoixEchelle.Text as it was. The 0.99 step lets
        ' a ratio just under 1 still give "1 / 1".
        If current >= 0.0001 Then ChoixEchelle.Text = "1 / 10000"
        If current >= 0.0002 Then ChoixEchelle.Text = "1 / 5000"
        If current >= 0.0005 Then ChoixEchelle.Text = "1 / 2000"
        If current >= 0.001 Then ChoixEchelle.Text = "1 / 1000"
        If current >= 0.002 Then ChoixEchelle.Text = "1 / 500"
        If current >= 0.005 Then ChoixEchelle.Text = "1 / 200"
        If current >= 0.01 Then ChoixEchelle.Text = "1 / 100"
        If current >= 0.02 Then ChoixEchelle.Text = "1 / 50"
        If current >= 0.05 Then ChoixEchelle.Text = "1 / 20"
        If current >= 0.1 Then ChoixEchelle.Text = "1 / 10"
        If current >= 0.2 Then ChoixEchelle.Text = "1 / 5"
        If current >= 0.5 Then ChoixEchelle.Text = "1 / 2"
        If current >= 0.99 Then ChoixEchelle.Text = "1 / 1"
        If current >= 2 Then ChoixEchelle.Text = "2"
        If current >= 5 Then ChoixEchelle.Text = "5"
        If current >= 10 Then ChoixEchelle.Text = "10"

        ' These three are disabled above, so on every activation the selections made
        ' above pass through the handlers' Enabled guards without recomputing the limits.
        ChoixFormat.Enabled = True
        ChoixEchelle.Enabled = True
        FormatHorizontal.Enabled = True
    End Sub
#End Region
#Region "   Sub Unité"
    ''' <summary>
    ''' Runs on both checking and unchecking. When the button is unchecked, OptionUnité keeps its
    ''' value and only the title and boxes are rewritten. The millimetre limits never change here,
    ''' only their display, so switching units never alters the stored box.
    ''' </summary>
    Private Sub Unité1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Unité1.CheckedChanged
        If Unité1.Checked Then OptionUnité = 1
        TitreEspace.Text = "ESPACE DE TRAVAIL (mm) "

        'mémorisation de la valeur limite
        ValXmini.Text = Caranum((OptionXmini / OptionUnité), "0.###")
        ValXmaxi.Text = Caranum((OptionXmaxi / OptionUnité), "0.###")
        ValYmini.Text = Caranum((OptionYmini / OptionUnité), "0.###")
        ValYmaxi.Text = Caranum((OptionYmaxi / OptionUnité), "0.###")
        ValZmini.Text = Caranum((OptionZmini / OptionUnité), "0.###")
        ValZmaxi.Text = Caranum((OptionZmaxi / OptionUnité), "0.###")
    End Sub
    ''' <summary>
    ''' Same steps as the millimetre handler with 10 mm per unit, e.g. a limit of 2500 mm shows as
    ''' 250.
    ''' </summary>
    Private Sub Unité10_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Unité10.CheckedChanged
        If Unité10.Checked Then OptionUnité = 10
        TitreEspace.Text = "ESPACE DE TRAVAIL (cm) "

        'mémorisation de la valeur limite
        ValXmini.Text = Caranum((OptionXmini / OptionUnité), "0.###")
        ValXmaxi.Text = Caranum((OptionXmaxi / OptionUnité), "0.###")
        ValYmini.Text = Caranum((OptionYmini / OptionUnité), "0.###")
        ValYmaxi.Text = Caranum((OptionYmaxi / OptionUnité), "0.###")
        ValZmini.Text = Caranum((OptionZmini / OptionUnité), "0.###")
        ValZmaxi.Text = Caranum((OptionZmaxi / OptionUnité), "0.###")
    End Sub
    ''' <summary>
    ''' Same steps with 100 mm per unit: 2500 mm shows as 25.
    ''' </summary>
    Private Sub Unité100_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Unité100.CheckedChanged
        If Unité100.Checked Then OptionUnité = 100
        TitreEspace.Text = "ESPACE DE TRAVAIL (dm) "

        'mémorisation de la valeur limite
        ValXmini.Text = Caranum((OptionXmini / OptionUnité), "0.###")
        ValXmaxi.Text = Caranum((OptionXmaxi / OptionUnité), "0.###")
        ValYmini.Text = Caranum((OptionYmini / OptionUnité), "0.###")
        ValYmaxi.Text = Caranum((OptionYmaxi / OptionUnité), "0.###")
        ValZmini.Text = Caranum((OptionZmini / OptionUnité), "0.###")
        ValZmaxi.Text = Caranum((OptionZmaxi / OptionUnité), "0.###")
    End Sub
    ''' <summary>
    ''' Same steps with 1000 mm per unit: 2500 mm shows as 2.5.
    ''' </summary>
    Private Sub Unité1000_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Unité1000.CheckedChanged
        If Unité1000.Checked Then OptionUnité = 1000
        TitreEspace.Text = "ESPACE DE TRAVAIL (m) "

        'mémorisation de la valeur limite
        ValXmini.Text = Caranum((OptionXmini / OptionUnité), "0.###")
        ValXmaxi.Text = Caranum((OptionXmaxi / OptionUnité), "0.###")
        ValYmini.Text = Caranum((OptionYmini / OptionUnité), "0.###")
        ValYmaxi.Text = Caranum((OptionYmaxi / OptionUnité), "0.###")
        ValZmini.Text = Caranum((OptionZmini / OptionUnité), "0.###")
        ValZmaxi.Text = Caranum((OptionZmaxi / OptionUnité), "0.###")
    End Sub
    ''' <summary>
    ''' Checking the custom button enables mmUnité and adopts its value when non-zero. Otherwise
    ''' OptionUnité keeps the last fixed unit, so the boxes still show usable numbers. Unchecking
    ''' only disables mmUnité and leaves the custom value in OptionUnité until another button sets
    ''' it.
    ''' </summary>
    Private Sub UnitéAutre_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles UnitéAutre.CheckedChanged
        If UnitéAutre.Checked Then
            mmUnité.Enabled = True
            ' A zero is refused so that OptionUnité never becomes a zero divisor for the six
            ' display lines.
            If Numcara(mmUnité.Text) <> 0 Then OptionUnité = Numcara(mmUnité.Text)
            TitreEspace.Text = "ESPACE DE TRAVAIL"

            'mémorisation de la valeur limite
            ValXmini.Text = Caranum((OptionXmini / OptionUnité), "0.###")
            ValXmaxi.Text = Caranum((OptionXmaxi / OptionUnité), "0.###")
            ValYmini.Text = Caranum((OptionYmini / OptionUnité), "0.###")
            ValYmaxi.Text = Caranum((OptionYmaxi / OptionUnité), "0.###")
            ValZmini.Text = Caranum((OptionZmini / OptionUnité), "0.###")
            ValZmaxi.Text = Caranum((OptionZmaxi / OptionUnité), "0.###")
        Else
            mmUnité.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Only user typing counts: the Modified guard skips the Text assignment made in Activated, and
    ''' a zero result leaves the previous unit in place. Each keystroke that yields a non-zero value
    ''' rescales the six boxes at once; with 25.4, a limit of 2540 mm shows as 100.
    ''' </summary>
    Private Sub mmUnité_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mmUnité.TextChanged
        If mmUnité.Modified AndAlso Numcara(mmUnité.Text) <> 0 Then
            OptionUnité = Numcara(mmUnité.Text)
            TitreEspace.Text = "ESPACE DE TRAVAIL"

            'mémorisation de la valeur limite
            ValXmini.Text = Caranum((OptionXmini / OptionUnité), "0.###")
            ValXmaxi.Text = Caranum((OptionXmaxi / OptionUnité), "0.###")
            ValYmini.Text = Caranum((OptionYmini / OptionUnité), "0.###")
            ValYmaxi.Text = Caranum((OptionYmaxi / OptionUnité), "0.###")
            ValZmini.Text = Caranum((OptionZmini / OptionUnité), "0.###")
            ValZmaxi.Text = Caranum((OptionZmaxi / OptionUnité), "0.###")
        End If
    End Sub
#End Region
#Region "   Sub Coordonnées"
    ''' <summary>
    ''' Parses a typed Xmini, stores it in millimetres, then redoes orientation and scale from the
    ''' updated box; the other five coordinate handlers below repeat these steps for their own
    ''' limit. Modified is true only after user edits, so values the code writes into this box are
    ''' not parsed back and multiplied again.
    ''' </summary>
    Private Sub ValXmini_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ValXmini.TextChanged
        Dim Virgule As Integer
        Dim Xmini As String
        Dim Echelle As Double
        If ValXmini.Modified Then
            Xmini = ValXmini.Text
            ' InStr is 1-based and returns 0 when there is no point, so Virgule > 0 means a point
            ' exists; only the first one is converted.
            Virgule = InStr(Xmini, ".")
            ' A lone "&" leaves at once, before the box, orientation or scale are touched.
            If Xmini = "&" Then Exit Sub
            ' Only the first "." becomes the current culture's decimal separator, e.g. "12.5"
            ' becomes "12,5" under a comma culture, before IsNumeric and
            ' CDbl parse it with the current culture. Non-numeric text, such as an empty box,
            ' keeps the previous value but still reruns orientation and scale.
            If Virgule > 0 Then Xmini = Strings.Left(Xmini, Virgule - 1) & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator & Strings.Right(Xmini, Xmini.Length - Virgule)
            ' The typed number is in the current unit: "2.5" with the cm button (10) stores 25 mm.
            If IsNumeric(Xmini) Then OptionXmini = CDbl(Xmini) * OptionUnité

            ' Both controls stay disabled while orientation may flip. A flip runs
            ' FormatHorizontal_CheckedChanged, which then rebuilds the format list and label but
            ' exits before resetting the limits. Restoring the list index does not run
            ' ChoixFormat's recomputation, so the typed value survives.
            FormatHorizontal.Enabled = False
            ChoixFormat.Enabled = False
            If (OptionZmaxi - OptionZmini) > (OptionXmaxi - OptionXmini) Then
                PrintDocument1.DefaultPageSettings.Landscape = False
                FormatVertical.Checked = True
                Imprimante.Text = Standard & LargeurImprimante & " x " & HauteurImprimante
            Else
                PrintDocument1.DefaultPageSettings.Landscape = True
                FormatHorizontal.Checked = True
                Imprimante.Text = Standard & HauteurImprimante & " x " & LargeurImprimante
            End If
            ChoixFormat.Enabled = True
            FormatHorizontal.Enabled = True

            'Echelle calculée par rapport au plus grand coté de la boite
            ChoixEchelle.Enabled = False
            ' The largest span is used here without the 1.414 reduction applied in Activated, so
            ' for the same box the ratio is 1.414 times smaller: 10000 mm on 210 mm paper gives
            ' 0.021, still "1 / 50".
            Dim P1 As Double = OptionXmaxi - OptionXmini        'grand coté = X
            If (OptionYmaxi - OptionYmini) > P1 Then P1 = OptionYmaxi - OptionYmini 'grand coté = Y
            If (OptionZmaxi - OptionZmini) > P1 Then P1 = OptionZmaxi - OptionZmini 'grand coté = Z
            '1 point = 1/100ème de pouce, réduction 1/1, dpc=1 cm=0.01007m, d'où
            Echelle = LargeurImprimante / P1
            If Echelle >= 0.0001 Then ChoixEchelle.Text = "1 / 10000"
            If Echelle >= 0.0002 Then ChoixEchelle.Text = "1 / 5000"
            If Echelle >= 0.0005 Then ChoixEchelle.Text = "1 / 2000"
            If Echelle >= 0.001 Then ChoixEchelle.Text = "1 / 1000"
            If Echelle >= 0.002 Then ChoixEchelle.Text = "1 / 500"
            If Echelle >= 0.005 Then ChoixEchelle.Text = "1 / 200"
            If Echelle >= 0.01 Then ChoixEchelle.Text = "1 / 100"
            If Echelle >= 0.02 Then ChoixEchelle.Text = "1 / 50"
            If Echelle >= 0.05 Then ChoixEchelle.Text = "1 / 20"
            If Echelle >= 0.1 Then ChoixEchelle.Text = "1 / 10"
            If Echelle >= 0.2 Then ChoixEchelle.Text = "1 / 5"
            If Echelle >= 0.5 Then ChoixEchelle.Text = "1 / 2"
            If Echelle >= 0.99 Then ChoixEchelle.Text = "1 / 1"
            If Echelle >= 2 Then ChoixEchelle.Text = "2"
            If Echelle >= 5 Then ChoixEchelle.Text = "5"
            If Echelle >= 10 Then ChoixEchelle.Text = "10"
            ' Re-enabled last, so later user choices of scale run the recomputation again.
            ChoixEchelle.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Same steps for Xmaxi. Since the X span is Xmaxi − Xmini, raising Xmaxi past the Z span
    ''' switches the page to landscape.
    ''' </summary>
    Private Sub ValXmaxi_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ValXmaxi.TextChanged
        Dim Virgule As Integer
        Dim Xmaxi As String
        Dim Echelle As Double
        If ValXmaxi.Modified Then
            Xmaxi = ValXmaxi.Text
            Virgule = InStr(Xmaxi, ".")
            If Xmaxi = "&" Then Exit Sub
            If Virgule > 0 Then Xmaxi = Strings.Left(Xmaxi, Virgule - 1) & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator & Strings.Right(Xmaxi, Xmaxi.Length - Virgule)
            ' With metres (1000), typing 3.5 stores 3500 mm.
            If IsNumeric(Xmaxi) Then OptionXmaxi = CDbl(Xmaxi) * OptionUnité

            FormatHorizontal.Enabled = False
            ChoixFormat.Enabled = False
            If (OptionZmaxi - OptionZmini) > (OptionXmaxi - OptionXmini) Then
                PrintDocument1.DefaultPageSettings.Landscape = False
                FormatVertical.Checked = True
                Imprimante.Text = Standard & LargeurImprimante & " x " & HauteurImprimante
            Else
                PrintDocument1.DefaultPageSettings.Landscape = True
                FormatHorizontal.Checked = True
                Imprimante.Text = Standard & HauteurImprimante & " x " & LargeurImprimante
            End If
            ChoixFormat.Enabled = True
            FormatHorizontal.Enabled = True

            'Echelle calculée par rapport au plus grand coté de la boite
            ChoixEchelle.Enabled = False
            Dim P1 As Double = OptionXmaxi - OptionXmini        'grand coté = X
            If (OptionYmaxi - OptionYmini) > P1 Then P1 = OptionYmaxi - OptionYmini 'grand coté = Y
            If (OptionZmaxi - OptionZmini) > P1 Then P1 = OptionZmaxi - OptionZmini 'grand coté = Z
            '1 point = 1/100ème de pouce, réduction 1/1, dpc=1 cm=0.01007m, d'où
            Echelle = LargeurImprimante / P1
            If Echelle >= 0.0001 Then ChoixEchelle.Text = "1 / 10000"
            If Echelle >= 0.0002 Then ChoixEchelle.Text = "1 / 5000"
            If Echelle >= 0.0005 Then ChoixEchelle.Text = "1 / 2000"
            If Echelle >= 0.001 Then ChoixEchelle.Text = "1 / 1000"
            If Echelle >= 0.002 Then ChoixEchelle.Text = "1 / 500"
            If Echelle >= 0.005 Then ChoixEchelle.Text = "1 / 200"
            If Echelle >= 0.01 Then ChoixEchelle.Text = "1 / 100"
            If Echelle >= 0.02 Then ChoixEchelle.Text = "1 / 50"
            If Echelle >= 0.05 Then ChoixEchelle.Text = "1 / 20"
            If Echelle >= 0.1 Then ChoixEchelle.Text = "1 / 10"
            If Echelle >= 0.2 Then ChoixEchelle.Text = "1 / 5"
            If Echelle >= 0.5 Then ChoixEchelle.Text = "1 / 2"
            If Echelle >= 0.99 Then ChoixEchelle.Text = "1 / 1"
            If Echelle >= 2 Then ChoixEchelle.Text = "2"
            If Echelle >= 5 Then ChoixEchelle.Text = "5"
            If Echelle >= 10 Then ChoixEchelle.Text = "10"
            ChoixEchelle.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Same steps for Ymini. Orientation compares only Z and X, so a Y edit never flips the page,
    ''' but it can still change the scale when Y becomes the largest span.
    ''' </summary>
    Private Sub ValYmini_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ValYmini.TextChanged
        Dim Virgule As Integer
        Dim Ymini As String
        Dim Echelle As Double
        If ValYmini.Modified Then
            Ymini = ValYmini.Text
            Virgule = InStr(Ymini, ".")
            If Ymini = "&" Then Exit Sub
            If Virgule > 0 Then Ymini = Strings.Left(Ymini, Virgule - 1) & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator & Strings.Right(Ymini, Ymini.Length - Virgule)
            If IsNumeric(Ymini) Then OptionYmini = CDbl(Ymini) * OptionUnité

            FormatHorizontal.Enabled = False
            ChoixFormat.Enabled = False
            If (OptionZmaxi - OptionZmini) > (OptionXmaxi - OptionXmini) Then
                PrintDocument1.DefaultPageSettings.Landscape = False
                FormatVertical.Checked = True
                Imprimante.Text = Standard & LargeurImprimante & " x " & HauteurImprimante
            Else
                PrintDocument1.DefaultPageSettings.Landscape = True
                FormatHorizontal.Checked = True
                Imprimante.Text = Standard & HauteurImprimante & " x " & LargeurImprimante
            End If
            ChoixFormat.Enabled = True
            FormatHorizontal.Enabled = True

            'Echelle calculée par rapport au plus grand coté de la boite
            ChoixEchelle.Enabled = False
            Dim P1 As Double = OptionXmaxi - OptionXmini        'grand coté = X
            If (OptionYmaxi - OptionYmini) > P1 Then P1 = OptionYmaxi - OptionYmini 'grand coté = Y
            If (OptionZmaxi - OptionZmini) > P1 Then P1 = OptionZmaxi - OptionZmini 'grand coté = Z
            '1 point = 1/100ème de pouce, réduction 1/1, dpc=1 cm=0.01007m, d'où
            '1m=795pt,réduction à 1/100, dpc=0.1m=79.5pt=0.795 mm
            Echelle = LargeurImprimante / P1
            If Echelle >= 0.0001 Then ChoixEchelle.Text = "1 / 10000"
            If Echelle >= 0.0002 Then ChoixEchelle.Text = "1 / 5000"
            If Echelle >= 0.0005 Then ChoixEchelle.Text = "1 / 2000"
            If Echelle >= 0.001 Then ChoixEchelle.Text = "1 / 1000"
            If Echelle >= 0.002 Then ChoixEchelle.Text = "1 / 500"
            If Echelle >= 0.005 Then ChoixEchelle.Text = "1 / 200"
            If Echelle >= 0.01 Then ChoixEchelle.Text = "1 / 100"
            If Echelle >= 0.02 Then ChoixEchelle.Text = "1 / 50"
            If Echelle >= 0.05 Then ChoixEchelle.Text = "1 / 20"
            If Echelle >= 0.1 Then ChoixEchelle.Text = "1 / 10"
            If Echelle >= 0.2 Then ChoixEchelle.Text = "1 / 5"
            If Echelle >= 0.5 Then ChoixEchelle.Text = "1 / 2"
            If Echelle >= 0.99 Then ChoixEchelle.Text = "1 / 1"
            If Echelle >= 2 Then ChoixEchelle.Text = "2"
            If Echelle >= 5 Then ChoixEchelle.Text = "5"
            If Echelle >= 10 Then ChoixEchelle.Text = "10"
            ChoixEchelle.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Same steps for Ymaxi; as with Ymini, only the scale can change. For example, a Y span of
    ''' 20000 mm on 210 mm paper gives 0.0105, which selects "1 / 100".
    ''' </summary>
    Private Sub ValYmaxi_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ValYmaxi.TextChanged
        Dim Virgule As Integer
        Dim Ymaxi As String
        Dim Echelle As Double
        If ValYmaxi.Modified Then
            Ymaxi = ValYmaxi.Text
            Virgule = InStr(Ymaxi, ".")
            If Ymaxi = "&" Then Exit Sub
            If Virgule > 0 Then Ymaxi = Strings.Left(Ymaxi, Virgule - 1) & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator & Strings.Right(Ymaxi, Ymaxi.Length - Virgule)
            If IsNumeric(Ymaxi) Then OptionYmaxi = CDbl(Ymaxi) * OptionUnité

            FormatHorizontal.Enabled = False
            ChoixFormat.Enabled = False
            If (OptionZmaxi - OptionZmini) > (OptionXmaxi - OptionXmini) Then
                PrintDocument1.DefaultPageSettings.Landscape = False
                FormatVertical.Checked = True
                Imprimante.Text = Standard & LargeurImprimante & " x " & HauteurImprimante
            Else
                PrintDocument1.DefaultPageSettings.Landscape = True
                FormatHorizontal.Checked = True
                Imprimante.Text = Standard & HauteurImprimante & " x " & LargeurImprimante
            End If
            ChoixFormat.Enabled = True
            FormatHorizontal.Enabled = True

            'Echelle calculée par rapport au plus grand coté de la boite
            ChoixEchelle.Enabled = False
            Dim P1 As Double = OptionXmaxi - OptionXmini        'grand coté = X
            If (OptionYmaxi - OptionYmini) > P1 Then P1 = OptionYmaxi - OptionYmini 'grand coté = Y
            If (OptionZmaxi - OptionZmini) > P1 Then P1 = OptionZmaxi - OptionZmini 'grand coté = Z
            '1 point = 1/100ème de pouce, réduction 1/1, dpc=1 cm=0.01007m, d'où
            Echelle = LargeurImprimante / P1
            If Echelle >= 0.0001 Then ChoixEchelle.Text = "1 / 10000"
            If Echelle >= 0.0002 Then ChoixEchelle.Text = "1 / 5000"
            If Echelle >= 0.0005 Then ChoixEchelle.Text = "1 / 2000"
            If Echelle >= 0.001 Then ChoixEchelle.Text = "1 / 1000"
            If Echelle >= 0.002 Then ChoixEchelle.Text = "1 / 500"
            If Echelle >= 0.005 Then ChoixEchelle.Text = "1 / 200"
            If Echelle >= 0.01 Then ChoixEchelle.Text = "1 / 100"
            If Echelle >= 0.02 Then ChoixEchelle.Text = "1 / 50"
            If Echelle >= 0.05 Then ChoixEchelle.Text = "1 / 20"
            If Echelle >= 0.1 Then ChoixEchelle.Text = "1 / 10"
            If Echelle >= 0.2 Then ChoixEchelle.Text = "1 / 5"
            If Echelle >= 0.5 Then ChoixEchelle.Text = "1 / 2"
            If Echelle >= 0.99 Then ChoixEchelle.Text = "1 / 1"
            If Echelle >= 2 Then ChoixEchelle.Text = "2"
            If Echelle >= 5 Then ChoixEchelle.Text = "5"
            If Echelle >= 10 Then ChoixEchelle.Text = "10"
            ChoixEchelle.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Same steps for Zmini. Lowering it widens the Z span, and once that span exceeds the X span
    ''' the page turns to portrait, e.g. Z from 0 to 3000 against X from 0 to 2000.
    ''' </summary>
    Private Sub ValZmini_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ValZmini.TextChanged
        Dim Virgule As Integer
        Dim Zmini As String
        Dim Echelle As Double
        If ValZmini.Modified Then
            Zmini = ValZmini.Text
            Virgule = InStr(Zmini, ".")
            If Zmini = "&" Then Exit Sub
            If Virgule > 0 Then Zmini = Strings.Left(Zmini, Virgule - 1) & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator & Strings.Right(Zmini, Zmini.Length - Virgule)
            If IsNumeric(Zmini) Then OptionZmini = CDbl(Zmini) * OptionUnité

            FormatHorizontal.Enabled = False
            ChoixFormat.Enabled = False
            If (OptionZmaxi - OptionZmini) > (OptionXmaxi - OptionXmini) Then
                PrintDocument1.DefaultPageSettings.Landscape = False
                FormatVertical.Checked = True
                Imprimante.Text = Standard & LargeurImprimante & " x " & HauteurImprimante
            Else
                PrintDocument1.DefaultPageSettings.Landscape = True
                FormatHorizontal.Checked = True
                Imprimante.Text = Standard & HauteurImprimante & " x " & LargeurImprimante
            End If
            ChoixFormat.Enabled = True
            FormatHorizontal.Enabled = True

            'Echelle calculée par rapport au plus grand coté de la boite
            ChoixEchelle.Enabled = False
            Dim P1 As Double = OptionXmaxi - OptionXmini        'grand coté = X
            If (OptionYmaxi - OptionYmini) > P1 Then P1 = OptionYmaxi - OptionYmini 'grand coté = Y
            If (OptionZmaxi - OptionZmini) > P1 Then P1 = OptionZmaxi - OptionZmini 'grand coté = Z
            '1 point = 1/100ème de pouce, réduction 1/1, dpc=1 cm=0.01007m, d'où
            '1m=795pt,réduction à 1/100, dpc=0.1m=79.5pt=0.795 mm
            Echelle = LargeurImprimante / P1
            If Echelle >= 0.0001 Then ChoixEchelle.Text = "1 / 10000"
            If Echelle >= 0.0002 Then ChoixEchelle.Text = "1 / 5000"
            If Echelle >= 0.0005 Then ChoixEchelle.Text = "1 / 2000"
            If Echelle >= 0.001 Then ChoixEchelle.Text = "1 / 1000"
            If Echelle >= 0.002 Then ChoixEchelle.Text = "1 / 500"
            If Echelle >= 0.005 Then ChoixEchelle.Text = "1 / 200"
            If Echelle >= 0.01 Then ChoixEchelle.Text = "1 / 100"
            If Echelle >= 0.02 Then ChoixEchelle.Text = "1 / 50"
            If Echelle >= 0.05 Then ChoixEchelle.Text = "1 / 20"
            If Echelle >= 0.1 Then ChoixEchelle.Text = "1 / 10"
            If Echelle >= 0.2 Then ChoixEchelle.Text = "1 / 5"
            If Echelle >= 0.5 Then ChoixEchelle.Text = "1 / 2"
            If Echelle >= 0.99 Then ChoixEchelle.Text = "1 / 1"
            If Echelle >= 2 Then ChoixEchelle.Text = "2"
            If Echelle >= 5 Then ChoixEchelle.Text = "5"
            If Echelle >= 10 Then ChoixEchelle.Text = "10"
            ChoixEchelle.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Same steps for Zmaxi; a Z span exactly equal to the X span keeps landscape, since the test
    ''' is a strict greater-than.
    ''' </summary>
    Private Sub ValZmaxi_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ValZmaxi.TextChanged
        Dim Virgule As Integer
        Dim Zmaxi As String
        Dim Echelle As Double
        If ValZmaxi.Modified Then
            Zmaxi = ValZmaxi.Text
            Virgule = InStr(Zmaxi, ".")
            If Zmaxi = "&" Then Exit Sub
            If Virgule > 0 Then Zmaxi = Strings.Left(Zmaxi, Virgule - 1) & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator & Strings.Right(Zmaxi, Zmaxi.Length - Virgule)
            If IsNumeric(Zmaxi) Then OptionZmaxi = CDbl(Zmaxi) * OptionUnité

            FormatHorizontal.Enabled = False
            ChoixFormat.Enabled = False
            If (OptionZmaxi - OptionZmini) > (OptionXmaxi - OptionXmini) Then
                PrintDocument1.DefaultPageSettings.Landscape = False
                FormatVertical.Checked = True
                Imprimante.Text = Standard & LargeurImprimante & " x " & HauteurImprimante
            Else
                PrintDocument1.DefaultPageSettings.Landscape = True
                FormatHorizontal.Checked = True
                Imprimante.Text = Standard & HauteurImprimante & " x " & LargeurImprimante
            End If
            ChoixFormat.Enabled = True
            FormatHorizontal.Enabled = True

            'Echelle calculée par rapport au plus grand coté de la boite
            ChoixEchelle.Enabled = False
            Dim P1 As Double = OptionXmaxi - OptionXmini        'grand coté = X
            If (OptionYmaxi - OptionYmini) > P1 Then P1 = OptionYmaxi - OptionYmini 'grand coté = Y
            If (OptionZmaxi - OptionZmini) > P1 Then P1 = OptionZmaxi - OptionZmini 'grand coté = Z
            '1 point = 1/100ème de pouce, réduction 1/1, dpc=1 cm=0.01007m, d'où
            Echelle = LargeurImprimante / P1
            If Echelle >= 0.0001 Then ChoixEchelle.Text = "1 / 10000"
            If Echelle >= 0.0002 Then ChoixEchelle.Text = "1 / 5000"
            If Echelle >= 0.0005 Then ChoixEchelle.Text = "1 / 2000"
            If Echelle >= 0.001 Then ChoixEchelle.Text = "1 / 1000"
            If Echelle >= 0.002 Then ChoixEchelle.Text = "1 / 500"
            If Echelle >= 0.005 Then ChoixEchelle.Text = "1 / 200"
            If Echelle >= 0.01 Then ChoixEchelle.Text = "1 / 100"
            If Echelle >= 0.02 Then ChoixEchelle.Text = "1 / 50"
            If Echelle >= 0.05 Then ChoixEchelle.Text = "1 / 20"
            If Echelle >= 0.1 Then ChoixEchelle.Text = "1 / 10"
            If Echelle >= 0.2 Then ChoixEchelle.Text = "1 / 5"
            If Echelle >= 0.5 Then ChoixEchelle.Text = "1 / 2"
            If Echelle >= 0.99 Then ChoixEchelle.Text = "1 / 1"
            If Echelle >= 2 Then ChoixEchelle.Text = "2"
            If Echelle >= 5 Then ChoixEchelle.Text = "5"
            If Echelle >= 10 Then ChoixEchelle.Text = "10"
            ChoixEchelle.Enabled = True
        End If
    End Sub
#End Region
#Region "   Sub Format du dessin"
    ''' <summary>
    ''' Rebuilds the format list for the new orientation. When the user changes orientation with the
    ''' control enabled, it also resizes the box to the chosen sheet and scale. When the code
    ''' changes orientation while FormatHorizontal is disabled, only the list and label change.
    ''' </summary>
    Private Sub FormatHorizontal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FormatHorizontal.CheckedChanged
        Dim Index, Réduction As Integer
        Dim current As Double

        ' Items.Clear resets the selection, so the index is saved first and restored below; the
        ' same index names the same A size in both lists.
        Index = ChoixFormat.SelectedIndex
        If FormatHorizontal.Checked Then 'ecran large
            PrintDocument1.DefaultPageSettings.Landscape = True
            ChoixFormat.Items.Clear()
            ChoixFormat.Items.Add("A4 297 x 210")
            ChoixFormat.Items.Add("A3 420 x 297")
            ChoixFormat.Items.Add("A2 594 x 420")
            ChoixFormat.Items.Add("A1 840 x 594")
            ChoixFormat.Items.Add("A0 1188 x 840")
        Else 'ecran haut
            PrintDocument1.DefaultPageSettings.Landscape = False
            ChoixFormat.Items.Clear()
            ChoixFormat.Items.Add("A4 210 x 297")
            ChoixFormat.Items.Add("A3 297 x 420")
            ChoixFormat.Items.Add("A2 420 x 594")
            ChoixFormat.Items.Add("A1 594 x 840")
            ChoixFormat.Items.Add("A0 840 x 1188")
        End If
        ' When ChoixFormat is enabled, this assignment raises its SelectedIndexChanged handler,
        ' which computes the same limits as the code below.
        ChoixFormat.SelectedIndex = Index
        If PrintDocument1.DefaultPageSettings.Landscape Then
            Imprimante.Text = Standard & HauteurImprimante & " x " & LargeurImprimante
        Else
            Imprimante.Text = Standard & LargeurImprimante & " x " & HauteurImprimante
        End If

        'Calcul de la nouvelle échelle car réduction FIXE
        If FormatHorizontal.Enabled = False Then Exit Sub
        ' The sheet size grows by √2 per list index: index 0 (A4) keeps 160, index 1 gives 226.3,
        ' index 2 gives 320, index 3 gives 452.5 and index 4 gives 640; a SelectedIndex of -1
        ' leaves 160.
        Dim P1 As Double = 160 '0.16m  format A5
        For Réduction = 1 To ChoixFormat.SelectedIndex
            P1 = P1 * Math.Sqrt(2)   'format A4=P1*1.414=225mm
        Next
        'détermination de la plus grande longueur (=diagonale du format choisi)
        If ChoixEchelle.Text = "1 / 10000" Then current = P1 * 10000 '1 point = 1/100ème de pouce
        If ChoixEchelle.Text = "1 / 5000" Then current = P1 * 5000
        If ChoixEchelle.Text = "1 / 2000" Then current = P1 * 2000
        If ChoixEchelle.Text = "1 / 1000" Then current = P1 * 1000
        If ChoixEchelle.Text = "1 / 500" Then current = P1 * 500
        If ChoixEchelle.Text = "1 / 200" Then current = P1 * 200
        If ChoixEchelle.Text = "1 / 100" Then current = P1 * 100
        If ChoixEchelle.Text = "1 / 50" Then current = P1 * 50
        If ChoixEchelle.Text = "1 / 20" Then current = P1 * 20
        If ChoixEchelle.Text = "1 / 10" Then current = P1 * 10
        If ChoixEchelle.Text = "1 / 5" Then current = P1 * 5
        If ChoixEchelle.Text = "1 / 2" Then current = P1 * 2
        If ChoixEchelle.Text = "1 / 1" Then current = P1
        If ChoixEchelle.Text = "2" Then current = P1 / 2
        If ChoixEchelle.Text = "5" Then current = P1 / 5
        If ChoixEchelle.Text = "10" Then current = P1 / 10

        'calcul des nouvelles coordonnées
        OptionXmini = Math.Round(-current / 40) '-0.79mm (2.5cm/1000)*31.36= 100% de 79.5pt
        OptionXmaxi = Math.Round(current)
        OptionYmini = Math.Round(-current / 40)
        OptionYmaxi = Math.Round(current)
        OptionZmini = Math.Round(-current / 40)
        OptionZmaxi = Math.Round(current)
        ' The page's long axes are stretched by 1.414: landscape widens X and Y, e.g. 22627
        ' becomes 31995, while portrait lengthens Z only.
        If FormatHorizontal.Checked Then 'ecran large
            OptionXmaxi = Math.Round(OptionXmaxi * 1.414)
            OptionYmaxi = Math.Round(OptionYmaxi * 1.414)
        Else 'ecran haut
            OptionZmaxi = Math.Round(OptionZmaxi * 1.414)
        End If
        ' Redisplayed in the current unit; these writes by code leave Modified false, so the
        ' coordinate handlers skip them.
        ValXmini.Text = Caranum((OptionXmini / OptionUnité), "0.###")
        ValXmaxi.Text = Caranum((OptionXmaxi / OptionUnité), "0.###")
        ValYmini.Text = Caranum((OptionYmini / OptionUnité), "0.###")
        ValYmaxi.Text = Caranum((OptionYmaxi / OptionUnité), "0.###")
        ValZmini.Text = Caranum((OptionZmini / OptionUnité), "0.###")
        ValZmaxi.Text = Caranum((OptionZmaxi / OptionUnité), "0.###")

    End Sub
    ''' <summary>
    ''' Resizes the box when the user picks another sheet, using the current scale text; the steps
    ''' are the same as in FormatHorizontal_CheckedChanged.
    ''' </summary>
    Private Sub ChoixFormat_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChoixFormat.SelectedIndexChanged
        Dim Réduction As Integer
        Dim current As Double

        ' Activated and the coordinate handlers disable the list around their own changes, so
        ' selections made then leave the limits alone.
        If ChoixFormat.Enabled = False Then Exit Sub
        'Echelle calculée par rapport à la réduction FIXE du papier 1/1
        Dim P1 As Double = 160 '0.16m  format A5
        For Réduction = 1 To ChoixFormat.SelectedIndex
            P1 = P1 * Math.Sqrt(2)   'format A4=P1*1.414=225mm
        Next
        'détermination de la plus grande longueur (=diagonale du format choisi)
        If ChoixEchelle.Text = "1 / 10000" Then current = P1 * 10000 '1 point = 1/100ème de pouce
        If ChoixEchelle.Text = "1 / 5000" Then current = P1 * 5000
        If ChoixEchelle.Text = "1 / 2000" Then current = P1 * 2000
        If ChoixEchelle.Text = "1 / 1000" Then current = P1 * 1000
        If ChoixEchelle.Text = "1 / 500" Then current = P1 * 500
        If ChoixEchelle.Text = "1 / 200" Then current = P1 * 200
        If ChoixEchelle.Text = "1 / 100" Then current = P1 * 100
        If ChoixEchelle.Text = "1 / 50" Then current = P1 * 50
        If ChoixEchelle.Text = "1 / 20" Then current = P1 * 20
        If ChoixEchelle.Text = "1 / 10" Then current = P1 * 10
        If ChoixEchelle.Text = "1 / 5" Then current = P1 * 5
        If ChoixEchelle.Text = "1 / 2" Then current = P1 * 2
        If ChoixEchelle.Text = "1 / 1" Then current = P1
        If ChoixEchelle.Text = "2" Then current = P1 / 2
        If ChoixEchelle.Text = "5" Then current = P1 / 5
        If ChoixEchelle.Text = "10" Then current = P1 / 10

        'calcul des coordonnées
        OptionXmini = Math.Round(-current / 40) '-0.79mm (2.5cm/1000)*31.36= 100% de 79.5pt
        OptionXmaxi = Math.Round(current)
        OptionYmini = Math.Round(-current / 40)
        OptionYmaxi = Math.Round(current)
        OptionZmini = Math.Round(-current / 40)
        OptionZmaxi = Math.Round(current)
        ' Orientation is read from FormatHorizontal, not from the list text;
        ' FormatHorizontal_CheckedChanged rebuilds the list on each flip, which keeps the two in
        ' step.
        If FormatHorizontal.Checked Then 'ecran large
            OptionXmaxi = Math.Round(OptionXmaxi * 1.414)
            OptionYmaxi = Math.Round(OptionYmaxi * 1.414)
        Else 'ecran haut
            OptionZmaxi = Math.Round(OptionZmaxi * 1.414)
        End If
        ValXmini.Text = Caranum((OptionXmini / OptionUnité), "0.###")
        ValXmaxi.Text = Caranum((OptionXmaxi / OptionUnité), "0.###")
        ValYmini.Text = Caranum((OptionYmini / OptionUnité), "0.###")
        ValYmaxi.Text = Caranum((OptionYmaxi / OptionUnité), "0.###")
        ValZmini.Text = Caranum((OptionZmini / OptionUnité), "0.###")
        ValZmaxi.Text = Caranum((OptionZmaxi / OptionUnité), "0.###")
    End Sub
    ''' <summary>
    ''' Resizes the box when the user picks another scale. The sheet size still comes from
    ''' ChoixFormat.SelectedIndex. Example: A4 (index 0) at "1 / 50" gives current 8000 and limits
    ''' -200 to 8000, with X and Y stretched to 11312 in landscape.
    ''' </summary>
    Private Sub ChoixEchelle_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChoixEchelle.SelectedIndexChanged
        Dim Réduction As Integer
        Dim current As Double

        ' Skips changes made while Activated or a coordinate handler writes the suggested scale.
        If ChoixEchelle.Enabled = False Then Exit Sub
        'Echelle est calculée proportionnellement par rapport à la réduction FIXE du papier 1/1
        Dim P1 As Double = 160 '0.16m  format A5
        For Réduction = 1 To ChoixFormat.SelectedIndex
            P1 = P1 * Math.Sqrt(2)   'format A4=0.16*1.414=225mm
        Next
        'détermination de la plus grande longueur (=diagonale du format choisi)
        If ChoixEchelle.Text = "1 / 10000" Then current = P1 * 10000 '1 point = 1/100ème de pouce
        If ChoixEchelle.Text = "1 / 5000" Then current = P1 * 5000
        If ChoixEchelle.Text = "1 / 2000" Then current = P1 * 2000
        If ChoixEchelle.Text = "1 / 1000" Then current = P1 * 1000
        If ChoixEchelle.Text = "1 / 500" Then current = P1 * 500
        If ChoixEchelle.Text = "1 / 200" Then current = P1 * 200
        If ChoixEchelle.Text = "1 / 100" Then current = P1 * 100
        If ChoixEchelle.Text = "1 / 50" Then current = P1 * 50
        If ChoixEchelle.Text = "1 / 20" Then current = P1 * 20
        If ChoixEchelle.Text = "1 / 10" Then current = P1 * 10
        If ChoixEchelle.Text = "1 / 5" Then current = P1 * 5
        If ChoixEchelle.Text = "1 / 2" Then current = P1 * 2
        If ChoixEchelle.Text = "1 / 1" Then current = P1
        If ChoixEchelle.Text = "2" Then current = P1 / 2
        If ChoixEchelle.Text = "5" Then current = P1 / 5
        If ChoixEchelle.Text = "10" Then current = P1 / 10

        'calcul des nouvelles coordonnées
        OptionXmini = Math.Round(-current / 40) '-0.79mm
        OptionXmaxi = Math.Round(current)
        OptionYmini = Math.Round(-current / 40)
        OptionYmaxi = Math.Round(current)
        OptionZmini = Math.Round(-current / 40)
        OptionZmaxi = Math.Round(current)
        If FormatHorizontal.Checked Then 'ecran large
            OptionXmaxi = Math.Round(OptionXmaxi * 1.414)
            OptionYmaxi = Math.Round(OptionYmaxi * 1.414)
        Else 'ecran haut
            OptionZmaxi = Math.Round(OptionZmaxi * 1.414)
        End If
        ValXmini.Text = Caranum((OptionXmini / OptionUnité), "0.###")
        ValXmaxi.Text = Caranum((OptionXmaxi / OptionUnité), "0.###")
        ValYmini.Text = Caranum((OptionYmini / OptionUnité), "0.###")
        ValYmaxi.Text = Caranum((OptionYmaxi / OptionUnité), "0.###")
        ValZmini.Text = Caranum((OptionZmini / OptionUnité), "0.###")
        ValZmaxi.Text = Caranum((OptionZmaxi / OptionUnité), "0.###")
    End Sub
#End Region
#Region "   Sub Validation"
    ''' <summary>
    ''' Commits the edited box and unit to the shared Espace and Unité, resets the default colour,
    ''' then triggers the parent's MnuFenêtreEspace3D menu item before closing. The globals are
    ''' written first because PerformClick runs that item's Click handler synchronously, and that
    ''' handler then sees the new values.
    ''' </summary>
    Private Sub BoutonModèle3D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BoutonModèle3D.Click
        Espace = New StructureEspace(OptionXmini, OptionXmaxi, OptionYmini, OptionYmaxi, OptionZmini, OptionZmaxi)
        Unité = OptionUnité
        ' For a caller using ShowDialog, OK marks the box as accepted.
        DialogResult = Windows.Forms.DialogResult.OK
        CouleurParDéfaut = Color.Black
        Fmère.MnuFenêtreEspace3D.PerformClick()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Commits the box and unit like the 3D button, then creates a Planche sheet as an MDI child of
    ''' Fmère, sets its Dessin1 matrix, depth and paper size, and shows it.
    ''' </summary>
    Private Sub BoutonNouveauDessin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BoutonNouveauDessin.Click
        Dim format As String

        'Attribution des valeurs
        Espace = New StructureEspace(OptionXmini, OptionXmaxi, OptionYmini, OptionYmaxi, OptionZmini, OptionZmaxi)
        Unité = OptionUnité
        DialogResult = Windows.Forms.DialogResult.OK
        CouleurParDéfaut = Color.Black

        'Formatage de la page
        FeuilleDessin = New Planche
        FeuilleDessin.MdiParent = Fmère
        ' New Double(2, 2) makes a 3 × 3 array whose cells start at zero; only (0,0) = 1, (2,1) =
        ' 1 and (1,2) = -1 are set, so each row and column holds exactly one non-zero entry.
        FeuilleDessin.Dessin1.Matrice = New Double(2, 2) {}
        FeuilleDessin.Dessin1.Matrice(0, 0) = 1
        FeuilleDessin.Dessin1.Matrice(2, 1) = 1
        FeuilleDessin.Dessin1.Matrice(1, 2) = -1
        FeuilleDessin.Dessin1.Profondeur = 0
        ' The paper size is found by exact match against the ten list strings, so the wording in
        ' both ChoixFormat lists must stay identical to these tests. Text matching none leaves
        ' LargeurPapier and HauteurPapier as Planche set them.
        format = ChoixFormat.Text
        If format = "A4 297 x 210" Then FeuilleDessin.Dessin1.LargeurPapier = 297 : FeuilleDessin.Dessin1.HauteurPapier = 210
        If format = "A3 420 x 297" Then FeuilleDessin.Dessin1.LargeurPapier = 420 : FeuilleDessin.Dessin1.HauteurPapier = 297
        If format = "A2 594 x 420" Then FeuilleDessin.Dessin1.LargeurPapier = 594 : FeuilleDessin.Dessin1.HauteurPapier = 420
        If format = "A1 840 x 594" Then FeuilleDessin.Dessin1.LargeurPapier = 840 : FeuilleDessin.Dessin1.HauteurPapier = 594
        If format = "A0 1188 x 840" Then FeuilleDessin.Dessin1.LargeurPapier = 1188 : FeuilleDessin.Dessin1.HauteurPapier = 840
        If format = "A4 210 x 297" Then FeuilleDessin.Dessin1.LargeurPapier = 210 : FeuilleDessin.Dessin1.HauteurPapier = 297
        If format = "A3 297 x 420" Then FeuilleDessin.Dessin1.LargeurPapier = 297 : FeuilleDessin.Dessin1.HauteurPapier = 420
        If format = "A2 420 x 594" Then FeuilleDessin.Dessin1.LargeurPapier = 420 : FeuilleDessin.Dessin1.HauteurPapier = 594
        If format = "A1 594 x 840" Then FeuilleDessin.Dessin1.LargeurPapier = 594 : FeuilleDessin.Dessin1.HauteurPapier = 840
        If format = "A0 840 x 1188" Then FeuilleDessin.Dessin1.LargeurPapier = 840 : FeuilleDessin.Dessin1.HauteurPapier = 1188
        ' Formatage and Refresh run on the sheet after it is shown, and this form closes last.
        FeuilleDessin.Show()
        FeuilleDessin.Formatage()
        FeuilleDessin.Refresh()
        Me.Close()
    End Sub
#End Region

End Class
#End Region
