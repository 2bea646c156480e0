' Stores the blocked host names in a registry key as a hosts entry that points them at the local
' address 127.0.0.1. DoRead rebuilds Items from the key's "aliases" multi-string value. DoSave
' writes Items back together with the fixed address fields. DoReset deletes the key and then
' rereads it, so Items ends up empty.
Imports Microsoft.Win32

''' <summary>
''' Keeps the list of hosts that are redirected to the local machine.
''' </summary>
''' <remarks></remarks>
Public Class BlockedHosts

    Public Items As New List(Of String)

    Public Sub DoRead()
        ' A new list is made rather than clearing the old one, so a missing key leaves Items
        ' empty.
        Items = New List(Of String)
        Dim hostsKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Comm\Tcpip\Hosts\WebbyBlocked")
        If hostsKey IsNot Nothing Then
            Items.AddRange(CType(hostsKey.GetValue("aliases"), String()))
            hostsKey.Close()
        End If
    End Sub

    Public Sub DoReset()
        Dim hostsKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Comm\Tcpip\Hosts\WebbyBlocked")
        If hostsKey IsNot Nothing Then
            hostsKey.Close()
            Registry.LocalMachine.DeleteSubKeyTree("Comm\Tcpip\Hosts\WebbyBlocked")
        End If
        ' Rereading after the delete brings Items in line with the now-absent key.
        DoRead()
    End Sub

    Public Sub DoSave()
        ' CreateSubKey opens the key if it already exists, so each save overwrites the same four
        ' values.
        Dim hostsKey As RegistryKey = Registry.LocalMachine.CreateSubKey("Comm\Tcpip\Hosts\WebbyBlocked")
        hostsKey.SetValue("ipaddr", New Byte() {127, 0, 0, 1}, RegistryValueKind.Binary)
        hostsKey.SetValue("ExpireTime", New Byte() {127}, RegistryValueKind.Binary)
        hostsKey.SetValue("aliases", Items.ToArray, RegistryValueKind.MultiString)
        hostsKey.SetValue("Name", "Localhost", RegistryValueKind.String)
        hostsKey.Close()
        hostsKey = Nothing
    End Sub

End Class
