''' <summary>
''' Picks one of the defined displacements: QuatreVues.DéplacementDéfini fills ComboBox1 with
''' their names in Collection order, presets SelectedIndex and reads it back once the dialog is
''' closed. The caller ignores the DialogResult, so closing the window keeps the preset choice.
''' </summary>
Public Class ListeDéplacements

    Private Sub Button1_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
    Handles Button1.Click
        Me.Close()
    End Sub

End Class
