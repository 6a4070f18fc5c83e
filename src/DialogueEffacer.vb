' Lets the user pick an action and reports the choice through Action, which the caller reads after
' the form closes. The Rappeler and Supprimer buttons set Action to their own name, Return or
' Escape sets it to an empty string, and any other way of closing keeps the initial Rappeler.
Partial Public Class DialogueEffacer
    Inherits System.Windows.Forms.Form

    Public Action As String = "Rappeler"

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub DialogueEffacer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Return Or e.KeyCode = Keys.Escape Then
            Action = ""
            Close()
        End If
    End Sub

    Public Sub AfficherInfobulle(ByVal Message As String)
        ' The hint appears only when InfoBulle is set; otherwise all tooltips are removed.
        If InfoBulle Then
            ToolTip1.SetToolTip(Information, Message)
            ToolTip1.Active = True
        Else
            ToolTip1.RemoveAll()
        End If
    End Sub

    Private Sub DialogueEffacer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AfficherInfobulle("RETURN ou ESCAPE pour fermer")
    End Sub

    Private Sub BoutonRappeler_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BoutonRappeler.Click
        Action = "Rappeler"
        Close()
    End Sub

    Private Sub BoutonSupprimer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BoutonSupprimer.Click
        Action = "Supprimer"
        Close()
    End Sub

End Class
