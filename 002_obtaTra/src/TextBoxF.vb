' A text box for comma-grouped numbers that changes its look while focused, shows a placeholder
' prompt when empty, and can flag a required field left empty through an ErrorProvider. OnEnter
' saves the resting colours and font in the Main fields and applies the focus colours, font and
' language. OnLeave validates, restores the back colour and font, and brings the prompt back.
' OnTextChanged regroups numeric input with comma_text and trims non-numeric input. The _Border
' flag, set on entry and cleared on leaving by BorderBehavior, tells WndProc whether to paint a
' two-pixel frame after paint messages.
Imports System.Windows.Forms

<System.Drawing.ToolboxBitmap("D:\Visual Studio 2008\Projects\Components\obtaTra\obtaTra\bin\Debug\TextboxF.bmp")> _
Public Class TextBoxF
    Public Event LanguageChanged(ByVal sender As Object)

    ''' <summary>
    ''' Shared by OnLeave, which sets the required-field message, and OnTextChanged, which clears
    ''' it; the blink setters forward their values to it.
    ''' </summary>
    Dim ErrPrv As New System.Windows.Forms.ErrorProvider
    Private mOnLanguageChanged As EventHandler

    Public Declare Function GetDCEx Lib "user32.dll" Alias "GetDCEx" (ByVal hwnd As IntPtr, ByVal hrgnclip As IntPtr, ByVal fdwOptions As UInt32) As IntPtr
    Public Declare Function ReleaseDC Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal hDC As IntPtr) As Integer

    ''' <summary>
    ''' Messages after which WndProc redraws the frame, so the base painting does not cover it.
    ''' </summary>
    Private Shared WM_NcPaint As Integer = 133
    Private Shared WM_EraseBkgnd As Integer = 20
    Private Shared WM_Paint As Integer = 15

    <System.ComponentModel.Category("TextBoxF"), System.ComponentModel.DefaultValue(True)> _
    Property CursorToEnd() As Boolean
        Get
            Return _CursorToEnd
        End Get
        Set(ByVal value As Boolean)
            _CursorToEnd = value
            _TextSelect = Not (value)
            Refresh()
        End Set
    End Property
    <System.ComponentModel.DefaultValue(True), System.ComponentModel.Category("TextBoxF")> _
    Property EnterToTab() As Boolean
        Get
            Return _EnterToTab
        End Get
        Set(ByVal value As Boolean)
            _EnterToTab = value
        End Set
    End Property
    <System.ComponentModel.DefaultValue(-1), System.ComponentModel.Category("TextBoxF")> _
    Property FocusBackColor() As BackColorEnumModes
        Get
            Return _FocusBackColor
        End Get
        Set(ByVal value As BackColorEnumModes)
            _FocusBackColor = value
            ' Color.FromArgb reads the enum's integer as packed ARGB: White = -1 is 0xFFFFFFFF,
            ' opaque white. The colour is only applied when focus enters.
            CurrentBackColor = Color.FromArgb(_FocusBackColor)
            Refresh()
        End Set
    End Property
    <System.ComponentModel.Category("TextBoxF")> _
    Property FocusFont() As System.Drawing.Font
        Get
            Return _FocusFont
        End Get
        Set(ByVal value As System.Drawing.Font)
            _FocusFont = value
            Refresh()
        End Set
    End Property
    <System.ComponentModel.Category("TextBoxF"), System.ComponentModel.DefaultValue(-16777216)> _
    Property FocusForeColor() As ForeColorEnumModes
        Get
            Return _FocusForeColor
        End Get
        Set(ByVal value As ForeColorEnumModes)
            _FocusForeColor = value
            ' Black = -16777216 is 0xFF000000, opaque black; the colour is kept for OnEnter and
            ' OnLeave to apply.
            CurrentForeColor = Color.FromArgb(_FocusForeColor)
            Refresh()
        End Set
    End Property
    <System.ComponentModel.Category("TextBoxF"), System.ComponentModel.DefaultValue(1)> _
    Property FocusLanguage() As LanguageEnumModes
        Get
            Return _FocusLanguage
        End Get
        Set(ByVal value As LanguageEnumModes)
            _FocusLanguage = value
            ' Only Persian and English change anything in SetLanguage; None leaves direction
            ' untouched and raises no event.
            Refresh()
        End Set
    End Property
    <System.ComponentModel.Category("TextBoxF"), System.ComponentModel.DefaultValue(False)> _
    Property Required() As Boolean
        Get
            Return _Required
        End Get
        Set(ByVal value As Boolean)
            _Required = value
            Refresh()
        End Set
    End Property
    <System.ComponentModel.Category("TextBoxF"), System.ComponentModel.DefaultValue(False)> _
    Property TextSelect() As Boolean
        Get
            Return _TextSelect
        End Get
        Set(ByVal value As Boolean)
            _TextSelect = value
            _CursorToEnd = Not (value)
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' True only while OnLeave has set the required-field error, which lets OnTextChanged clear the
    ''' icon once text is typed.
    ''' </summary>
    Dim _Error As Boolean = False
    Dim _ErrShow As Boolean = False
    Dim _ErrBlinkRate As Integer = 250
    Dim _ErrBlinkStyle As ErrorBlinkStyle = ErrorBlinkStyle.BlinkIfDifferentError
    Dim _ErrIconR2L As Boolean = False
    Dim _ErrText As String

    <System.ComponentModel.DefaultValue(False), System.ComponentModel.Category("TextBoxF")> _
    Property BorderShow() As Boolean
        Get
            Return _BorderShow
        End Get
        Set(ByVal value As Boolean)
            _BorderShow = value
            Refresh()
        End Set
    End Property
    <System.ComponentModel.Category("TextBoxF"), System.ComponentModel.DefaultValue(0)> _
    Property BorderBehavior() As BorderBehaviorEnumModes
        Get
            Return _BorderBehavior
        End Get
        Set(ByVal value As BorderBehaviorEnumModes)
            _BorderBehavior = value
            Refresh()
        End Set
    End Property
    <System.ComponentModel.Category("TextBoxF")> _
    Property BorderColor() As System.Drawing.Color
        Get
            Return _BorderColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            _BorderColor = value
            Refresh()
        End Set
    End Property
    <System.ComponentModel.Category("TextBoxF"), System.ComponentModel.DefaultValue(False)> _
    Property PromptShow() As Boolean
        Get
            Return _PromptShow
        End Get
        Set(ByVal value As Boolean)
            _PromptShow = value
            Refresh()
        End Set
    End Property
    <System.ComponentModel.Category("TextBoxF")> _
    Property PromptForeColor() As System.Drawing.Color
        Get
            Return _PromptForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            _PromptForeColor = value
            Refresh()
        End Set
    End Property
    <System.ComponentModel.Category("TextBoxF")> _
    Property PromptText() As String
        Get
            Return _PromptText
        End Get
        Set(ByVal value As String)
            _PromptText = value
            Refresh()
        End Set
    End Property
    <System.ComponentModel.Category("TextBoxF")> _
    Property PromptFont() As System.Drawing.Font
        Get
            Return _PromptFont
        End Get
        Set(ByVal value As System.Drawing.Font)
            _PromptFont = value
            Refresh()
        End Set
    End Property
    <System.ComponentModel.DefaultValue(False), System.ComponentModel.Category("TextBoxF")> _
    Property ErrShow() As Boolean
        Get
            Return _ErrShow
        End Get
        Set(ByVal value As Boolean)
            _ErrShow = value
            Refresh()
        End Set
    End Property
    <System.ComponentModel.DefaultValue(250), System.ComponentModel.Category("TextBoxF")> _
    Property ErrBlinkRate() As Integer
        Get
            Return _ErrBlinkRate
        End Get
        Set(ByVal value As Integer)
            _ErrBlinkRate = value
            ErrPrv.BlinkRate = _ErrBlinkRate
            Refresh()
        End Set
    End Property
    <System.ComponentModel.DefaultValue(0), System.ComponentModel.Category("TextBoxF")> _
    Property ErrBlinkStyle() As ErrorBlinkStyle
        Get
            Return _ErrBlinkStyle
        End Get
        Set(ByVal value As ErrorBlinkStyle)
            _ErrBlinkStyle = value
            ErrPrv.BlinkStyle = value
            Refresh()
        End Set
    End Property
    <System.ComponentModel.Category("TextBoxF"), System.ComponentModel.DefaultValue(False)> _
    Property ErrIconR2L() As Boolean
        Get
            Return _ErrIconR2L
        End Get
        Set(ByVal value As Boolean)
            _ErrIconR2L = value
            Refresh()
        End Set
    End Property
    <System.ComponentModel.Category("TextBoxF"), System.ComponentModel.DefaultValue("")> _
    Property ErrText() As String
        Get
            Return _ErrText
        End Get
        Set(ByVal value As String)
            _ErrText = value
            ' ErrPrv.RightToLeft picks up the current ErrIconR2L value when this text is assigned.
            ErrPrv.RightToLeft = _ErrIconR2L
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Resting colours and font saved by OnEnter; the Current colours are the focus colours built
    ''' by the FocusBackColor and FocusForeColor setters.
    ''' </summary>
    Dim MainBackColor As System.Drawing.Color
    Dim MainForeColor As System.Drawing.Color
    Dim CurrentBackColor As System.Drawing.Color
    Dim CurrentForeColor As System.Drawing.Color
    Dim MainFont As System.Drawing.Font

    Dim _PromptShow As Boolean = False
    Dim _PromptFont As Font = New Font("B Yekan", 16, FontStyle.Regular)
    Dim _PromptForeColor As Color = Color.Gray
    Dim _PromptText As String

    ''' <summary>
    ''' _Border is set on entering when a border behaviour is chosen and cleared on leaving unless
    ''' it is Always; WndProc reads it.
    ''' </summary>
    Dim _Border As Boolean = False
    Dim _BorderBehavior As BorderBehaviorEnumModes = BorderBehaviorEnumModes.None
    Dim _BorderColor As System.Drawing.Color = System.Drawing.Color.Red
    Dim _BorderShow As Boolean = False

    Dim _CursorToEnd As Boolean = True
    Dim _EnterToTab As Boolean = True

    Dim _FocusBackColor As BackColorEnumModes = BackColorEnumModes.White
    Dim _FocusForeColor As ForeColorEnumModes = ForeColorEnumModes.Black
    Dim _FocusLanguage As LanguageEnumModes = LanguageEnumModes.Persian
    Dim _FocusFont As Font = New Font("B Yekan", 16, FontStyle.Bold)

    Dim _Required As Boolean = False
    Dim _TextSelect As Boolean = False

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Base painting runs first so the frame drawn below lands on top of it.
        MyBase.WndProc(m)
        ' By VB precedence this reads (BorderShow And Always) Or _Border: an Always frame shows
        ' even before the box is focused, an OnFocus frame only while _Border is set.
        If (BorderShow And BorderBehavior = BorderBehaviorEnumModes.Always Or _Border) AndAlso (m.Msg = WM_NcPaint Or m.Msg = WM_EraseBkgnd Or m.Msg = WM_Paint) Then
            Dim hDC As IntPtr = GetDCEx(m.HWnd, New IntPtr(1), 33)
            If hDC <> IntPtr.Zero Then
                Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromHdc(hDC)
                ' Two nested one-pixel frames form a two-pixel border inset by one pixel; for a
                ' 100-pixel-wide box the outer one spans x 1 to 98 and the inner x 2 to 97.
                Dim rect As New System.Drawing.Rectangle(1, 1, Me.Width - 2, Me.Height - 2)
                ControlPaint.DrawBorder(g, rect, _BorderColor, ButtonBorderStyle.Solid)
                rect = New System.Drawing.Rectangle(2, 2, Me.Width - 4, Me.Height - 4)
                ControlPaint.DrawBorder(g, rect, _BorderColor, ButtonBorderStyle.Solid)
                ' Marks the message handled; the graphics object is disposed before its device
                ' context is released.
                m.Result = New IntPtr(1)
                g.Dispose()
                ReleaseDC(m.HWnd, hDC)
            End If
        End If
    End Sub

    Public Sub New()
        CW("New")
        ' Setting these through the properties, not the fields, also fills CurrentBackColor and
        ' CurrentForeColor, which OnEnter and OnLeave apply; otherwise they would stay
        ' Color.Empty.
        FocusBackColor = BackColorEnumModes.White
        FocusForeColor = ForeColorEnumModes.Black
        Me.Font = New Font("B Yekan", 16, FontStyle.Regular)
        InitializeComponent()
    End Sub

    Public Function Abs_text() As String
        ' Strips the grouping commas that comma_text inserts, so "1,234,567" gives "1234567" for
        ' parsing.
        Return Me.Text.Replace(",", "")
    End Function

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        CW("OnCreateControl()")
        ' At creation an empty box shows the prompt text in PromptForeColor; any other text gets
        ' the focus fore colour.
        If _PromptShow Then
            If Text.Length = 0 Then Text = _PromptText
            If Text = _PromptText Then
                Me.ForeColor = PromptForeColor
            Else
                Me.ForeColor = CurrentForeColor
            End If
        End If
    End Sub
    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        MyBase.OnEnter(e)
        CW("OnEnter")
        ' Saved before any focus setting is applied so OnLeave and OnLostFocus can put them back.
        MainBackColor = Me.BackColor
        MainForeColor = Me.ForeColor
        MainFont = Me.Font
        If _FocusFont IsNot Nothing Then Me.Font = _FocusFont
        ' The frame turns on for both OnFocus and Always; BorderShow with None draws nothing.
        If BorderShow = True And (Not (BorderBehavior = BorderBehaviorEnumModes.None)) Then _Border = True
        SetLanguage()
        Me.BackColor = CurrentBackColor
        Me.ForeColor = CurrentForeColor
        ' A prompt is cleared so typing starts in an empty box; otherwise the text is selected or
        ' the caret is sent to the end, never both.
        If _PromptShow = True And Text = _PromptText Then
            Text = ""
        ElseIf _TextSelect Then
            Me.SelectAll()
        ElseIf _CursorToEnd Then
            SendKeys.Send("{END}")
        End If
    End Sub
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(e)
        CW("OnKeyDown")
        ' Enter becomes a queued Tab, moving focus to the next control in tab order.
        If EnterToTab = True AndAlso e.KeyCode = Windows.Forms.Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
        ' Backspace also queues an End so the caret goes back to the end of the text.
        If e.KeyCode = Windows.Forms.Keys.Back Then
            SendKeys.Send("{END}")
        End If
    End Sub
    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        MyBase.OnTextChanged(e)
        CW("OnTextChanged")
        ' Once text is typed after a required-field error, the icon is removed.
        If _Error = True Then
            If Me.TextLength > 0 Then
                ErrPrv.SetError(Me, "")
                _Error = False
            End If
        End If
        ' Numeric text is regrouped with commas, and assigning a different Text runs this handler
        ' again. Non-numeric text of two or more characters loses its last character and the caret
        ' goes to the end; a single non-numeric character or an empty box is cleared and focus
        ' kept here.
        If IsNumeric(Text) Then
            Text = comma_text(Text)
        ElseIf Text.Length > 1 Then
            Text = Text.Substring(0, Text.Length - 1)
            SendKeys.Send("{END}")
        Else
            Text = ""
            Me.Focus()
        End If

    End Sub
    Protected Overrides Sub OnLeave(ByVal e As System.EventArgs)
        MyBase.OnLeave(e)
        CW("OnLeave")
        ' Leaving validates only with ErrShow: a required box left empty gets ErrText, or
        ' DefaultErrorText when ErrText is empty; any other case clears the icon.
        If _ErrShow = True Then
            If Me.Required = True And Text = "" Then
                ErrPrv.SetError(Me, IIf(ErrText = "", DefaultErrorText, ErrText))
                _Error = True
            Else
                ErrPrv.SetError(Me, "")
                _Error = False
            End If
            If Me.Required = False Then
                ErrPrv.SetError(Me, "")
                _Error = False
            End If
        End If

        ' SetLanguage runs again on leaving and applies the same FocusLanguage, not a saved one.
        SetLanguage()
        ' An empty box gets the prompt back in PromptForeColor; otherwise the focus fore colour
        ' stays rather than the saved MainForeColor.
        If _PromptShow = True And Text.Length = 0 Then Text = _PromptText
        If _PromptShow = True And Text = _PromptText Then
            Me.ForeColor = PromptForeColor
        Else
            Me.ForeColor = CurrentForeColor
        End If
        Me.BackColor = MainBackColor
        ' MainFont is put back only when a focus font was applied on entry.
        If _FocusFont IsNot Nothing Then Me.Font = MainFont

        ' After leaving, _Border stays true only for BorderShow with Always, so WndProc keeps
        ' drawing that frame; OnFocus and None frames go away.
        If _Border = True Then
            If BorderShow = True Then
                If BorderBehavior = BorderBehaviorEnumModes.None Then _Border = False
                If BorderBehavior = BorderBehaviorEnumModes.Always Then _Border = True
                If BorderBehavior = BorderBehaviorEnumModes.OnFocus Then _Border = False
            Else : _Border = False
            End If
        End If
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        MyBase.OnLostFocus(e)
        ' Leave has already restored MainBackColor; WinForms raises LostFocus after Leave, and
        ' this sets it again through the base property.
        MyBase.BackColor = MainBackColor
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        MyBase.OnGotFocus(e)
        ' WinForms raises GotFocus after Enter, so this fixed pale colour replaces the
        ' CurrentBackColor that OnEnter applied.
        MyBase.BackColor = System.Drawing.ColorTranslator.FromHtml("#FFFFE1")
    End Sub

    Protected Overridable Sub OnLanguageChanged(ByVal e As EventArgs)
        ' Repaints, then calls the mOnLanguageChanged delegate only when one is assigned; this is
        ' separate from the LanguageChanged event raised in SetLanguage.
        Me.Invalidate()
        CW("OnLanguageChanged")
        If mOnLanguageChanged IsNot Nothing Then
            mOnLanguageChanged(Me, e)
        End If
    End Sub

    Private Sub SetLanguage()
        ' Sets the input direction and calls Farsi or Latin for the chosen language, raising
        ' LanguageChanged each time; with None neither branch runs.
        If FocusLanguage = LanguageEnumModes.Persian Then
            Me.RightToLeft = Windows.Forms.RightToLeft.Yes
            Farsi()
            RaiseEvent LanguageChanged(Me)
        End If
        If FocusLanguage = LanguageEnumModes.English Then
            Me.RightToLeft = Windows.Forms.RightToLeft.No
            Latin()
            RaiseEvent LanguageChanged(Me)
        End If
    End Sub

    Public Function comma_text(ByVal st As String) As String
        ' Existing commas are removed first, so regrouping already grouped text gives the same
        ' result.
        st = st.Replace(",", "")
        ' Reversing lets groups of three be counted from the right: after every third character a
        ' comma is added unless it is the last one. For "1234567" the reversed "7654321" becomes
        ' "765,432,1", which reverses to "1,234,567".
        Dim str As String = StrReverse(st)
        Dim tmp As String = ""
        Dim tmp2 As String = ""
        For i As Integer = 1 To str.Length
            ' Strings shorter than four characters are skipped entirely, leaving tmp2 empty, so
            ' "123" comes back unchanged through the Else branch.
            If str.Length >= 4 Then
                tmp = Mid(str, i, 1)

                If i Mod 3 = 0 Then
                    If i = str.Length Then
                        tmp2 &= tmp
                    Else
                        tmp2 &= tmp & ","
                    End If
                Else
                    tmp2 &= tmp
                    tmp = ""
                End If
            End If
        Next i

        If tmp2.Length <> 0 Then
            ' Setting Text from the result moves the caret to the start; the queued End brings it
            ' back to the end, and goes only to this box while it has focus.
            If Me.Focused Then SendKeys.Send("{END}")
            Return StrReverse(tmp2)
        Else
            ' Reversing the reversed string gives back the comma-free input.
            Return StrReverse(str)
        End If

    End Function
End Class
