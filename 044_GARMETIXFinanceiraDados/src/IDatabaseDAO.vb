' Declares schema maintenance over a DAODatabase passed on every call. It reads table, column and
' constraint metadata, and checks whether a foreign key or constraint is broken or whether a
' constraint, index, table or column exists. It also drops, creates and alters these objects.
' Table, column, constraint and index names travel as strings, as do the condition, type, cascade
' and default-value clauses. DropConstraintsTable hands a recordset back through ByRef, and
' RecriaConstraintsTable accepts a recordset of that type, so a caller keeps the variable between
' the two calls.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

''' <summary>
''' Contrato de acesso a dados implementado por DatabaseDAO.
''' </summary>
Public Interface IDatabaseDAO
    Inherits IDisposable

    ''' <summary>
    ''' Returns a List of TabelaColunaDTO rows for the whole database, not a single table.
    ''' </summary>
    Function ObterInformacaoTabelaColunaBase(parDatabase As DAODatabase) As List(Of TabelaColunaDTO)
    Function ObterConstraintsBase(parDatabase As DAODatabase) As List(Of ConstraintsDTO)
    Function VerificaForeignKeyQuebrada(parTabela As String, parColuna As String, parTabelaDestina As String, parColunaDestina As String, parDatabase As DAODatabase) As Boolean
    Function VerificaConstraintQuebrada(parTabela As String, parCondicao As String, parTipo As String, parDatabase As DAODatabase) As Boolean
    Function ExisteConstraint(parNmConstraint As String, parDatabase As DAODatabase) As Boolean
    Function ExisteIndex(parNmConstraint As String, parDatabase As DAODatabase) As Boolean
    Function ExisteTabela(parnmTabela As String, parDatabase As DAODatabase) As Boolean
    Function DropConstraint(parTabela As String, parNomeConstraint As String, parDatabase As DAODatabase) As Boolean
    Function DropIndex(parTabela As String, parNomeIndex As String, parDatabase As DAODatabase) As Boolean
    ''' <summary>
    ''' The cascade clause is text chosen by the caller, like the table and column names beside it.
    ''' </summary>
    Function CriaForeignKey(parNomeConstraint As String, parTabela As String, parColuna As String, parTabelaDestina As String, parColunaDestina As String, parComandoCascade As String, parDatabase As DAODatabase) As Boolean
    Function AdicionaIndex(parTabela As String, parNomeIndex As String, parCondicao As String, parDatabase As DAODatabase) As Boolean
    Function AdicionaConstraint(parTabela As String, parNomeConstraint As String, parCondicao As String, parTipo As String, parDatabase As DAODatabase) As Boolean
    Function ExisteColumn(parTabela As String, parColuna As String, parDatabase As DAODatabase) As Boolean
    Function DropColumn(parTabela As String, parColuna As String, parDatabase As DAODatabase) As Boolean
    Function DropTable(parTabela As String, parDatabase As DAODatabase) As Boolean
    Function DisabilitaConstraints(parTabela As String, parDatabase As DAODatabase) As Boolean
    Function HabilitaConstraints(parTabela As String, parDatabase As DAODatabase) As Boolean
    ''' <summary>
    ''' Returns a String where its neighbours return Boolean, so callers read the default
    ''' constraint's text from it.
    ''' </summary>
    Function BuscaConstraintValorDefault(parTabela As String, parColuna As String, parDatabase As DAODatabase) As String
    Function AtribuiValorACampoNulo(parTabela As String, parColuna As String, parValorPadrao As String, parDatabase As DAODatabase) As Boolean
    ''' <summary>
    ''' The column type is text, while parAceitaNull is the only Boolean setting among the column
    ''' operations.
    ''' </summary>
    Function AlteraColumn(parTabela As String, parColuna As String, parTipoColuna As String, parAceitaNull As Boolean, parDatabase As DAODatabase) As Boolean
    Function AtribuiValorDefaultAColumn(parTabela As String, parColuna As String, parValorPadrao As String, parDatabase As DAODatabase) As Boolean
    Function InsereColumn(parTabela As String, parColuna As String, parTipoColuna As String, parDatabase As DAODatabase) As Boolean
    ''' <summary>
    ''' ByRef lets the implementation assign a new DAORecordset to the caller's variable. Keep that
    ''' variable and pass it to RecriaConstraintsTable for the same table.
    ''' </summary>
    Function DropConstraintsTable(parTabela As String, parDatabase As DAODatabase, ByRef parListaContraintPK As DAORecordset) As Boolean
    ''' <summary>
    ''' Takes the recordset by value, so it can read it but cannot replace the caller's reference.
    ''' </summary>
    Function RecriaConstraintsTable(parTabela As String, parDatabase As DAODatabase, parListaContraintPK As DAORecordset) As Boolean

End Interface
