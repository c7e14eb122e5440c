' Provides canned criterion-field records for a chronological order, building fresh objects on
' every call and ignoring the DAODatabase argument. Obter echoes the requested id on an otherwise
' fixed record, and ObterTodos returns five fixed criteria that all belong to order 1. Adicionar
' stamps id 99 on the caller's object, Atualizar hands its argument back unchanged, and both
' removal methods only report True. No state is kept between calls, so a criterion passed to
' Adicionar never appears in a later ObterTodos.
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports VBLibrary

Public Class OrdemCronologicaCampoCriterioDaoMock : Implements IOrdemCronologicaCampoCriterioDao

#Region "Construtor e Destrutor"

    ''' <summary>Construtor da classe OrdemCronologicaCampoCriterioDaoMock.</summary>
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
        ' Passes True to the overridable Dispose(Boolean) before suppressing finalization, so a
        ' subclass override runs first.
        Dispose(True)
        GC.SuppressFinalize(Me)

    End Sub
#End Region

#Region "Interface IOrdemCronologicaCampoCriterioDao"

    ''' <see cref="IOrdemCronologicaCampoCriterioDao.Obter"/>
    Public Function Obter(parId As Integer, parDataBasePPA As DAODatabase) As OrdemCronologicaCampoCriterio Implements IOrdemCronologicaCampoCriterioDao.Obter

        ' Only Id follows the argument and every other field is constant, so two calls with
        ' different ids differ only in Id.
        Return New OrdemCronologicaCampoCriterio With {.Id = parId, .IdOrdemCronologica = 1, .CodigoCampo = 1, .Conteudo = "Teste", .Descricao = "Teste"}

    End Function

    ''' <see cref="IOrdemCronologicaCampoCriterioDao.ObterTodos"/>
    Public Function ObterTodos(parIdOrdemCronologica As Integer, parDataBasePPA As DAODatabase) As ICollection(Of OrdemCronologicaCampoCriterio) Implements IOrdemCronologicaCampoCriterioDao.ObterTodos

        ' parIdOrdemCronologica does not filter the list; all five criteria carry
        ' IdOrdemCronologica 1 whatever value is passed.
        Dim listaOrdemCronologicaCampoCriterio As New List(Of OrdemCronologicaCampoCriterio)

        ' CodigoCampo values are written as hexadecimal literals and a power expression, and
        ' Conteudo holds each criterion's value as text.
        listaOrdemCronologicaCampoCriterio.Add(New OrdemCronologicaCampoCriterio With {.Id = 1, .IdOrdemCronologica = 1, .CodigoCampo = &H4, .Conteudo = "02.02", .Descricao = "Teste1"})
        listaOrdemCronologicaCampoCriterio.Add(New OrdemCronologicaCampoCriterio With {.Id = 2, .IdOrdemCronologica = 1, .CodigoCampo = &H100, .Conteudo = "1", .Descricao = "Teste2"})
        ' In VB the ^ operator yields a Double, so 2 ^ 17 (131072) is converted to the type of
        ' CodigoCampo when assigned.
        listaOrdemCronologicaCampoCriterio.Add(New OrdemCronologicaCampoCriterio With {.Id = 3, .IdOrdemCronologica = 1, .CodigoCampo = 2 ^ 17, .Conteudo = "1", .Descricao = "Teste3"})
        listaOrdemCronologicaCampoCriterio.Add(New OrdemCronologicaCampoCriterio With {.Id = 4, .IdOrdemCronologica = 1, .CodigoCampo = &H2379, .Conteudo = "3.3.90.30", .Descricao = "Teste4"})
        listaOrdemCronologicaCampoCriterio.Add(New OrdemCronologicaCampoCriterio With {.Id = 5, .IdOrdemCronologica = 1, .CodigoCampo = &H232E, .Conteudo = "1", .Descricao = "Teste5"})

        Return listaOrdemCronologicaCampoCriterio

    End Function

    ''' <see cref="IOrdemCronologicaCampoCriterioDao.Adicionar"/>
    Public Function Adicionar(parOrdemCronologicaCampoCriterio As OrdemCronologicaCampoCriterio, parDataBasePPA As VBLibrary.DAODatabase) As OrdemCronologicaCampoCriterio Implements IOrdemCronologicaCampoCriterioDao.Adicionar

        ' Changes the caller's instance and returns that same reference, so the caller's object
        ' ends up with Id 99. Adding two criteria gives both the same id.
        parOrdemCronologicaCampoCriterio.Id = 99

        Return parOrdemCronologicaCampoCriterio

    End Function

    ''' <see cref="IOrdemCronologicaCampoCriterioDao.Atualizar"/>
    Function Atualizar(parOrdemCronologicaCampoCriterio As OrdemCronologicaCampoCriterio, parDataBasePPA As VBLibrary.DAODatabase) As OrdemCronologicaCampoCriterio Implements IOrdemCronologicaCampoCriterioDao.Atualizar

        Return parOrdemCronologicaCampoCriterio

    End Function

    ''' <see cref="IOrdemCronologicaCampoCriterioDao.Remover"/>
    Function Remover(parId As Integer, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IOrdemCronologicaCampoCriterioDao.Remover

        Return True

    End Function

    ''' <summary>
    ''' Reports True for any order id, and no input leads to False.
    ''' </summary>
    Function RemoverTodos(parIdOrdemCronologica As Integer, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IOrdemCronologicaCampoCriterioDao.RemoverTodos

        Return True

    End Function

#End Region

End Class
