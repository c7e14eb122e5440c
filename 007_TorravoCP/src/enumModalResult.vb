''' <summary>
''' Modal dialog result: OK is 0, cancel is 1.
''' </summary>
Public Enum enumModalResult

    irOk = 0
    irCancel = 1

End Enum
