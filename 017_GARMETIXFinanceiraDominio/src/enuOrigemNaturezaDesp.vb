''' <summary>
''' Identifica se uma natureza de despesa é original ou desmembrada detalhada
''' </summary>
Public Enum enuOrigemNaturezaDesp
  ''' <summary>
  ''' Detalhada is 0, so an unset field reads as detalhada, not original.
  ''' </summary>
  enuONOriginal = 1
  enuONDetalhada = 0
End Enum
