' Builds and caches the lookup tables needed to carry balances into the next exercise: ledger
' elements, application codes, and, when MSC is requested, source/destination codes and revenue
' and expense natures for both the current and the next year. Every table lives in a shared glf*
' field and is loaded only while that field is Nothing, so repeated calls reuse the first load.
' subInicializaListasImplantacao must run with parImplantaMSC True before the
' ImplantacaoMSC_Possui* checks, because those read dictionaries that only it creates. The class
' also builds the message shown after the rules-engine posting and maps a source code to a
' complement id.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dados

Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Aplicacao.Dtos
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Dominio.Modelos

Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports CP.Cripto
Imports JALVIVIK.Xbrl.App
Imports JALVIVIK.Xbrl.Importador
Imports GARMETIX.Financeira.Dominio.Diretorios
Imports GARMETIX.Financeira.Aplicacao.Modelos
Imports Torravo.CP.Dominio.BL
Imports AutoMapper
Imports GARMETIX.Financeira.Utils
Imports FluentValidation.Results
Imports SULibrary

Partial Public Class clsContaCorrenteTCE


    Private _ExecucaoSistemaSegundoPlano As Boolean
    ''' <summary>
    ''' Fills parMensagem in place. It first joins the container's "Retorno" values with CR+LF. If
    ''' there is no such field, the caller's incoming text is kept. A blank result becomes the fixed
    ''' failure text plus parDescricaoErro. If the result contains "&lt;Excecao&gt;", the whole
    ''' message is replaced by the translated form of parDescricaoErro.
    ''' </summary>
    Private Sub subMostraMensagemMotorRegras(ByVal parRetorno As SULibrary.clsContainer, ByVal parDescricaoErro As String, ByRef parMensagem As String)

        If parRetorno.FieldExists("Retorno") Then
            parMensagem = parRetorno.FieldByName("Retorno").Join(Chr(13) & Chr(10))
        End If

        If Trim(parMensagem) = "" Then
            parMensagem = "Não foi possível executar contabilização da implantação de saldo." & vbNewLine & vbNewLine & parDescricaoErro
        End If

        If InStr(1, parMensagem, "<Excecao>") <> 0 Then

            parMensagem = supRetornaErroTraduzido(parDescricaoErro, True)

        End If
    End Sub
    ''' <summary>
    ''' parExercicio is the closing year and everything labelled "new exercise" uses parExercicio +
    ''' 1. For example, 2023 loads elements and parameters for 2024. The MSC section instead dates
    ''' its loads from glbExercicio and glbExercicio + 1.
    ''' </summary>
    Public Sub subInicializaListasImplantacao(ByVal parExercicio As Int16, ByVal parImplantaMSC As Boolean)
        'Obtem as naturezas MSC desconsiderando a origem da naturezas
        Dim IServicoDeParaNaturezaSV As IDeParaNaturezasServico = New DeParaNaturezaServico()
        ' glfidCodigoAplicaoSemDetalhamento is set only inside this guard and only when one of the
        ' two parameter flags is on; otherwise it keeps whatever value it already had.
        If glfListaElementosComunsCCTCE Is Nothing Then
            Dim EleContaCorrenteDAO = New ElementoContaCorrenteDAO(parExercicio + 1)
            glfListaElementosComunsCCTCE = EleContaCorrenteDAO.ObterTodosElementosTodasContas(enumTipoElementoComum.padrao)

            Dim fugParametro As New clsParametrosPL
            ' + binds tighter than &, so the year is added before concatenation: parExercicio 2023
            ' gives "01/01/2024".
            fugParametro.CarregaVigencia("01/01/" & parExercicio + 1)
            If fugParametro.UtilizaCodigoAplicacao OrElse fugParametro.UtilizaDetalhamentoFR Then
                glfidCodigoAplicaoSemDetalhamento = modFuncoesGerais.fugRetornaIdCodigoAplicacao(0, parExercicio + 1)
            End If

        End If

        ' Has its own guard, so the application-code dictionaries load independently of the
        ' element list above.
        If glfDicionarioCodigoAplicacaoPorId Is Nothing Then

            Dim servico As New CodigoAplicacaoSRV()
            Dim listaCodigoAplicacaoDTO As List(Of CodigoAplicacaoDTO)

            listaCodigoAplicacaoDTO = servico.ObterTodos()

            ' Keyed by cdAplicacao across all exercises; ToDictionary throws if two rows share an
            ' id.
            glfDicionarioCodigoAplicacaoPorId = listaCodigoAplicacaoDTO.ToDictionary(Function(c) c.cdAplicacao, Function(o) o)
            ' Narrows the list to the new exercise before keying by cdCodigoAplicacao, so the same
            ' code may repeat across years but must be unique within that year.
            listaCodigoAplicacaoDTO = listaCodigoAplicacaoDTO.FindAll(Function(i) i.cdExercicio = parExercicio + 1)
            glfDicionarioCodigoAplicacaoPorCodigoNovoExercicio = listaCodigoAplicacaoDTO.ToDictionary(Function(c) c.cdCodigoAplicacao, Function(o) o)
        End If

        If parImplantaMSC Then
            ' -1 marks the default source/destination id as not yet loaded; it is fetched once,
            ' for 1 January of glbExercicio + 1.
            If glfID_FonteDestinacao_Padrao = -1 Then
                glfID_FonteDestinacao_Padrao = fugObter_IDFONTEDESTINACAO_PADRAO(New Date(glbExercicio + 1, 1, 1))
            End If

            Call subInicializaDicionarioFonteDestinacao()

            ' The current-year map is keyed by idNatureza and the new-year map by CodigoNatureza.
            ' Both are assigned before loading, so if an exception is thrown below they stay
            ' non-Nothing and later calls skip this block.
            If (glfDicionarioNatReceitaSiconfi Is Nothing) Then
                glfDicionarioNatReceitaSiconfi = New Dictionary(Of Integer, NaturezaReceitaSiconfi)
                glfDicionarioNatReceitaSiconfiNovoExercicioPorCodigo = New Dictionary(Of String, NaturezaReceitaSiconfi)
                'Obtenho as naturezas MSC, desconsiderando a origem da naturezas
                Dim servicoNaturezasSiconfi As INaturezaNegocioServico = New NaturezaReceitaSiconfiSRV()
                Dim listaSiconfi As New Collection
                Dim listaSiconfiNovoExercicio As New Collection
                ' One service instance is re-initialised for each year, so each year's
                ' ObterTodasNaturezas must run right after its own Inicializar. Dictionary.Add
                ' throws if a nature repeats.
                If servicoNaturezasSiconfi.Inicializar(New Date(glbExercicio, 1, 1), enuOrigemNatureza.Siconfi, enuTipoRelacionamento.Usuario, False) = False Then Throw New Exception("Falha ao inicializar o serviço de receita MSC")
                servicoNaturezasSiconfi.ObterTodasNaturezas(listaSiconfi)
                For Each item As NaturezaReceitaSiconfi In listaSiconfi
                    glfDicionarioNatReceitaSiconfi.Add(item.Natureza.idNatureza, item)
                Next

                If servicoNaturezasSiconfi.Inicializar(New Date(glbExercicio + 1, 1, 1), enuOrigemNatureza.Siconfi, enuTipoRelacionamento.Usuario, False) = False Then Throw New Exception("Falha ao inicializar o serviço de receita MSC")
                servicoNaturezasSiconfi.ObterTodasNaturezas(listaSiconfiNovoExercicio)
                For Each item As NaturezaReceitaSiconfi In listaSiconfiNovoExercicio
                    glfDicionarioNatReceitaSiconfiNovoExercicioPorCodigo.Add(item.Natureza.CodigoNatureza, item)
                Next

                'Metodo responsavel por criar as naturezas MSC de receita para o exercicio que a empresa esta criando, caso nao exista.
                IServicoDeParaNaturezaSV.InserirDeParaAno(glbDatabaseMvtoODBC, glbDataBasePAODBC)
            End If


            ' Mirrors the revenue block, but here the new-year map is declared with Integer keys,
            ' while the revenue one uses String keys.
            If (glfDicionarioNatDespesaSiconfi Is Nothing) Then
                glfDicionarioNatDespesaSiconfi = New Dictionary(Of Integer, NaturezaDespesaSiconfi)
                glfDicionarioNatDespesaSiconfiNovoExercicioPorCodigo = New Dictionary(Of Integer, NaturezaDespesaSiconfi)
                'Obtenho as naturezas MSC, desconsiderando a origem da naturezas
                Dim servicoNaturezasSiconfi As INaturezaNegocioServico = New NaturezaDespesaSiconfiSRV()
                Dim listaSiconfi As New Collection
                Dim listaSiconfiNovoExercicio As New Collection

                If servicoNaturezasSiconfi.Inicializar(New Date(glbExercicio, 1, 1), enuOrigemNatureza.Siconfi, enuTipoRelacionamento.Usuario, False) = False Then Throw New Exception("Falha ao inicializar o serviço de Despesa MSC")
                servicoNaturezasSiconfi.ObterTodasNaturezas(listaSiconfi)
                For Each item As NaturezaDespesaSiconfi In listaSiconfi
                    glfDicionarioNatDespesaSiconfi.Add(item.Natureza.idNatureza, item)
                Next

                If servicoNaturezasSiconfi.Inicializar(New Date(glbExercicio + 1, 1, 1), enuOrigemNatureza.Siconfi, enuTipoRelacionamento.Usuario, False) = False Then Throw New Exception("Falha ao inicializar o serviço de Despesa MSC")
                servicoNaturezasSiconfi.ObterTodasNaturezas(listaSiconfiNovoExercicio)
                For Each item As NaturezaDespesaSiconfi In listaSiconfiNovoExercicio
                    glfDicionarioNatDespesaSiconfiNovoExercicioPorCodigo.Add(item.Natureza.CodigoNatureza, item)
                Next


            End If
        End If
    End Sub


    ''' <summary>
    ''' Each of these checks reads a dictionary created only by the MSC branch above; if that branch
    ''' never ran, the field is Nothing and .Count throws.
    ''' </summary>
    Public Function ImplantacaoMSC_PossuiFonteDestinacao() As Boolean
        Return glfDicionarioFonteDestinacaoNovoExercicio.Count > 0
    End Function
    Public Function ImplantacaoMSC_PossuiNaturezaReceita() As Boolean
        Return glfDicionarioNatReceitaSiconfiNovoExercicioPorCodigo.Count > 0
    End Function
    Public Function ImplantacaoMSC_PossuiNaturezaDespesa() As Boolean
        Return glfDicionarioNatDespesaSiconfiNovoExercicioPorCodigo.Count > 0
    End Function
    ''' <summary>
    ''' Everything in this method is guarded by glfDicionarioFonteDestinacao alone. The current year
    ''' is indexed twice, by idFonte and by CodigoFonte, and the new year only by CodigoFonte. Add
    ''' throws on any repeated id or code.
    ''' </summary>
    Private Sub subInicializaDicionarioFonteDestinacao()


        If glfDicionarioFonteDestinacao Is Nothing Then

            glfDicionarioFonteDestinacao = New Dictionary(Of Int32, FonteDestinacao)
            glfDicionarioFonteDestinacaoporCodigo = New Dictionary(Of String, FonteDestinacao)
            Dim servicoFonteDestinacao As New FonteDestinacaoServico

            Dim listaFontes = New Collection
            servicoFonteDestinacao.Inicializar(New Date(glbExercicio, 1, 1), enuOrigemFonteDestinacao.MSC)
            servicoFonteDestinacao.ObterFontesSemRelacionamentos(enuNivelFonte.enuNivelNatureza_Ambas, listaFontes)
            For Each item As FonteDestinacao In listaFontes
                glfDicionarioFonteDestinacao.Add(item.idFonte, item)
                glfDicionarioFonteDestinacaoporCodigo.Add(item.CodigoFonte, item)
            Next

            'inicializo a lista de fontes do proximo exercicio
            Dim listaFonteNovoExercicio = New Collection
            ' The new-year service is kept in a shared field, so it stays initialised for 1
            ' January of the next exercise after this method returns.
            glfFonteDestinacaoServicoNovoExercicio = New FonteDestinacaoServico

            glfFonteDestinacaoServicoNovoExercicio.Inicializar(New Date(glbExercicio + 1, 1, 1), enuOrigemFonteDestinacao.MSC)

            glfDicionarioFonteDestinacaoNovoExercicio = New Dictionary(Of String, FonteDestinacao)

            glfFonteDestinacaoServicoNovoExercicio.ObterFontesSemRelacionamentos(enuNivelFonte.enuNivelNatureza_Ambas, listaFonteNovoExercicio)

            For Each item As FonteDestinacao In listaFonteNovoExercicio
                glfDicionarioFonteDestinacaoNovoExercicio.Add(item.CodigoFonte, item)
            Next


        End If

    End Sub
    ''' <summary>
    ''' Maps a source code to a complement id, always looked up with year 2022. Codes starting "1."
    ''' and "2." with the same remainder take the same branch. Only "1.001.0000" and "2.001.0000"
    ''' depend on parcdDespesaMDEASPS: 1 gives "1001", 2 gives "1002", and any other value leaves 0.
    ''' Any code not listed also returns 0. For example, "2.112.0000" looks up "1070" and returns
    ''' its Id.
    ''' </summary>
    Private Function FunCalculaComplementoFonteMSC2022(ByVal parFonteDestinacao As FonteDestinacao, ByVal parcdDespesaMDEASPS As Int16) As Integer
        Dim IDRetorno As Integer = 0
        ' A new service is built on every call, even when no branch matches.
        Dim ComplementoFonteServico As GARMETIX.Financeira.Aplicacao.IComplementoFonteServico = New GARMETIX.Financeira.Aplicacao.ComplementoFonteServico(False)

        If parFonteDestinacao.CodigoFonte = "1.001.0000" Then
            If parcdDespesaMDEASPS = 1 Then
                IDRetorno = ComplementoFonteServico.ObterPorCodigo("1001", 2022, glbDataBasePAODBC).Id    '"(0101 / 0102)"
            ElseIf parcdDespesaMDEASPS = 2 Then
                IDRetorno = ComplementoFonteServico.ObterPorCodigo("1002", 2022, glbDataBasePAODBC).Id    '"(0101 / 0102)"
            End If
        ElseIf parFonteDestinacao.CodigoFonte = "1.111.0000" Then
            IDRetorno = ComplementoFonteServico.ObterPorCodigo("1001", 2022, glbDataBasePAODBC).Id    '"(0101 / 0102)"
        ElseIf parFonteDestinacao.CodigoFonte = "1.112.0000" Then
            IDRetorno = ComplementoFonteServico.ObterPorCodigo("1070", 2022, glbDataBasePAODBC).Id ' "(1070)"
        ElseIf parFonteDestinacao.CodigoFonte = "1.114.0000" Then
            IDRetorno = ComplementoFonteServico.ObterPorCodigo("1070", 2022, glbDataBasePAODBC).Id ' "(1070)"
        ElseIf parFonteDestinacao.CodigoFonte = "1.116.0060" Then
            IDRetorno = ComplementoFonteServico.ObterPorCodigo("1070", 2022, glbDataBasePAODBC).Id ' "(1070)"
        ElseIf parFonteDestinacao.CodigoFonte = "1.117.0060" Then
            IDRetorno = ComplementoFonteServico.ObterPorCodigo("1070", 2022, glbDataBasePAODBC).Id ' "(1070)"
        ElseIf parFonteDestinacao.CodigoFonte = "1.118.0000" Then
            IDRetorno = ComplementoFonteServico.ObterPorCodigo("1070", 2022, glbDataBasePAODBC).Id ' "(1070)"
        ElseIf parFonteDestinacao.CodigoFonte = "1.129.0060" Then
            IDRetorno = ComplementoFonteServico.ObterPorCodigo("1070", 2022, glbDataBasePAODBC).Id ' "(1070)"
        ElseIf parFonteDestinacao.CodigoFonte = "1.211.0000" Then
            IDRetorno = ComplementoFonteServico.ObterPorCodigo("1002", 2022, glbDataBasePAODBC).Id '"(1002)"
        ElseIf parFonteDestinacao.CodigoFonte = "2.001.0000" Then
            If parcdDespesaMDEASPS = 1 Then
                IDRetorno = ComplementoFonteServico.ObterPorCodigo("1001", 2022, glbDataBasePAODBC).Id  '"(0101 / 0102)"
            ElseIf parcdDespesaMDEASPS = 2 Then
                IDRetorno = ComplementoFonteServico.ObterPorCodigo("1002", 2022, glbDataBasePAODBC).Id  '"(0101 / 0102)"
            End If
        ElseIf parFonteDestinacao.CodigoFonte = "2.111.0000" Then
            IDRetorno = ComplementoFonteServico.ObterPorCodigo("1001", 2022, glbDataBasePAODBC).Id '"(0101 / 0102)"
        ElseIf parFonteDestinacao.CodigoFonte = "2.112.0000" Then
            IDRetorno = ComplementoFonteServico.ObterPorCodigo("1070", 2022, glbDataBasePAODBC).Id  '"(1070)"
        ElseIf parFonteDestinacao.CodigoFonte = "2.114.0000" Then
            IDRetorno = ComplementoFonteServico.ObterPorCodigo("1070", 2022, glbDataBasePAODBC).Id    '"(1070)"
        ElseIf parFonteDestinacao.CodigoFonte = "2.116.0060" Then
            IDRetorno = ComplementoFonteServico.ObterPorCodigo("1070", 2022, glbDataBasePAODBC).Id    '"(1070)"
        ElseIf parFonteDestinacao.CodigoFonte = "2.117.0060" Then
            IDRetorno = ComplementoFonteServico.ObterPorCodigo("1070", 2022, glbDataBasePAODBC).Id    '"(1070)"
        ElseIf parFonteDestinacao.CodigoFonte = "2.118.0000" Then
            IDRetorno = ComplementoFonteServico.ObterPorCodigo("1070", 2022, glbDataBasePAODBC).Id    '"(1070)"
        ElseIf parFonteDestinacao.CodigoFonte = "2.129.0060" Then
            IDRetorno = ComplementoFonteServico.ObterPorCodigo("1070", 2022, glbDataBasePAODBC).Id    '"(1070)"
        ElseIf parFonteDestinacao.CodigoFonte = "2.211.0000" Then
            IDRetorno = ComplementoFonteServico.ObterPorCodigo("1002", 2022, glbDataBasePAODBC).Id    '"(1002)"
        End If

        Return IDRetorno
    End Function

    ''' <summary>
    ''' Plain read/write wrapper over _ExecucaoSistemaSegundoPlano.
    ''' </summary>
    Public Property ExecucaoSistemaSegundoPlano As Boolean
        Get
            Return _ExecucaoSistemaSegundoPlano
        End Get
        Set(ByVal value As Boolean)
            _ExecucaoSistemaSegundoPlano = value
        End Set
    End Property
End Class
