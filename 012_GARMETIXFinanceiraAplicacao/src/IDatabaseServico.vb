' Schema maintenance over a caller-supplied DAODatabase. It reads constraint and table-column
' metadata; creates foreign keys, indexes and constraints; drops columns, tables, constraints and
' indexes; and inserts or alters columns. Table, column and constraint names travel as plain
' Strings, and each change reports a Boolean.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface IDatabaseServico
    Inherits IDisposable

    Function ObterConstraintsBase(parDatabase As DAODatabase) As List(Of ConstraintsDTO)

    Function ObterInformacaoTabelaColunaBase(parDataBase As DAODatabase) As List(Of TabelaColunaDTO)

    ''' <summary>
    ''' The cascade option arrives as a String chosen by the caller, alongside the source and target
    ''' table and column names.
    ''' </summary>
    Function CriaForeignKey(parNomeConstraint As String, parTabela As String, parColuna As String, parTabelaDestina As String, parColunaDestina As String, parComandoCascade As String, parDatabase As DAODatabase) As Boolean

    Function CriaIndex(parTabela As String, parNomeConstraint As String, parCondicao As String, parDatabase As DAODatabase) As Boolean

    Function AdicionaConstraint(parTabela As String, parNomeConstraint As String, parCondicao As String, parTipo As String, parDatabase As DAODatabase) As Boolean

    Function ExisteConstraint(parNome As String, parDatabase As DAODatabase) As Boolean

    Function DropColumn(parTabela As String, parColuna As String, parDatabase As DAODatabase) As Boolean

    Function DropTable(parTabela As String, parDatabase As DAODatabase) As Boolean

    Function DropConstraint(parTabela As String, parNomeConstraint As String, parDatabase As DAODatabase) As Boolean

    Function DropTodosConstraintsTabela(parTabela As String, parDatabase As DAODatabase) As Boolean

    Function DropIndex(parTabela As String, parNomeIndice As String, parDatabase As DAODatabase) As Boolean

    ''' <summary>
    ''' Alteration takes the default value and column type as Strings, with flags for assigning
    ''' null, accepting null and changing the default. InsereColuna mirrors this with
    ''' parIncluiValorDefault.
    ''' </summary>
    Function AlteraColuna(parTabela As String, parColuna As String, parAtribuiValorANulo As Boolean, parValorPadrao As String, parTipoColuna As String, parAceitaNull As Boolean, parAlteraValorDefault As Boolean, parDatabase As DAODatabase) As Boolean

    Function InsereColuna(parTabela As String, parColuna As String, parAtribuiValorANulo As Boolean, parValorPadrao As String, parTipoColuna As String, parAceitaNull As Boolean, parIncluiValorDefault As Boolean, parDatabase As DAODatabase) As Boolean

    ''' <summary>
    ''' Has exactly the same parameter list as AlteraColuna, so switching between the two needs no
    ''' change at the call site.
    ''' </summary>
    Function AlteraColunaDropandoConstraints(parTabela As String, parColuna As String, parAtribuiValorANulo As Boolean, parValorPadrao As String, parTipoColuna As String, parAceitaNull As Boolean, parAlteraValorDefault As Boolean, parDatabase As DAODatabase) As Boolean

    ''' <summary>
    ''' These existence checks let callers test for a table or column before the create, insert and
    ''' drop calls above.
    ''' </summary>
    Function ExisteTabela(parnmTabela As String, parDatabase As DAODatabase) As Boolean
    Function ExisteColuna(parnmTabela As String, parnmColuna As String, parDatabase As DAODatabase) As Boolean

End Interface
