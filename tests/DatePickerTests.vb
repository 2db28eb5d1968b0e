''' <summary>
''' Drives a date_picker hosted on a shown form next to a plain TextBox, and checks its three boxes
''' (cyear, cmonth and cday) through public methods, radio buttons and real keystrokes. xUnit builds
''' a new instance for each test, so each test gets its own picker and form, and Dispose closes that
''' form. Tests that click or type call Pump so the queued window messages are handled before
''' asserting.
''' </summary>
Public Class DatePickerTests
    Implements IDisposable

    ''' <summary>
    ''' Capping the years at 1405 makes the year list run from 1300 to 1405, which is 1405 - 1300 +
    ''' 1 = 106 entries.
    ''' </summary>
    Private ReadOnly picker As New date_picker.date_picker With {.year_finish = 1405}
    Private ReadOnly other As New TextBox
    Private ReadOnly form As Form = ShowForm(picker, other)

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    Private Sub SetBoxes(year As String, month As String, day As String)
        picker.cyear.Text = year
        picker.cmonth.Text = month
        picker.cday.Text = day
    End Sub

    ''' <summary>
    ''' Joins the three boxes with bars, so cleared boxes read as two bars.
    ''' </summary>
    Private Function Boxes() As String
        Return picker.cyear.Text & "|" & picker.cmonth.Text & "|" & picker.cday.Text
    End Function

    <Fact>
    Public Sub Load_fills_the_lists_from_the_bounds()
        Assert.Equal(31, picker.cday.Items.Count)
        Assert.Equal("01", picker.cday.Items(0))
        Assert.Equal("31", picker.cday.Items(30).ToString)
        Assert.Equal(12, picker.cmonth.Items.Count)
        Assert.Equal("09", picker.cmonth.Items(8))
        Assert.Equal(106, picker.cyear.Items.Count)
        Assert.Equal("1300", picker.cyear.Items(0).ToString)
        Assert.Equal("1405", picker.cyear.Items(105).ToString)
    End Sub

    <Fact>
    Public Sub Radio_buttons_switch_months_between_names_and_numbers()
        ' The first radio button shows month names and the second switches back to two-digit
        ' numbers; Pump lets each click's handlers run.
        picker.RadioButton1.PerformClick()
        Pump()
        Assert.Equal("فروردین", picker.cmonth.Items(0))
        Assert.Equal("اسفند", picker.cmonth.Items(11))
        picker.RadioButton2.PerformClick()
        Pump()
        Assert.Equal("01", picker.cmonth.Items(0))
        Assert.Equal("12", picker.cmonth.Items(11).ToString)
    End Sub

    <Fact>
    Public Sub Change_format_falls_back_to_numbers_for_an_unknown_mode()
        ' Mode 2 fills in names first, so a numeric list seen after mode 7 can only come from the
        ' fallback.
        picker.change_format(2)
        picker.change_format(7)
        Assert.Equal(12, picker.cmonth.Items.Count)
        Assert.Equal("01", picker.cmonth.Items(0))
    End Sub

    <Fact>
    Public Sub Set_time_from_string_pads_the_parts_or_clears_on_no_date()
        ' The month 3 and day 5 come back zero-padded as 03 and 05; text with no date in it
        ' empties all three boxes.
        picker.set_time_from_string("2020-3-5", "/")
        Assert.Equal("2020|03|05", Boxes())
        picker.set_time_from_string("no date", "/")
        Assert.Equal("||", Boxes())
    End Sub

    <Fact>
    Public Sub Validate_date_names_the_first_bad_field()
        SetBoxes("1400", "05", "09")
        Assert.Equal("", picker.validate_date())
        ' With day, month and year all out of range the day message wins, and once the day is
        ' fixed the month message does, so the fields are checked day, then month, then year.
        SetBoxes("1200", "13", "32")
        Assert.Equal("خطا در روز وارد شده", picker.validate_date())
        SetBoxes("1200", "13", "31")
        Assert.Equal("خطا در ماه وارد شده", picker.validate_date())
        SetBoxes("1406", "12", "31")
        Assert.Equal("خطا در سال وارد شده", picker.validate_date())
        ' In name mode an empty month text still validates once index 4 is selected, so the
        ' selection is what counts.
        SetBoxes("1400", "", "09")
        picker.change_format(2)
        picker.cmonth.SelectedIndex = 4
        Assert.Equal("", picker.validate_date())
    End Sub

    <Fact>
    Public Sub Get_time_joins_a_valid_date_only()
        SetBoxes("1400", "05", "09")
        Assert.Equal("1400/05/09", picker.get_time())
        ' An empty day makes the date invalid, and get_time then returns an empty string rather
        ' than a partial date.
        SetBoxes("1400", "05", "")
        Assert.Equal("", picker.get_time())
    End Sub

    <Fact>
    Public Sub Set_now_puts_todays_persian_date_in_the_boxes()
        Dim calendar As New Globalization.PersianCalendar
        picker.set_now()
        ' The year is unpadded while month and day use two digits, matching the boxes.
        Assert.Equal(calendar.GetYear(Now) & "|" & calendar.GetMonth(Now).ToString("00") & "|" &
                     calendar.GetDayOfMonth(Now).ToString("00"), Boxes())
        Assert.Equal("", picker.validate_date())
    End Sub

    <Fact>
    Public Sub Empty_time_clears_the_boxes()
        picker.set_now()
        picker.empty_time()
        Assert.Equal("||", Boxes())
    End Sub

    <Fact>
    Public Sub Typing_moves_on_and_leaving_pads_or_resets()
        ' Four year digits move focus to the month box and two month digits move it to the day
        ' box; the single day digit stays as typed until focus leaves, then pads to 07.
        Focus(picker.cyear)
        Type("1400")
        Assert.True(picker.cmonth.Focused)
        Type("05")
        Assert.True(picker.cday.Focused)
        Type("7")
        Focus(other)
        Assert.Equal("1400|05|07", Boxes())

        ' Each Focus call leaves the previous box, so the out-of-range 123s and the short year 14
        ' are each reset to the first list entry, giving 1300|01|01.
        Focus(picker.cmonth)
        picker.cmonth.Text = "123"
        Focus(picker.cday)
        picker.cday.Text = "123"
        Focus(picker.cyear)
        picker.cyear.Text = "14"
        Focus(other)
        Assert.Equal("1300|01|01", Boxes())

        ' In name mode a picked name survives leaving the box instead of being reset.
        picker.change_format(2)
        Focus(picker.cmonth)
        picker.cmonth.SelectedIndex = 4
        Focus(other)
        Assert.Equal("مرداد", picker.cmonth.Text)
    End Sub
End Class
