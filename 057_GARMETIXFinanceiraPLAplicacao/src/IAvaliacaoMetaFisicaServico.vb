' Declares a disposable contract for AvaliacaoMetaFisicaViewModel records: add, update, remove and
' fetch by id, plus sum, list and single-record queries that share the same ten integer keys,
' parExercicio through parCdSubFuncao. Every member takes the DAODatabase as an argument, so the
' caller picks the connection on each call.
Imports VBLibrary

Public Interface IAvaliacaoMetaFisicaServico
    Inherits IDisposable
    Function Adicionar(AvaliacaoMetaFisicaViewModel As AvaliacaoMetaFisicaViewModel, parDataBasePPA As DAODatabase) As AvaliacaoMetaFisicaViewModel
    Function Atualizar(AvaliacaoMetaFisicaViewModel As AvaliacaoMetaFisicaViewModel, parDataBasePPA As DAODatabase) As AvaliacaoMetaFisicaViewModel
    Function Remover(ByVal id As Integer, parDatabasePPA As DAODatabase) As Boolean
    Function ObterporID(parid As Integer, parDataBasePPA As DAODatabase) As AvaliacaoMetaFisicaViewModel
    ''' <summary>
    ''' The total comes back as Double, not Decimal, so compare it with a tolerance rather than
    ''' exact equality.
    ''' </summary>
    Function ObterSomatorioQuantidadeRealizada(parExercicio As Integer, parCdPrograma As Integer, parCdDestino As Integer, parCdProjetoAtividade As Integer, parCdSubProjetoAtividade As Integer, parCdOrgao As Integer, parCdUnidade As Integer, parCdDepartamento As Integer, parCdFuncao As Integer, parCdSubFuncao As Integer, parDataBasePPA As DAODatabase) As Double
    Function ObterListaAvaliacaoAcoes(parExercicio As Integer, parCdPrograma As Integer, parCdDestino As Integer, parCdProjetoAtividade As Integer, parCdSubProjetoAtividade As Integer, parCdOrgao As Integer, parCdUnidade As Integer, parCdDepartamento As Integer, parCdFuncao As Integer, parCdSubFuncao As Integer, parDataBasePPA As DAODatabase) As List(Of AvaliacaoMetaFisicaViewModel)
    ''' <summary>
    ''' Takes the same ten keys as the list query, plus parDataAvaliacao, and returns one view model
    ''' instead of a list.
    ''' </summary>
    Function Obter(parExercicio As Integer, parCdPrograma As Integer, parCdDestino As Integer, parCdProjetoAtividade As Integer, parCdSubProjetoAtividade As Integer, parCdOrgao As Integer, parCdUnidade As Integer, parCdDepartamento As Integer, parCdFuncao As Integer, parCdSubFuncao As Integer, parDataAvaliacao As DateTime, parDataBasePPA As DAODatabase) As AvaliacaoMetaFisicaViewModel
    ''' <summary>
    ''' Overload that receives a whole view model instead of the separate keys.
    ''' </summary>
    Function Obter(parAvaliacaoMetaFisicaViewModel As AvaliacaoMetaFisicaViewModel, parDataBasePPA As DAODatabase) As AvaliacaoMetaFisicaViewModel
    ''' <summary>
    ''' parView is plain text and parVersaoAnterior a flag, so the caller chooses at run time which
    ''' view and which version are checked.
    ''' </summary>
    Function ExisteRegistrosPPAComAvaliacao(parcdChavePrimaria As Integer, parVersao As Integer, parView As String, parVersaoAnterior As Boolean, parDatabasePPA As DAODatabase) As Boolean
End Interface
