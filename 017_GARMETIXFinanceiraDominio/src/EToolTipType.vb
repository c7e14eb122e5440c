''' <summary>
''' eErroContabilizacao is a fourth kind, kept apart from the generic eError.
''' </summary>
Public Enum EToolTipType As Integer
    eInfo = 1
    eWarning = 2
    eError = 3
    eErroContabilizacao = 4
    ' Name used by the accounting notification.
    [Error] = eError
End Enum
