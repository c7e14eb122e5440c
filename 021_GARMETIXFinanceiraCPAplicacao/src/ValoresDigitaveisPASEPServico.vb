' Adds, removes and lists ValoresDigitaveisPASEP records, filtered by Exercicio when listing,
' through a DAO. It maps between the view models and the domain type with AutoMapper. Adicionar
' checks EhValido before writing and hands Erros to TratamentoExcecoes, while Remover goes
' straight to the DAO. The DAO and its factory are Shared, so the constructor's mock switch and
' Dispose reach all instances.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils

Public Class ValoresDigitaveisPASEPServico
    Implements IValoresDigitaveisPASEPServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As Dados.IDaoFactory = Dados.DaoFactories.GetFactory(provider)
    Private Shared valoresdigitaveisPASEPDao As Dados.IValoresDigitaveisPASEPDao = factory.ValoresDigitaveisPASEPDao


    Public Sub New(Optional dataProviderMock As Boolean = False)

        ' Modifica o provider para mock caso este seja explicitamente informado
        If dataProviderMock Then
            ' The mock provider name comes from the DataProviderMock setting in the executing
            ' assembly's configuration file. The factory and then the DAO are rebuilt from it, in
            ' that order.
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = Dados.DaoFactories.GetFactory(provider)
            valoresdigitaveisPASEPDao = factory.ValoresDigitaveisPASEPDao
        End If

        AutoMapperConfig.InicializarAutoMapperValoresDigitaveisPASEP()
    End Sub

    Public Function Adicionar(valoresdigitaveisPASEPViewModel As ValoresDigitaveisPASEPViewModel, db As DAODatabase) As Boolean Implements IValoresDigitaveisPASEPServico.Adicionar
        Dim valoresPASEP = AutoMapper.Mapper.Map(Of ValoresDigitaveisPASEPViewModel, Dominio.ValoresDigitaveisPASEP)(valoresdigitaveisPASEPViewModel)

        ' Verifica a validade da entidade
        If Not valoresPASEP.EhValido Then
            'Gera uma exceção mostrando os erros de validação da entidade
            TratamentoExcecoes.sugRepassaMensagemExcecao(valoresPASEP.Erros)
            ' Reached only if the exception helper returns; invalid data never gets to the DAO.
            Return False
        End If

        ' Não passando pelo If acima significa que é Valido.

        ' Adiciona o registro
        If valoresdigitaveisPASEPDao.Adicionar(valoresPASEP, db) = False Then
            Return False
        End If

        Return True
    End Function

    Public Function Remover(valoresdigitaveisPASEPViewModel As ValoresDigitaveisPASEPViewModel, db As DAODatabase) As Boolean Implements IValoresDigitaveisPASEPServico.Remover
        Dim valoresPASEP = AutoMapper.Mapper.Map(Of ValoresDigitaveisPASEPViewModel, Dominio.ValoresDigitaveisPASEP)(valoresdigitaveisPASEPViewModel)

        ' Verifica a existencia, antes de remover
        If valoresdigitaveisPASEPDao.Remover(valoresPASEP, db) = False Then
            Return False
        End If

        Return True
    End Function

    Public Function ObterTodos(Exercicio As Integer, DB As DAODatabase) As ICollection(Of ValoresDigitaveisPASEPViewModel) Implements IValoresDigitaveisPASEPServico.ObterTodos

        ' Exercicio is passed to the DAO unchanged. An empty result yields an empty list.
        Dim valoresdigitaveis As ICollection(Of Dominio.ValoresDigitaveisPASEP) = valoresdigitaveisPASEPDao.ObterTodos(Exercicio, DB)
        Dim valoresdigitaveisVM As List(Of ValoresDigitaveisPASEPViewModel) = New List(Of ValoresDigitaveisPASEPViewModel)()

        For Each setor As Dominio.ValoresDigitaveisPASEP In valoresdigitaveis
            valoresdigitaveisVM.Add(AutoMapper.Mapper.Map(Of Dominio.ValoresDigitaveisPASEP, ValoresDigitaveisPASEPViewModel)(setor))
        Next


        Return valoresdigitaveisVM
    End Function
    Public Sub Dispose() Implements IValoresDigitaveisPASEPServico.Dispose
        Call valoresdigitaveisPASEPDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

End Class
