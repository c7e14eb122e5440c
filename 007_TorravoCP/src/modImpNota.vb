' Helpers for printing financial notes from a shared module state. They map a note type to a
' report code and to the ParametrosImpressao columns that hold its number of copies. They also
' decide from ConfiguracaoFormulario which UG's layout applies and whether the form needs 132 or
' 80 columns, and they read, save and reapply the report output configuration (destination, file
' name, copies). The globals glbTipoNota, glbNrSequenciaSubempenho and locUGConfigFormulario drive
' the ConfiguracaoFormulario and ParametrosImpressao queries. glfConfiguracaoRelatorio and
' glfNmArquivoReplace carry what ObterParametrosImpressao reads into InibeFormInicializa, so the
' former must run before the latter. The printer-related routines open a log block and close it in
' a Finally, so early returns still keep the log balanced.
Option Strict Off
Option Explicit On


Imports VBLibrary
Imports SULibrary

Imports Torravo.CP.Banco
Imports Torravo.CP.Cache
Imports Torravo.CP.ADMDespesas
Imports Torravo.CP.CP


Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio


Partial Public Module modImpNota

    ''' <summary>
    ''' Opções de saída para o relatório.
    ''' </summary>
    ''' <remarks>Para a opção IMPRESSORA permite impressão direto na impressora ou visualizar antes de imprimir.
    ''' Para a opção Arquivo sempre gera em PDF.</remarks>
    Private Const SAIDA_IMPRESSORA As Int16 = 1
    ''' <summary>
    ''' Value of the "Saida" parameter in the report configuration that selects file output, next to
    ''' SAIDA_IMPRESSORA (1) for the printer.
    ''' </summary>
    Private Const SAIDA_PDF As Int16 = 3

    '!************************************************************************************************
    '! Descricao : abriga declaracoes de variaveis, constantes e rotinas relacionadas com a impressao
    '!             das Notas de Empenho, Subempenho, Liquidacao, Pagamento, Anulacao etc.
    '!
    '! Importante: Estas funcoes sao especificas para a impressora HP Laserjet, pois obedecendo aos
    '!            layouts compativeis com este modelo. Caso seja necessario utilizar outro modelo de
    '!            impressora, sera necessaria a implementação de alteracoes nestas funcoes de impressao.
    '!           Os drivers da HP enviados com o sistema sao os seguintes:
    '!           Windows 95/98/ME -> Winstdr.zip        Win98se.zip (ANTES AUTORUN.EXE) xp quando o mesmo nao tem a impressora instalada
    '!           Windows 2000     -> Hp 5.zip
    '!           Windows NT/XP    -> w8_x86_5604.exe
    '!           Windows 7        -> w8_x86_5704.exe
    '!           Windows 10       -> Win10.zip
    '!
    '! OBSERVACAO - A partir de 14.10.2005 foi acrescentado o código 10 - Anulação Sub-Empenho para - impressão dos dados da tabela DocumentoAnulacaoSubEmpenho
    '!                                                                 - Invocação da função funImprimeAnulacaoRPSubEmpenho que verifica se o Subempenho tem RP indiv.
    '!                                                                 - Processa a impressão de acordo com o código do documento invocado.
    '!************************************************************************************************

    Public glbdtMovimentoArcos As Object
    Public glbVeioReemissaoArcos As Boolean
    ''' <summary>
    ''' Copy count kept between print runs: ObterParametrosImpressao stores the configured copies
    ''' here on a normal run and reads them back when the configuration form is inhibited.
    ''' </summary>
    Public glbNrVias As Int16

    Dim locCalculo As Int16
    Dim locTamanho As Int16
    Dim locI As Int16
    Dim locX As Int16

    Private glfImprimeCodigo13 As Boolean
    Private glfOrdemPagto As Int32
    Private glfSistemaOrigem As enumSistemaOrigem

    Dim locNrPaginas As Int16
    Dim locContador As Int16
    Dim locComprimentoLinha As Int16
    Dim locNrTamanhoCampo As Int16
    Dim locNmImpressoraPadrao As String = ""
    ''' <summary>
    ''' Filled by ObterDadosImpressoraPadrao with the saved settings of the printer named in
    ''' locNmImpressoraPadrao.
    ''' </summary>
    Dim locParametrosImpressoraPadrao() As typDEVMODE

    Dim glbMontarDadosRetencao As Int16
    ''' <summary>
    ''' UG code used as the cdUnidadeGestora filter in every ConfiguracaoFormulario and
    ''' ParametrosImpressao query of this module; it must be set before those functions run.
    ''' </summary>
    Dim locUGConfigFormulario As Int16

    Dim locSequenciaGuia As Int32

    Dim snpParametrosMovimento As DAORecordset
    Dim snpCtaCorrenteFornecedor As DAORecordset
    Dim snpSubempenho As DAORecordset
    Dim snpValoresEmpenho As DAORecordset
    Dim snpFornecedor As DAORecordset
    Dim snpSaldoDespesa As DAORecordset
    Dim snpReceita As DAORecordset
    Dim snpSaldoReceita As DAORecordset
    Dim snpReservaSaldo As DAORecordset
    Dim snpDespesaSecund As DAORecordset
    Dim snpOrdemPagto As DAORecordset
    Dim snpCtaCorrente As DAORecordset
    Dim snpSaldoContaContabil As DAORecordset
    Dim snpConfigFormulario As DAORecordset

    Dim locvlCampo As Decimal
    Private locTotalRetencoes As Decimal
    Dim locDtPedido As Object
    Dim locAbriuOrdemPagto As Boolean
    Dim locAbriuContaContabil As Boolean
    Private locCepCredor As Int32
    ''' <summary>
    ''' The credit-holder address fields are fixed-width strings of 2, 20, 40, 8 and 30 characters
    ''' respectively.
    ''' </summary>
    Private locUFCredor As VB6FixedString = New VB6FixedString(2)
    Private locdsEnderecoCredor As String = ""
    Private locCidadeCredor As VB6FixedString = New VB6FixedString(20)
    Private locDsEndereco As VB6FixedString = New VB6FixedString(40)
    Private locNrEndereco As VB6FixedString = New VB6FixedString(8)
    Private locDsBairro As VB6FixedString = New VB6FixedString(30)
    Dim locRetencoes() As typRetencoesNota
    Dim locContaLanctoDebito() As String
    Dim locContaLanctoCredito() As String
    Dim locDsComplHistorico() As String
    Dim locContadorPaginas As Int16
    Dim locvlExtenso As String = ""
    Dim locVlExtensoLiquido As String = ""
    Dim locExtenso As String = ""
    Dim locdsHistorico As String = ""
    Dim locDsConstante As String = ""
    Dim locdsHistOPTransf As String = ""
    Dim glfMovimentoIntegracaoPedidoLCViewModel As MovimentoIntegracaoPedidoLCViewModel
    Dim Requisicao As Requisicao_Despesa_ViewModel
    Dim Pedido As Pedido_Empenho_ViewModel
    ''' <summary>
    ''' Created anew by SubInicializarCache; each call replaces the previous instance.
    ''' </summary>
    Private glfCache As clsCache
    Dim cContaContabil As New clsContainer
    Dim glfBancoViewModel As BancoViewModel

    Private glfBancoServico As IBancoServico = New BancoServico(False)

    Private glfADMDespesasSRV As New ADMDespesasSRV

    Private glfMovimentoIntegracaoPedidoLCServico As IMovimentoIntegracaoPedidoLCServico = New MovimentoIntegracaoPedidoLCServico(False)
    ''' <summary>
    ''' Report configuration string read by ObterParametrosImpressao and rewritten and reapplied by
    ''' InibeFormInicializa.
    ''' </summary>
    Private glfConfiguracaoRelatorio As String = ""
    ''' <summary>
    ''' File name text that InibeFormInicializa searches for inside glfConfiguracaoRelatorio when
    ''' swapping in the new output file name.
    ''' </summary>
    Private glfNmArquivoReplace As String = ""

    Public ReadOnly Property DescricaoContante As String
        Get
            Return locDsConstante
        End Get
    End Property

    ''' <summary>
    ''' locvlCampo is Decimal; under Option Strict Off it is converted implicitly to Integer, so the
    ''' fraction is rounded (2.5 becomes 2, 3.5 becomes 4) and values beyond the Integer range raise
    ''' an overflow.
    ''' </summary>
    Public ReadOnly Property ValorCampo As Integer
        Get
            Return locvlCampo
        End Get
    End Property


    ''' <summary>
    ''' Returns either an item code or its text for a FUNDEB expense type. ParServico = 1 gives the
    ''' code and any other value gives the description. Codes 1 to 16 map to "1.1".."1.16", 17 to
    ''' "2.1" and 18 to 28 to "3.1".."3.11". For example, parCodigo 20 gives "3.3" or "Aquisição de
    ''' Equipamentos". Any code outside 1..28 (0, negative, 29) returns a single space rather than
    ''' an empty string.
    ''' </summary>
    Public Function funBuscaDescricaoTipoDespesaFUNDEB(parCodigo As Int16, ParServico As Int16) As String

        If ParServico = 1 Then
            Select Case parCodigo
                Case 1 : funBuscaDescricaoTipoDespesaFUNDEB = "1.1"
                Case 2 : funBuscaDescricaoTipoDespesaFUNDEB = "1.2"
                Case 3 : funBuscaDescricaoTipoDespesaFUNDEB = "1.3"
                Case 4 : funBuscaDescricaoTipoDespesaFUNDEB = "1.4"
                Case 5 : funBuscaDescricaoTipoDespesaFUNDEB = "1.5"
                Case 6 : funBuscaDescricaoTipoDespesaFUNDEB = "1.6"
                Case 7 : funBuscaDescricaoTipoDespesaFUNDEB = "1.7"
                Case 8 : funBuscaDescricaoTipoDespesaFUNDEB = "1.8"
                Case 9 : funBuscaDescricaoTipoDespesaFUNDEB = "1.9"
                Case 10 : funBuscaDescricaoTipoDespesaFUNDEB = "1.10"
                Case 11 : funBuscaDescricaoTipoDespesaFUNDEB = "1.11"
                Case 12 : funBuscaDescricaoTipoDespesaFUNDEB = "1.12"
                Case 13 : funBuscaDescricaoTipoDespesaFUNDEB = "1.13"
                Case 14 : funBuscaDescricaoTipoDespesaFUNDEB = "1.14"
                Case 15 : funBuscaDescricaoTipoDespesaFUNDEB = "1.15"
                Case 16 : funBuscaDescricaoTipoDespesaFUNDEB = "1.16"
                Case 17 : funBuscaDescricaoTipoDespesaFUNDEB = "2.1"
                Case 18 : funBuscaDescricaoTipoDespesaFUNDEB = "3.1"
                Case 19 : funBuscaDescricaoTipoDespesaFUNDEB = "3.2"
                Case 20 : funBuscaDescricaoTipoDespesaFUNDEB = "3.3"
                Case 21 : funBuscaDescricaoTipoDespesaFUNDEB = "3.4"
                Case 22 : funBuscaDescricaoTipoDespesaFUNDEB = "3.5"
                Case 23 : funBuscaDescricaoTipoDespesaFUNDEB = "3.6"
                Case 24 : funBuscaDescricaoTipoDespesaFUNDEB = "3.7"
                Case 25 : funBuscaDescricaoTipoDespesaFUNDEB = "3.8"
                Case 26 : funBuscaDescricaoTipoDespesaFUNDEB = "3.9"
                Case 27 : funBuscaDescricaoTipoDespesaFUNDEB = "3.10"
                Case 28 : funBuscaDescricaoTipoDespesaFUNDEB = "3.11"
                Case Else : funBuscaDescricaoTipoDespesaFUNDEB = " "
            End Select
        Else
            Select Case parCodigo
                Case 1 : funBuscaDescricaoTipoDespesaFUNDEB = "Salário e Vencimento Bruto"
                Case 2 : funBuscaDescricaoTipoDespesaFUNDEB = "13º Salário"
                Case 3 : funBuscaDescricaoTipoDespesaFUNDEB = "Substituições"
                Case 4 : funBuscaDescricaoTipoDespesaFUNDEB = "Férias"
                Case 5 : funBuscaDescricaoTipoDespesaFUNDEB = "Adicional de 1/3 de Férias"
                Case 6 : funBuscaDescricaoTipoDespesaFUNDEB = "Auxílio Doença"
                Case 7 : funBuscaDescricaoTipoDespesaFUNDEB = "Aviso Prévio"
                Case 8 : funBuscaDescricaoTipoDespesaFUNDEB = "Abonos"
                Case 9 : funBuscaDescricaoTipoDespesaFUNDEB = "Gratificações"
                Case 10 : funBuscaDescricaoTipoDespesaFUNDEB = "Ajuda de Custo"
                Case 11 : funBuscaDescricaoTipoDespesaFUNDEB = "Horas Extras"
                Case 12 : funBuscaDescricaoTipoDespesaFUNDEB = "Salário Família (Estatutário)"
                Case 13 : funBuscaDescricaoTipoDespesaFUNDEB = "Adicionais"
                Case 14 : funBuscaDescricaoTipoDespesaFUNDEB = "FGTS (Regime Celetista)"
                Case 15 : funBuscaDescricaoTipoDespesaFUNDEB = "Previdência (Parcela do Empregador)"
                Case 16 : funBuscaDescricaoTipoDespesaFUNDEB = "Outras (Especificar)"
                Case 17 : funBuscaDescricaoTipoDespesaFUNDEB = "Capacitação dos Professores"
                Case 18 : funBuscaDescricaoTipoDespesaFUNDEB = "Remuneração Pessoal Técnico Adm."
                Case 19 : funBuscaDescricaoTipoDespesaFUNDEB = "Capacitação de Recursos Humanos"
                Case 20 : funBuscaDescricaoTipoDespesaFUNDEB = "Aquisição de Equipamentos"
                Case 21 : funBuscaDescricaoTipoDespesaFUNDEB = "Ampliação da Rede Física"
                Case 22 : funBuscaDescricaoTipoDespesaFUNDEB = "Manut. Equipamentos e Instalações"
                Case 23 : funBuscaDescricaoTipoDespesaFUNDEB = "Estudos e Pesquisas"
                Case 24 : funBuscaDescricaoTipoDespesaFUNDEB = "Serviços Diversos"
                Case 25 : funBuscaDescricaoTipoDespesaFUNDEB = "Material Didático-Escolar"
                Case 26 : funBuscaDescricaoTipoDespesaFUNDEB = "Transporte Escolar"
                Case 27 : funBuscaDescricaoTipoDespesaFUNDEB = "Amortização Oper. Crédito"
                Case 28 : funBuscaDescricaoTipoDespesaFUNDEB = "Outras (Especificar)"
                Case Else : funBuscaDescricaoTipoDespesaFUNDEB = " "
            End Select
        End If

    End Function

    ''' <summary>
    ''' Translates the note type into the report code passed to supInicializaRelatorio. Empenho,
    ''' anulação de liquidação, anulação de subempenho and anulação de subempenho RP use a different
    ''' code when a subempenho sequence is given: NOTA_DE_EMPENHO with sequence 0 gives 141, and
    ''' with sequence 3 it gives 622. PrestacaoContas and DocumentoFinal share 141 with the plain
    ''' empenho. Unknown types return 0.
    ''' </summary>
    Function FugObterCodigoRelatorio(parTipoNota As CodigoImpressaoNotaImprimir, parnrSequenciaSubEmpenho As Int16) As Integer

        '! Define o código do relatório para execução do SULibrary.modSUPRINT.supInicializaRelatorio
        Select Case parTipoNota

            Case CodigoImpressaoNotaImprimir.NOTA_DE_EMPENHO 'case 1
                If parnrSequenciaSubEmpenho = 0 Then
                    FugObterCodigoRelatorio = 141
                Else
                    FugObterCodigoRelatorio = 622
                End If

            Case CodigoImpressaoNotaImprimir.NOTA_DE_RESERVA_DE_SALDO 'case 2
                FugObterCodigoRelatorio = 619

            Case CodigoImpressaoNotaImprimir.NOTA_DE_ORDEM_DE_PAGAMENTO 'case 3
                FugObterCodigoRelatorio = 613

            Case CodigoImpressaoNotaImprimir.NOTA_DE_GUIA_DE_RECOLHIMENTO 'case 5
                FugObterCodigoRelatorio = 614

            Case CodigoImpressaoNotaImprimir.NOTA_DE_GUIA_DE_RETENCAO 'case 6
                FugObterCodigoRelatorio = 618

            Case CodigoImpressaoNotaImprimir.NOTA_DE_ORDEM_BANCARIA 'case 4
                FugObterCodigoRelatorio = 615

            Case CodigoImpressaoNotaImprimir.NOTA_DE_ANULACAO_SIMPLES 'case 7
                FugObterCodigoRelatorio = 628

            Case CodigoImpressaoNotaImprimir.NOTA_DE_ANULACAO_LIQUIDACAO 'case 8

                If parnrSequenciaSubEmpenho = 0 Then
                    FugObterCodigoRelatorio = 621
                Else
                    FugObterCodigoRelatorio = 623
                End If

            Case CodigoImpressaoNotaImprimir.NOTA_DE_ANULACAO_RP 'case 9
                FugObterCodigoRelatorio = 620

            Case CodigoImpressaoNotaImprimir.NOTA_DE_ANULACAO_SUBEMPENHO 'case 10
                If parnrSequenciaSubEmpenho = 0 Then
                    FugObterCodigoRelatorio = 626
                Else
                    FugObterCodigoRelatorio = 624
                End If

            Case CodigoImpressaoNotaImprimir.NOTA_DE_ANULACAO_SUBEMPENHO_RP 'case 11
                If parnrSequenciaSubEmpenho = 0 Then
                    FugObterCodigoRelatorio = 627
                Else
                    FugObterCodigoRelatorio = 625
                End If
            Case CodigoImpressaoNotaImprimir.NOTA_DE_LIQUIDACAO 'case 12
                FugObterCodigoRelatorio = 616

            Case CodigoImpressaoNotaImprimir.NOTA_DE_LANCAMENTO 'case 13
                FugObterCodigoRelatorio = 617

            Case CodigoImpressaoNotaImprimir.PrestacaoContas
                FugObterCodigoRelatorio = 141

            Case CodigoImpressaoNotaImprimir.DocumentoFinal
                FugObterCodigoRelatorio = 141

            Case Else
                FugObterCodigoRelatorio = 0

        End Select

    End Function

    Private Sub SubInicializarCache()
        glfCache = New clsCache
    End Sub

    ''' <summary>
    ''' Picks the UG whose form configuration is used. When the current UG equals the creating UG,
    ''' the creating UG is returned directly. Otherwise it looks in ConfiguracaoFormulario, under
    ''' locUGConfigFormulario, for a wide-layout field of the matching form and returns that row's
    ''' cdUnidadeGestora. The creating UG code is passed as the last argument of supValorSQL.
    ''' </summary>
    Private Function ObterUG() As Integer


        '! Variável Local
        Dim vlSQL As String
        ' Val compares the codes numerically, so text such as "0012" and "12" count as the same
        ' UG.
        If (Val(glbCdug) <> Val(glbCdUgCriacao)) Then
            '! Monta o SQL para retorno do value
            vlSQL = "SELECT TOP 1 cdUnidadeGestora"
            vlSQL = vlSQL & "   FROM ConfiguracaoFormulario"
            vlSQL = vlSQL & "  WHERE cdUnidadeGestora = " & locUGConfigFormulario

            '! Constroi string de acordo com tipo de nota solicitado
            If glbTipoNota = CodigoImpressaoNotaImprimir.NOTA_DE_ANULACAO_LIQUIDACAO OrElse
               (glbTipoNota = CodigoImpressaoNotaImprimir.NOTA_DE_ANULACAO_SUBEMPENHO AndAlso glbNrSequenciaSubempenho = 0) Then
                vlSQL = vlSQL & "     AND idFormularioGerador = 1 AND (nrColunaCampoGerador + nrTamanhoCampo) > 81"
            ElseIf glbTipoNota >= CodigoImpressaoNotaImprimir.NOTA_DE_ANULACAO_RP AndAlso glbTipoNota <= CodigoImpressaoNotaImprimir.NOTA_DE_ANULACAO_SUBEMPENHO_RP Then
                vlSQL = vlSQL & "     AND idFormularioGerador = 2 AND (nrColunaCampoGerador + nrTamanhoCampo) > 81"

            ElseIf glbTipoNota = CodigoImpressaoNotaImprimir.NOTA_DE_LIQUIDACAO Then
                vlSQL = vlSQL & "     AND idFormularioGerador = 8 AND (nrColunaCampoGerador + nrTamanhoCampo) > 81"

            ElseIf glbTipoNota = CodigoImpressaoNotaImprimir.NOTA_DE_LANCAMENTO Then
                vlSQL = vlSQL & "     AND idFormularioGerador = 9 AND (nrColunaCampoGerador + nrTamanhoCampo) > 81"

            Else
                ' Any other note type uses its own numeric enum value as the form id; for example,
                ' an ordem de pagamento queries idFormularioGerador equal to that enum value.
                vlSQL = vlSQL & "     AND idFormularioGerador = " & glbTipoNota & " AND (nrColunaCampoGerador + nrTamanhoCampo) > 81"
            End If
            '! Retorna o valor da configuração de formulário
            ObterUG = supValorSQL(vlSQL, 512, glbDataBaseCPODBC, "cdUnidadeGestora", Val(glbCdUgCriacao))
        Else
            ObterUG = Val(glbCdUgCriacao)
        End If

    End Function

    ''' <summary>
    ''' Decides the page width from the form layout. If any configured field of the current form
    ''' ends past column 81 (column plus size greater than 81), the form is treated as 132 columns;
    ''' otherwise it is 80. For example, a field at column 70 with size 15 reaches 85, so the result
    ''' is 132, while column 60 with size 20 reaches exactly 80, which does not count.
    ''' </summary>
    Private Function ObterTotalColunasFormulario() As Integer


        '! Variáveis locais
        Dim vlSQL As String

        '! Monta o SQL para procura da Unidade Gestora
        vlSQL = "  SELECT nrLinhaCampoGerador"
        vlSQL = vlSQL & "        ,nrColunaCampoGerador"
        vlSQL = vlSQL & "        ,nrTamanhoCampo"
        vlSQL = vlSQL & "  FROM  ConfiguracaoFormulario"
        vlSQL = vlSQL & " WHERE cdUnidadeGestora = " & locUGConfigFormulario

        '! Constroi string de acordo com tipo de nota solicitado
        If glbTipoNota = CodigoImpressaoNotaImprimir.NOTA_DE_ANULACAO_LIQUIDACAO OrElse
           (glbTipoNota = CodigoImpressaoNotaImprimir.NOTA_DE_ANULACAO_SUBEMPENHO AndAlso glbNrSequenciaSubempenho = 0) Then
            vlSQL = vlSQL & "       AND idFormularioGerador = 1 AND (nrColunaCampoGerador + nrTamanhoCampo) > 81"
        ElseIf glbTipoNota >= CodigoImpressaoNotaImprimir.NOTA_DE_ANULACAO_RP AndAlso glbTipoNota <= CodigoImpressaoNotaImprimir.NOTA_DE_ANULACAO_SUBEMPENHO_RP Then
            vlSQL = vlSQL & "       AND idFormularioGerador = 2 AND (nrColunaCampoGerador + nrTamanhoCampo) > 81"

        ElseIf glbTipoNota = CodigoImpressaoNotaImprimir.NOTA_DE_LIQUIDACAO Then
            vlSQL = vlSQL & "       AND idFormularioGerador = 8 AND (nrColunaCampoGerador + nrTamanhoCampo) > 81"

        ElseIf glbTipoNota = CodigoImpressaoNotaImprimir.NOTA_DE_LANCAMENTO Then
            vlSQL = vlSQL & "       AND idFormularioGerador = 9 AND (nrColunaCampoGerador + nrTamanhoCampo) > 81"

        Else
            vlSQL = vlSQL & "       AND idFormularioGerador = " & glbTipoNota & " AND (nrColunaCampoGerador + nrTamanhoCampo) > 81"
        End If

        '! Verifica o total de colunas de acordo com parâmetro passado
        If supExisteSQL(vlSQL, 512, glbDataBaseCPODBC) Then
            ObterTotalColunasFormulario = 132
        Else
            ObterTotalColunasFormulario = 80
        End If

    End Function

    ''' <summary>
    ''' Stores the default printer's name and settings in module fields. A failure to get the name
    ''' returns False silently, while a failure to save the settings warns the user before returning
    ''' False.
    ''' </summary>
    Private Function ObterDadosImpressoraPadrao() As Boolean

        Try
            LogExecucaoFuncoes.AbrirBloco("ObterDadosImpressoraPadrao")

            If Not supNomeImpressoraPadrao(locNmImpressoraPadrao) Then Return False

            If Not supSalvaParametrosImpressora(locNmImpressoraPadrao, locParametrosImpressoraPadrao) Then
                supSMsgBox("M0309 - Não foi possível salvar os parâmetros da Impressora Padrão!", vbCritical + vbOKOnly)
                Return False
            End If

            Return True

        Finally
            LogExecucaoFuncoes.FecharBloco()

        End Try
    End Function

    ''' <summary>
    ''' Used on a reprint when the configuration form is not shown. It restores the output
    ''' destination saved by ObterParametrosImpressao, renames the output file and reapplies the
    ''' configuration. It does nothing when parInibeFormInicializa is False. It depends on
    ''' glfConfiguracaoRelatorio and glfNmArquivoReplace having been filled by
    ''' ObterParametrosImpressao first.
    ''' </summary>
    Private Sub InibeFormInicializa(parInibeFormInicializa As Boolean, parcdRelatorio As Integer, parNotaPCL As Boolean,
                                    ByRef parSaidaImpressora As Int16, ByRef parNmArquivo As String)

        Try
            LogExecucaoFuncoes.AbrirBloco("InibeFormInicializa")

            If Not parInibeFormInicializa Then Exit Sub

            parSaidaImpressora = locSaidaImpressoraSalvo
            'Movendo arquivo para correcao
            If locnmArquivoSalvo <> "" Then
                ' The new file name is the UG formatted with the "0000" mask, the issue year and
                ' the empenho number joined by hyphens. The last four characters of the saved name
                ' are kept, so a saved name ending in ".pdf" keeps that extension.
                parNmArquivo = Format6(glbCdug, "0000") & "-" & glbDtAnoEmissao & "-" & glbNrEmpenho &
                                    Mid(locnmArquivoSalvo, Len6(locnmArquivoSalvo) - 3, 4)
            End If

            ' For a note printed as PCL, the report code goes into glbSaltouPagina, the printer
            ' option of the configuration form is selected, and the output is forced to the
            ' printer in both the saved and the returned value.
            If parNotaPCL Then
                SULibrary.modSUPRINT.glbSaltouPagina = parcdRelatorio
                CType(frmConfiguracoesRelatorio.optSaida(1), VB6OptionButton).Value = True
                locSaidaImpressoraSalvo = 1
                parSaidaImpressora = 1
            End If

            ' With PCL printing active, the configuration is forced to printer output with no
            ' file. Otherwise the old file name is replaced inside the configuration string by the
            ' new one, ignoring case.
            If glbImprimeRelatorioPCL Then
                glfConfiguracaoRelatorio = supGravaParametro(glfConfiguracaoRelatorio, "Saida", CStr(SAIDA_IMPRESSORA))
                glfConfiguracaoRelatorio = supGravaParametro(glfConfiguracaoRelatorio, "Arquivo", "")
            Else
                glfConfiguracaoRelatorio = Replace(glfConfiguracaoRelatorio, glfNmArquivoReplace, parNmArquivo, , , CompareMethod.Text)
            End If

            ' The configuration rewritten above only takes effect once it is applied here.
            supAplicaConfiguracaoRelatorio(glfConfiguracaoRelatorio)

        Finally
            LogExecucaoFuncoes.FecharBloco()

        End Try
    End Sub


    ''' <summary>
    ''' Reads the current report configuration and returns destination, file name and copies through
    ''' the ByRef parameters. Saida defaults to the printer and Copias to 1; CShort raises an error
    ''' if either value is not numeric. It also saves the values that a later InibeFormInicializa
    ''' call restores.
    ''' </summary>
    Private Sub ObterParametrosImpressao(parNotaPCL As Boolean, parInibeFormInicializa As Boolean,
                                         ByRef parSaidaImpressora As Int16, ByRef parNmArquivo As String,
                                         ByRef parNrCopias As Int16, ByRef parNrCopiasSalvo As Int16,
                                         ByRef parSaidaPrimeiraVez As Int16)

        Try
            LogExecucaoFuncoes.AbrirBloco("ObterParametrosImpressao")

            glfConfiguracaoRelatorio = modSUPRINT.supRetornaConfiguracaoRelatorio()
            parSaidaImpressora = CShort(supRetornaParametro(glfConfiguracaoRelatorio, "Saida", SAIDA_IMPRESSORA))
            parNmArquivo = supRetornaParametro(glfConfiguracaoRelatorio, "Arquivo", "")
            parNrCopias = CShort(supRetornaParametro(glfConfiguracaoRelatorio, "Copias", "1"))
            ' parSaidaPrimeiraVez is 1 for PCL notes. Otherwise it is SAIDA_IMPRESSORA plus one
            ' when the configured output is the printer, so Saida 1 gives 2 and Saida 3 gives 1.
            If parNotaPCL Then
                parSaidaPrimeiraVez = 1
                parSaidaImpressora = 1
            Else
                parSaidaPrimeiraVez = SAIDA_IMPRESSORA
                If parSaidaImpressora = SAIDA_IMPRESSORA Then parSaidaPrimeiraVez = SAIDA_IMPRESSORA + 1
            End If

            locSaidaImpressoraSalvo = parSaidaImpressora
            ' On a normal run the saved file name and the replace text both take the current name.
            ' When the form is inhibited, locnmArquivoSalvo keeps its earlier value, and only the
            ' replace text is read again from the configuration.
            If Not parInibeFormInicializa Then
                locnmArquivoSalvo = parNmArquivo
                glfNmArquivoReplace = parNmArquivo
            Else
                glfNmArquivoReplace = supRetornaParametro(glfConfiguracaoRelatorio, "Arquivo", "")

            End If
            ' The configured copy count is saved before it may be overwritten below, so
            ' parNrCopiasSalvo always holds the configuration's value.
            parNrCopiasSalvo = parNrCopias

            ' A normal run publishes its copy count to glbNrVias; an inhibited run reuses the
            ' count stored there by an earlier normal run.
            If Not parInibeFormInicializa Then
                glbNrVias = parNrCopias
            Else
                parNrCopias = glbNrVias
            End If

        Finally
            LogExecucaoFuncoes.FecharBloco()

        End Try
    End Sub

    ''' <summary>
    ''' Returns the default printer name through parNmImpressora and reports whether it could be
    ''' obtained; unlike ObterDadosImpressoraPadrao it saves no printer settings.
    ''' </summary>
    Private Function DefinirImpressoraPadrao(ByRef parNmImpressora As String) As Boolean

        Try
            LogExecucaoFuncoes.AbrirBloco("DefinirImpressoraPadrao")

            If Not supNomeImpressoraPadrao(parNmImpressora) Then Return False

            Return True

        Finally
            LogExecucaoFuncoes.FecharBloco()

        End Try
    End Function

    ''' <summary>
    ''' Opens the report with fixed option tags plus top and left margins formatted as two digits,
    ''' so a margin of 5 is written "05". On failure it sets glbRelatorioCancelado so callers can
    ''' stop the printing flow.
    ''' </summary>
    Private Function InicializarRelatorio(parCdRelatorio As Integer) As Boolean

        Try
            LogExecucaoFuncoes.AbrirBloco("InicializarRelatorio")

            '! Inicialização do relatório
            If Not modSUPRINT.supInicializaRelatorio(
                                parCdRelatorio,
                                "<NDL><1/6><SR><DESCONSIDERAR_COPIAS>" &
                                "<MS:" & Format6(glfnrMargemSuperior, "00") & "> " &
                                "<ME:" & Format6(glfnrMargemEsquerda, "00") & ">") Then
                glbRelatorioCancelado = True
                Return False
            End If

            Return True

        Finally
            LogExecucaoFuncoes.FecharBloco()

        End Try
    End Function

    ''' <summary>
    ''' Returns the nrSerie column read from the Parametros table by supValorSQL.
    ''' </summary>
    Private Function FunObterNumeroSerie() As String
        'extrai o numero de serie do sistema
        FunObterNumeroSerie = supValorSQL("SELECT nrSerie from Parametros", 512, glbDataBaseCPODBC, "nrSerie")
    End Function

    ''' <summary>
    ''' Reads from ParametrosImpressao, for the current UG, the column set that belongs to the
    ''' current note type, aliased to common names. It returns the copy count in parnrVias and sets
    ''' par1Via only when that count is exactly 1. A missing row shows an error and returns False. A
    ''' failed query returns False with no message from this function.
    ''' </summary>
    Private Function FunObterConfiguracoesImpressao(ByRef parnrVias As Int16, ByRef par1Via As Boolean) As Boolean
        '+
        '!-------------------------------------------------------------------------------------------------------------------------
        '! Descricao: Se nao achar os dados na tabela ConfiguracaoFormulario pela chave UG mais Codigo Relatorio ele procura
        '             na tabela ParametrosImpressao pela UG. A troca da chave Codigo Relatorio pela tabela ParametrosImpressao,
        '             ja que se alterou entao os campos do DB.
        '! Entrada  : numero UG
        '+
        'cada nova impressao os dados eh alterado podendo ficar diferente dos dados do
        'sistema
        Dim vlsql As String

        Dim vlqyRet As DAORecordset

        Try
            ' The anulação de subempenho case here requires sequence 0, so the nrViasSubempenho
            ' column below is reached only by an empenho or anulação de liquidação that has a
            ' subempenho sequence.
            If ((glbTipoNota = CodigoImpressaoNotaImprimir.NOTA_DE_EMPENHO) Or (glbTipoNota = CodigoImpressaoNotaImprimir.NOTA_DE_ANULACAO_LIQUIDACAO) Or
                (glbTipoNota = CodigoImpressaoNotaImprimir.NOTA_DE_ANULACAO_SUBEMPENHO And glbNrSequenciaSubempenho = 0)) Then
                If (glbNrSequenciaSubempenho <> 0) Then
                    vlsql = "Select nrLinhasItensEmpenho as nrLinhasItens,nrAlturaPaginaEmpOrc as nrAlturaPagina, nrViasSubempenho as nrVias" &
                            " From ParametrosImpressao"
                Else
                    vlsql = "Select nrLinhasItensEmpenho as nrLinhasItens,nrAlturaPaginaEmpOrc as nrAlturaPagina, nrViasEmpenho as nrVias" &
                            " From ParametrosImpressao"
                End If

            ElseIf ((glbTipoNota = CodigoImpressaoNotaImprimir.NOTA_DE_RESERVA_DE_SALDO) Or
                    (glbTipoNota = CodigoImpressaoNotaImprimir.NOTA_DE_ANULACAO_RP) Or
                    (glbTipoNota = CodigoImpressaoNotaImprimir.NOTA_DE_ANULACAO_SUBEMPENHO And (Val(glbNrSequenciaSubempenho) > 0)) Or
                glbTipoNota = CodigoImpressaoNotaImprimir.NOTA_DE_ANULACAO_SUBEMPENHO_RP) Then
                vlsql = "Select nrLinhasItensExtra as nrLinhasItens,nrAlturaPaginaExtra as nrAlturaPagina, nrViasExtra as nrVias" &
                        " From ParametrosImpressao"
            ElseIf glbTipoNota = CodigoImpressaoNotaImprimir.NOTA_DE_ORDEM_DE_PAGAMENTO Or glbTipoNota = CodigoImpressaoNotaImprimir.NOTA_DE_ORDEM_BANCARIA Then
                vlsql = "Select nrLinhasItensOP as nrLinhasItens,nrAlturaPaginaOP as nrAlturaPagina, nrViasOP as nrVias" &
                        " From ParametrosImpressao"
            ElseIf glbTipoNota = CodigoImpressaoNotaImprimir.NOTA_DE_GUIA_DE_RECOLHIMENTO Then
                vlsql = "Select nrLinhasItensGuiaRec as nrLinhasItens,nrAlturaPaginaGuiaRec as nrAlturaPagina, nrViasGuiaRecto as nrVias" &
                        " From ParametrosImpressao"
            ElseIf glbTipoNota = CodigoImpressaoNotaImprimir.NOTA_DE_GUIA_DE_RETENCAO Then
                vlsql = "Select nrLinhasItensRet as nrLinhasItens,nrAlturaPaginaGuiaRet as nrAlturaPagina, nrViasGuiaReten as nrVias" &
                        " From ParametrosImpressao"
            ElseIf glbTipoNota = CodigoImpressaoNotaImprimir.NOTA_DE_LIQUIDACAO Then

                vlsql = "Select nrLinhasItensNotaLiq as nrLinhasItens,nrAlturaPaginaNotaLiq as nrAlturaPagina, nrViasNotaLiq as nrVias" &
                        " From ParametrosImpressao"

            ElseIf glbTipoNota = CodigoImpressaoNotaImprimir.NOTA_DE_LANCAMENTO Then

                vlsql = "Select nrLinhasItensNotaLanc as nrLinhasItens,nrAlturaPaginaNotaLanc as nrAlturaPagina, nrViasNotaLanc as nrVias" &
                        " From ParametrosImpressao"

            ElseIf glbTipoNota = CodigoImpressaoNotaImprimir.PrestacaoContas Then

                vlsql = "Select nrLinhasItensPrestacaoContas as nrLinhasItens, nrAlturaPaginaPrestacaoContas as nrAlturaPagina, nrViasPrestacaoContas as nrVias" &
                        " From ParametrosImpressao"

            ElseIf glbTipoNota = CodigoImpressaoNotaImprimir.DocumentoFinal Then

                vlsql = "Select nrLinhasItensDocumentoFinal as nrLinhasItens, nrAlturaPaginaDocumentoFinal as nrAlturaPagina, nrViasDocumentoFinal as nrVias" &
                        " From ParametrosImpressao"

            Else
                ' Any note type not matched above falls back to the "Reserva" columns.
                vlsql = "Select nrLinhasItensReserva as nrLinhasItens,nrAlturaPaginaNotaReserva as nrAlturaPagina, nrViasReserva as nrVias" &
                        " From ParametrosImpressao"
            End If

            vlsql = vlsql & " WHERE cdUnidadeGestora = " & locUGConfigFormulario
            If Not supConsultaSQL(vlsql, GERAL, glbDataBaseCPODBC, vlqyRet) Then Return False

            If vlqyRet.EOF Then
                supSMsgBox("Erro na Tabela de Parâmetros de Impressão!", vbOKOnly + vbCritical)
                Return False
            Else
                ' A null nrVias becomes 0, so par1Via stays False; nrLinhasItens and
                ' nrAlturaPagina are selected but not read here.
                parnrVias = IIf(IsNull(vlqyRet("nrVias").Value), 0, vlqyRet("nrVias").Value)
                par1Via = False
                If parnrVias = 1 Then par1Via = True

                Return True
            End If

        Finally
            ' The recordset is closed whether the function returns early or not. The Nothing check
            ' covers a failed query that never assigned it.
            If (vlqyRet IsNot Nothing) Then vlqyRet.Close()

        End Try
    End Function

    ''' <summary>
    ''' A report counts as PCL when at least one row for its code exists in ParametrosRelatorioPCL;
    ''' no row, or a failed lookup reported as not found, means non-PCL.
    ''' </summary>
    Private Function FunEhImpressoraPCL(parcdRelatorio As Integer) As Boolean

        '! Verifica pela tabela se o relatorio esta configurado para PCL
        FunEhImpressoraPCL = supExisteSQL(String.Format("SELECT TOP 1 1 FROM ParametrosRelatorioPCL WHERE cdRelatorio = {0}", parcdRelatorio),
                                              512, glbDataBaseCPODBC)

    End Function

End Module
