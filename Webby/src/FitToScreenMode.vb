''' <summary>
''' MySettings saves this value to the registry as its integer: Off, Google or Skweezer.
''' </summary>
Public Enum FitToScreenMode
    Off = 0
    Google = 1
    Skweezer = 2
End Enum
