''' <summary>
''' Shows a Persian-calendar date as three combo boxes for year, month and day; the public bound
''' fields decide which values each list offers and which values validate_date accepts. On Load the
''' lists are cleared and start_x fills them; change_format later swaps the month list between
''' numbers and names. set_now and set_time_from_string write text straight into the boxes, and
''' get_time returns "year/month/day" only when validate_date finds no error. Focus handlers pad
''' single digits and move focus year, then month, then day as typing completes.
''' </summary>
Public Class date_picker
    ''' <summary>
    ''' The bounds are read each time a list is filled and on every validation, so changing them
    ''' after the lists are built leaves the lists and the check out of step.
    ''' </summary>
    Public day_start As Integer = 1
    Public day_finish As Integer = 31
    Public month_start As Integer = 1
    Public month_finish As Integer = 12
    Public year_start As Integer = 1300
    Public year_finish As Integer = 1404

    Private Sub date_picker_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cday.Items.Clear()
        cmonth.Items.Clear()
        cyear.Items.Clear()

        ' start_x only appends, so calling it again without clearing duplicates every entry.
        start_x()

    End Sub
    Public Sub start_x()
        number_day()
        number_month()
        number_year()
    End Sub
    Public Sub change_format(ByVal mode As Integer)
        cmonth.Items.Clear()
        ' Any mode other than 1 or 2 falls back to numbers.
        If mode <> 1 And mode <> 2 Then mode = 1
        If mode = 1 Then
            number_month()
        Else
            name_month()
        End If
        If cmonth.Text.Length <> 0 Then cmonth.SelectedIndex = 0

    End Sub
    Public Sub number_day()
        Dim i As Integer
        For i = day_start To day_finish
            ' Values below 10 are added as padded strings, e.g. 5 becomes "05", while 10 and up
            ' are added as integers, so each list mixes the two types.
            If i < 10 Then
                cday.Items.Add("0" & i.ToString)
            Else
                cday.Items.Add(i)
            End If
        Next
    End Sub
    Public Sub number_month()
        Dim i As Integer
        For i = month_start To month_finish
            If i < 10 Then
                cmonth.Items.Add("0" & i.ToString)
            Else
                cmonth.Items.Add(i)
            End If
        Next
    End Sub
    Public Sub name_month()
        Dim x As String = ""

        ' An index outside 1 to 12 matches no case and repeats the previous name, or the empty
        ' string for the first pass.
        For i As Integer = month_start To month_finish
            Select Case i
                Case 1
                    x = "فروردین"
                Case 2 : x = "اردیبهشت"
                Case 3 : x = "خرداد"
                Case 4 : x = "تیر"
                Case 5 : x = "مرداد"
                Case 6 : x = "شهریور"
                Case 7 : x = "مهر"
                Case 8 : x = "آبان"
                Case 9 : x = "آذر"
                Case 10 : x = "دی"
                Case 11 : x = "بهمن"
                Case 12 : x = "اسفند"
            End Select
            cmonth.Items.Add(x)
        Next

    End Sub
    Public Sub number_year()
        Dim i As Integer
        For i = year_start To year_finish
            cyear.Items.Add(i)
        Next

    End Sub
    Public Sub empty_time()
        cday.Text = ""
        cday.SelectedIndex = -1
        cmonth.Text = ""
        cmonth.SelectedIndex = -1
        cyear.Text = ""
        cyear.SelectedIndex = -1
    End Sub
    Public Sub set_time_from_string(ByVal x As String, ByVal sp As String)
        ' Any failing step is skipped and the next runs, so the boxes can end up partly assigned.
        On Error Resume Next

        Dim ans As String = ""
        ' Example: x "1400/5/3" with sp "/" builds ans "1400/05/03", giving year "1400", month
        ' "05" and day "03".
        If IsDate(x) Then
            Dim t As Date = CDate(x)
            Dim r(2) As String
            r(0) = t.Year.ToString
            r(1) = t.Month.ToString
            r(2) = t.Day.ToString

            ans = ans & r(0) & sp

            If r(1).Length = 1 Then
                ans = ans & "0" & r(1) & sp
            Else
                ans = ans & r(1) & sp
            End If
            If r(2).Length = 1 Then
                ans = ans & "0" & r(2)
            Else
                ans = ans & r(2)
            End If

            ' Split takes a Char here, so only the first character of sp separates the parts.
            Dim s() As String = ans.Split(sp)

            If s(0).Length = 1 Then s(0) = "0" & s(0)

            If s(1).Length = 1 Then s(1) = "0" & s(1)
            cday.Text = s(2)
            cmonth.Text = s(1)
            cyear.Text = s(0)

        Else
            cday.Text = ""
            cmonth.Text = ""
            cyear.Text = ""
        End If
    End Sub
    Public Function validate_date() As String
        ' Val reads only leading digits, so empty text counts as 0; a month name counts as its
        ' place in the list. Day is checked first, then month, then year, and only the first
        ' failure is returned; an empty string means valid.
        Dim month As Double = Val(cmonth.Text)
        ' Text not in the list gives IndexOf -1, so month becomes month_start - 1 and fails the
        ' range check.
        If Not IsNumeric(cmonth.Text) Then month = cmonth.Items.IndexOf(cmonth.Text) + month_start
        If Val(cday.Text) < day_start Or Val(cday.Text) > day_finish Then
            Return "خطا در روز وارد شده"

        ElseIf month < month_start Or month > month_finish Then
            Return "خطا در ماه وارد شده"

        ElseIf Val(cyear.Text) < year_start Or Val(cyear.Text) > year_finish Then
            Return "خطا در سال وارد شده"

        End If
        Return ""
    End Function
    Public Function get_time() As String
        If validate_date() = "" Then
            ' The text is joined as shown, so in name format the month part is a name rather than
            ' digits.
            Return cyear.Text & "/" & cmonth.Text & "/" & cday.Text
        End If

        Return ""
    End Function
    Public Function Shamsi_Date() As String
        ' get shamsi date
        Dim d As Date = DateTime.Now
        ' PersianCalendar converts the current moment; parts come back unpadded, so month 7 is
        ' "7".
        Dim pc As New System.Globalization.PersianCalendar()

        Return pc.GetYear(d) & "/" & pc.GetMonth(d) & "/" & pc.GetDayOfMonth(d)
    End Function
    Public Sub set_now()
        ' Month and day are padded to two digits to match the numeric entries; the month is always
        ' written as digits, even when the list shows names.
        Dim s() As String = Shamsi_Date().Split("/")
        cyear.Text = s(0)
        If s(1).Length = 1 Then
            cmonth.Text = "0" & s(1)
        Else
            cmonth.Text = s(1)
        End If
        If s(2).Length = 1 Then
            cday.Text = "0" & s(2)
        Else
            cday.Text = s(2)
        End If
    End Sub

    ''' <summary>
    ''' RadioButton1 switches to month names and RadioButton2 to numbers.
    ''' </summary>
    Private Sub RadioButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.Click
        change_format(2)
    End Sub

    Private Sub RadioButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.Click
        change_format(1)
    End Sub


    Private Sub cmonth_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmonth.LostFocus
        ' A single digit is padded to two; text longer than two characters resets to the first
        ' entry unless it is in the list, as a month name is.
        If cmonth.Text.Length = 1 Then
            cmonth.Text = "0" & cmonth.Text
        ElseIf cmonth.Text.Length > 2 And Not cmonth.Items.Contains(cmonth.Text) Then
            cmonth.SelectedIndex = 0
        End If
    End Sub

    Private Sub cmonth_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmonth.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Unlike the month, any day text longer than two characters resets to the first entry with no
    ''' list lookup.
    ''' </summary>
    Private Sub cday_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cday.LostFocus
        If cday.Text.Length = 1 Then
            cday.Text = "0" & cday.Text
        ElseIf cday.Text.Length > 2 Then
            cday.SelectedIndex = 0
        End If
    End Sub

    Private Sub cday_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cday.SelectedIndexChanged

    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged

    End Sub

    ''' <summary>
    ''' This has no Handles clause, so the declaration alone does not bind it to a button.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        set_now()
    End Sub

    Private Sub cyear_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cyear.LostFocus
        ' Any year text not exactly four characters resets to the first entry, which is
        ' year_start.
        If cyear.Text.Length <> 4 Then _
        cyear.SelectedIndex = 0
    End Sub

    Private Sub cyear_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cyear.SelectedIndexChanged

    End Sub

    Private Sub cyear_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cyear.TextChanged
        ' A fourth year digit moves focus to the month box.
        If cyear.Text.Length = 4 Then _
        cmonth.Focus()
    End Sub

    Private Sub cmonth_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmonth.TextChanged
        ' Two month characters move focus to the day box, completing the year-month-day typing
        ' order.
        If cmonth.Text.Length = 2 Then _
        cday.Focus()
    End Sub
End Class
