''' <summary>
''' The icon of a message modPROJCORP shows with supSMsgBox: attention, information, error.
''' </summary>
Public Enum enuMSG
    Atenção = MsgBoxStyle.Exclamation
    Informação = MsgBoxStyle.Information
    Erro = MsgBoxStyle.Critical
End Enum
