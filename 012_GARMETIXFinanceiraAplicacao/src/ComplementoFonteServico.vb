' Serves source-complement lookups to the screens: each public method delegates to a DAO held in
' shared fields and turns domain ComplementoFonte objects into ComplementoFonteViewModel through
' AutoMapper. The constructor has to run before any mapping call, because it registers the
' AutoMapper configuration. With dataProviderMock it also swaps the shared provider, factory and
' DAO for every instance. The three Consultar* methods share one private helper that opens a
' search screen using DAO-supplied SQL and a title chosen by fiscal year. Year rules on
' ParametrosSistema.Exercicio decide the wording and whether transfer-type handling applies.
Imports System.Collections.Generic
Imports AutoMapper
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports System.Configuration
Imports System.Reflection
Imports SULibrary
Imports VBLibrary

Public Class ComplementoFonteServico
    Implements IComplementoFonteServico

    ''' <summary>
    ''' These fields are Shared, so the provider, factory and DAO are built once per process and are
    ''' the same objects for all instances. The constructor can replace them.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared complementoFonteDao As IComplementoFonteDAO = factory.ComplementoFonteDAO
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock Then
            ' Reads DataProviderMock from the config file of the executing assembly, not the host
            ' application. It then reassigns the shared fields, so instances created earlier also
            ' switch to the mock DAO.
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            complementoFonteDao = factory.ComplementoFonteDAO
        End If
        ' Registers the AutoMapper configuration on every construction; the Mapper.Map calls below
        ' depend on it having run.
        AutoMapperConfig.InicializarAutoMapperComplementoFonte()
    End Sub
    ''' <summary>
    ''' Disposes the shared DAO, which is the same object other instances reference, then suppresses
    ''' finalization for this instance.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CType(complementoFonteDao, IDisposable).Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    Public Function Obter(parID As Integer, parDataBasePPA As DAODatabase) As ComplementoFonteViewModel Implements IComplementoFonteServico.Obter
        Return Mapper.Map(Of ComplementoFonte, ComplementoFonteViewModel)(complementoFonteDao.Obter(parID, parDataBasePPA))
    End Function

    ''' <summary>
    ''' Returns a new list headed by a placeholder entry (zeros, "Não se aplica"), followed by the
    ''' mapped DAO rows in DAO order. For example, three receita rows give four entries, and no rows
    ''' give just the placeholder.
    ''' </summary>
    Public Function ObterTodosComplementosReceita(parDataBasePPA As DAODatabase) As ICollection(Of ComplementoFonteViewModel) Implements IComplementoFonteServico.ObterTodosComplementosReceita
        Dim lComplementoFontes As ICollection(Of ComplementoFonte) = complementoFonteDao.ObterTodosComplementosReceita(parDataBasePPA)
        Dim lListaComplementoFontesViewModel As New List(Of ComplementoFonteViewModel) From {
            New ComplementoFonteViewModel(0, 0, "Não se aplica")
        }
        For Each ComplementoFonte As ComplementoFonte In lComplementoFontes
            lListaComplementoFontesViewModel.Add(Mapper.Map(Of ComplementoFonte, ComplementoFonteViewModel)(ComplementoFonte))
        Next

        Return lListaComplementoFontesViewModel
    End Function

    ''' <summary>
    ''' Has the same shape as the receita list, including the leading placeholder, but is fed by the
    ''' despesa query.
    ''' </summary>
    Public Function ObterTodosComplementosDespesa(parDataBasePPA As DAODatabase) As ICollection(Of ComplementoFonteViewModel) Implements IComplementoFonteServico.ObterTodosComplementosDespesa
        Dim lComplementoFontes As ICollection(Of ComplementoFonte) = complementoFonteDao.ObterTodosComplementosDespesa(parDataBasePPA)
        Dim lListaComplementoFontesViewModel As New List(Of ComplementoFonteViewModel) From {
            New ComplementoFonteViewModel(0, 0, "Não se aplica")
        }
        For Each ComplementoFonte As ComplementoFonte In lComplementoFontes
            lListaComplementoFontesViewModel.Add(Mapper.Map(Of ComplementoFonte, ComplementoFonteViewModel)(ComplementoFonte))
        Next

        Return lListaComplementoFontesViewModel
    End Function

    ''' <summary>
    ''' Unlike the receita, despesa and emenda lists, this one has no placeholder entry, so an empty
    ''' DAO result gives an empty list.
    ''' </summary>
    Public Function ObterTodosComplementosMSC(parDataBasePPA As DAODatabase) As ICollection(Of ComplementoFonteViewModel) Implements IComplementoFonteServico.ObterTodosComplementosMSC
        Dim lComplementoFontes As ICollection(Of ComplementoFonte) = complementoFonteDao.ObterTodosComplementosMSC(parDataBasePPA)
        Dim lListaComplementoFontesViewModel As New List(Of ComplementoFonteViewModel)
        For Each ComplementoFonte As ComplementoFonte In lComplementoFontes
            lListaComplementoFontesViewModel.Add(Mapper.Map(Of ComplementoFonte, ComplementoFonteViewModel)(ComplementoFonte))
        Next
        Return lListaComplementoFontesViewModel
    End Function

    ''' <summary>
    ''' Also prepends the zero-valued "Não se aplica" entry, so callers always get it as the first
    ''' choice.
    ''' </summary>
    Public Function ObterTodosComplementosEmendaParlamentar(parDataBasePPA As DAODatabase) As ICollection(Of ComplementoFonteViewModel) Implements IComplementoFonteServico.ObterTodosComplementosEmendaParlamentar
        Dim lComplementoFontes As ICollection(Of ComplementoFonte) = complementoFonteDao.ObterTodosComplementosEmendaParlamentar(parDataBasePPA)
        Dim lListaComplementoFontesViewModel As New List(Of ComplementoFonteViewModel) From {
            New ComplementoFonteViewModel(0, 0, "Não se aplica")
        }
        For Each ComplementoFonte As ComplementoFonte In lComplementoFontes
            lListaComplementoFontesViewModel.Add(Mapper.Map(Of ComplementoFonte, ComplementoFonteViewModel)(ComplementoFonte))
        Next

        Return lListaComplementoFontesViewModel
    End Function

    ''' <summary>
    ''' Opens the generic search screen over COMPLEMENTO_FONTE with the given SQL and title. The
    ''' search call fills lComplementoFonteViewModel, passed as its last argument. The filled model
    ''' is returned only when that call reports True; otherwise the result is Nothing.
    ''' </summary>
    Private Function Consultar(parSQL As String, parNomeTelaConsulta As String, parDataBasePPA As DAODatabase) As ComplementoFonteViewModel

        Dim lComplementoFonteViewModel As New ComplementoFonteViewModel
        If PesquisaTabela.fugExecutaTelaConsulta(Of ComplementoFonteViewModel)(
            New ParametroPesquisaTabela(parDataBasePPA.Connect,
                                        parSQL,
                                        parNomeTelaConsulta,
                                        "COMPLEMENTO_FONTE",
                                        "cdComplemento @Descricao",
                                        "Id cdComplemento Descricao",
                                        "[Código] [Descrição]",
                                        "8 75",
                                        9000), lComplementoFonteViewModel) Then

            Return lComplementoFonteViewModel
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Receita and despesa searches both get the title "Tipo de Transferência" from
    ''' MontarNomeTelaConsulta; only the SQL differs.
    ''' </summary>
    Public Function ConsultarReceita(parDataBasePPA As DAODatabase) As ComplementoFonteViewModel Implements IComplementoFonteServico.ConsultarReceita
        Return Consultar(complementoFonteDao.ObterSQLComplementosReceita,
                         MontarNomeTelaConsulta(TransferenciaReceitaDespesa.Receita),
                         parDataBasePPA)
    End Function

    Public Function ConsultarDespesa(parDataBasePPA As DAODatabase) As ComplementoFonteViewModel Implements IComplementoFonteServico.ConsultarDespesa
        Return Consultar(complementoFonteDao.ObterSQLComplementosDespesa,
                         MontarNomeTelaConsulta(TransferenciaReceitaDespesa.Despesa),
                         parDataBasePPA)
    End Function

    ''' <summary>
    ''' The MSC search title depends on the fiscal year; see MontarNomeTelaConsulta.
    ''' </summary>
    Public Function ConsultarMSC(parDataBasePPA As DAODatabase) As ComplementoFonteViewModel Implements IComplementoFonteServico.ConsultarMSC
        Return Consultar(complementoFonteDao.ObterSQLComplementosMSC,
                         MontarNomeTelaConsulta(TransferenciaReceitaDespesa.MSC),
                         parDataBasePPA)
    End Function

    ''' <summary>
    ''' Uses the current system fiscal year from ParametrosSistema.Exercicio. Call the overload
    ''' below to look up a code in another year.
    ''' </summary>
    Public Function ObterPorCodigo(parcdComplemento As Integer, parDataBasePPA As DAODatabase) As ComplementoFonteViewModel Implements IComplementoFonteServico.ObterPorCodigo
        Return Mapper.Map(Of ComplementoFonte, ComplementoFonteViewModel)(complementoFonteDao.ObterPorCodigo(parcdComplemento, ParametrosSistema.Exercicio, parDataBasePPA))
    End Function

    Public Function ObterPorCodigo(parcdComplemento As Integer, parExercicio As Short, parDataBasePPA As DAODatabase) As ComplementoFonteViewModel Implements IComplementoFonteServico.ObterPorCodigo
        Return Mapper.Map(Of ComplementoFonte, ComplementoFonteViewModel)(complementoFonteDao.ObterPorCodigo(parcdComplemento, parExercicio, parDataBasePPA))
    End Function

    Public Function InicializarTabela(parDataBasePPA As DAODatabase) As Boolean Implements IComplementoFonteServico.InicializarTabela
        Return complementoFonteDao.InicializarTabela(parDataBasePPA)
    End Function

    ''' <summary>
    ''' True from 2022 for every UF, and for RS already from 2020. RS in 2020 gives True, another UF
    ''' in 2021 gives False, and any UF in 2022 gives True.
    ''' </summary>
    Public Function UtilizaTipoTransferenciaDespesa(parUF As String, parExercicio As Short) As Boolean Implements IComplementoFonteServico.UtilizaTipoTransferenciaDespesa
        Return (parUF = "RS" AndAlso parExercicio >= 2020) OrElse parExercicio >= 2022
    End Function

    Public Function ObterMensagemCadastroInexistente() As String Implements IComplementoFonteServico.ObterMensagemCadastroInexistente
        Dim lResultado As String
        ' The 2022 threshold matches the MSC title switch in MontarNomeTelaConsulta, so the
        ' message and the screen title use the same term for a given year.
        If ParametrosSistema.Exercicio >= 2022 Then
            lResultado = "Código de Execução Orçamentária não cadastrado."
        Else
            lResultado = "Complemento da Fonte não cadastrado."
        End If
        Return lResultado
    End Function

    ''' <summary>
    ''' Receives TransferenciaReceitaDespesa values as Integer. Receita and despesa share one title.
    ''' MSC switches title at fiscal year 2022: 2021 gives "Complemento da Fonte" and 2022 gives
    ''' "Código de Execução Orçamentária". Any other value gives an empty title.
    ''' </summary>
    Private Function MontarNomeTelaConsulta(parTipoConsulta As Integer) As String
        Select Case parTipoConsulta
            Case TransferenciaReceitaDespesa.Receita, TransferenciaReceitaDespesa.Despesa
                Return "Tipo de Transferência"
            Case TransferenciaReceitaDespesa.MSC
                If ParametrosSistema.Exercicio >= 2022 Then
                    Return "Código de Execução Orçamentária"
                Else
                    Return "Complemento da Fonte"
                End If
            Case Else
                Return ""
        End Select
    End Function


End Class
