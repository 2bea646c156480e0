' Declares an IDispatch COM interface for driving a browser object: navigate, refresh, stop, and
' read its title through dispatch ID 154.
Imports System.Runtime.InteropServices

<ComImport(), _
Guid("698E3FC9-70C3-11D0-81E8-00A0C90AD20A"), _
InterfaceType(ComInterfaceType.InterfaceIsIDispatch)> _
Public Interface IBrowser

    Sub Navigate(ByVal URL As String, ByVal Flags As Integer, ByVal TargetFrameName As String, ByVal PostData As String)

    Sub Refresh()

    Sub [Stop]()

    <DispId(154)> _
    ReadOnly Property Title() As String

End Interface
