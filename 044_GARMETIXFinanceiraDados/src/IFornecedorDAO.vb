' Declares reads and writes of PPAFornecedor. Lookups go by one unidade gestora, by a unit string
' with a vigência flag or with a caller-written where clause, by bank agency, by CPF/CNPJ and by
' inscrição estadual. It also covers insert, update, the next number for a unit, and a query
' String built from a unit and a where clause.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

''' <summary>
''' Contrato de acesso a dados implementado por FornecedorDAO.
''' </summary>
Public Interface IFornecedorDAO
    Inherits IDisposable

    Function Obter(parcdUnidadeGestora As Short, parcdFornecedor As Integer, parDataBasePPA As VBLibrary.DAODatabase) As PPAFornecedor
    Function Obter(parListaUnidadeGestora As String, parcdFornecedor As Integer, parVigenteExercicio As Boolean, parDataBasePPA As VBLibrary.DAODatabase) As PPAFornecedor
    ''' <summary>
    ''' Differs from the overload above only in its third parameter, a String where clause instead
    ''' of a Boolean, so the argument's type picks the overload.
    ''' </summary>
    Function Obter(parListaUG As String, parCodigoFornecedor As Integer, parSQLWhere As String, parDataBaseCPC As DAODatabase) As PPAFornecedor
    Function ObterPorAgencia(parCodigoBanco As Integer, parCodigoAgencia As Integer, parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of PPAFornecedor)
    Function Adicionar(parFornecedor As PPAFornecedor, parDataBasePPA As VBLibrary.DAODatabase) As Boolean
    Function Atualizar(parFornecedor As PPAFornecedor, parDataBasePPA As VBLibrary.DAODatabase) As Boolean
    Function ObterProximaNumeracao(parCodigoUG As Short, parDataBasePPA As VBLibrary.DAODatabase) As Integer
    ''' <summary>
    ''' The CPF or CNPJ is a Decimal, so leading zeros of the written number are not carried: a
    ''' value written as 0123 arrives as 123.
    ''' </summary>
    Function ObterPorCpfCnpj(parCpfCnpj As Decimal, parCodigoUnidadeGestora As Short, parDataBasePPA As VBLibrary.DAODatabase) As PPAFornecedor
    Function ObterPorNumeroInscricaoEstadual(parNumeroInscricaoEstadual As String, parIdTipoFornecedor As Integer, parCodigoUnidadeGestora As Short, parDataBasePPA As DAODatabase) As PPAFornecedor
    Function ObterTodos(parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of PPAFornecedor)
    Function ObterSQLConsulta(parUnidadeGestora As Short, parSQLWhere As String) As String

End Interface
