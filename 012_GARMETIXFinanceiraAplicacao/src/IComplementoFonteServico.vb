' Declares lookups of source complement records, one at a time by id or code or as whole
' collections split into receita, despesa, MSC and emenda parlamentar groups, plus table
' initialization and two members that need no database. Every data member takes the PPA
' DAODatabase as an argument, so the caller picks the connection on each call. Because the
' interface inherits IDisposable, callers should dispose each instance when done.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IComplementoFonteServico
    Inherits IDisposable

    Function Obter(ByVal parID As Integer, ByVal parDataBasePPA As DAODatabase) As ComplementoFonteViewModel
    Function ObterPorCodigo(ByVal parcdComplemento As Integer, ByVal parDataBasePPA As DAODatabase) As ComplementoFonteViewModel
    ''' <summary>
    ''' This overload adds a Short exercise. ObterPorCodigo(5, db) binds to the two-argument form,
    ''' while ObterPorCodigo(5, 3S, db) binds here.
    ''' </summary>
    Function ObterPorCodigo(ByVal parcdComplemento As Integer, ByVal parExercicio As Short, ByVal parDataBasePPA As DAODatabase) As ComplementoFonteViewModel
    Function ObterTodosComplementosReceita(ByVal parDataBasePPA As DAODatabase) As ICollection(Of ComplementoFonteViewModel)
    Function ObterTodosComplementosDespesa(ByVal parDataBasePPA As DAODatabase) As ICollection(Of ComplementoFonteViewModel)
    Function ObterTodosComplementosMSC(ByVal parDataBasePPA As DAODatabase) As ICollection(Of ComplementoFonteViewModel)
    Function ObterTodosComplementosEmendaParlamentar(ByVal parDataBasePPA As DAODatabase) As ICollection(Of ComplementoFonteViewModel)
    Function ConsultarReceita(ByVal parDataBasePPA As DAODatabase) As ComplementoFonteViewModel
    Function ConsultarDespesa(ByVal parDataBasePPA As DAODatabase) As ComplementoFonteViewModel
    Function ConsultarMSC(ByVal parDataBasePPA As DAODatabase) As ComplementoFonteViewModel
    Function InicializarTabela(ByVal parDataBasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' Unlike the other queries, this one receives no database handle, only a UF String and a Short
    ''' exercise.
    ''' </summary>
    Function UtilizaTipoTransferenciaDespesa(ByVal parUF As String, ByVal parExercicio As Short) As Boolean
    Function ObterMensagemCadastroInexistente() As String
End Interface
