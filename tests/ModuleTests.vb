Imports obtaTra

Public Class ModuleTests
    <Fact>
    Public Sub Placement_moves_a_form_on_the_screen_or_its_parent()
        Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
        Using child As New Form, parent As New Form With {.Left = 100, .Top = 50, .Size = New Size(800, 600)}
            ' MidMaxScreen leaves a 3-pixel margin on every side, and the bottom-right move keeps
            ' the 300x200 child 3 pixels in from the right and bottom edges.
            modTools.MidMaxScreen(child)
            Assert.Equal(New Rectangle(3, 3, area.Width - 6, area.Height - 6), child.Bounds)
            child.Size = New Size(300, 200)
            modTools.MoveToRightBottomScreen(child)
            Assert.Equal(New Point(area.Width - 303, area.Height - 203), child.Location)
            modTools.MoveToCenterScreen(child)
            Assert.Equal(New Point(area.Width \ 2 - 150, area.Height \ 2 - 100), child.Location)
            ' The parent sits at 100,50 and is 800x600, so flush right would put the child at x
            ' 600 (100 + 800 - 300); the expected points are measured against that frame.
            modTools.MoveToRightTopParent(child, parent)
            Assert.Equal(New Point(588, 90), child.Location)
            modTools.MoveToRightBottomParent(child, parent)
            Assert.Equal(New Point(588, 435), child.Location)
            modTools.MoveToCenterParent(child, parent)
            Assert.Equal(New Point(357, 260), child.Location)
            ' Once the child is a non-top-level control inside the parent, MidMaxParent places it
            ' in parent coordinates at (800 - 300) / 2 = 250 and (600 - 200) / 2 = 200.
            child.TopLevel = False
            parent.Controls.Add(child)
            modTools.MidMaxParent(child)
            Assert.Equal(New Point(250, 200), child.Location)
        End Using
    End Sub

    <Fact>
    Public Sub Keyboard_switches_set_the_language_mode()
        modTools.FarsiKeyboard()
        Assert.Equal("FA", modTools.SelectLanguage())
        modTools.LatinKeyboard()
        Assert.Equal("EN", modTools.SelectLanguage())
        ' Setting the shared mode directly shows that SelectLanguage reads
        ' modComonDefs.LanguageMode and returns Error for None.
        modComonDefs.LanguageMode = LanguageEnumModes.None
        Assert.Equal("Error", modTools.SelectLanguage())
    End Sub

    <Fact>
    Public Sub Delay_waits_and_CW_writes_a_line()
        Dim watch As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        Assert.True(modTools.Delay(0.3))
        ' The 0.29 lower bound leaves room for timer granularity.
        Assert.True(watch.Elapsed.TotalSeconds >= 0.29)
        Dim written As New IO.StringWriter, console As IO.TextWriter = System.Console.Out
        ' Console output goes to a StringWriter to capture CW's line, and the original writer is
        ' put back before asserting.
        System.Console.SetOut(written)
        modTools.CW(42)
        System.Console.SetOut(console)
        Assert.Equal("42" & Environment.NewLine, written.ToString)
    End Sub
End Class
