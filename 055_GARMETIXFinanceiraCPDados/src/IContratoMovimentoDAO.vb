' Declares reads of a contract's movements, and a check for commitments tied to that contract and
' to one supplier code.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Interface IContratoMovimentoDAO

    ''' <summary>
    ''' Results come back as IEnumerable, so callers that need a count or indexing must materialize
    ''' them first.
    ''' </summary>
    Function ObterMovimentacaoContrato(ByVal codigoUnidadeGestoraContrato As Integer, ByVal anoContrato As Integer, ByVal numeroContrato As String, ByVal databaseCPE As DAODatabase) As IEnumerable(Of ContratoMovimento)

    Function ExisteEmpenho(parUnidadeGestora As Integer, parAnoContrato As Integer, parNumeroContrato As String, parCodigoFornecedor As Integer, parDatabaseCPE As DAODatabase) As Boolean

End Interface
