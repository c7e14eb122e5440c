' Manages service invoices (NFS-e and RPS), writing them to the PPA database through a Shared DAO
' and logging each insert, update and removal in the movement database. Every write runs the DAO
' call first, then builds a description with ObterDescricaoLog, wraps it in GerarViewModelLog and
' hands it to the log service; a failed step is reported through
' TratamentoExcecoes.sugRepassaMensagemExcecao. Reads map domain objects to view models, and the
' Consultar methods open a lookup screen through PesquisaTabela. The constructor must run first,
' because it registers the AutoMapper maps and sets the Shared log service; in mock mode it also
' rebinds the Shared factory and DAO.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils

Public Class NotaFiscalServicoServico
    Implements INotaFiscalServicoServico, IDisposable

    ''' <summary>
    ''' Shared, so each constructor call replaces the log service used by all instances.
    ''' </summary>
    Private Shared logSistemaServico As ILogSistemaServico
    ''' <summary>
    ''' These initializers depend on declaration order: provider feeds factory, and factory feeds
    ''' NotaFiscalDAO.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As Dados.IDaoFactory = Dados.DaoFactories.GetFactory(provider)
    Private Shared NotaFiscalDAO As Dados.INotaFiscalServicoDAO = factory.NotaFiscalServicoDAO

    ''' <summary>
    ''' Standard dispose pattern: the protected overload does the work and finalization is
    ''' suppressed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Disposes the DAO held in the Shared field, whatever the value of the disposing flag.
        NotaFiscalDAO.Dispose()
    End Sub

    Public Sub New(Optional dataProviderMock As Boolean = False)
        ' Mock mode installs a fixed test user, so GerarViewModelLog has a user code to read. It
        ' also reads the provider name from the DataProviderMock setting in the executing
        ' assembly's config file. Rebinding the Shared fields here affects every instance.
        If dataProviderMock Then
            UsuarioLogadoSistema.Usuario = New UsuarioViewModel With {.cdUsuario = 1S, .cdUsuarioSistema = 1S, .nmUsuario = "Teste", .nmCompletoUsuario = "Teste", .dsEmail = "teste@teste.com", .nmUsuarioSistema = "Teste"}
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = Dados.DaoFactories.GetFactory(provider)
            'Configuração de injeção de dependência
            NotaFiscalDAO = factory.NotaFiscalServicoDAO
        End If
        AutoMapperConfig.InicializarNotaFiscalServico()
        logSistemaServico = New LogSistemaServico(dataProviderMock)
    End Sub

    ''' <summary>
    ''' Builds a log entry stamped with the entry system code, the creating UG, the logged user's
    ''' code, today's date without time and the description of the REINF0010_NotaFiscal form;
    ''' UsuarioLogadoSistema.Usuario must be set beforehand.
    ''' </summary>
    Private Function GerarViewModelLog(parTarefa As String) As LogSistemaViewModel
       Return New LogSistemaViewModel(FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada),
                                 ParametrosSistema.UGCriacao,
                                 UsuarioLogadoSistema.Usuario.cdUsuario,
                                 DateTime.Today,
                                  FuncoesGerais.FugObterDescricaoEnumerador(GARMETIX.Financeira.Dominio.enuFormulario.REINF0010_NotaFiscal),
                                  parTarefa)
    End Function

    Public Function Adicionar(parNotaFiscalServicoViewModel As NotaFiscalServicoViewModel, parDataBasePPA As VBLibrary.DAODatabase, parDataBaseMovto As VBLibrary.DAODatabase) As NotaFiscalServicoViewModel Implements INotaFiscalServicoServico.Adicionar
        Dim dmNotaFiscalServico As Dominio.NotaFiscalServico

        dmNotaFiscalServico = AutoMapper.Mapper.Map(Of NotaFiscalServicoViewModel, Dominio.NotaFiscalServico)(parNotaFiscalServicoViewModel)

        ' Validation on the domain object runs before any database write, and its error list is
        ' what gets reported.
        If Not dmNotaFiscalServico.EhValido Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(dmNotaFiscalServico.Erros)
        End If

        If Not NotaFiscalDAO.Adicionar(dmNotaFiscalServico, parDataBasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível adicionar a Nota Fiscal de Serviço.")
        End If

        Dim sAcao As String
        ' The log description comes from the incoming view model, not from the mapped domain
        ' object.
        sAcao = ObterDescricaoLog(parNotaFiscalServicoViewModel, "Inserido")
        ' The log goes to parDataBaseMovto, a different database from the one the note was written
        ' to.
        If Not logSistemaServico.Adicionar(GerarViewModelLog(sAcao), parDataBaseMovto) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível adicionar o LOG da Nota Fiscal Serviço.")
        End If

        ' Maps back from the domain object after the DAO call, so the result reflects that object
        ' rather than the input view model.
        Return AutoMapper.Mapper.Map(Of Dominio.NotaFiscalServico, NotaFiscalServicoViewModel)(dmNotaFiscalServico)

    End Function

    Public Function Atualizar(parNotaFiscalServicoViewModel As NotaFiscalServicoViewModel, parDataBasePPA As VBLibrary.DAODatabase, parDataBaseMovto As VBLibrary.DAODatabase) As NotaFiscalServicoViewModel Implements INotaFiscalServicoServico.Atualizar
        Dim dmNotaFiscal As Dominio.NotaFiscalServico

        dmNotaFiscal = AutoMapper.Mapper.Map(Of NotaFiscalServicoViewModel, Dominio.NotaFiscalServico)(parNotaFiscalServicoViewModel)

        If Not dmNotaFiscal.EhValido Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(dmNotaFiscal.Erros)
        End If

        If Not NotaFiscalDAO.Atualizar(dmNotaFiscal, parDataBasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar a Nota Fiscal de Serviço.")
        End If

        Dim sAcao As String
        ' Follows the same sequence as Adicionar (map, validate, write, then log), using the
        ' action word "Atualizado".
        sAcao = ObterDescricaoLog(parNotaFiscalServicoViewModel, "Atualizado")
        If Not logSistemaServico.Adicionar(GerarViewModelLog(sAcao), parDataBaseMovto) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível adicionar o LOG da Nota Fiscal de Serviço.")
        End If

        Return AutoMapper.Mapper.Map(Of Dominio.NotaFiscalServico, NotaFiscalServicoViewModel)(dmNotaFiscal)

    End Function

    Public Function Remover(parNotaFiscalServicoViewModel As NotaFiscalServicoViewModel, parDataBasePPA As VBLibrary.DAODatabase, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements INotaFiscalServicoServico.Remover

        ' Only the ID drives the delete; the rest of the view model is used just for the log text,
        ' and no validation runs.
        If Not NotaFiscalDAO.Remover(parNotaFiscalServicoViewModel.ID, parDataBasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível remover a Nota Fiscal de Serviço.")
        End If

        Dim sAcao As String
        sAcao = ObterDescricaoLog(parNotaFiscalServicoViewModel, "Removido")
        If Not logSistemaServico.Adicionar(GerarViewModelLog(sAcao), parDataBaseMovto) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível adicionar o LOG da Nota Fiscal de Serviço.")
        End If

        ' True is returned on every path that reaches this line; failures are reported through
        ' sugRepassaMensagemExcecao, not through the return value.
        Return True

    End Function

    ''' <summary>
    ''' Método auxiliar da geração descrição log
    ''' </summary>
    Private Function ObterDescricaoLog(ByVal parNota As NotaFiscalServicoViewModel, ByVal parAcao As String) As String

        ' Builds text such as "Inserido : Nº NFSE: 123, Credor: 45" when the NFS-e number is set.
        ' With NR_NFSE 0 and NR_RPS 77 it gives "Removido : Nº RPS: 77, Credor: 45".
        Dim dsLog = $"{parAcao} :"

        ' Val turns NR_NFSE into a number, and a value of zero or below falls back to the RPS
        ' number.
        If Val(parNota.NR_NFSE) > 0 Then
            dsLog &= $" Nº NFSE: {parNota.NR_NFSE},"
        Else
            dsLog &= $" Nº RPS: {parNota.NR_RPS},"
        End If
        dsLog &= $" Credor: {parNota.CD_FORNECEDOR}"

        Return dsLog
    End Function

    Public Function Obter(parId As Integer, parDataBasePPA As VBLibrary.DAODatabase) As NotaFiscalServicoViewModel Implements INotaFiscalServicoServico.Obter
        Dim notaFiscalServico As Dominio.NotaFiscalServico
        Dim notaFiscalServicoViewModel As NotaFiscalServicoViewModel

        notaFiscalServico = NotaFiscalDAO.Obter(parId, parDataBasePPA)
        notaFiscalServicoViewModel = AutoMapper.Mapper.Map(Of Dominio.NotaFiscalServico, NotaFiscalServicoViewModel)(notaFiscalServico)

        Return notaFiscalServicoViewModel
    End Function

    ''' <summary>
    ''' Alternative lookup by UG, note number, RPS number and supplier, all passed unchanged to the
    ''' DAO.
    ''' </summary>
    Public Function Obter(parCdUG As Integer, parNrNota As Double, parNrRPS As Double, parCdFornecedor As Integer, parDataBasePPA As VBLibrary.DAODatabase) As NotaFiscalServicoViewModel Implements INotaFiscalServicoServico.Obter
        Dim notaFiscalServico As Dominio.NotaFiscalServico
        Dim notaFiscalServicoViewModel As NotaFiscalServicoViewModel

        notaFiscalServico = NotaFiscalDAO.Obter(parCdUG, parNrNota, parNrRPS, parCdFornecedor, parDataBasePPA)
        notaFiscalServicoViewModel = AutoMapper.Mapper.Map(Of Dominio.NotaFiscalServico, NotaFiscalServicoViewModel)(notaFiscalServico)

        Return notaFiscalServicoViewModel

    End Function

    ''' <summary>
    ''' Finds the note tied to a settlement document; parConsultaPorRPS and parEstorno are passed to
    ''' the DAO, which applies them as filters.
    ''' </summary>
    Public Function ObterPorDocumento(parCdUG As Integer, parCdFornecedor As Integer, parNumeroDocumento As Double, parNumeroLiquidacao As Integer, parNumeroEmpenho As String, parConsultaPorRPS As Boolean, parEstorno As Boolean, parDtLiquidacao As Date, parDatabasePPA As VBLibrary.DAODatabase) As NotaFiscalServicoViewModel Implements INotaFiscalServicoServico.ObterPorDocumento
        Dim nota As Dominio.NotaFiscalServico

        nota = NotaFiscalDAO.ObterPorDocumento(parCdUG, parCdFornecedor, parNumeroDocumento, parNumeroLiquidacao, parNumeroEmpenho, parConsultaPorRPS, parEstorno, parDtLiquidacao, parDatabasePPA)

        Return AutoMapper.Mapper.Map(Of Dominio.NotaFiscalServico, NotaFiscalServicoViewModel)(nota)
    End Function

    Public Function ExisteRPSNota(parNrnota As Double, parNrRPS As Double, parCDFornecedor As Integer, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements INotaFiscalServicoServico.ExisteRPSNota
        Return NotaFiscalDAO.ExisteRPSNota(parNrnota, parNrRPS, parCDFornecedor, parDataBasePPA)
    End Function

    Public Function Consultar(parCdUg As Integer, parNrRPS As String, parNrNota As String, parCdCredor As Integer, parNmContribuinte As String, parInteriorPalavras As Boolean, parDataBasePPA As VBLibrary.DAODatabase) As NotaFiscalServicoViewModel Implements INotaFiscalServicoServico.Consultar
        Dim vmSelecionado As New NotaFiscalServicoViewModel
        ' Opens the lookup screen on the SQL the DAO builds from the filters. The arguments give
        ' the title, the table, the searchable fields, the columns read back (ID included), four
        ' header labels and four matching column widths. A False result yields Nothing; otherwise
        ' vmSelecionado holds the chosen row.
        If Not PesquisaTabela.fugExecutaTelaConsulta(New ParametroPesquisaTabela(parDataBasePPA.Connect,
                                                                             NotaFiscalDAO.ObterSQLConsulta(parCdUg, parNrRPS, parNrNota, parCdCredor, parNmContribuinte, parInteriorPalavras),
                                                                            "Notas Fiscais de Serviço/RPS",
                                                                                 "NOTA_FISCAL_SERVICO",
                                             "NR_NFSE NR_RPS CD_FORNECEDOR @nmFornecedor",
                                             "ID NR_NFSE NR_RPS VL_BASE_CALCULO CD_FORNECEDOR nmFornecedor",
                                             "[NOTA] [RPS] [Código] [Fornecedor]",
                                             "16 16 8 40", 9000),
                                 vmSelecionado) Then
            Return Nothing
        End If
        Return vmSelecionado

    End Function

    Public Function ConsultarDocumentoLiquidacao(parCdUg As Integer, parCdCredor As Integer, parNumeroLiquidacao As Integer, parNumeroEmpenho As String, parConsultaPorRPS As Boolean, parEstorno As Boolean, parDtLiquidacao As Date, parDataBasePPA As VBLibrary.DAODatabase) As NotaFiscalServicoViewModel Implements INotaFiscalServicoServico.ConsultarDocumentoLiquidacao
        Dim vmNota As New NotaFiscalServicoViewModel
        Dim strSQL As String
        Dim parametroPesquisa As ParametroPesquisaTabela

        strSQL = NotaFiscalDAO.ObterSQLConsultaDocumentoLiquidacao(parCdUg, parCdCredor, parNumeroLiquidacao, parNumeroEmpenho, parConsultaPorRPS, parEstorno, parDtLiquidacao)
        ' The SQL is built once with the RPS flag, and the same flag then picks the screen layout.
        ' The two layouts differ only in their title and in whether NR_RPS or NR_NFSE is the
        ' number column.
        If parConsultaPorRPS Then
            parametroPesquisa = ConsultarPorRPS(strSQL, parDataBasePPA)
        Else
            parametroPesquisa = ConsultarPorNFS(strSQL, parDataBasePPA)
        End If

        If Not PesquisaTabela.fugExecutaTelaConsulta(Of NotaFiscalServicoViewModel)(parametroPesquisa, vmNota) Then
            Return Nothing
        End If
        Return vmNota
    End Function

    ''' <summary>
    ''' Lookup layout whose number column is NR_RPS; ConsultarPorNFS is identical except for its
    ''' title and the NR_NFSE column.
    ''' </summary>
    Private Function ConsultarPorRPS(parSQL As String, parDataBasePPA As VBLibrary.DAODatabase) As ParametroPesquisaTabela
        Return New ParametroPesquisaTabela(parDataBasePPA.Connect,
                                            parSQL,
        "Recibo Provisório de Serviços",
            "NOTA_FISCAL_SERVICO",
            "NR_RPS VL_BASE_CALCULO CD_FORNECEDOR @nmFornecedor",
            "ID NR_RPS VL_BASE_CALCULO CD_FORNECEDOR nmFornecedor",
            "[Número] [Valor] [Código] [Fornecedor]",
            "22 10 8 40", 8000)

    End Function

    Private Function ConsultarPorNFS(parSQL As String, parDataBasePPA As VBLibrary.DAODatabase) As ParametroPesquisaTabela
        Return New ParametroPesquisaTabela(parDataBasePPA.Connect,
            parSQL,
            "Nota Fiscal de Serviços",
            "NOTA_FISCAL_SERVICO",
            "NR_NFSE VL_BASE_CALCULO CD_FORNECEDOR @nmFornecedor",
            "ID NR_NFSE VL_BASE_CALCULO CD_FORNECEDOR nmFornecedor",
            "[Número] [Valor] [Código] [Fornecedor]",
            "22 10 8 40", 8000)
    End Function

    Public Function ObterPorFornecedor(parCdUG As Integer, parCdFornecedor As Integer, parDataBasePPA As VBLibrary.DAODatabase) As List(Of NotaFiscalServicoViewModel) Implements INotaFiscalServicoServico.ObterPorFornecedor
        Dim lisNota As List(Of Dominio.NotaFiscalServico)
        Dim lisVmNota As New List(Of NotaFiscalServicoViewModel)

        lisNota = NotaFiscalDAO.ObterPorFornecedor(parCdUG, parCdFornecedor, parDataBasePPA)
        ' Each domain note is mapped one at a time, so an empty DAO list yields an empty list.
        For Each nota As Dominio.NotaFiscalServico In lisNota
            lisVmNota.Add(AutoMapper.Mapper.Map(Of Dominio.NotaFiscalServico, NotaFiscalServicoViewModel)(nota))
        Next

        Return lisVmNota
    End Function

    ''' <summary>
    ''' Only a Nothing result counts as unlinked. The
    ''' lookup runs on the movement database, not PPA.
    ''' </summary>
    Public Function EhVinculadoDocumentoLiquidacao(parNotaFiscal As NotaFiscalServicoViewModel, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements INotaFiscalServicoServico.EhVinculadoDocumentoLiquidacao
        ' A new DocumentoLiquidacaoServico is created on each call, and the lookup uses only
        ' parNotaFiscal.ID.
        Dim serDocumentoLiquidacao As New Financeira.Aplicacao.DocumentoLiquidacaoServico(False)
        Dim lisDocumentoLiquidacao As DocumentoLiquidacaoViewModel

        lisDocumentoLiquidacao = serDocumentoLiquidacao.ObterPorNotaFiscalServico(parNotaFiscal.ID, parDataBaseMovto)
        EhVinculadoDocumentoLiquidacao = (lisDocumentoLiquidacao IsNot Nothing)
    End Function

    ''' <summary>
    ''' Passes straight to the DAO with the same filters as ObterPorDocumento, minus the document
    ''' number and the RPS flag.
    ''' </summary>
    Public Function ExisteNotaValidaReinf(parCdUG As Integer, parCdFornecedor As Integer, parNumeroLiquidacao As Integer, parNumeroEmpenho As String, parEstorno As Boolean, parDtLiquidacao As Date, parDatabasePPA As VBLibrary.DAODatabase) As Boolean Implements INotaFiscalServicoServico.ExisteNotaValidaReinf
        Return NotaFiscalDAO.ExisteNotaValidaReinf(parCdUG, parCdFornecedor, parNumeroLiquidacao, parNumeroEmpenho, parEstorno, parDtLiquidacao, parDatabasePPA)
    End Function

    Public Function ObterSemVinculoDocumentoLiquidacao(parListaUG As String, parListaCodigoFornecedor As String, ParDatabasePPA As VBLibrary.DAODatabase) As ICollection(Of NotaFiscalServicoViewModel) Implements INotaFiscalServicoServico.ObterSemVinculoDocumentoLiquidacao
        Dim collNotaFiscalServicoViewModel As ICollection(Of NotaFiscalServicoViewModel)
        Dim lisVmNota As New List(Of NotaFiscalServicoViewModel)

        ' The list parameters are strings handed to the DAO unchanged; results are mapped one at a
        ' time and the List is returned typed as ICollection.
        For Each notaFiscalServico As Dominio.NotaFiscalServico In NotaFiscalDAO.ObterSemVinculoDocumentoLiquidacao(parListaUG, parListaCodigoFornecedor, ParDatabasePPA)
            lisVmNota.Add(AutoMapper.Mapper.Map(Of Dominio.NotaFiscalServico, NotaFiscalServicoViewModel)(notaFiscalServico))
        Next

        collNotaFiscalServicoViewModel = lisVmNota

        Return collNotaFiscalServicoViewModel
    End Function

    Public Function ObterNFSPorPeriodoUG(parListaUG As String, parDataInicio As Date, parDataFinal As Date, parDatabasePPA As VBLibrary.DAODatabase) As ICollection(Of NotaFiscalServicoViewModel) Implements INotaFiscalServicoServico.ObterNFSPorPeriodoUG
        Dim collNotaFiscalServicoViewModel As ICollection(Of NotaFiscalServicoViewModel)
        Dim lisVmNota As New List(Of NotaFiscalServicoViewModel)

        ' Same mapping pattern, applied to the result of the DAO's ObterNFSPorPeriodoUG;
        ' ObterRPSPorPeriodoUG below differs only in which DAO call it makes.
        For Each notaFiscalServico As Dominio.NotaFiscalServico In NotaFiscalDAO.ObterNFSPorPeriodoUG(parListaUG, parDataInicio, parDataFinal, parDatabasePPA)
            lisVmNota.Add(AutoMapper.Mapper.Map(Of Dominio.NotaFiscalServico, NotaFiscalServicoViewModel)(notaFiscalServico))
        Next

        collNotaFiscalServicoViewModel = lisVmNota
        Return collNotaFiscalServicoViewModel
    End Function

    Public Function ObterRPSPorPeriodoUG(parListaUG As String, parDataInicio As Date, parDataFinal As Date, parDatabasePPA As VBLibrary.DAODatabase) As ICollection(Of NotaFiscalServicoViewModel) Implements INotaFiscalServicoServico.ObterRPSPorPeriodoUG
        Dim collNotaFiscalServicoViewModel As ICollection(Of NotaFiscalServicoViewModel)
        Dim lisVmNota As New List(Of NotaFiscalServicoViewModel)

        For Each notaFiscalServico As Dominio.NotaFiscalServico In NotaFiscalDAO.ObterRPSPorPeriodoUG(parListaUG, parDataInicio, parDataFinal, parDatabasePPA)
            lisVmNota.Add(AutoMapper.Mapper.Map(Of Dominio.NotaFiscalServico, NotaFiscalServicoViewModel)(notaFiscalServico))
        Next

        collNotaFiscalServicoViewModel = lisVmNota
        Return collNotaFiscalServicoViewModel
    End Function

End Class
