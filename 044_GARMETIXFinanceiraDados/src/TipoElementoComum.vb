Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Tipo do elemento comum (PPAElementoComum.idTipo) lido pelos DAOs; continua a numeração de
''' enumTipoElementoComum.
''' </summary>
Public Enum TipoElementoComum As Integer
    Informacoes_Complementares = 4
End Enum
