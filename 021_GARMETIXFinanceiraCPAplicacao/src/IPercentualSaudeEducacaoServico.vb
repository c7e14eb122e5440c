Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

''' <summary>
''' The contract of PercentualSaudeEducacaoServico, as its members implement it.
''' </summary>
Public Interface IPercentualSaudeEducacaoServico
    Inherits IDisposable

    Function ObterPercentualSaude(parDataBaseMovto As DAODatabase) As Decimal
    Function ObterPercentualEducacao(parDataBaseMovto As DAODatabase) As Decimal

End Interface
