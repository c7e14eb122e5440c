' Declares one operation that creates a budget commitment annulment and returns it as an
' AnulacaoEmpenhoOrcamentarioViewModel. The commitment is identified by unit, issue year, number
' and sub-commitment sequence, and the call also takes the movement date, the amount, the creating
' unit and both databases.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Dados
Imports VBLibrary

''' <summary>
''' The contract of AnulacaoEmpenhoServico, as its members implement it.
''' </summary>
Public Interface IAnulacaoEmpenhoServico

    Function Criar(parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenho As String, parDtMovimento As Date, parnrSequenciaSubEmpenho As Short, parVlAnulacao As Decimal, parglbUGCriacao As Short, parDataBasePPA As DAODatabase, parDatabaseMovto As DAODatabase) As AnulacaoEmpenhoOrcamentarioViewModel

End Interface
