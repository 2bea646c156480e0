''' <summary>
''' Contract for an extension that is disposable and is handed the WebbyWindow it attaches to.
''' </summary>
Public Interface IExtendWebby
    Inherits System.IDisposable

    Sub Connect(ByVal webbyWindow As WebbyWindow)
End Interface
