' Supplies fixed sort-field records for a chronological order in place of database access, and
' ignores the DAODatabase argument throughout. Obter echoes the requested id, and ObterTodos
' returns three fields with Ordem 1, 2 and 3. Adicionar assigns id 99 to the passed object, while
' update and removal calls succeed without effect. Nothing is stored between calls.
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports VBLibrary

Public Class OrdemCronologicaCampoOrdenacaoDaoMock : Implements IOrdemCronologicaCampoOrdenacaoDao

#Region "Construtor e Destrutor"

    ''' <summary>Construtor da classe OrdemCronologicaCampoOrdenacaoDaoMock.</summary>
    Public Sub New()
        MyBase.New()

    End Sub
#End Region

#Region "Finalizadores"

    ''' <summary>Libera memória.</summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

    End Sub

    ''' <summary>Método responsável por liberar memória em disposição.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Passes True to the overridable Dispose(Boolean), then tells the garbage collector to
        ' skip finalization for this instance.
        Dispose(True)
        GC.SuppressFinalize(Me)

    End Sub
#End Region

#Region "Interface IOrdemCronologicaCampoOrdenacaoDao"

    ''' <see cref="IOrdemCronologicaCampoOrdenacaoDao.Obter"/>
    Public Function Obter(parId As Integer, parDataBasePPA As DAODatabase) As OrdemCronologicaCampoOrdenacao Implements IOrdemCronologicaCampoOrdenacaoDao.Obter

        ' CodigoCampo and Ordem are fixed at 1, so only Id varies with the argument.
        Return New OrdemCronologicaCampoOrdenacao With {.Id = parId, .IdOrdemCronologica = 1, .CodigoCampo = 1, .Ordem = 1}

    End Function

    ''' <see cref="IOrdemCronologicaCampoOrdenacaoDao.ObterTodos"/>
    Public Function ObterTodos(parIdOrdemCronologica As Integer, parDataBasePPA As DAODatabase) As ICollection(Of OrdemCronologicaCampoOrdenacao) Implements IOrdemCronologicaCampoOrdenacaoDao.ObterTodos

        ' The list is built in ascending Ordem, so a caller that iterates it sees the fields in
        ' sort sequence without sorting.
        Dim listaOrdemCronologicaCampoOrdenacao As New List(Of OrdemCronologicaCampoOrdenacao)

        listaOrdemCronologicaCampoOrdenacao.Add(New OrdemCronologicaCampoOrdenacao With {.Id = 1, .IdOrdemCronologica = 1, .CodigoCampo = &H2347, .Ordem = 1})
        listaOrdemCronologicaCampoOrdenacao.Add(New OrdemCronologicaCampoOrdenacao With {.Id = 2, .IdOrdemCronologica = 1, .CodigoCampo = &H2344, .Ordem = 2})
        listaOrdemCronologicaCampoOrdenacao.Add(New OrdemCronologicaCampoOrdenacao With {.Id = 3, .IdOrdemCronologica = 1, .CodigoCampo = &H23B6, .Ordem = 3})

        Return listaOrdemCronologicaCampoOrdenacao

    End Function

    ''' <see cref="IOrdemCronologicaCampoOrdenacaoDao.Adicionar"/>
    Public Function Adicionar(parOrdemCronologicaCampoOrdenacao As OrdemCronologicaCampoOrdenacao, parDataBasePPA As VBLibrary.DAODatabase) As OrdemCronologicaCampoOrdenacao Implements IOrdemCronologicaCampoOrdenacaoDao.Adicionar

        ' Changes the passed reference and returns it, so the caller's own object also shows Id
        ' 99.
        parOrdemCronologicaCampoOrdenacao.Id = 99

        Return parOrdemCronologicaCampoOrdenacao

    End Function

    ''' <see cref="IOrdemCronologicaCampoOrdenacaoDao.Atualizar"/>
    Function Atualizar(parOrdemCronologicaCampoOrdenacao As OrdemCronologicaCampoOrdenacao, parDataBasePPA As VBLibrary.DAODatabase) As OrdemCronologicaCampoOrdenacao Implements IOrdemCronologicaCampoOrdenacaoDao.Atualizar

        Return parOrdemCronologicaCampoOrdenacao

    End Function

    ''' <see cref="IOrdemCronologicaCampoOrdenacaoDao.Remover"/>
    Function Remover(parId As Integer, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IOrdemCronologicaCampoOrdenacaoDao.Remover

        Return True

    End Function

    ''' <summary>
    ''' Returns True for any order id without removing anything.
    ''' </summary>
    Function RemoverTodos(parIdOrdemCronologica As Integer, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IOrdemCronologicaCampoOrdenacaoDao.RemoverTodos

        Return True

    End Function

#End Region

End Class
