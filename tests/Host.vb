<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Plays the host form: shows the controls, moves focus, types keys and lets the form handle them.
Module Host
    Function ShowForm(ParamArray controls() As Control) As Form
        Dim form As New Form With {.Width = 400, .Height = 240}
        For i As Integer = 0 To controls.Length - 1
            controls(i).Top = 10 + 50 * i
            controls(i).Left = 10
        Next
        form.Controls.AddRange(controls)
        form.Show()
        form.Activate()
        Pump(500)
        Return form
    End Function

    Sub Pump(Optional milliseconds As Integer = 200)
        Dim finish As Date = Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Now < finish
    End Sub

    Sub Focus(control As Control)
        control.Focus()
        Pump()
    End Sub

    ' One key at a time, as a person types.
    Sub Type(text As String)
        For Each c As Char In text
            SendKeys.Send(c)
            Pump(100)
        Next
    End Sub
End Module
