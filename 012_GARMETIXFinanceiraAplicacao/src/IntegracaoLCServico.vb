Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Tipo de servico utilizado para para realizar a integração com o Governança
''' </summary>
Public Class IntegracaoLCServico
    Implements IIntegracaoLCServico

    ''' <summary>
    ''' These fields are Shared. Every constructor call replaces them for all instances, and any
    ''' instance's Dispose disposes the current pair.
    ''' </summary>
    Private Shared parametrosIntegracaoLCServico As IParametrosIntegracaoLCServico
    Private Shared movimentoIntegracaoPedidoLCServico As IMovimentoIntegracaoPedidoLCServico

#Region "Construtores"

    ''' <summary>
    ''' Both services are disposed whatever the value of disposing.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)

        parametrosIntegracaoLCServico.Dispose()
        movimentoIntegracaoPedidoLCServico.Dispose()

    End Sub


    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        MyBase.New()

        parametrosIntegracaoLCServico = New ParametrosIntegracaoLCServico(dataProviderMock)
        movimentoIntegracaoPedidoLCServico = New MovimentoIntegracaoPedidoLCServico(dataProviderMock)

    End Sub

#End Region

    ''' <summary>
    ''' Obtem os dados de integração de acordo com o exercicio 
    ''' </summary>
    ''' <param name="parDataBaseCPC">Outra conexão que pode ser utilizada</param>
    ''' <returns>Dados da parametrização</returns>
    Private Function ObterDadosIntegracao(ByVal parDataBaseCPC As DAODatabase) As ParametrosIntegracaoLCViewModel

        ' Parameters are read for the current exercise year in ParametrosSistema.Exercicio.
        ObterDadosIntegracao = parametrosIntegracaoLCServico.Obter(ParametrosSistema.Exercicio, parDataBaseCPC)

    End Function

    ''' <summary>
    ''' Monta a mensagem de erro para a integração
    ''' </summary>
    ''' <param name="parParametrosIntegrador">Parametros usados na integração com a LC </param>
    ''' <param name="parMensagemRetorno">Mensagem de erro retornada</param>
    Private Function MontarMensagemErroIntegracao(ByVal parParametrosIntegrador As clsContainer, ByVal parMensagemRetorno As String) As String
        ' Lines for UG, empenho and process appear only when the container defines those fields.
        ' For example, UG 5 prints as "UG: 0005".
        Dim locMensagemErro As AutoStringBuilder

        locMensagemErro = String.Format("Não foi possível realizar a integração com o {0}.", "GARMETIX LC")

        locMensagemErro &= vbCrLf & vbCrLf

        locMensagemErro &= String.Format("Comando: {0}", parParametrosIntegrador.FieldByName("Comando").AsString)

        If parParametrosIntegrador.FieldExists("cdUnidadeGestora") Then
            locMensagemErro &= vbCrLf
            locMensagemErro &= String.Format("UG: {0:0000}", parParametrosIntegrador.FieldByName("cdUnidadeGestora").AsInteger)
        End If

        ' This assumes dtAnoEmissao exists whenever nrEmpenho does, which holds for every
        ' container built in this class.
        If parParametrosIntegrador.FieldExists("nrEmpenho") Then
            locMensagemErro &= vbCrLf
            locMensagemErro &= String.Format("Empenho: {0}/{1}", parParametrosIntegrador.FieldByName("dtAnoEmissao").AsInteger, parParametrosIntegrador.FieldByName("nrEmpenho").AsString)
        End If

        If parParametrosIntegrador.FieldExists("nrProcesso") Then
            locMensagemErro &= vbCrLf
            locMensagemErro &= String.Format("Processo de Compra: {0}/{1}", parParametrosIntegrador.FieldByName("dtAnoProcesso").AsInteger, parParametrosIntegrador.FieldByName("nrProcesso").AsString)
        End If

        locMensagemErro &= vbCrLf & vbCrLf

        locMensagemErro &= String.Format("Mensagem: {0}", parMensagemRetorno)

        Return locMensagemErro

    End Function

    ''' <summary>
    ''' Executa a integração com o GARMETIX LC
    ''' </summary>
    ''' <param name="parParametrosIntegrador">Objeto com dados a serem enviados para o Integrador</param>
    ''' <param name="parCaminhoLC">Caminho do GARMETIX LC</param>
    ''' <param name="parParametrosRetorno">Dados retornados da integração</param>
    ''' <returns>Retorna verdadeiro se a integração tiver sido feita com sucesso</returns>
    Private Function ExecutarIntegracao(ByVal parParametrosIntegrador As clsContainer, ByVal parCaminhoLC As String, ByVal parParametrosRetorno As clsContainer) As Boolean

        Dim locIntegradorGARMETIX As New clsIntegrador
        Dim locConectou As Boolean = False
        ' The global connection must be captured before supAbreBancoDadosODBC runs. Reading it
        ' afterwards would capture the LC database.
        Dim locDataBaseOBDC As DAODatabase = modSUSQL.glbDataBaseODBC

        Try

            ' An empty path is rejected before anything touches the global ODBC connection.
            If String.IsNullOrEmpty(parCaminhoLC) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("O caminho da integração não foi informado.")
                Return False
            End If

            locIntegradorGARMETIX.Registra(Of TorravoSuprimentos.SuprimentosServico)()

            ' A failed open is only reported and the flow continues. Conecta below decides whether
            ' to stop.
            If Not modSUSQL.supAbreBancoDadosODBC(IO.Path.Combine(parCaminhoLC, "LCCETIL.INI"), "ODBC32") Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("A base de dados do GARMETIX LC não foi localizada no servidor. Verifique os parâmetros de integração.")
            End If

            modSUSQL.glbDataBaseODBC = locDataBaseOBDC 'supAbreBancoDadosODBC sobrepoe a base do sigef pela base da LC é necessário essa gabiarra

            If Not locIntegradorGARMETIX.Conecta("Suprimentos", IO.Path.Combine(parCaminhoLC, "LCCETIL.INI"), True) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(MontarMensagemErroIntegracao(parParametrosIntegrador, locIntegradorGARMETIX.DescricaoErro))
                Return False
            End If

            ' Set only after a successful Conecta, so Finally never calls Desconecta on a
            ' connection that was not opened.
            locConectou = True

            ' A failed command is reported, but the method still returns True. False therefore
            ' means only a missing path, a failed connection or an exception. Callers then read
            ' whatever the return container holds.
            If Not locIntegradorGARMETIX.Executa2("Suprimentos", parParametrosIntegrador, parParametrosRetorno) Then

                TratamentoExcecoes.sugRepassaMensagemExcecao(MontarMensagemErroIntegracao(parParametrosIntegrador, parParametrosRetorno.FieldByName("Retorno").AsString))

            End If

            Return True

        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        Finally
            If locConectou Then
                locIntegradorGARMETIX.Desconecta()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Obtem a chave do processo que está no movimento de integração com a Torravo Suprimentos
    ''' </summary>
    ''' <param name="parCodigoUG">Código da UG</param>
    ''' <param name="parAnoEmissao">Ano de emissão</param>
    ''' <param name="parNumeroEmpenho">Número do empenho</param>
    ''' <param name="parDataBaseCPC">Outra conexão que pode ser utilizada</param>
    ''' <param name="parDataBaseMovto">Conexão</param>
    Public Function ObterChaveProcesso(ByVal parCodigoUG As Short,
                                       ByVal parAnoEmissao As Short,
                                       ByVal parNumeroEmpenho As String,
                                       ByVal parDataBaseCPC As DAODatabase,
                                       ByVal parDataBaseMovto As DAODatabase) As String Implements IIntegracaoLCServico.ObterChaveProcesso

        ' Returns "" when integration is inactive or the empenho has no stored movement, and
        ' Nothing when the integration call fails.
        Dim locParametrosIntegracaoLC As ParametrosIntegracaoLCViewModel = ObterDadosIntegracao(parDataBaseCPC)

        If Not locParametrosIntegracaoLC.IntegracaoAtiva Then Return ""

        Dim locDadosMovto As MovimentoIntegracaoPedidoLCViewModel = movimentoIntegracaoPedidoLCServico.Obter(parCodigoUG, parAnoEmissao, parNumeroEmpenho, parDataBaseMovto)

        If locDadosMovto Is Nothing Then Return ""

        Dim locParametrosIntegrador As New clsContainer
        Dim locParametrosRetorno As New clsContainer

        locParametrosIntegrador.AddField("Comando", enuContainerDataType.edField)
        locParametrosIntegrador.AddField("dtAnoExercicio", enuContainerDataType.edFieldInteger)
        locParametrosIntegrador.AddField("dtAnoProcesso", enuContainerDataType.edFieldInteger)
        locParametrosIntegrador.AddField("nrProcesso", enuContainerDataType.edFieldInteger)
        ' Insert comes after all AddField calls and before any value is set. The values below fill
        ' the row it creates. The other commands follow the same order.
        locParametrosIntegrador.Insert()

        locParametrosIntegrador.FieldByName("Comando").AsString = "LC_BuscaDadosProcessoAdm1Doc"
        locParametrosIntegrador.FieldByName("dtAnoExercicio").AsInteger = ParametrosSistema.Exercicio
        ' Process year and number come from the stored movement record, not from the empenho
        ' arguments.
        locParametrosIntegrador.FieldByName("dtAnoProcesso").AsInteger = locDadosMovto.dtAnoProcesso
        locParametrosIntegrador.FieldByName("nrProcesso").AsInteger = locDadosMovto.nrProcesso

        If Not ExecutarIntegracao(locParametrosIntegrador, locParametrosIntegracaoLC.dsCaminho, locParametrosRetorno) Then
            Return Nothing
        End If

        Return locParametrosRetorno.Fields("dsChave1Doc").AsString

    End Function

    ''' <param name="parCodigoUG">Código da UG</param>
    ''' <param name="parAnoEmissao">Ano de emissão</param>
    ''' <param name="parNumeroEmpenho">Número do empenho</param>
    ''' <param name="parDataBaseCPC">Outra conexão que pode ser utilizada</param>
    ''' <param name="parDataBaseMovto">Conexão</param>
    ''' <param name="parPedidoEmpenhoExiste">Indica que o pedido de empenho existe, porém não foi capaz de excluir o empenho do pedido de empenho do GARMETIX LC</param>
    ''' <returns>Retorna verdadeiro caso não tenha erro com o integrador do LC</returns>
    Public Function ExcluirIntegracaoEmpenho(parCodigoUG As Short, parAnoEmissao As Short, parNumeroEmpenho As String, parDataBaseCPC As VBLibrary.DAODatabase, parDataBaseMovto As VBLibrary.DAODatabase, ByRef parPedidoEmpenhoExiste As Boolean) As Boolean Implements IIntegracaoLCServico.ExcluirIntegracaoEmpenho

        ' parPedidoEmpenhoExiste is written only after a successful call. On the early True
        ' returns and on failure it keeps the caller's value.
        Dim locParametrosIntegracaoLC As ParametrosIntegracaoLCViewModel = ObterDadosIntegracao(parDataBaseCPC)

        If Not locParametrosIntegracaoLC.IntegracaoAtiva Then Return True

        Dim locDadosMovto As MovimentoIntegracaoPedidoLCViewModel = movimentoIntegracaoPedidoLCServico.Obter(parCodigoUG, parAnoEmissao, parNumeroEmpenho, parDataBaseMovto)

        If locDadosMovto Is Nothing Then Return True ' como não existe na integração então não rola exclusão e tem que permitir excluir, então retornar true

        Dim locParametrosIntegracao As New clsContainer
        Dim locParametrosRetorno As New clsContainer

        locParametrosIntegracao.AddField("Comando", enuContainerDataType.edField)
        locParametrosIntegracao.AddField("cdUnidadeGestora", enuContainerDataType.edFieldInteger)
        locParametrosIntegracao.AddField("dtAnoEmissao", enuContainerDataType.edFieldInteger)
        locParametrosIntegracao.AddField("nrEmpenho", enuContainerDataType.edField)
        locParametrosIntegracao.Insert()

        locParametrosIntegracao.FieldByName("Comando").AsString = "LC_ExclusaoIntegracaoEmpenho"
        locParametrosIntegracao.FieldByName("cdUnidadeGestora").AsInteger = parCodigoUG
        locParametrosIntegracao.FieldByName("dtAnoEmissao").AsInteger = parAnoEmissao
        locParametrosIntegracao.FieldByName("nrEmpenho").AsString = parNumeroEmpenho

        If Not ExecutarIntegracao(locParametrosIntegracao, locParametrosIntegracaoLC.dsCaminho, locParametrosRetorno) Then
            Return False
        End If

        parPedidoEmpenhoExiste = locParametrosRetorno.FieldByName("pedidoEmpenhoExiste").AsBoolean

        Return True

    End Function

    ''' <summary>
    ''' Verifica na integração com o LC e retornar os dados da licitação caso seja processo de carona
    ''' </summary>
    ''' <param name="cdUnidadeGestora">Código da unidade gestora</param>
    ''' <param name="dtAnoEmissao">Ano de emissão de empenho</param>
    ''' <param name="nrEmpenho">Número do empenho</param>
    ''' <param name="parDataBaseCPC">Outra conexão que pode ser utilizada</param>
    ''' <returns>Falso quando não tenha obtido de forma correta </returns>
    Public Function BuscaDadosLicitacaoProcessoCarona(ByVal cdUnidadeGestora As Short, ByVal dtAnoEmissao As Short, ByVal nrEmpenho As String, ByVal parDataBaseCPC As DAODatabase,
                                                      ByRef parNrLicitacaoLC As String, ByRef parAnoLicitacaoLC As Integer,
                                                      ByRef parModalidadeTCELC As String) As Boolean Implements IIntegracaoLCServico.BuscaDadosLicitacaoProcessoCarona

        ' Unlike ObterChaveProcesso and ExcluirIntegracaoEmpenho, this method does not check the
        ' movement table first. It asks the LC directly.
        Dim locParametrosIntegracaoLC As ParametrosIntegracaoLCViewModel = ObterDadosIntegracao(parDataBaseCPC)

        ' When integration is inactive, the ByRef outputs are left untouched and True is returned.
        If Not locParametrosIntegracaoLC.IntegracaoAtiva Then Return True

        Dim locParametrosIntegracao As New clsContainer
        Dim locParametrosRetorno As New clsContainer

        locParametrosIntegracao.AddField("Comando", enuContainerDataType.edField)
        locParametrosIntegracao.AddField("cdUnidadeGestora", enuContainerDataType.edFieldInteger)
        locParametrosIntegracao.AddField("dtAnoEmissao", enuContainerDataType.edFieldInteger)
        locParametrosIntegracao.AddField("nrEmpenho", enuContainerDataType.edField)
        locParametrosIntegracao.Insert()

        locParametrosIntegracao.FieldByName("Comando").AsString = "LC_RetornarProcessoCarona"
        locParametrosIntegracao.FieldByName("cdUnidadeGestora").AsInteger = cdUnidadeGestora
        locParametrosIntegracao.FieldByName("dtAnoEmissao").AsInteger = dtAnoEmissao
        locParametrosIntegracao.FieldByName("nrEmpenho").AsString = nrEmpenho

        If Not ExecutarIntegracao(locParametrosIntegracao, locParametrosIntegracaoLC.dsCaminho, locParametrosRetorno) Then
            Return False
        End If

        locParametrosRetorno.MoveFirst()

        ' With no returned row, or when the flag is false, the outputs keep the caller's values
        ' and True is still returned.
        If Not locParametrosRetorno.EOF AndAlso locParametrosRetorno.FieldByName("REGISTRO_PRECO_OUTRO_ORGAO").AsBoolean Then

            ' The Double is converted to String implicitly. For example, 123 becomes "123".
            parNrLicitacaoLC = locParametrosRetorno.FieldByName("NUMERO_ADESAO").AsDouble
            parAnoLicitacaoLC = locParametrosRetorno.FieldByName("ANO_ADESAO").AsInteger
            parModalidadeTCELC = locParametrosRetorno.FieldByName("MODALIDADE_TCE").AsString

        End If

        Return True

    End Function

    ''' <summary>
    ''' Verifica na integração com o LC e retornar os dados da licitação caso seja processo de consórcio público
    ''' </summary>
    ''' <param name="cdUnidadeGestora">Código da unidade gestora</param>
    ''' <param name="dtAnoEmissao">Ano de emissão de empenho</param>
    ''' <param name="nrEmpenho">Número do empenho</param>
    ''' <param name="parDataBaseCPC">Outra conexão que pode ser utilizada</param>
    ''' <returns>Falso quando não tenha obtido de forma correta</returns>
    Public Function BuscaDadosLicitacaoProcessoConsorcioPublico(ByVal cdUnidadeGestora As Short, ByVal dtAnoEmissao As Short, ByVal nrEmpenho As String, ByVal parDataBaseCPC As DAODatabase,
                                                                ByRef parNrLicitacaoLC As String, ByRef parAnoLicitacaoLC As Integer, ByRef parModalidadeTCELC As String,
                                                                ByRef parCNPJConsorcioLC As Double, ByRef parLicitacaoCompartilhadaLC As String) As Boolean Implements IIntegracaoLCServico.BuscaDadosLicitacaoProcessoConsorcioPublico

        ' Same flow as the shared-price lookup, with two extra outputs for the consortium.
        Dim locParametrosIntegracaoLC As ParametrosIntegracaoLCViewModel = ObterDadosIntegracao(parDataBaseCPC)

        If Not locParametrosIntegracaoLC.IntegracaoAtiva Then Return True

        Dim locParametrosIntegracao As New clsContainer
        Dim locParametrosRetorno As New clsContainer

        locParametrosIntegracao.AddField("Comando", enuContainerDataType.edField)
        locParametrosIntegracao.AddField("cdUnidadeGestora", enuContainerDataType.edFieldInteger)
        locParametrosIntegracao.AddField("dtAnoEmissao", enuContainerDataType.edFieldInteger)
        locParametrosIntegracao.AddField("nrEmpenho", enuContainerDataType.edField)
        locParametrosIntegracao.Insert()

        locParametrosIntegracao.FieldByName("Comando").AsString = "LC_RetornarProcessoConsorcioPublico"
        locParametrosIntegracao.FieldByName("cdUnidadeGestora").AsInteger = cdUnidadeGestora
        locParametrosIntegracao.FieldByName("dtAnoEmissao").AsInteger = dtAnoEmissao
        locParametrosIntegracao.FieldByName("nrEmpenho").AsString = nrEmpenho

        If Not ExecutarIntegracao(locParametrosIntegracao, locParametrosIntegracaoLC.dsCaminho, locParametrosRetorno) Then
            Return False
        End If

        locParametrosRetorno.MoveFirst()

        ' The outputs are filled only when the returned row marks the bidding as held by a public
        ' consortium.
        If Not locParametrosRetorno.EOF AndAlso locParametrosRetorno.FieldByName("LICITACAO_REALIZACAO_CONSORCIO_PUBLICO").AsBoolean Then

            parNrLicitacaoLC = locParametrosRetorno.FieldByName("NUMERO_PROCESSO_ORIGEM_CONSORCIO").AsDouble
            parAnoLicitacaoLC = locParametrosRetorno.FieldByName("ANO_PROCESSO_ORIGEM_CONSORCIO").AsInteger
            parModalidadeTCELC = locParametrosRetorno.FieldByName("MODALIDADE_PROCESSO_ORIGEM_CONSORCIO").AsString
            ' The CNPJ is carried as a Double, which holds all 14 digits exactly but drops leading
            ' zeros. For example, "01234567000189" arrives as 1234567000189.
            parCNPJConsorcioLC = locParametrosRetorno.FieldByName("CNPJ_CONSORCIO").AsDouble
            parLicitacaoCompartilhadaLC = locParametrosRetorno.FieldByName("LICITACAO_COMPARTILHADA").AsString

        End If

        Return True

    End Function

End Class
