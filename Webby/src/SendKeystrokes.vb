''' <summary>
''' Simulates Page Up, Page Down and End presses through keybd_event in coredll, sending each
''' virtual-key code as a key-down followed by a key-up.
''' </summary>
Public Class SendKeystrokes
    Declare Sub keybd_event Lib "coredll" ( _
    ByVal vk As Byte, ByVal sc As Byte, _
    ByVal Flags As Integer, ByVal dwExtraInfo As Integer)

    Const KEYEVENTF_KEYUP = &H2
    Const VK_PRIOR = &H21
    Const VK_NEXT = &H22
    Const VK_END = &H23

    Public Shared CurrentInstance As New SendKeystrokes
    Public Sub SendPageUp()
        SendChar(VK_PRIOR)
    End Sub
    Public Sub SendPageDown()
        SendChar(VK_NEXT)
    End Sub
    Public Sub SendEndKey()
        SendChar(VK_END)
    End Sub
    Public Sub SendChar(ByVal vk As Byte)
        keybd_event(vk, 0, 0, 0)
        ' The matching key-up stops the key from staying held down.
        keybd_event(vk, 0, KEYEVENTF_KEYUP, 0)
    End Sub

End Class
