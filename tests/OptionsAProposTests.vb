''' <summary>The main window's other jobs: Options (main and 3D window), About, PRO activation, help.</summary>
Public Class OptionsAProposTests

    ' Types into a box as a user does: the box is marked modified before its TextChanged runs.
    Private Shared Sub Saisir(boîte As TextBox, texte As String)
        boîte.Modified = True
        ' SelectAll makes Paste replace the whole text rather than insert at the caret.
        boîte.SelectAll()
        boîte.Paste(texte)
    End Sub

    <Fact>
    Public Sub OptionsValiderSetsTheWorkspaceAndUnitAndIgnoresABoundThatIsNotANumber()
        ' Unité starts at 1 so the Centimètre choice shows as a change to 10. Finally puts it back
        ' even if an assertion fails.
        Unité = 1
        Try
            Ui.StartMain(Sub(f)
                             Ui.OnNextModal(Sub(d)
                                                ' Valider is drawn above the tabs, so a click there reaches it.
                                                Dim valider = Ui.Find(Of Button)(d, "BoutonValider")
                                                ' The centre uses integer division. For example,
                                                ' Left 10 and Width 75 give 10 + 37 = 47.
                                                Assert.Same(valider, d.GetChildAtPoint(New Point(valider.Left + valider.Width \ 2, valider.Top + valider.Height \ 2)))
                                                Ui.ClickButton(d, "Centimètre")
                                                Saisir(Ui.Find(Of TextBox)(d, "TextBox2"), "25")
                                                Saisir(Ui.Find(Of TextBox)(d, "TextBox1"), "abc")
                                                Ui.ClickButton(d, "Valider")
                                            End Sub)
                             Ui.ClickMenu(f, "Options")
                         End Sub)
            ' These are checked after StartMain returns.
            Assert.Equal(10.0, Unité)
            ' 25 typed with Unité 10 gives Xmaxi 250.
            Assert.Equal(250.0, Espace.Xmaxi)
            ' Xmini is expected at -4, unaffected by the text "abc".
            Assert.Equal(-4.0, Espace.Xmini)
        Finally
            Unité = 1
        End Try
    End Sub

    <Fact>
    Public Sub OptionsOfThe3DWindowReframeItsViewsAndValiderStillWorksOnceItIsGone()
        ' With Unité 1, the typed 400 becomes Xmaxi 400 directly.
        Unité = 1
        Ui.StartMain(Sub(f)
                         Ui.ClickMenu(f, "Fenêtres", "Espace 3D")
                         Dim largeur = Vues4.VueF.Width
                         Ui.OnNextModal(Sub(d)
                                            Saisir(Ui.Find(Of TextBox)(d, "TextBox2"), "400")
                                            Ui.ClickButton(d, "Valider")
                                        End Sub)
                         ' The 3D window has its own Options item, which opens the same dialog.
                         Vues4.MnuOptions.PerformClick()
                         Assert.Equal(400.0, Espace.Xmaxi)
                         Assert.True(Vues4.VueF.Width > largeur, "the front view widens with X")
                         ' Fichier > Nouveau disposes the 3D window (No to saving, then the wizard is closed).
                         Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "No"))
                         Ui.OnNextModal(Sub(d) d.Close())
                         Ui.ClickMenu(f, "Fichier", "Nouveau")
                         Assert.Empty(f.MdiChildren)
                         ' Options from the main window must still complete after the 3D window
                         ' was disposed.
                         Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "Valider"))
                         Ui.ClickMenu(f, "Options")
                     End Sub)
    End Sub

    <Fact>
    Public Sub AWrongCodeShowsThePasswordMessageAndLeavesTheFreeEdition()
        ' The stored code outlives the process, so the previous value is kept and written back in
        ' Finally.
        Dim ancien = GetSetting("SyveVik", "Option", "Code", "")
        ' Vérification keeps an accepted code under "SyveVik"; the start reads it back from there.
        SaveSetting("SyveVik", "Option", "Code", "FAUX1234")
        Try
            Ui.StartMain(Sub(f)
                             Assert.Equal("FAUX1234", ModuleGlobal.Code)
                             Assert.False(PRO)
                             ' Right-clicking the empty window shows this menu.
                             Assert.Same(f.MenuContextuel, f.ContextMenu)
                             Ui.OnNextModal(Sub(d)
                                                ' A code that does not match is typed into the PRO
                                                ' dialog.
                                                Ui.Find(Of TextBox)(d, "TextBox1").Text = "pas le bon"
                                                Ui.ClickButton(d, "VALIDER")
                                            End Sub)
                             Dim titre As String = Nothing
                             ' The next modal is the message box, whose title is captured.
                             Ui.OnNextModal(Sub(d)
                                                titre = d.Text
                                                d.Close()
                                            End Sub)
                             f.MenuPRO.PerformClick()
                             Assert.Equal("Mot de passe attendu", titre)
                             Assert.False(PRO)
                             ' Raising the context menu's Popup refreshes it, and MenuPRO shows
                             ' because the edition is free.
                             Appeler(f.MenuContextuel, "OnPopup", EventArgs.Empty)
                             Assert.True(f.MenuPRO.Visible)
                             ' Shift+F3 with an empty code, then F3: no About while the edition is free.
                             Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "VALIDER"))
                             Touche(f, Keys.F3 Or Keys.Shift)
                             Touche(f, Keys.F3)
                             Assert.False(PRO)
                         End Sub)
        Finally
            SaveSetting("SyveVik", "Option", "Code", ancien)
        End Try
    End Sub

    <Fact>
    Public Sub AboutShowsTheProgramNameVersionAndTheFreeEditionText()
        Dim v = GetType(FeuilleMère).Assembly.GetName().Version
        Ui.StartMain(Sub(f)
                         Ui.OnNextModal(Sub(d)
                                            Dim a = DirectCast(d, FeuilleAbout)
                                            Assert.Equal("SyveVik", a.Label1.Text)
                                            Assert.Equal("version " & v.Major & "." & v.Minor & "." & v.Build, a.Label2.Text)
                                            Assert.Contains("gratuite", a.TextAPropos.Text)
                                            For Each l In {a.Label1, a.Label2, a.Label3, a.TextAPropos}
                                                ' Encre > 0 proves each label actually draws ink,
                                                ' not just that it holds text.
                                                Assert.True(Encre(l) > 0, l.Name & " draws its text")
                                            Next
                                            d.Close()
                                        End Sub)
                         Ui.ClickMenu(f, "Aide", "A propos de SyveVik")
                     End Sub)
    End Sub

    <Fact>
    Public Sub HelpItemsWithoutHelpFilesLeaveTheWindowUsable()
        Ui.StartMain(Sub(f)
                         ' Each help item raises a notice, which is closed so the loop can go on.
                         For Each article In {"Manuel de référence", "Guide de l' utilisateur", "Normes de dessin industriel"}
                             ' Mono says that no help viewer could load the file.
                             Ui.OnNextModal(Sub(d) d.Close())
                             Ui.ClickMenu(f, "Aide", article)
                         Next
                         ' Options still opens and is dismissed with Annuler, so the main window
                         ' still answers its menus.
                         Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "Annuler"))
                         Ui.ClickMenu(f, "Options")
                     End Sub)
    End Sub
End Class
