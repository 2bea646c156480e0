''' <summary>
''' Some gestures are configurable - this class represents the holder
''' of each gesture.
''' </summary>
''' <remarks></remarks>
Public Class GestureConfigItem

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        cboActions.Items.Clear()
        ' The empty first item lets a gesture have no action; the remaining items follow the order
        ' of Action.Items.
        cboActions.Items.Add("")
        For Each act As Action In Action.Items
            cboActions.Items.Add(act.Text)
        Next
    End Sub

    Public Sub New(ByVal action As Action, ByVal gestureSeq As String)
        Me.New()
        cboActions.Text = action.Text
        txtGestureSeq.Text = gestureSeq
    End Sub

    Public Sub New(ByVal gestureSeq As String)
        Me.New()
        cboActions.Text = ""
        txtGestureSeq.Text = gestureSeq
    End Sub

    Private Sub txtGestureSeq_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtGestureSeq.KeyPress
        ' Only letters are filtered: any letter other than U, D, L or R, in either case, is
        ' swallowed, while digits and other characters get through.
        If Char.IsLetter(e.KeyChar) Then
            Dim ls As String = "UDLR"
            If ls.IndexOf(Char.ToUpper(e.KeyChar)) = -1 Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub txtGestureSeq_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGestureSeq.Validated
        ' Lowercase u, d, l and r are accepted while typing, so the text is uppercased once
        ' editing is validated.
        txtGestureSeq.Text = txtGestureSeq.Text.ToUpper
    End Sub

End Class
