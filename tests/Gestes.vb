Imports System.Reflection

''' <summary>
''' A user's gestures on the program's forms, shared by the test classes: a control's protected
''' handler called as its event would (a key, a mouse event, a menu's popup), clicks and drags
''' on a sheet's Dessin at the sheet's coordinates, menus opened then clicked, dialogs answered
''' with typed text, the ink a control draws, and a new sheet opened from the main window. Call
''' them from the forms' thread (inside Ui.StartMain or Ui.RunSta).
''' </summary>
Friend Module Gestes

    ' ---- protected handlers ----

    ''' <summary>
    ''' Calls cible's protected method nom (OnKeyDown, OnMouseDown, OnPopup, OnButtonClick, ...)
    ''' with e, as the event it raises would: the method of cible's own type that takes e.
    ''' </summary>
    Public Sub Appeler(cible As Object, nom As String, e As EventArgs)
        cible.GetType().GetMethod(nom, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, {e.GetType()}, Nothing).Invoke(cible, {e})
    End Sub

    ''' <summary>A key pressed on the control: its KeyDown alone (on a form, as KeyPreview routes a key to it).</summary>
    Public Sub Touche(c As Control, k As Keys)
        Appeler(c, "OnKeyDown", New KeyEventArgs(k))
    End Sub

    ''' <summary>
    ''' A key typed while c has the focus, handed over as Mono's message loop does: offered first
    ''' to c and its parents (PreProcessControlMessage, where a dialog key may be taken), then, if
    ''' left, given to c, whose form sees it first (KeyPreview).
    ''' </summary>
    Public Sub Taper(c As Control, k As Keys)
        Dim m = Message.Create(c.Handle, &H100, New IntPtr(k), IntPtr.Zero) ' WM_KEYDOWN
        If c.PreProcessControlMessage(m) <> PreProcessControlState.MessageProcessed Then
            c.GetType().GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {m})
        End If
    End Sub

    ' ---- menus ----

    ''' <summary>Opens the top menu at chemin's first caption (its Select event) and clicks the item of form's main menu at chemin.</summary>
    Public Sub Menu(form As Form, ParamArray chemin() As String)
        Ui.MenuItemAt(form, chemin(0)).PerformSelect()
        Ui.ClickMenu(form, chemin)
    End Sub

    ''' <summary>
    ''' Chooses item of a right-click menu (the menu pops up first) or of a menu bar (its menu
    ''' opens first, its Select event), then clicks it.
    ''' </summary>
    Public Sub Choisir(item As MenuItem)
        If TypeOf item.Parent Is ContextMenu Then
            Appeler(item.Parent, "OnPopup", EventArgs.Empty)
        Else
            DirectCast(item.Parent, MenuItem).PerformSelect()
        End If
        item.PerformClick()
    End Sub

    ' ---- the sheet's drawing ----

    ''' <summary>
    ''' The mouse event quoi (OnMouseDown, OnMouseMove, OnMouseUp, ...) of bouton on the sheet's
    ''' picture box at the sheet's coordinates (h, v).
    ''' </summary>
    Public Sub Souris(p As Planche, quoi As String, bouton As MouseButtons, h As Double, v As Double)
        Dim d = p.Dessin1
        Appeler(d.PictureBox1, quoi, New MouseEventArgs(bouton, 1, CInt(h * d.RapportGlobal + d.H0 + d.dH), CInt(d.V0 - d.dV - v * d.RapportGlobal), 0))
    End Sub

    ''' <summary>A left click on the sheet at (h, v), once pending paints are done.</summary>
    Public Sub Clic(p As Planche, h As Double, v As Double)
        Application.DoEvents()
        Souris(p, "OnMouseDown", MouseButtons.Left, h, v)
        Souris(p, "OnMouseUp", MouseButtons.Left, h, v)
    End Sub

    ''' <summary>Presses the left button on the sheet at (h0, v0), drags to (h1, v1) and releases it there, once pending paints are done.</summary>
    Public Sub Glisser(p As Planche, h0 As Double, v0 As Double, h1 As Double, v1 As Double)
        Application.DoEvents()
        Souris(p, "OnMouseDown", MouseButtons.Left, h0, v0)
        Souris(p, "OnMouseMove", MouseButtons.Left, h1, v1)
        Souris(p, "OnMouseUp", MouseButtons.Left, h1, v1)
    End Sub

    ''' <summary>Clicks the sheet's toolbar button whose Tag is tag.</summary>
    Public Sub Outil(p As Planche, tag As String)
        Dim b = p.BarreOutils.Buttons.Cast(Of ToolBarButton)().First(Function(x) CStr(x.Tag) = tag)
        Appeler(p.BarreOutils, "OnButtonClick", New ToolBarButtonClickEventArgs(b))
    End Sub

    ''' <summary>The pixel of the 3D window's view v that shows the model point c.</summary>
    Public Function Pixel(v As Vue, c As Coordonnées) As Point
        Dim q = Déplace(c, v.Matrice)
        Return New Point(CInt(Math.Round(q.X * Echelle + v.H0)), CInt(Math.Round(v.PictureBox1.Height - (q.Y * Echelle + v.V0))))
    End Function

    ' ---- dialogs ----

    ''' <summary>Answers an Open or Save file dialog: types the full path chemin and confirms (Open for the program's "OUVRIR" dialog).</summary>
    Public Sub ChoisirFichier(d As Form, chemin As String)
        Dim nom = Ui.AllControls(d).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso c.GetType() Is GetType(ComboBox))
        nom.Text = chemin
        Ui.ClickButton(d, If(d.Text = "OUVRIR", "Open", "Save"))
    End Sub

    ''' <summary>
    ''' Types texte into a text box of dialog d as a user would: the text, the box marked as
    ''' modified, its TextChanged. nom names the box; by default it is the dialog's first one.
    ''' </summary>
    Public Sub Saisir(d As Form, texte As String, Optional nom As String = Nothing)
        Dim t = If(nom Is Nothing, Ui.AllControls(d).OfType(Of TextBox)().First(), Ui.Find(Of TextBox)(d, nom))
        t.Text = texte : t.Modified = True : Appeler(t, "OnTextChanged", EventArgs.Empty)
    End Sub

    ''' <summary>Answers the next dialog (an Editeur*, an InputBox): types texte into its first text box (Saisir), then clicks bouton.</summary>
    Public Sub Répondre(texte As String, Optional bouton As String = "Valider")
        Ui.OnNextModal(Sub(d)
                           Saisir(d, texte)
                           Ui.ClickButton(d, bouton)
                       End Sub)
    End Sub

    ''' <summary>The text a MsgBox shows (Mono's message box form keeps it in its field msgbox_text).</summary>
    Public Function TexteDuMessage(d As Form) As String
        Return CStr(d.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(d))
    End Function

    ' ---- drawing ----

    ''' <summary>Dark pixels the control draws (0 when Mono finds its text taller than the control).</summary>
    Public Function Encre(c As Control) As Integer
        Dim n = 0
        Using image As New Bitmap(c.Width, c.Height)
            c.DrawToBitmap(image, New Rectangle(0, 0, c.Width, c.Height))
            For x = 0 To image.Width - 1
                For y = 0 To image.Height - 1
                    If image.GetPixel(x, y).GetBrightness() < 0.3 Then n += 1
                Next
            Next
        End Using
        Return n
    End Function

    ' ---- setups ----

    ''' <summary>
    ''' Starts the program, runs préparer (the globals the test reads, reset before the sheet
    ''' opens), opens a new sheet (Fenêtres ▸ Nouveau dessin 2D), runs test with the main window
    ''' and the sheet, then closes the sheet if it is still open, answering Yes to its question.
    ''' </summary>
    Public Sub SurNouvellePlanche(préparer As Action, test As Action(Of FeuilleMère, Planche))
        Ui.StartMain(Sub(f)
                         préparer()
                         Ui.ClickMenu(f, "Fenêtres", "Nouveau dessin 2D")
                         Dim p = DirectCast(f.ActiveMdiChild, Planche)
                         Try
                             test(f, p)
                         Finally
                             If Not p.IsDisposed Then
                                 Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "Yes"))
                                 p.Close()
                             End If
                         End Try
                     End Sub)
    End Sub
End Module
