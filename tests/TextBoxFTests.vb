Imports obtaTra

Public Class TextBoxFTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets fresh boxes; form stays Nothing
    ''' in the Enter-key test, which hosts its own form, hence the null-conditional Dispose.
    ''' </summary>
    Private ReadOnly box As New TextBoxF With {.Width = 200}
    Private ReadOnly other As New TextBoxF With {.Width = 200}
    Private form As Form

    Public Sub Dispose() Implements IDisposable.Dispose
        form?.Dispose()
    End Sub

    ''' <summary>
    ''' Reads the box's private ErrPrv error provider by reflection and returns the error text it
    ''' holds for the box, which is empty when none is set.
    ''' </summary>
    Private Function ErrorShown() As String
        Dim provider = GetType(TextBoxF).GetField("ErrPrv", Reflection.BindingFlags.NonPublic Or
            Reflection.BindingFlags.Instance).GetValue(box)
        Return CType(provider, ErrorProvider).GetError(box)
    End Function

    ' Pixels of the colour on screen in and around the box.
    Private Function PixelsOnScreen(color As Color) As Integer
        ' Pumping first lets pending paints reach the screen before the capture.
        Pump()
        Dim count As Integer
        ' The captured rectangle reaches 3 pixels past each side of the box, so a frame drawn
        ' around it is counted; only exact ARGB matches are counted.
        Dim area As Rectangle = box.RectangleToScreen(New Rectangle(-3, -3, box.Width + 6, box.Height + 6))
        Using shot As New Bitmap(area.Width, area.Height), g As Graphics = Graphics.FromImage(shot)
            g.CopyFromScreen(area.Location, Point.Empty, area.Size)
            For x As Integer = 0 To area.Width - 1
                For y As Integer = 0 To area.Height - 1
                    If shot.GetPixel(x, y).ToArgb = color.ToArgb Then count += 1
                Next
            Next
        End Using
        Return count
    End Function

    <Fact>
    Public Sub Typed_digits_are_grouped_in_threes()
        form = ShowForm(other, box)
        Focus(box)
        ' Seven digits typed one by one are regrouped into 1,234,567, Abs_text strips the commas,
        ' and comma_text leaves a three-digit string unchanged.
        Type("1234567")
        Assert.Equal("1,234,567", box.Text)
        Assert.Equal("1234567", box.Abs_text())
        Assert.Equal("123", box.comma_text("123"))
        ' The 8 extends the number to 12,345,678 while the x is rejected.
        Type("8x")
        Assert.Equal("12,345,678", box.Text)
    End Sub

    <Fact>
    Public Sub Enter_applies_the_focus_look_and_leave_brings_back_the_earlier_one()
        box.FocusFont = New Font(FontFamily.GenericSerif, 20)
        box.FocusForeColor = ForeColorEnumModes.Blue
        box.Text = "123"
        form = ShowForm(other, box)
        ' Font and back colour are captured after showing but before focusing, so the test can
        ' check that leaving restores them.
        Dim font As Font = box.Font, backColor As Integer = box.BackColor.ToArgb
        Focus(box)
        Assert.Same(box.FocusFont, box.Font)
        Assert.Equal(Color.Blue.ToArgb, box.ForeColor.ToArgb)
        ' Entering sets the focus font object itself, blue text and a fixed back colour, and puts
        ' the caret after the third character.
        Assert.Equal(&HFFFFFFE1, box.BackColor.ToArgb)
        Assert.Equal(3, box.SelectionStart)
        Focus(other)
        Assert.Same(font, box.Font)
        Assert.Equal(backColor, box.BackColor.ToArgb)
        ' With TextSelect on, entering selects all three characters instead.
        box.TextSelect = True
        Focus(box)
        Assert.Equal(3, box.SelectionLength)
    End Sub

    <Fact>
    Public Sub Enter_key_moves_to_the_next_box_unless_switched_off()
        Dim nextFocused As New List(Of Boolean)
        ' Tab as a dialog key needs Application.Run's loop, here on a thread of its own.
        Dim loopThread As New Threading.Thread(
            Sub()
                Dim host As New Form
                host.Controls.AddRange({box, other})
                ' Ticks start 500 ms after the form is shown. Tick 1 turns EnterToTab on and
                ' presses Enter; tick 2 records that focus moved to other, turns EnterToTab off
                ' and presses Enter again; tick 3 records that focus stayed, then closes the form,
                ' which ends Application.Run, so the list reads True, False.
                Dim timer As New Timer With {.Interval = 500}
                AddHandler host.Shown, Sub() timer.Start()
                Dim ticks As Integer
                AddHandler timer.Tick, Sub()
                                           ticks += 1
                                           If ticks > 1 Then nextFocused.Add(other.Focused)
                                           box.EnterToTab = (ticks = 1)
                                           If ticks = 3 Then
                                               timer.Stop()
                                               host.Close()
                                           Else
                                               box.Focus()
                                               SendKeys.Send("{ENTER}")
                                           End If
                                       End Sub
                Application.Run(host)
            End Sub)
        loopThread.Start()
        ' Join blocks until the host form closes on the third tick.
        loopThread.Join()
        Assert.Equal({True, False}, nextFocused)
    End Sub

    <Fact>
    Public Sub Leaving_a_required_box_empty_shows_the_error_until_typing()
        box.ErrShow = True
        box.Required = True
        form = ShowForm(other, box)
        Focus(box)
        Focus(other)
        ' Entering and leaving the empty required box sets the built-in message; one typed digit
        ' clears it, and a custom ErrText replaces the built-in message on the next empty leave.
        Assert.Equal("این کنترل نباید خالی باشد ! لطفا دقت کنید", ErrorShown())
        Focus(box)
        Type("5")
        Assert.Equal("", ErrorShown())
        box.Text = ""
        box.ErrText = "Amount needed"
        Focus(other)
        Assert.Equal("Amount needed", ErrorShown())
    End Sub

    <Fact>
    Public Sub Prompt_shows_in_an_empty_box_and_enter_clears_it()
        box.PromptShow = True
        box.PromptText = "100"
        box.PromptForeColor = Color.Gray
        form = ShowForm(other, box)
        ' Showing the empty box puts the prompt in as its actual Text, in PromptForeColor;
        ' entering clears it, and leaving while still empty puts it back.
        Assert.Equal("100", box.Text)
        Assert.Equal(Color.Gray, box.ForeColor)
        Focus(box)
        Assert.Equal("", box.Text)
        Focus(other)
        Assert.Equal("100", box.Text)
        Assert.Equal(Color.Gray, box.ForeColor)
    End Sub

    <Fact>
    Public Sub Border_shows_while_focused_or_always()
        box.BorderShow = True
        box.BorderBehavior = BorderBehaviorEnumModes.OnFocus
        form = ShowForm(other, box)
        ' Under OnFocus no red appears until the box is focused; the range only checks that a
        ' frame of roughly the box's outline appeared.
        Assert.Equal(0, PixelsOnScreen(Color.Red))
        Focus(box)
        Assert.InRange(PixelsOnScreen(Color.Red), 4 * box.Width, 4 * (box.Width + box.Height))
        Focus(other)
        Assert.Equal(0, PixelsOnScreen(Color.Red))
        ' Under Always the box is entered and left before counting, so the check is made in the
        ' unfocused state.
        box.BorderBehavior = BorderBehaviorEnumModes.Always
        Focus(box)
        Focus(other)
        Assert.InRange(PixelsOnScreen(Color.Red), 4 * box.Width, 4 * (box.Width + box.Height))
    End Sub

    <Fact>
    Public Sub Focus_language_sets_direction_and_input_language()
        Dim changes As Integer
        AddHandler box.LanguageChanged, Sub() changes += 1
        form = ShowForm(other, box)
        Focus(box)
        ' With the default FocusLanguage, entering turns the box right-to-left and switches input
        ' to FA.
        Assert.Equal(RightToLeft.Yes, box.RightToLeft)
        Assert.Equal("FA", modTools.SelectLanguage())
        Focus(other)
        box.FocusLanguage = LanguageEnumModes.English
        Focus(box)
        Assert.Equal(RightToLeft.No, box.RightToLeft)
        Assert.Equal("EN", modTools.SelectLanguage())
        ' LanguageChanged was raised three times over the two entries and the leave between them.
        Assert.Equal(3, changes)
        Focus(other)
        ' With None the box keeps the direction set by the caller and raises no LanguageChanged.
        box.FocusLanguage = LanguageEnumModes.None
        box.RightToLeft = RightToLeft.Yes
        changes = 0
        Focus(box)
        Assert.Equal(RightToLeft.Yes, box.RightToLeft)
        Assert.Equal(0, changes)
    End Sub
End Class
