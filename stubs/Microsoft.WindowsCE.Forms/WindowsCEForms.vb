' Stand-in for the device's forms library Microsoft.WindowsCE.Forms, which no registry serves.
' It holds only the members that Webby calls: this machine has no hardware keys and no soft
' input panel, so a HardwareButton never fires and hiding the input panel only keeps its state.
Namespace Microsoft.WindowsCE.Forms

    ''' <summary>
    ''' The device's application keys.
    ''' </summary>
    Public Enum HardwareKeys
        None = 0
        ApplicationKey1 = 1
        ApplicationKey2 = 2
        ApplicationKey3 = 3
        ApplicationKey4 = 4
        ApplicationKey5 = 5
        ApplicationKey6 = 6
    End Enum

    ''' <summary>
    ''' A component that ties a hardware key to a control; there are no hardware keys here.
    ''' </summary>
    Public Class HardwareButton
        Inherits System.ComponentModel.Component
    End Class

    ''' <summary>
    ''' The soft input panel. Enabled shows or hides it; here it is only remembered.
    ''' </summary>
    Public Class InputPanel
        Inherits System.ComponentModel.Component

        Public Property Enabled As Boolean
    End Class

End Namespace
