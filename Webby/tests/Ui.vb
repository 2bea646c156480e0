''' <summary>
''' Drives forms the way a user does: pumps messages, answers a dialog once it shows, and calls
''' the handlers that menu items are wired to.
''' </summary>
Public Module Ui

    ''' <summary>
    ''' Pumps messages until the condition holds or the time runs out; returns the condition.
    ''' </summary>
    Public Function PumpUntil(ByVal condition As Func(Of Boolean), Optional ByVal milliseconds As Integer = 10000) As Boolean
        Dim iEnd As Integer = Environment.TickCount + milliseconds
        Do Until condition()
            If Environment.TickCount > iEnd Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Once a form of type T is open and visible, the answer runs on it; for a modal dialog,
    ''' set this up before the call that shows it.
    ''' </summary>
    Public Sub WhenShown(Of T As Form)(ByVal answer As Action(Of T))
        Dim oTimer As New Timer With {.Interval = 100}
        AddHandler oTimer.Tick,
            Sub()
                For Each oForm As Form In Application.OpenForms
                    If TypeOf oForm Is T AndAlso oForm.Visible Then
                        oTimer.Stop()
                        oTimer.Dispose()
                        answer(CType(oForm, T))
                        Exit For
                    End If
                Next
            End Sub
        oTimer.Start()
    End Sub

    ''' <summary>
    ''' Calls a member that is private to the program, such as a menu item's handler.
    ''' </summary>
    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Dim oMethod As MethodInfo = target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        Return oMethod.Invoke(target, args)
    End Function

    ''' <summary>
    ''' Raises a menu's Popup, as opening it does.
    ''' </summary>
    Public Sub Popup(ByVal menu As MenuItem)
        CallPrivate(menu, "OnPopup", EventArgs.Empty)
    End Sub

End Module
