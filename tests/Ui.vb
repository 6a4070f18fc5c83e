Imports System.Runtime.ExceptionServices
Imports System.Threading

''' <summary>
''' Drives the program's forms from tests. Everything runs on one STA thread per call of RunSta
''' (or StartMain), with the forms' own message loop; a failure on that thread (an assertion, an
''' exception from an event handler) is thrown again in the test.
''' Typical use:
'''   Ui.StartMain(Sub(f)
'''                    Ui.OnNextModal(Sub(d) Ui.ClickButton(d, "OK"))
'''                    Ui.ClickMenu(f, "Aide", "A propos de SyveVik")
'''                End Sub)
''' </summary>
Public Module Ui
    ''' <summary>Milliseconds a RunSta call may take before it fails.</summary>
    Public DefaultTimeout As Integer = 60000

    Private ReadOnly Sync As New Object
    ' Watches registered while no UI thread runs; the next RunSta starts them.
    Private ReadOnly Pending As New List(Of Watch)
    ' Watches of the running call that have not fired yet.
    Private ReadOnly Active As New List(Of Watch)
    Private UiThread As Thread
    Private Failure As Exception

    Private Class Watch
        Public Condition As Func(Of Form)
        Public Action As Action(Of Form)
        Public Description As String
        Public Timer As System.Windows.Forms.Timer
    End Class

    ''' <summary>
    ''' Runs action on a new STA thread, where it may show forms (ShowDialog, Application.Run,
    ''' ModuleGlobal.Main). Throws again what failed there; fails past timeoutMs, listing the
    ''' forms still open, and fails when an OnNextModal handler never ran.
    ''' </summary>
    Public Sub RunSta(action As Action, Optional timeoutMs As Integer = 0)
        If timeoutMs <= 0 Then timeoutMs = DefaultTimeout
        Failure = Nothing
        Dim t As New Thread(
            Sub()
                AddHandler Application.ThreadException, AddressOf OnThreadException
                Try
                    SyncLock Sync
                        UiThread = Thread.CurrentThread
                        For Each w In Pending
                            Start(w)
                        Next
                        Pending.Clear()
                    End SyncLock
                    action()
                Catch ex As Exception
                    Fail(ex)
                Finally
                    RemoveHandler Application.ThreadException, AddressOf OnThreadException
                    SyncLock Sync
                        UiThread = Nothing
                    End SyncLock
                End Try
            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Name = "Ui.RunSta"
        t.Start()
        If Not t.Join(timeoutMs) Then
            Fail(New TimeoutException("The forms did not finish within " & timeoutMs & " ms. Open forms: " & OpenFormsText()))
            Dim any = FirstOpenForm()
            If any IsNot Nothing Then
                Try
                    any.BeginInvoke(New Action(AddressOf Abort))
                Catch
                End Try
            End If
            t.Join(10000)
        End If
        Dim missed As New List(Of String)
        SyncLock Sync
            For Each w In Active
                missed.Add(w.Description)
                w.Timer.Dispose()
            Next
            Active.Clear()
            For Each w In Pending
                missed.Add(w.Description)
            Next
            Pending.Clear()
        End SyncLock
        If Failure IsNot Nothing Then ExceptionDispatchInfo.Capture(Failure).Throw()
        If missed.Count > 0 Then
            Throw New Exception("Never happened: " & String.Join("; ", missed))
        End If
    End Sub

    ''' <summary>
    ''' Starts the program as its Sub Main does (ModuleGlobal.Main, which ends in
    ''' Fmère.ShowDialog()); once the main window is shown runs test with it, then closes it and
    ''' waits for Main to return. A dialog shown while the window closes (the save prompt) needs
    ''' an OnNextModal handler.
    ''' </summary>
    Public Sub StartMain(test As Action(Of FeuilleMère), Optional timeoutMs As Integer = 0)
        RunSta(
            Sub()
                ModuleGlobal.Fmère = Nothing
                Dim w As New Watch With {
                    .Description = "the main window was shown",
                    .Condition = Function()
                                     Dim f = ModuleGlobal.Fmère
                                     If f IsNot Nothing AndAlso f.IsHandleCreated AndAlso f.Visible Then Return f
                                     Return Nothing
                                 End Function,
                    .Action = Sub(f)
                                  Try
                                      test(DirectCast(f, FeuilleMère))
                                  Finally
                                      If Not f.IsDisposed AndAlso f.Visible Then f.Close()
                                  End Try
                              End Sub}
                Start(w)
                ModuleGlobal.Main()
            End Sub, timeoutMs)
    End Sub

    ''' <summary>
    ''' Registers handler to run with the next modal form shown (a dialog, a MsgBox) other than
    ''' the main window; it fills the form in and closes it, e.g. with ClickButton(d, "OK").
    ''' Handlers registered together run in the order of the dialogs. Call it before the click
    ''' that opens the dialog, from the test or from inside StartMain/RunSta.
    ''' </summary>
    Public Sub OnNextModal(handler As Action(Of Form))
        Dim known As New HashSet(Of Form)(OpenForms())
        Dim previous As Watch = Nothing
        SyncLock Sync
            Dim all = Active.Concat(Pending).Where(Function(x) x.Description.StartsWith("a modal form"))
            If all.Any() Then previous = all.Last()
        End SyncLock
        Dim w As New Watch With {.Description = "a modal form was shown (OnNextModal)", .Action = handler}
        w.Condition = Function()
                          ' A later handler waits until the earlier ones have run.
                          If previous IsNot Nothing AndAlso IsWaiting(previous) Then Return Nothing
                          For Each f In OpenForms()
                              If f.Modal AndAlso f.Visible AndAlso f.IsHandleCreated AndAlso
                                 f IsNot ModuleGlobal.Fmère AndAlso Not known.Contains(f) Then Return f
                          Next
                          Return Nothing
                      End Function
        SyncLock Sync
            If UiThread Is Thread.CurrentThread Then
                Start(w)
            Else
                Pending.Add(w)
            End If
        End SyncLock
    End Sub

    ''' <summary>Pumps messages on the UI thread until condition holds; fails past timeoutMs.</summary>
    Public Sub WaitUntil(condition As Func(Of Boolean), Optional timeoutMs As Integer = 10000)
        Dim sw = Diagnostics.Stopwatch.StartNew()
        Do Until condition()
            If sw.ElapsedMilliseconds > timeoutMs Then
                Throw New TimeoutException("Condition not met within " & timeoutMs & " ms. Open forms: " & OpenFormsText())
            End If
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>The item of form's main menu at a path of captions (trimmed, '&amp;' ignored).</summary>
    Public Function MenuItemAt(form As Form, ParamArray path() As String) As MenuItem
        Dim items As Menu.MenuItemCollection = form.Menu.MenuItems
        Dim found As MenuItem = Nothing
        For Each caption In path
            found = Nothing
            For Each m As MenuItem In items
                If Plain(m.Text) = Plain(caption) Then found = m : Exit For
            Next
            If found Is Nothing Then
                Throw New ArgumentException("No menu item """ & caption & """ in " & String.Join(" > ", path))
            End If
            items = found.MenuItems
        Next
        Return found
    End Function

    ''' <summary>Clicks the item of form's main menu at a path of captions, as a user would.</summary>
    Public Sub ClickMenu(form As Form, ParamArray path() As String)
        MenuItemAt(form, path).PerformClick()
    End Sub

    ''' <summary>The control named name anywhere inside parent, or Nothing.</summary>
    Public Function Find(Of T As Control)(parent As Control, name As String) As T
        Return parent.Controls.Find(name, True).OfType(Of T)().FirstOrDefault()
    End Function

    ''' <summary>Clicks the button (or radio button, check box) of form whose caption is text ('&amp;' ignored, any case).</summary>
    Public Sub ClickButton(form As Form, text As String)
        Dim b = AllControls(form).OfType(Of ButtonBase)().FirstOrDefault(
            Function(c) String.Equals(Plain(c.Text), Plain(text), StringComparison.OrdinalIgnoreCase))
        If b Is Nothing Then
            Throw New ArgumentException("No button """ & text & """ on " & Describe(form) & "; buttons: " &
                String.Join(", ", AllControls(form).OfType(Of ButtonBase)().Select(Function(c) c.Text)))
        End If
        If TypeOf b Is CheckBox Then
            DirectCast(b, CheckBox).Checked = Not DirectCast(b, CheckBox).Checked
        ElseIf TypeOf b Is RadioButton Then
            DirectCast(b, RadioButton).PerformClick()
        Else
            DirectCast(b, IButtonControl).PerformClick()
        End If
    End Sub

    ''' <summary>All controls inside parent, nested ones included.</summary>
    Public Function AllControls(parent As Control) As IEnumerable(Of Control)
        Dim list As New List(Of Control)
        For Each c As Control In parent.Controls
            list.Add(c)
            list.AddRange(AllControls(c))
        Next
        Return list
    End Function

    ' ---- inner workings ----

    Private Sub Start(w As Watch)
        w.Timer = New System.Windows.Forms.Timer With {.Interval = 30}
        Active.Add(w)
        AddHandler w.Timer.Tick,
            Sub()
                Dim f As Form
                Try
                    f = w.Condition()
                Catch ex As Exception
                    f = Nothing
                End Try
                If f Is Nothing Then Return
                w.Timer.Stop()
                SyncLock Sync
                    Active.Remove(w)
                End SyncLock
                w.Timer.Dispose()
                Try
                    w.Action(f)
                Catch ex As Exception
                    Fail(ex)
                    Abort()
                End Try
            End Sub
        w.Timer.Start()
    End Sub

    Private Function IsWaiting(w As Watch) As Boolean
        SyncLock Sync
            Return Active.Contains(w) OrElse Pending.Contains(w)
        End SyncLock
    End Function

    Private Sub OnThreadException(sender As Object, e As ThreadExceptionEventArgs)
        Fail(e.Exception)
        Abort()
    End Sub

    Private Sub Fail(ex As Exception)
        SyncLock Sync
            If Failure Is Nothing Then Failure = ex
        End SyncLock
    End Sub

    ' Ends every form without its Closing prompts, so that ShowDialog and Main return.
    Private Sub Abort()
        SyncLock Sync
            For Each w In Active
                w.Timer.Stop()
            Next
        End SyncLock
        For Each f In OpenForms().AsEnumerable().Reverse()
            Try
                f.Dispose()
            Catch
            End Try
        Next
    End Sub

    Private Function OpenForms() As List(Of Form)
        Try
            Return Application.OpenForms.Cast(Of Form)().ToList()
        Catch
            Return New List(Of Form)
        End Try
    End Function

    Private Function FirstOpenForm() As Form
        Return OpenForms().FirstOrDefault(Function(f) f.IsHandleCreated)
    End Function

    Private Function OpenFormsText() As String
        Dim l = OpenForms().Select(Function(f) Describe(f)).ToList()
        If l.Count = 0 Then Return "(none)"
        Return String.Join(", ", l)
    End Function

    Private Function Describe(f As Form) As String
        Try
            Return f.GetType().Name & " """ & f.Text & """" & If(f.Modal, " (modal)", "")
        Catch
            Return f.GetType().Name
        End Try
    End Function

    Private Function Plain(s As String) As String
        Return If(s, "").Replace("&", "").Trim()
    End Function
End Module
