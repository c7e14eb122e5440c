Imports GARMETIX.Financeira.Utils

''' <summary>
''' The contract of ControlePercentualServico, as its members implement it.
''' </summary>
Public Interface IControlePercentualServico

    Function ObterPercentualFundebMagisterio() As Integer
    Function ObterPercentualFundebOutrasReceitas() As Integer

End Interface
