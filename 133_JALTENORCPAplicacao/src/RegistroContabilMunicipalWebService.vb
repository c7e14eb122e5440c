' Gathers a municipal accounting record for one reporting period from two databases and turns it
' into the objects sent to a web service. Obter asks the DAO for financial investments, bank
' accounts, debts with their attached documents and accounting entries. It adds bank
' reconciliations and balances only for month 12, and converts every DTO list into one view model.
' ObterJsonParcial then turns that view model into the JSON payload, and ObterJsonFinal counts
' each list of that payload for the closing message. ObterJsonUploadArquivo splits a document's
' file name for a separate upload object. Most conversions go through AutoMapper's static Mapper,
' which the constructor configures, so an instance must exist before any mapping runs.
Imports AutoMapper
Imports JALTENOR.CP.Dados
Imports JALTENOR.CP.Dominio

Public Class RegistroContabilMunicipalWebService
    ''' <summary>
    ''' Default provider name; the two field initializers below build the factory and DAO from it
    ''' before the constructor body runs.
    ''' </summary>
    Private provider As String = "ado.net"
    Private factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private registroContabilMunicipalDAO As IRegistroContabilMunicipalWebServiceDAO = factory.RegistroContabilMunicipalWebServiceDAO

    ''' <summary>
    ''' Passing True rebuilds the factory and DAO from the DataProviderMock setting, replacing the
    ''' ado.net ones the field initializers already created.
    ''' </summary>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock Then
            ' Reads the configuration file of the executing assembly, not of the host process; if
            ' the key is absent, Settings returns Nothing and reading Value throws
            ' NullReferenceException.
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            registroContabilMunicipalDAO = factory.RegistroContabilMunicipalWebServiceDAO
        End If

        ' Runs on every construction, and the static Mapper calls in the helpers below depend on
        ' these configurations. Debts and their documents are converted by hand, so no
        ' configuration is set up for them here.
        Call AutoMapperConfig.InicializarAutoMapperAplicacaoFinanceira()
        Call AutoMapperConfig.InicializarAutoMapperConciliacaoBancaria()
        Call AutoMapperConfig.InicializarAutoMapperContaBancaria()
        Call AutoMapperConfig.InicializarAutoMapperLancamentoContabil()
        Call AutoMapperConfig.InicializarAutoMapperSaldoBancario()
    End Sub
    ''' <summary>
    ''' Splits the file name at its last dot, so relatorio.final.pdf gives the name relatorio.final
    ''' and the extension pdf. A name with no dot makes LastIndexOf return -1, and Substring then
    ''' throws ArgumentOutOfRangeException; a trailing dot gives an empty extension.
    ''' </summary>
    Public Function ObterJsonUploadArquivo(parArquivoViewModel As DocumentoDividaViewModel) As UploadArquivoJson
        Dim lPosicao As Integer = parArquivoViewModel.NOME_ARQUIVO.LastIndexOf(".")
        Dim lNomeSemExte As String = parArquivoViewModel.NOME_ARQUIVO.Substring(0, lPosicao)
        Dim lExtensao As String = parArquivoViewModel.NOME_ARQUIVO.Substring(lPosicao + 1)

        Return New UploadArquivoJson(parArquivoViewModel.ARQUIVO, lNomeSemExte, lExtensao)
    End Function

    ''' <summary>
    ''' Expects a view model shaped like Obter's output, and converts each list through its own
    ''' helper. Reconciliations and balances are added only when present, which for Obter's output
    ''' means month 12, so in other months those two JSON lists are left untouched.
    ''' </summary>
    Public Function ObterJsonParcial(parRegistroContabilMunicipalViewModel As RegistroContabilMunicipalWebServiceViewModel) As RegistroContabilMunicipalDTOJson
        Dim lRetorno As New RegistroContabilMunicipalDTOJson()

        lRetorno.anoMes = parRegistroContabilMunicipalViewModel.ANO_MES
        lRetorno.aplicacoesFinanceiras.AddRange(ListaAplicacaoFinanceiraViewModelParaJson(parRegistroContabilMunicipalViewModel))
        If parRegistroContabilMunicipalViewModel.CONCILIACOES_BANCARIAS.Count > 0 Then
            lRetorno.conciliacoesBancarias.AddRange(ListaConciliacaoBancariaViewModelParaJson(parRegistroContabilMunicipalViewModel))
        End If
        lRetorno.contasBancarias.AddRange(ListaContaBancariaViewModelParaJson(parRegistroContabilMunicipalViewModel))
        lRetorno.dividas.AddRange(ListaDividaViewModelParaJson(parRegistroContabilMunicipalViewModel))
        lRetorno.lancamentosContabeis.AddRange(ListaLancamentosContabeisViewModelParaJson(parRegistroContabilMunicipalViewModel))
        If parRegistroContabilMunicipalViewModel.SALDOS_BANCARIOS.Count > 0 Then
            lRetorno.saldosBancarios.AddRange(ListaSaldosBancariosViewModelParaJson(parRegistroContabilMunicipalViewModel))
        End If

        Return lRetorno
    End Function

    ''' <summary>
    ''' Loads the period described by parAssunto: debts and their documents come from
    ''' parDataBasePPA, and every other list comes from parDataBaseMvto. The four unconditional
    ''' queries run before any conversion, and the two December-only queries run after.
    ''' </summary>
    Public Function Obter(parAssunto As EventoEsfinge, parDataBasePPA As VBLibrary.DAODatabase, parDataBaseMvto As VBLibrary.DAODatabase) As RegistroContabilMunicipalWebServiceViewModel
        Dim lRegistroContabilMunicipalViewModel As New RegistroContabilMunicipalWebServiceViewModel()

        Dim lListaApFinanceiras As List(Of AplicacaoFinanceiraPlanoUnicoDTO) = registroContabilMunicipalDAO.ObterDadosAplicacaoFinanceiraPlanoUnico(parAssunto, parDataBaseMvto)
        Dim lListaContasBancarias As List(Of ContaBancariaDTO) = registroContabilMunicipalDAO.ObterDadosContaBancaria(parAssunto, parDataBaseMvto)
        Dim lListaDividas As List(Of DividaDTO) = registroContabilMunicipalDAO.ObterDadosDivida(parAssunto, parDataBasePPA)
        Dim lListaLancamentosContabeis As List(Of LancamentoContabilPlanoUnicoDTO) = registroContabilMunicipalDAO.ObterDadosLancamentoContabilPlanoUnico(parAssunto, parDataBaseMvto)

        ' Removes the slash from AnoMesRegistroContabil, so a value written as AAAA/MM becomes
        ' AAAAMM.
        lRegistroContabilMunicipalViewModel.ANO_MES = String.Format(Replace(parAssunto.AnoMesRegistroContabil, "/", ""), "000000")
        lRegistroContabilMunicipalViewModel.APLICACOES_FINANCEIRAS.AddRange(ListaAplicacaoFinanceiraDTOParaViewModel(lListaApFinanceiras))
        lRegistroContabilMunicipalViewModel.CONTAS_BANCARIAS.AddRange(ListaContaBancariaDTOParaViewModel(lListaContasBancarias))
        ' Debts also receive the PPA database, because the converter fetches each debt's attached
        ' document separately.
        lRegistroContabilMunicipalViewModel.DIVIDAS.AddRange(ListaDividaDTOParaViewModel(lListaDividas, parDataBasePPA))
        lRegistroContabilMunicipalViewModel.LANCAMENTOS_CONTABEIS.AddRange(ListaLancamentoContabilDTOParaViewModel(lListaLancamentosContabeis))

        ' MesRegistroContabil is compared as text, so it must be exactly "12" for reconciliations
        ' and balances to be queried and filled.
        If parAssunto.MesRegistroContabil = "12" Then
            Dim lListaConciliacaoBancaria As List(Of ConciliacaoBancariaDTO) = registroContabilMunicipalDAO.ObterDadosConciliacaoBancaria(parAssunto, parDataBaseMvto)
            Dim lListaSaldoBancario As List(Of SaldoBancarioDTO) = registroContabilMunicipalDAO.ObterDadosSaldoBancario(parAssunto, parDataBaseMvto)

            lRegistroContabilMunicipalViewModel.CONCILIACOES_BANCARIAS.AddRange(ListaConcilicaoBancariaDTOParaViewModel(lListaConciliacaoBancaria))
            lRegistroContabilMunicipalViewModel.SALDOS_BANCARIOS.AddRange(ListaSaldoBancarioDTOParaViewModel(lListaSaldoBancario))
        End If

        Return lRegistroContabilMunicipalViewModel
    End Function

    ''' <summary>
    ''' Builds the closing message for an upload package. parChave identifies the package, and each
    ''' quantidade field holds, as text, the item count of the matching list in the payload sent.
    ''' Reconciliation and balance counts are set only when their lists have items, so otherwise
    ''' those fields keep the DTO's default.
    ''' </summary>
    Public Function ObterJsonFinal(parChave As String, parRegistroContabilMunicipalDTOJson As RegistroContabilMunicipalDTOJson) As RegistroContabilMunicipalFinalizarEnvioDTOJson
        Dim lRetorno As New RegistroContabilMunicipalFinalizarEnvioDTOJson()

        lRetorno.chavePacote = parChave
        lRetorno.quantidadeAplicacaoFinanceiraPU = parRegistroContabilMunicipalDTOJson.aplicacoesFinanceiras.Count.ToString
        If parRegistroContabilMunicipalDTOJson.conciliacoesBancarias.Count > 0 Then
            lRetorno.quantidadeConciliacaoBancaria = parRegistroContabilMunicipalDTOJson.conciliacoesBancarias.Count.ToString
        End If
        lRetorno.quantidadeContaBancaria = parRegistroContabilMunicipalDTOJson.contasBancarias.Count.ToString
        lRetorno.quantidadeDivida = parRegistroContabilMunicipalDTOJson.dividas.Count.ToString
        lRetorno.quantidadeLancamentoContabilPU = parRegistroContabilMunicipalDTOJson.lancamentosContabeis.Count.ToString
        If parRegistroContabilMunicipalDTOJson.saldosBancarios.Count > 0 Then
            lRetorno.quantidadeSaldosBancarios = parRegistroContabilMunicipalDTOJson.saldosBancarios.Count.ToString
        End If

        Return lRetorno
    End Function

    ''' <summary>
    ''' Maps each financial investment view model to its JSON DTO with the configuration made in the
    ''' constructor, keeping list order. The reconciliation, bank account, entry and balance helpers
    ''' below follow the same pattern, and an empty source list yields an empty result.
    ''' </summary>
    Private Function ListaAplicacaoFinanceiraViewModelParaJson(parAplicacao As RegistroContabilMunicipalWebServiceViewModel) As List(Of AplicacaoFinanceiraPlanoUnicoDTOJson)
        Dim lListaJson As New List(Of AplicacaoFinanceiraPlanoUnicoDTOJson)

        For Each lApFinanceiraViewModel As AplicacaoFinanceiraPlanoUnicoViewModel In parAplicacao.APLICACOES_FINANCEIRAS
            lListaJson.Add(Mapper.Map(Of AplicacaoFinanceiraPlanoUnicoViewModel, AplicacaoFinanceiraPlanoUnicoDTOJson)(lApFinanceiraViewModel))
        Next

        Return lListaJson
    End Function

    Private Function ListaConciliacaoBancariaViewModelParaJson(parConciliacao As RegistroContabilMunicipalWebServiceViewModel) As List(Of ConciliacaoBancariaDTOJson)
        Dim lListaJson As New List(Of ConciliacaoBancariaDTOJson)

        For Each lConciliacaoViewModel As ConciliacaoBancariaViewModel In parConciliacao.CONCILIACOES_BANCARIAS
            lListaJson.Add(Mapper.Map(Of ConciliacaoBancariaViewModel, ConciliacaoBancariaDTOJson)(lConciliacaoViewModel))
        Next

        Return lListaJson
    End Function

    Private Function ListaContaBancariaViewModelParaJson(parContaBancaria As RegistroContabilMunicipalWebServiceViewModel) As List(Of ContaBancariaDTOJson)
        Dim lListaJson As New List(Of ContaBancariaDTOJson)

        For Each lConcaBancariaViewModel As ContaBancariaViewModel In parContaBancaria.CONTAS_BANCARIAS
            lListaJson.Add(Mapper.Map(Of ContaBancariaViewModel, ContaBancariaDTOJson)(lConcaBancariaViewModel))
        Next

        Return lListaJson
    End Function

    ''' <summary>
    ''' Debts are copied field by field rather than through AutoMapper, so a new DividaViewModel
    ''' property only reaches the JSON if it is also assigned here.
    ''' </summary>
    Private Function ListaDividaViewModelParaJson(parDivida As RegistroContabilMunicipalWebServiceViewModel) As List(Of DividaDTOJson)
        Dim lListaJson As New List(Of DividaDTOJson)

        For Each lDividaViewModel As DividaViewModel In parDivida.DIVIDAS
            Dim lDividaJson As New DividaDTOJson()

            ' Dates are sent as year-month-day text.
            lDividaJson.dataContrato = lDividaViewModel.DATA_CONTRATO.ToString("yyyy-MM-dd")
            lDividaJson.dataLeiAutorizativa = lDividaViewModel.DATA_LEI_AUTORIZATIVA.ToString("yyyy-MM-dd")
            lDividaJson.descricaoEmenta = lDividaViewModel.DESCRICAO_EMENTA

            ' All documents of the debt are merged into a single JSON document object, not a list.
            lDividaJson.documentos = DocumentoDividaViewModelParaJson(lDividaViewModel)

            ' CStr uses the current culture, so numeric values here and in the two value fields
            ' carry that culture's formatting.
            lDividaJson.numeroCnpjContratado = CStr(lDividaViewModel.NUMERO_CNPJ_CPF_CONTRATADO)
            lDividaJson.numeroContrato = lDividaViewModel.NUMERO_CONTRATO
            lDividaJson.numeroLeiAutorizativa = lDividaViewModel.NUMERO_LEI_AUTORIZADORA
            ' Pads the type code to two digits, so 3 becomes "03".
            lDividaJson.tipoDivida = lDividaViewModel.TIPO_DIVIDA.ToString("00")
            lDividaJson.valorAutorizado = CStr(lDividaViewModel.VALOR_AUTORIZADO)
            lDividaJson.valorContratado = CStr(lDividaViewModel.VALOR_CONTRATO)

            lListaJson.Add(lDividaJson)
        Next

        Return lListaJson
    End Function

    ''' <summary>
    ''' Concatenates the bytes of every document of the debt into one Base64 string and joins their
    ''' names the same way. Each name loses everything up to its last backslash and is cut to 100
    ''' characters, so C:\docs\contrato.pdf becomes contrato.pdf. With the single document that
    ''' Obter attaches to each debt, the result is just that file.
    ''' </summary>
    Private Function DocumentoDividaViewModelParaJson(parDocumento As DividaViewModel) As DocumentoDividaDTOJson
        Dim lDocumentoJson As New DocumentoDividaDTOJson()

        lDocumentoJson.arquivo = Convert.ToBase64String(parDocumento.DOCUMENTOS.SelectMany(Function(d) d.ARQUIVO).ToArray())
        lDocumentoJson.nomeArquivo = New String(parDocumento.DOCUMENTOS.SelectMany(Function(d) Left(d.NOME_ARQUIVO.Substring(d.NOME_ARQUIVO.LastIndexOf("\") + 1), 100)).ToArray())

        Return lDocumentoJson
    End Function

    Private Function ListaLancamentosContabeisViewModelParaJson(parLancamentoContabil As RegistroContabilMunicipalWebServiceViewModel) As List(Of LancamentoContabilPlanoUnicoDTOJson)
        Dim lListaJson As New List(Of LancamentoContabilPlanoUnicoDTOJson)

        For Each lLancamentoContabilViewModel As LancamentoContabilPlanoUnicoViewModel In parLancamentoContabil.LANCAMENTOS_CONTABEIS
            lListaJson.Add(Mapper.Map(Of LancamentoContabilPlanoUnicoViewModel, LancamentoContabilPlanoUnicoDTOJson)(lLancamentoContabilViewModel))
        Next

        Return lListaJson
    End Function

    Private Function ListaSaldosBancariosViewModelParaJson(parSaldoBancario As RegistroContabilMunicipalWebServiceViewModel) As List(Of SaldoBancarioDTOJson)
        Dim lListaJson As New List(Of SaldoBancarioDTOJson)

        For Each lSaldoBamcarioViewModel As SaldoBancarioViewModel In parSaldoBancario.SALDOS_BANCARIOS
            lListaJson.Add(Mapper.Map(Of SaldoBancarioViewModel, SaldoBancarioDTOJson)(lSaldoBamcarioViewModel))
        Next

        Return lListaJson
    End Function

    ''' <summary>
    ''' Mirrors the JSON helpers in the other direction, mapping each DTO to a view model one item
    ''' at a time through the static Mapper; the reconciliation, bank account, entry and balance
    ''' versions work the same way.
    ''' </summary>
    Private Function ListaAplicacaoFinanceiraDTOParaViewModel(parListaAplicacaoFinanceiraDTO As List(Of AplicacaoFinanceiraPlanoUnicoDTO)) As List(Of AplicacaoFinanceiraPlanoUnicoViewModel)
        Dim lListaApFinanceiraViewModel As New List(Of AplicacaoFinanceiraPlanoUnicoViewModel)

        For Each lApFinanceiraDTO As AplicacaoFinanceiraPlanoUnicoDTO In parListaAplicacaoFinanceiraDTO
            lListaApFinanceiraViewModel.Add(Mapper.Map(Of AplicacaoFinanceiraPlanoUnicoDTO, AplicacaoFinanceiraPlanoUnicoViewModel)(lApFinanceiraDTO))
        Next

        Return lListaApFinanceiraViewModel
    End Function

    Private Function ListaConcilicaoBancariaDTOParaViewModel(parListaConciliacaoBancariaDTO As List(Of ConciliacaoBancariaDTO)) As List(Of ConciliacaoBancariaViewModel)
        Dim lListaConciliacaoBancariaViewModel As New List(Of ConciliacaoBancariaViewModel)

        For Each lConciliacaoBancariaDTO As ConciliacaoBancariaDTO In parListaConciliacaoBancariaDTO
            lListaConciliacaoBancariaViewModel.Add(Mapper.Map(Of ConciliacaoBancariaDTO, ConciliacaoBancariaViewModel)(lConciliacaoBancariaDTO))
        Next

        Return lListaConciliacaoBancariaViewModel
    End Function

    Private Function ListaContaBancariaDTOParaViewModel(parListaContaBancariaDTO As List(Of ContaBancariaDTO)) As List(Of ContaBancariaViewModel)
        Dim lListaContaBancariaViewModel As New List(Of ContaBancariaViewModel)

        For Each lContaBancariaDTO As ContaBancariaDTO In parListaContaBancariaDTO
            lListaContaBancariaViewModel.Add(Mapper.Map(Of ContaBancariaDTO, ContaBancariaViewModel)(lContaBancariaDTO))
        Next

        Return lListaContaBancariaViewModel
    End Function

    ''' <summary>
    ''' Converts debts by hand and runs one extra DAO query per debt to load its attached document,
    ''' so N debts cost N document queries against the PPA database.
    ''' </summary>
    Private Function ListaDividaDTOParaViewModel(parListaDividaDTO As List(Of DividaDTO), parDataBasePPA As VBLibrary.DAODatabase) As List(Of DividaViewModel)
        Dim lListaDividaViewModel As New List(Of DividaViewModel)

        For Each lDividaDTO As DividaDTO In parListaDividaDTO
            Dim lDividaViewModel As New DividaViewModel()

            ' Dates are already turned into year-month-day text here, before
            ' ListaDividaViewModelParaJson formats them again for the JSON.
            lDividaViewModel.DATA_CONTRATO = lDividaDTO.DATA_CONTRATO.ToString("yyyy-MM-dd")
            lDividaViewModel.DATA_LEI_AUTORIZATIVA = lDividaDTO.DATA_LEI_AUTORIZATIVA.ToString("yyyy-MM-dd")
            lDividaViewModel.DESCRICAO_EMENTA = lDividaDTO.DESCRICAO_EMENTA
            ' Each debt gets exactly one document, the one referenced by ID_ARQUIVO_ANEXADO.
            lDividaViewModel.DOCUMENTOS.Add(DocumentoDividaDTOParaViewModel(lDividaDTO.ID_ARQUIVO_ANEXADO, parDataBasePPA))
            lListaDividaViewModel.Add(lDividaViewModel)
            lDividaViewModel.NUMERO_CNPJ_CPF_CONTRATADO = lDividaDTO.NUMERO_CNPJ_CPF_CONTRATADO
            lDividaViewModel.NUMERO_CONTRATO = lDividaDTO.NUMERO_CONTRATO
            lDividaViewModel.NUMERO_LEI_AUTORIZADORA = lDividaDTO.NUMERO_LEI_AUTORIZADORA
            lDividaViewModel.TIPO_DIVIDA = lDividaDTO.TIPO_DIVIDA
            lDividaViewModel.VALOR_AUTORIZADO = lDividaDTO.VALOR_AUTORIZADO
            lDividaViewModel.VALOR_CONTRATO = lDividaDTO.VALOR_CONTRATO
        Next

        Return lListaDividaViewModel
    End Function

    ''' <summary>
    ''' Looks up the attached file by id in the PPA database and copies only its bytes and name. If
    ''' the DAO returns Nothing, the property reads below throw NullReferenceException.
    ''' </summary>
    Private Function DocumentoDividaDTOParaViewModel(parIdArquivoAnexado As Integer, parDataBasePPA As VBLibrary.DAODatabase) As DocumentoDividaViewModel
        Dim lDocumento = registroContabilMunicipalDAO.ObterDadosDocumentoDivida(parIdArquivoAnexado, parDataBasePPA)
        Dim lDocumentoViewModel = New DocumentoDividaViewModel() With {
            .ARQUIVO = lDocumento.ARQUIVO,
            .NOME_ARQUIVO = lDocumento.NOME_ARQUIVO
        }

        Return lDocumentoViewModel
    End Function

    Private Function ListaLancamentoContabilDTOParaViewModel(parListaLancamentoContabilDTO As List(Of LancamentoContabilPlanoUnicoDTO)) As List(Of LancamentoContabilPlanoUnicoViewModel)
        Dim lListaLancamentoContabilViewModel As New List(Of LancamentoContabilPlanoUnicoViewModel)

        For Each lLancamentoContabilDTO As LancamentoContabilPlanoUnicoDTO In parListaLancamentoContabilDTO
            lListaLancamentoContabilViewModel.Add(Mapper.Map(Of LancamentoContabilPlanoUnicoDTO, LancamentoContabilPlanoUnicoViewModel)(lLancamentoContabilDTO))
        Next

        Return lListaLancamentoContabilViewModel
    End Function

    Private Function ListaSaldoBancarioDTOParaViewModel(parListaSaldoBancarioDTO As List(Of SaldoBancarioDTO)) As List(Of SaldoBancarioViewModel)
        Dim lListaSaldoBancarioViewModel As New List(Of SaldoBancarioViewModel)

        For Each lSaldoBancarioDTO As SaldoBancarioDTO In parListaSaldoBancarioDTO
            lListaSaldoBancarioViewModel.Add(Mapper.Map(Of SaldoBancarioDTO, SaldoBancarioViewModel)(lSaldoBancarioDTO))
        Next

        Return lListaSaldoBancarioViewModel
    End Function

End Class
