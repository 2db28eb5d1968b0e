''' <summary>
''' Switches keyboard input either through LoadKeyboardLayout with hex layout IDs or through
''' WinForms InputLanguage by culture, and records each switch in the shared LanguageMode, which
''' SelectLanguage turns into a short code. Places forms against the primary screen's working area
''' or against a parent form, using fixed pixel margins. Also offers a blocking delay and a console
''' write helper.
''' </summary>
Module modTools

    Public Sub FarsiKeyboard()
        ' Flag 1 activates the loaded layout at once, and LanguageMode is then set so
        ' SelectLanguage reports the new state.
        LoadKeyboardLayout("00000429", 1)
        LanguageMode = LanguageEnumModes.Persian


    End Sub

    Public Sub LatinKeyboard()
        LoadKeyboardLayout("00000409", 1)
        LanguageMode = LanguageEnumModes.English

    End Sub

    Public Sub Farsi()
        ' FromCulture only finds input languages installed on the machine.
        System.Windows.Forms.InputLanguage.CurrentInputLanguage = InputLanguage.FromCulture(New System.Globalization.CultureInfo("fa-IR"))
        LanguageMode = LanguageEnumModes.Persian
    End Sub

    Public Sub Latin()
        InputLanguage.CurrentInputLanguage = InputLanguage.FromCulture(New System.Globalization.CultureInfo("en-Us"))
        LanguageMode = LanguageEnumModes.English
    End Sub

    Public Function SelectLanguage() As String
        Dim LangState As String = ""
        ' Any value other than English or Persian, including one never set by these subs, yields
        ' "Error".
        Select Case LanguageMode
            Case LanguageEnumModes.English
                LangState = "EN"
            Case LanguageEnumModes.Persian
                LangState = "FA"
            Case Else
                LangState = "Error"
        End Select

        Return LangState
    End Function

    Public Sub MidMaxScreen(ByVal oFrm As Form)
        ' The form fills the working area minus 3 pixels on each side: a 1920×1040 area gives a
        ' form at (3,3) sized 1914×1034.
        oFrm.Left = 3
        oFrm.Top = 3
        oFrm.Height = My.Computer.Screen.WorkingArea.Height - 6
        oFrm.Width = My.Computer.Screen.WorkingArea.Width - 6
    End Sub

    Public Sub MoveToLeftTopScreen(ByVal oFrm As Form)
        oFrm.Left = 3
        oFrm.Top = 3
    End Sub

    Public Sub MoveToRightTopScreen(ByVal oFrm As Form)
        ' Only the working area's size is used, measured from the screen origin. An 800-wide form
        ' on a 1920-wide area gets Left 1117.
        oFrm.Left = My.Computer.Screen.WorkingArea.Width - 3 - oFrm.Width
        oFrm.Top = 3
    End Sub

    Public Sub MoveToRightBottomScreen(ByVal oFrm As Form)
        oFrm.Left = My.Computer.Screen.WorkingArea.Width - 3 - oFrm.Width
        oFrm.Top = My.Computer.Screen.WorkingArea.Height - 3 - oFrm.Height
    End Sub
    Public Sub MoveToLeftBottomScreen(ByVal oFrm As Form)
        oFrm.Left = 3
        oFrm.Top = My.Computer.Screen.WorkingArea.Height - 3 - oFrm.Height
    End Sub
    Public Sub MoveToCenterScreen(ByVal oFrm As Form)
        ' Dividing with / gives a Double that rounds on assignment, so 1920/2 - 801/2 = 559.5
        ' becomes 560.
        oFrm.Left = My.Computer.Screen.WorkingArea.Width / 2 - oFrm.Width / 2
        oFrm.Top = My.Computer.Screen.WorkingArea.Height / 2 - oFrm.Height / 2
    End Sub

    Public Sub MidMaxParent(ByVal oFrmChild As Form)
        ' Parent is Nothing for a top-level form, so this works only for a form placed inside
        ' another container; the result is relative to that container.
        oFrmChild.Left = oFrmChild.Parent.Width / 2 - oFrmChild.Width / 2
        oFrmChild.Top = oFrmChild.Parent.Height / 2 - oFrmChild.Height / 2

    End Sub

    Public Sub MoveToLeftTopParent(ByVal oFrmChild As Form, ByVal OfrmParent As Form)
        ' The result is in screen coordinates: a parent at (100,50) puts the child at (115,90).
        oFrmChild.Left = OfrmParent.Left + 15
        oFrmChild.Top = OfrmParent.Top + 40
    End Sub

    Public Sub MoveToRightTopParent(ByVal oFrmChild As Form, ByVal OfrmParent As Form)
        ' Right edges are aligned 12 pixels in: a parent at Left 100 and 1000 wide with a 300-wide
        ' child gives Left 788.
        oFrmChild.Left = OfrmParent.Width - oFrmChild.Width + (OfrmParent.Left - 12)
        oFrmChild.Top = OfrmParent.Top + 40
    End Sub

    Public Sub MoveToRightBottomParent(ByVal oFrmChild As Form, ByVal OfrmParent As Form)
        oFrmChild.Left = OfrmParent.Width - oFrmChild.Width + (OfrmParent.Left - 12)
        ' The bottom is aligned 15 pixels above the parent's bottom edge.
        oFrmChild.Top = OfrmParent.Height - oFrmChild.Height + (OfrmParent.Top - 15)
    End Sub
    Public Sub MoveToLeftBottomParent(ByVal oFrmChild As Form, ByVal OfrmParent As Form)
        oFrmChild.Left = OfrmParent.Left + 15
        oFrmChild.Top = OfrmParent.Height - oFrmChild.Height + (OfrmParent.Top - 15)
    End Sub

    Public Sub MoveToCenterParent(ByVal oFrmChild As Form, ByVal OfrmParent As Form)
        ' This centres the child, then shifts it 7 right and 10 down: parent Left 100, width 1000,
        ' child 300 gives 457.
        oFrmChild.Left = OfrmParent.Left + ((OfrmParent.Width / 2) - (oFrmChild.Width / 2)) + 7
        oFrmChild.Top = OfrmParent.Top + ((OfrmParent.Height / 2) - (oFrmChild.Height / 2)) + 10

    End Sub

    ''' <summary>
    ''' Busy-waits on the Stopwatch clock in seconds, which unlike Timer does not go back to zero at
    ''' midnight, keeping a CPU core busy and processing no window messages, so a UI thread freezes
    ''' for the whole delay. Always returns True.
    ''' </summary>
    Public Function Delay(ByVal Second As Double) As Boolean

        Dim mStart As Double, StopTime As Double
        ' The timestamp divided by its frequency gives seconds as a Double, so fractional delays
        ' work; zero or negative ends the loop at once.
        mStart = Diagnostics.Stopwatch.GetTimestamp / Diagnostics.Stopwatch.Frequency

        StopTime = mStart + Second
        Do While Diagnostics.Stopwatch.GetTimestamp / Diagnostics.Stopwatch.Frequency < StopTime
        Loop

        Delay = True

    End Function

    Public Sub CW(ByVal args As Object)
        ' Console.WriteLine(Object) writes the argument's ToString, or an empty line for Nothing.
        Console.WriteLine(args)
    End Sub


End Module
