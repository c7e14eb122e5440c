' Application service for the files attached to a TextoJuridico. It reads them by id or by parent
' id, adds and deletes them, and in ControlaGavacao brings the stored set in line with an edited
' list by adding, updating and deleting. View models and domain objects are mapped with
' AutoMapper, and each item is validated with EhValido before the DAO sees it. The DAO is a Shared
' field, so all instances use one, and disposing any instance disposes it.
Imports AutoMapper
Imports GARMETIX.Financeira.PL.Dados
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Utils
Imports System.Configuration
Imports VBLibrary


Public Class TextoJuridicoArquivoServico
    Implements ITextoJuridicoArquivoServico

    ''' <summary>
    ''' Shared initialisers run in order, so provider and factory must come before the DAO field.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared textoJuridicoArquivoDao As ITextoJuridicoArquivoDAO = factory.TextoJuridicoArquivoDAO

    ''' <summary>
    ''' The disposing flag is not read; the Shared DAO is disposed on every call.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        textoJuridicoArquivoDao.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' With True the provider is taken from the DataProviderMock app setting, and the Shared
    ''' factory and DAO are rebuilt for every instance.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            textoJuridicoArquivoDao = factory.TextoJuridicoArquivoDAO
        End If
        AutoMapperConfig.InicializarAutoMapperTextoJuridicoArquivo()
    End Sub

    Public Function ObterPorId(parid As Integer, parDataBasePPA As DAODatabase) As TextoJuridicoArquivoViewModel Implements _
        ITextoJuridicoArquivoServico.ObterPorId

        Return Mapper.Map(Of TextoJuridicoArquivo, TextoJuridicoArquivoViewModel)(
            textoJuridicoArquivoDao.ObterPorID(parid, parDataBasePPA))

    End Function

    ''' <summary>
    ''' Maps each stored file of the parent text to a new view model, in the DAO's order; no files
    ''' gives an empty list.
    ''' </summary>
    Public Function ObterPorIdTextoJuridico(paridTextoJuridico As Integer, parDataBasePPA As DAODatabase) As List(Of TextoJuridicoArquivoViewModel) Implements _
        ITextoJuridicoArquivoServico.ObterPorIdTextoJuridico

        Dim lstTextoJuridicoArquivoViewModel As New List(Of TextoJuridicoArquivoViewModel)
        Dim lstTextoJuridicoArquivo As ICollection(Of TextoJuridicoArquivo)
        Dim arquivoViewModel As TextoJuridicoArquivoViewModel
        lstTextoJuridicoArquivo = textoJuridicoArquivoDao.ObterPoridTextoJuridico(paridTextoJuridico, parDataBasePPA)

        For Each arquivo As TextoJuridicoArquivo In lstTextoJuridicoArquivo
            arquivoViewModel = Mapper.Map(Of TextoJuridicoArquivo, TextoJuridicoArquivoViewModel)(arquivo)
            lstTextoJuridicoArquivoViewModel.Add(arquivoViewModel)
        Next
        Return lstTextoJuridicoArquivoViewModel

    End Function

    ''' <summary>
    ''' Unlike the other methods, this takes a Short unit code and the parDataBaseIA database, and
    ''' passes both to the DAO unchanged.
    ''' </summary>
    Public Function ObterDiretorioGeracao(parcdUG As Short, parDataBaseIA As DAODatabase) As String Implements _
        ITextoJuridicoArquivoServico.ObterDiretorioGeracao

        Return textoJuridicoArquivoDao.ObterDiretorioGeracao(parcdUG, parDataBaseIA)

    End Function


    ''' <summary>
    ''' Processes the list in order and stops at the first item that fails EhValido, sending its
    ''' Erros to TratamentoExcecoes and returning False; items before it have already gone to the
    ''' DAO. The DAO's result is not checked, so True only means that every item validated; an empty
    ''' list returns True.
    ''' </summary>
    Public Function Adicionar(parIdTextoJuridico As Integer,
                              parListaTextoJuridicoArquivoViewModel As List(Of TextoJuridicoArquivoViewModel),
                              parDataBasePPA As DAODatabase) As Boolean Implements ITextoJuridicoArquivoServico.Adicionar

        Dim arquivo As TextoJuridicoArquivo

        For Each arquivoViewModel As TextoJuridicoArquivoViewModel In parListaTextoJuridicoArquivoViewModel
            arquivo = Mapper.Map(Of TextoJuridicoArquivoViewModel,
                        TextoJuridicoArquivo)(arquivoViewModel)
            ' The parent id from the argument overwrites whatever the view model held, and it is
            ' set before validation runs.
            arquivo.idTextoJuridico = parIdTextoJuridico
            If Not (arquivo.EhValido()) Then
                Call TratamentoExcecoes.sugRepassaMensagemExcecao(arquivo.Erros)
                Return False
            Else
                Call textoJuridicoArquivoDao.Adicionar(arquivo, parDataBasePPA)
            End If
        Next

        Return True
    End Function


    Public Function Excluir(parId As Integer, parDataBasePPA As DAODatabase) As Boolean Implements ITextoJuridicoArquivoServico.Excluir

        Return textoJuridicoArquivoDao.Excluir(parId, parDataBasePPA)

    End Function

    Public Function ExcluirPorIdTextoJuridico(parIdTextoJuridico As Integer, parDataBasePPA As DAODatabase) As Boolean Implements ITextoJuridicoArquivoServico.ExcluirPorIdTextoJuridico

        Return textoJuridicoArquivoDao.ExcluirPorIdTextoJuridico(parIdTextoJuridico, parDataBasePPA)

    End Function

    ''' <summary>
    ''' Syncs stored files with an edited list. Items with Id 0 are new: they get the parent id and
    ''' are added. Other items are updated as mapped and keep their own idTextoJuridico. Then each
    ''' original whose Id is missing from the edited list is deleted. Example: originals with Ids 5
    ''' and 7 and an edited list holding Ids 0 and 5 add one file, update 5 and delete 7. The first
    ''' invalid item or failed delete returns False and leaves earlier writes in place; Adicionar
    ''' and Atualizar results are not checked.
    ''' </summary>
    Public Function ControlaGavacao(parIdTextoJuridico As Integer,
                ByVal parListaTextoJuridicoArquivoViewModel As List(Of TextoJuridicoArquivoViewModel),
                ByVal parListaTextoJuridicoArquivoOriginalViewModel As List(Of TextoJuridicoArquivoViewModel),
                ByVal parDataBasePPA As DAODatabase) As Boolean Implements ITextoJuridicoArquivoServico.ControlaGavacao

        Dim textoJuridicoArquivoViewModelResultado As New TextoJuridicoArquivoViewModel
        Dim arquivo As TextoJuridicoArquivo

        For Each arquivoViewModel As TextoJuridicoArquivoViewModel In parListaTextoJuridicoArquivoViewModel
            arquivo = Mapper.Map(Of TextoJuridicoArquivoViewModel,
                        TextoJuridicoArquivo)(arquivoViewModel)
            If arquivo.Id = 0 Then
                arquivo.idTextoJuridico = parIdTextoJuridico
                If Not (arquivo.EhValido()) Then
                    Call TratamentoExcecoes.sugRepassaMensagemExcecao(arquivo.Erros)
                    Return False
                Else
                    Call textoJuridicoArquivoDao.Adicionar(arquivo, parDataBasePPA)
                End If
            Else
                If Not (arquivo.EhValido()) Then
                    Call TratamentoExcecoes.sugRepassaMensagemExcecao(arquivo.Erros)
                    Return False
                Else
                    Call textoJuridicoArquivoDao.Atualizar(arquivo, parDataBasePPA)
                End If
            End If
        Next
        If Not parListaTextoJuridicoArquivoOriginalViewModel Is Nothing Then
            For Each textoJuridicoArquivoViewModelOriginal As TextoJuridicoArquivoViewModel In parListaTextoJuridicoArquivoOriginalViewModel

                If Not parListaTextoJuridicoArquivoViewModel Is Nothing Then
                    ' Find returns Nothing when no edited item has this Id, which marks the
                    ' original for deletion below.
                    textoJuridicoArquivoViewModelResultado = parListaTextoJuridicoArquivoViewModel.Find(Function(p) p.Id = textoJuridicoArquivoViewModelOriginal.Id)
                End If

                If parListaTextoJuridicoArquivoViewModel Is Nothing OrElse textoJuridicoArquivoViewModelResultado Is Nothing Then
                    If Not textoJuridicoArquivoDao.Excluir(textoJuridicoArquivoViewModelOriginal.Id, parDataBasePPA) Then
                        Return False
                    End If
                End If
            Next
        End If

        Return True

    End Function


End Class
