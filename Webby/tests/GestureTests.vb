''' <summary>
''' Gestures as Main joins them: the letters read from a trail, the table that maps them to
''' actions, a table saved from Settings, the action run on Main, and the helper's text.
''' </summary>
<Collection("Settings")>
Public Class GestureTests
    Implements IDisposable

    Private ReadOnly moMain As New Main

    Public Sub New()
        ' The table is reset before and after each test, so every test starts from the default
        ' patterns.
        Gestures.DoReset()
        UserSettings.CurrentInstance().FitToScreenMode = "Off"
        moMain.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        moMain.DoCloseAllTabs()
        Gestures.DoReset()
    End Sub

    Private Function Letters(ByVal ParamArray trail() As Point) As String
        Dim oRecogniser As New Main.GestureRecogniser
        ' Puts the trail straight into the recogniser's private list and reads back the letters it
        ' makes.
        GetType(Main.GestureRecogniser).GetField("moTrail", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(oRecogniser, New List(Of Point)(trail))
        Return CStr(CallPrivate(oRecogniser, "mGetGestures"))
    End Function

    Private Sub Gesture(ByVal letters As String)
        ' Calls Main's handler as a finished stroke would, with the given letters.
        CallPrivate(moMain, "moRec_GestureMade", Nothing, New Main.GestureRecogniser.GestureMadeArgs With {.Gesture = letters})
    End Sub

    <Fact>
    Public Sub TrailIsReadAsItsLettersWithRepeatsCollapsed()
        ' (10,10) to (10,50) moves 40 down, giving D. (10,50) to (60,55) moves 50 across, giving
        ' R, so the result is "DR".
        Assert.Equal("DR", Letters(New Point(10, 10), New Point(10, 50), New Point(60, 55)))
        ' Two 40-pixel steps left collapse into one L, then come 40 up and 40 left, giving "LUL".
        Assert.Equal("LUL", Letters(New Point(200, 200), New Point(160, 200), New Point(120, 200), New Point(120, 160), New Point(80, 160)))
        ' A diagonal step gives its vertical letter first.
        Assert.Equal("UR", Letters(New Point(0, 100), New Point(40, 60)))
        ' Steps of 25 pixels or less give nothing.
        Assert.Equal("", Letters(New Point(0, 0), New Point(25, 25), New Point(50, 50)))
    End Sub

    <Fact>
    Public Sub DefaultTableMapsPatternsToActions()
        ' In the default table, L is Back, U is New Tab and ULDRDL is Stop. DD has no action. The
        ' help text lists each pattern as "pattern - name" followed by a newline.
        Assert.Same(Action.Back, Gestures.CurrentInstance().GetAction("L"))
        Assert.Same(Action.NewTab, Gestures.CurrentInstance().GetAction("U"))
        Assert.Same(Action.StopIt, Gestures.CurrentInstance().GetAction("ULDRDL"))
        Assert.Null(Gestures.CurrentInstance().GetAction("DD"))
        Assert.Contains("UL - Previous Tab" & ControlChars.NewLine, Gestures.CurrentInstance().GetHelp())
    End Sub

    <Fact>
    Public Sub RecordedPatternSavedFromSettingsDrivesTheNextStroke()
        WhenShown(Of Settings)(
            Sub(oSettings)
                ' Settings opens on page 1, as asked by DoShowSettings below, and already has a
                ' row for URD. Setting that row to New Tab and pressing OK saves the table.
                Assert.Equal(1, oSettings.TabControl1.SelectedIndex)
                Dim oRow = oSettings.pnlGestureItems.Controls.OfType(Of GestureConfigItem).Single(Function(r) r.txtGestureSeq.Text = "URD")
                oRow.cboActions.Text = "New Tab"
                oSettings.cmdOk.PerformClick()
            End Sub)
        moMain.DoShowSettings(1, "URD")
        Dim oRead As Gestures = Gestures.DoRead()
        Assert.Same(Action.NewTab, oRead.Single(Function(g) g.GestureSeq = "URD").Action)
        ' The saved table reads back with 11 patterns, and the next URD stroke opens a second tab.
        Assert.Equal(11, oRead.Count)
        Gesture("URD")
        Assert.Equal(2, Main.BrowserForms.Count)
    End Sub

    <Fact>
    Public Sub GestureRunsItsActionOnMainAndAnUnknownOneNothing()
        ' A file known to sit next to the tests is loaded twice, the second time with a query, so
        ' the history has two entries and L can go back.
        Dim sPage As String = New Uri(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Webby.exe.config")).ToString
        moMain.GoAndWait(sPage)
        moMain.GoAndWait(sPage & "?2")
        Gesture("L")
        Assert.True(PumpUntil(Function() moMain.CurrentUrl = sPage))
        ' Unknown letters and an empty stroke do nothing, so there is still only one form.
        Gesture("DD")
        Gesture("")
        Assert.Single(Main.BrowserForms)
        Gesture("U")
        Assert.Equal(2, Main.BrowserForms.Count)
    End Sub

    <Fact>
    Public Sub CloseAllButActiveOnASecondTabHidesTheFirstAndKeepsThisOne()
        Gesture("U")
        Dim oTab As Main = Main.BrowserForms(1)
        ' UDL made on the second tab hides the first tab without disposing it. Both stay in
        ' BrowserForms, in their original order.
        CallPrivate(oTab, "moRec_GestureMade", Nothing, New Main.GestureRecogniser.GestureMadeArgs With {.Gesture = "UDL"})
        Assert.False(moMain.IsDisposed)
        Assert.False(moMain.Visible)
        Assert.True(oTab.Visible)
        Assert.Equal({moMain, oTab}, Main.BrowserForms)
    End Sub

    <Fact>
    Public Sub HelperShowsThePatternsAndTheTabsOnceLoaded()
        Dim oArgs As New Main.GestureRecogniser.GetHelpArgs
        CallPrivate(moMain, "moRec_GetHelp", Nothing, oArgs)
        ' The help text may still be Nothing on the first call, so it is asked for again until it
        ' arrives.
        Assert.True(PumpUntil(Function()
                                  CallPrivate(moMain, "moRec_GetHelp", Nothing, oArgs)
                                  Return oArgs.HelpText IsNot Nothing
                              End Function))
        ' The help lists the patterns first, then the tabs, with the current tab marked "<-
        ' Current".
        Assert.StartsWith("Patterns" & vbCrLf & "L - Back", oArgs.HelpText)
        Assert.Contains("Tabs" & vbCrLf & moMain.Text & " <- Current", oArgs.HelpText)
    End Sub

    <Fact>
    Public Sub TableclothAsksForTheHelpWhenItPaints()
        Dim oRecogniser As New Main.GestureRecogniser
        Dim iAsked As Integer = 0
        Dim sMade As String = Nothing
        AddHandler oRecogniser.GetHelp, Sub(s, e) iAsked += 1
        AddHandler oRecogniser.GestureMade, Sub(s, e) sMade = e.Gesture
        ' Once recognition starts, painting raises GetHelp at least once.
        oRecogniser.DoStartRecognition()
        Assert.True(PumpUntil(Function() iAsked > 0))
        ' With the pointer still, the stroke ends after about a second and a half, with no letters.
        Assert.True(PumpUntil(Function() sMade IsNot Nothing))
        Assert.Equal("", sMade)
    End Sub

End Class
