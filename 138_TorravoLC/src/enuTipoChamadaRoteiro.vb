''' <summary>
''' CriacaoFases is 0, so it is the value of any unset variable.
''' </summary>
Public Enum enuTipoChamadaRoteiro
  CriacaoFases = 0
  PermissoesMenu = 1
End Enum
