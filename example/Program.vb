' The host's part: one form holding a date_picker and two TextBoxF.
Module Program
    Sub Main()
        Dim form As New Form With {.Text = "example", .Width = 400, .Height = 200}
        Dim picker As New date_picker.date_picker With {.Left = 10, .Top = 10}
        ' Draws a border only while focused, and marks the box with an error when it is left
        ' empty.
        Dim bordered As New obtaTra.TextBoxF With {.Left = 10, .Top = 50, .Width = 280, .BorderShow = True,
            .BorderBehavior = obtaTra.BorderBehaviorEnumModes.OnFocus, .Required = True, .ErrShow = True}
        ' Shows 100 in the prompt colour while the box is empty.
        Dim prompted As New obtaTra.TextBoxF With {.Left = 10, .Top = 100, .Width = 280, .PromptShow = True,
            .PromptText = "100"}
        form.Controls.AddRange(New Control() {picker, bordered, prompted})
        Application.Run(form)
    End Sub
End Module
