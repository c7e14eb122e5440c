' Application service for the publication entries attached to a legal text. It maps between
' TextoJuridicoPublicidade entities and view models and persists them through a DAO held in Shared
' fields. Besides single reads and deletes, it saves whole lists: Adicionar inserts each item
' under one legal-text id. ControlaGravacao reconciles an edited list against the original by
' inserting items with Id 0, updating the rest and deleting originals no longer present.
' Validation failures report the entity's Erros through TratamentoExcecoes.
Imports System.Configuration
Imports AutoMapper

Imports System.Reflection
Imports GARMETIX.Financeira.PL.Dados
Imports GARMETIX.Financeira.PL.Dominio
Imports VBLibrary
Imports GARMETIX.Financeira.Utils


Public Class TextoJuridicoPublicidadeServico
    Implements ITextoJuridicoPublicidadeServico


    ''' <summary>
    ''' Shared initializers run top to bottom, so the provider must be set before GetFactory runs
    ''' and the factory before the DAO lookup.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared textoJuridicoPublicidadeDao As ITextoJuridicoPublicidadeDAO = factory.TextoJuridicoPublicidadeDAO

    ''' <summary>
    ''' Overridable hook called by the public Dispose with True; it disposes the Shared DAO, the one
    ''' used by all instances.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        textoJuridicoPublicidadeDao.Dispose()
    End Sub

    Public Sub Dispose() Implements ITextoJuridicoPublicidadeServico.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' With dataProviderMock True, the DAO for all instances is rebuilt from the DataProviderMock
    ''' setting in the executing assembly's configuration file; the AutoMapper setup for this type
    ''' runs on each construction.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)

        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings.
                Item("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            textoJuridicoPublicidadeDao = factory.TextoJuridicoPublicidadeDAO

        End If

        AutoMapperConfig.InicializarAutoMapperTextoJuridicoPublicidade()

    End Sub

    Public Function ObterPorId(ByVal parid As Integer, parDataBasePPA As VBLibrary.DAODatabase) As TextoJuridicoPublicidadeViewModel Implements ITextoJuridicoPublicidadeServico.ObterPorId

        Return AutoMapper.Mapper.Map(Of TextoJuridicoPublicidade, TextoJuridicoPublicidadeViewModel)(textoJuridicoPublicidadeDao.ObterPorID(parid, parDataBasePPA))

    End Function

    Public Function ObterPorIdTextoJuridico(ByVal paridTextoJuridico As Integer, parDataBasePPA As VBLibrary.DAODatabase) As List(Of TextoJuridicoPublicidadeViewModel) Implements ITextoJuridicoPublicidadeServico.ObterPorIdTextoJuridico

        Dim objTextoJuridicoPublicidadeViewModel As TextoJuridicoPublicidadeViewModel
        Dim lstTextoJuridicoPublicidadeViewModel As New List(Of TextoJuridicoPublicidadeViewModel)
        ' The list from the DAO is iterated directly with no Nothing check, so the DAO must return
        ' a list, empty when the legal text has no entries.
        Dim lstTextoJuridicoPublicidade = textoJuridicoPublicidadeDao.ObterPorIdTextoJuridico(paridTextoJuridico, parDataBasePPA)
        For Each objTextoJuridicoPublicidade As TextoJuridicoPublicidade In lstTextoJuridicoPublicidade
            objTextoJuridicoPublicidadeViewModel = AutoMapper.Mapper.Map(Of TextoJuridicoPublicidade, TextoJuridicoPublicidadeViewModel)(objTextoJuridicoPublicidade)
            lstTextoJuridicoPublicidadeViewModel.Add(objTextoJuridicoPublicidadeViewModel)
        Next

        Return lstTextoJuridicoPublicidadeViewModel
    End Function

    Public Function Adicionar(parIdTextoJuridico As Integer, parListaTextoJuridicoPublicidadeViewModel As List(Of TextoJuridicoPublicidadeViewModel), parDataBasePPA As DAODatabase) As Boolean Implements ITextoJuridicoPublicidadeServico.Adicionar

        ' Each item is stamped with parIdTextoJuridico before validation, overriding whatever the
        ' view model carried. The first invalid item sends its Erros to sugRepassaMensagemExcecao
        ' and, if that call returns, the method returns False; items before it have already been
        ' handed to the DAO. The DAO's insert result is not checked, so only validation produces
        ' False.
        For Each TextoJuridicoPublicidadeViewModel As TextoJuridicoPublicidadeViewModel In parListaTextoJuridicoPublicidadeViewModel
            Dim textoJuridicoPublicidade = AutoMapper.Mapper.Map(Of TextoJuridicoPublicidadeViewModel, TextoJuridicoPublicidade)(TextoJuridicoPublicidadeViewModel)
            textoJuridicoPublicidade.idTextoJuridico = parIdTextoJuridico
            If Not textoJuridicoPublicidade.EhValido Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(textoJuridicoPublicidade.Erros)
                Return False
            End If

            textoJuridicoPublicidadeDao.Adicionar(textoJuridicoPublicidade, parDataBasePPA)

        Next

        Return True

    End Function

    Public Function ControlaGravacao(ByVal parIdTextoJuridico As Integer, parListaTextoJuridicoPublicidadeViewModel As List(Of TextoJuridicoPublicidadeViewModel), parListaTextoJuridicoPublicidadeOriginalViewModel As List(Of TextoJuridicoPublicidadeViewModel), parDataBasePPA As DAODatabase) As Boolean Implements ITextoJuridicoPublicidadeServico.ControlaGravacao

        Dim TextoJuridicoPublicidadeViewModel As New TextoJuridicoPublicidadeViewModel

        If parListaTextoJuridicoPublicidadeViewModel IsNot Nothing Then
            For Each objTextoJuridicoPublicidadeViewModel As TextoJuridicoPublicidadeViewModel In parListaTextoJuridicoPublicidadeViewModel
                Dim textoJuridicoPublicidade = AutoMapper.Mapper.Map(Of TextoJuridicoPublicidadeViewModel, TextoJuridicoPublicidade)(objTextoJuridicoPublicidadeViewModel)
                ' Id 0 marks a new entry: it gets the parent legal-text id and is inserted. Any
                ' other Id is validated and updated as mapped, without restamping idTextoJuridico.
                If textoJuridicoPublicidade.Id = 0 Then
                    'é inclusao,
                    textoJuridicoPublicidade.idTextoJuridico = parIdTextoJuridico
                    If Not textoJuridicoPublicidade.EhValido Then
                        TratamentoExcecoes.sugRepassaMensagemExcecao(textoJuridicoPublicidade.Erros)
                        Return False
                    End If

                    textoJuridicoPublicidadeDao.Adicionar(textoJuridicoPublicidade, parDataBasePPA)
                Else
                    If Not textoJuridicoPublicidade.EhValido Then
                        TratamentoExcecoes.sugRepassaMensagemExcecao(textoJuridicoPublicidade.Erros)
                        Return False
                    End If

                    textoJuridicoPublicidadeDao.Atualizar(textoJuridicoPublicidade, parDataBasePPA)
                End If
            Next
        End If

        'Exclusão - se existir algo na lista original que nao esta mais presente na nova lista, sinal que foi excluido
        If parListaTextoJuridicoPublicidadeOriginalViewModel IsNot Nothing Then
            ' This deletion pass runs only after every item in the new list has passed validation.
            ' Example: with originals Ids 3 and 5 and a new list holding Ids 0 and 5, the 0 is
            ' inserted and 5 is updated; Find does not match 3, so it is deleted. When the new
            ' list is Nothing, every original is deleted.
            For Each objTextoJuridicoPublicidadeOriginalViewModel As TextoJuridicoPublicidadeViewModel In parListaTextoJuridicoPublicidadeOriginalViewModel
                If parListaTextoJuridicoPublicidadeViewModel IsNot Nothing Then
                    TextoJuridicoPublicidadeViewModel = parListaTextoJuridicoPublicidadeViewModel.Find(Function(p) p.Id = objTextoJuridicoPublicidadeOriginalViewModel.Id)
                End If
                If parListaTextoJuridicoPublicidadeViewModel Is Nothing OrElse TextoJuridicoPublicidadeViewModel Is Nothing Then
                    ' A failed delete returns False at once, leaving later originals undeleted
                    ' while the inserts, updates and deletes already issued remain issued.
                    If Not textoJuridicoPublicidadeDao.Excluir(objTextoJuridicoPublicidadeOriginalViewModel.Id, parDataBasePPA) Then
                        Return False
                    End If
                End If
            Next
        End If

        Return True

    End Function

    Public Function Excluir(ByVal parid As Integer, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements ITextoJuridicoPublicidadeServico.Excluir

        ' Forwards to the DAO and returns its Boolean without any lookup here.
        Return textoJuridicoPublicidadeDao.Excluir(parid, parDataBasePPA)

    End Function

    Public Function ExcluirPorIdTextoJuridico(ByVal paridTextoJuridico As Integer, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements ITextoJuridicoPublicidadeServico.ExcluirPorIdTextoJuridico

        ' Removes entries by their parent legal-text id rather than by their own Id; the DAO
        ' decides which rows are affected.
        Return textoJuridicoPublicidadeDao.ExcluirPoridTextoJuridico(paridTextoJuridico, parDataBasePPA)

    End Function

End Class
