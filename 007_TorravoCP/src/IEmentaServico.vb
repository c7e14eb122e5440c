''' <summary>
''' Every member except InsereEmentas is a read-only String property, so nothing can be set through
''' this interface.
''' </summary>
Public Interface IEmentaServico


#Region " Propriedades "

    ReadOnly Property ObterListaEmentasSuperavitFinanceiro() As String


    ''' <summary>
    ''' Retorna o SQL para a lista de ementas de Excesso Arrecadação controladas por contrato do PIN
    ''' Se a única solução fosse a lista retornada por esse método, não haveria necessidade de ser controladas por contrato do  PIN
    ''' </summary>
    ReadOnly Property ObterListaEmentasExcessoArrecadacao() As String


    ''' <summary>
    ''' Retorna o SQL para a lista de ementas de Anulação de Dotação controladas por contrato do PIN
    ''' Se a única solução fosse a lista retornada por esse método, não haveria necessidade de ser controladas por contrato do  PIN
    ''' </summary>
    ReadOnly Property ObterListaEmentasAnulacaoDotacao() As String


#End Region

#Region " Operação de Credito "

    ReadOnly Property ObterListaEmentasOperacaoCredito() As String

#End Region

#Region " Outros "

    ReadOnly Property ObterListaEmentasOutros() As String

    ReadOnly Property ObterListaEmentasOutrosReducao() As String

    ReadOnly Property ObterListaEmentasSemOrigemRecursos() As String
#End Region

    ReadOnly Property ObterListaEmentasInvalidasLimiteCredito() As String


#Region " Interface "

    ''' <summary>
    ''' Success is reported only as a Boolean; there is no message parameter.
    ''' </summary>
    Function InsereEmentas() As Boolean


#End Region

End Interface
