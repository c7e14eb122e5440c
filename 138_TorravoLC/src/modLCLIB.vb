' Holds the constants, Win32 declarations and global state shared across the licitation module,
' along with a few helpers that read and write that state. The clsProcesso and glbClsRequisicao
' properties create their objects on first read, so callers always get an instance.
' fugCarregaCombo_cboinLC123_06 fills a combo with options that depend on glbPrefeitura.sgUF.
' funVerificaContratoCredenciamento must call ConectaMELVIREN before it queries
' glbDatabaseODBCIAPR, and it closes that connection again when it finishes. subGravaDadosRateio
' expects tabRateio to be filled first, and then copies each entry's cotação into Proposta and
' ClassificacaoProposta. Every helper builds its SQL in the shared glbSQL, so that text holds only
' until the next helper runs.
Imports VB = Microsoft.VisualBasic
Imports System.Reflection
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports System.Xml
Imports System.Xml.Serialization
Imports [AS].Comum
Imports VisualBasic6_Support

Partial Public Module modLCLIB

#Region "Consts..."
    Public Const ACERTO_HEIGHT_BARRA As Short = 160
    Public Const CDSISTEMA = "03081"

    'Win Flags
    Public Const WF_CPU286 As Integer = &H2
    ''' <summary>
    ''' Each flag is a separate bit, so a GetWinFlags result is tested with And, e.g. (flags And
    ''' WF_CPU386) &lt;&gt; 0 checks the &amp;H4 bit.
    ''' </summary>
    Public Const WF_CPU386 As Integer = &H4
    Public Const WF_CPU486 As Integer = &H8

    ''' <summary>
    ''' The help identifiers are unique among these constants but leave gaps (such as 12, 21 and 46)
    ''' and are not declared in numeric order (31 follows 35, 64 follows 65). Check the whole list
    ''' before choosing a value for a new one.
    ''' </summary>
    Public Const HLP_FORNECEDOR As Short = 1
    Public Const HLP_PESQUISA As Short = 2
    Public Const HLP_RELATORIOPARAMETRIZADO As Short = 3
    Public Const HLP_DOCUMENTOFORMATADO As Short = 4
    Public Const HLP_ORGAO As Short = 5
    Public Const HLP_TIPOLOGRADOURO As Short = 6
    Public Const HLP_BAIRRO As Short = 7
    Public Const HLP_PAIS As Short = 8
    Public Const HLP_ESTADO As Short = 9
    Public Const HLP_LOGRADOURO As Short = 10
    Public Const HLP_MUNICIPIO As Short = 11
    Public Const HLP_CLASSIFICACAO As Short = 13
    Public Const HLP_CLASSEREDUZIDA As Short = 14
    Public Const HLP_CLASSIFICACAOBENS As Short = 15
    Public Const HLP_CLASSIFICACAOOBRAS As Short = 16
    Public Const HLP_CLASSEREDUZIDABENS As Short = 17
    Public Const HLP_CLASSEREDUZIDAOBRAS As Short = 18
    Public Const HLP_UNIDMEDIDA As Short = 19
    Public Const HLP_MATERIAL As Short = 20
    Public Const HLP_BEM As Short = 22
    Public Const HLP_OBRA As Short = 23
    Public Const HLP_PRODUTO As Short = 24
    Public Const HLP_ALMOXARIFADO As Short = 25
    Public Const HLP_PEDIDOPESQUISA As Short = 26
    Public Const HLP_PEDIDO As Short = 27
    Public Const HLP_AUTORIZACAO As Short = 28
    Public Const HLP_PEDIDOS As Short = 29
    Public Const HLP_FINALIDADEPADRAO As Short = 30
    Public Const HLP_PESQUISAPROCESSO As Short = 32 'LICITACOES/OBRAS/REQUISICOES
    Public Const HLP_CLAUSULAPRORROGACAO As Short = 33 'NOVO
    Public Const HLP_USUARIOS As Short = 34
    Public Const HLP_TRAMITEROTEIRO As Short = 35
    Public Const HLP_PRODUTO_MOVIMENTO As Short = 31
    Public Const HLP_PRODUTO_CONSULTA As Short = 36
    Public Const HLP_CONCESSAO As Short = 37
    Public Const HLP_UNIDADEGESTORA As Short = 38
    Public Const HLP_CONTACONTABIL As Short = 39
    Public Const HLP_FORNECEDOR_SOMENTE_JURIDICO As Short = 40
    Public Const HLP_FORNECEDOR_E_TB_IMPEDIDOS As Short = 41
    Public Const HLP_LOCALENTREGA As Short = 42
    Public Const HLP_FORNECEDOR_REPRESENTANTE As Short = 43
    Public Const HLP_DECRETO As Short = 44
    Public Const HLP_ORGAOREDUZIDO As Short = 45
    Public Const HLP_ALMOXARIFADO_UNIDADEGESTORA As Short = 47 'NOVO
    Public Const HLP_CONTACONTABILEXTRA As Short = 48
    Public Const HLP_PARAM_TRAMITES As Short = 49
    Public Const HLP_VIGENCIA_ORGAO_PUBLICACAO As Short = 50
    Public Const HLP_FORNECEDOR_CATEGORIA As Short = 51 '2.52
    Public Const HLP_FABRICANTEMATERIAL As Short = 53
    Public Const HLP_MATERIAL_TABELA_PRECO As Short = 55
    Public Const HLP_INICIO_VIGENCIA As Short = 56 'CONSORCIO
    Public Const HLP_FABRICANTE As Short = 57 'CONSORCIO
    Public Const HLP_FORNECEDOR_CONSORCIO As Short = 58 'CONSORCIO
    Public Const HLP_ORDENADORDESPESA As Short = 59 'ORDENADOR DE DESPESA
    Public Const HLP_CBO As Short = 65
    Public Const HLP_CBOGRUPO As Short = 64
    Public Const HLP_QUADROSOCIETARIO As Short = 68
    Public Const HLP_NATUREZACREDITO As Short = 66
    Public Const HLP_CATEGORIA As Short = 70

    ''' <summary>
    ''' Codes 1 to 19 run in sequence, and Outros sits apart at 99. A new type can take 20 onward
    ''' without clashing with it.
    ''' </summary>
    Public Const TpCertidaoTCE_DIAM As Short = 1
    Public Const TpCertidaoTCE_FazendaFederal As Short = 2
    Public Const TpCertidaoTCE_FazendaFederalDividaAtiva As Short = 3
    Public Const TpCertidaoTCE_FazendaFederalTributosContribuicoes As Short = 4
    Public Const TpCertidaoTCE_FazendaEstadual As Short = 5
    Public Const TpCertidaoTCE_FazendaMunicipal As Short = 6
    Public Const TpCertidaoTCE_FGTS As Short = 7
    Public Const TpCertidaoTCE_INSS As Short = 8
    Public Const TpCertidaoTCE_CNDT As Short = 9
    Public Const TpCertidaoTCE_TribunalDeContas As Short = 10
    Public Const TpCertidaoTCE_Outros As Short = 99
    Public Const TpCertidaoTCE_OrgaoEstadualdeAdmdeMateriais As Short = 11
    Public Const TpCertidaoTCE_CASAN As Short = 12
    Public Const TpCertidaoTCE_CELESC As Short = 13
    Public Const TpCertidaoTCE_IPESC As Short = 14
    Public Const TpCertidaoTCE_CIASC As Short = 15
    Public Const TpCertidaoTCE_IOSC As Short = 16
    Public Const TpCertidaoTCE_COHAB As Short = 17
    Public Const TpCertidaoTCE_EPAGRI As Short = 18
    Public Const TpCertidaoTCE_CIDASC As Short = 19

    Public Const glbMensagemCotacaoObrigatoriaFENRETEC As String = "O Campo de Cotação é de preenchimento obrigatório, conforme exigências do TCE/SC para geração do arquivo ItemLicitacao.xml"
    Public Const glbMensagemCotacaoObrigatoriaTCE_RS As String = "O Campo de Cotação é de preenchimento obrigatório, conforme exigências do TCE/RS."
    Public Const glbMensagemLanceMinimoObrigatorioFENRETEC As String = "O Campo de Lance Mínimo é de preenchimento obrigatório conforme exigências do TCE/SC para transmissão, via Web Service, do arquivo processoLicitatorio.xml!"
    Public Const glbMensagemCotacaoObrigatoriaTCE_SP As String = "O Campo de Cotação é de preenchimento obrigatório, conforme exigências do TCE/SP."

    Public Declare Function GetWinFlags Lib "kernel" () As Integer
    ''' <summary>
    ''' Uses the ANSI entry point ShellExecuteA. Under Win32, a return value greater than 32 means
    ''' success, and smaller values are error codes.
    ''' </summary>
    Public Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hWnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByRef lpParameters As String, ByRef lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    ''' <summary>
    ''' A nonzero return means the call succeeded. Wow64Process then receives nonzero when the given
    ''' process runs under WOW64.
    ''' </summary>
    Private Declare Function IsWow64Process Lib "kernel32" (ByVal hProcess As Integer, ByRef Wow64Process As Integer) As Integer
    Private Declare Function GetCurrentProcess Lib "kernel32" () As Integer

#End Region

#Region "Variáveis Globais"
    Public glbAnoProcesso As String = ""
    ' PARÂMETROS GERAIS
    Public glbParametrosGerais As clsParametrosGerais
    ' PARÂMETROS DO USUÁRIO
    Public glbParametrosUsuario As New clsParametrosUsuario
    Public glbNomeBanco As String = "", glbNomeBancoConv As String = ""
    Public glbUsuarioBD As String = "", glbSenhaBD As String = ""
    Public glbNomeCliente As String = "", glbMensagemAudesp As String = ""
    Public glbDatabaseODBCIAPR As DAODatabase
    Public glbTamMascaraFonteRecurso As Short, glbTamMascaraAplicacao As Short
    Public glbMascaraFonteRecurso As String = "", glbMascaraAplicacao As String = ""
    ' HELP
    Public glbCaminho As String = ""
    ' PARÂMETROS LC
    Public glbExercicio As Short
    Public glbNrProcesso, glbCdOrgaoOficial, glbParcdHabilitacao, glbParcdTipoHabilitacao As Integer
    Public glbInPessoaFisicaJuridica As Short
    Public glbInProdutoFinalidade As Short, glbInPermiteClassifDif As Short, glbUG, glbNivelOrgao, glbNivelUnidade As Short
    Public glbNivelDepartamento As Short
    Public glbDataBaseConv As DAODatabase ' GLOBAL usada para apontar para database conveniado ao MELVIREN
    Public glbParametroTPEmpenho As String = ""
    Public glbTLIntegrado, glbGravaInstContratualForaVigencia, glbGravaInstContratualSemPublicacao, glbinBloqueiaACOS_SemEmpenhoCP, glbObrigaDigProcesso As Short
    Public glbPortaria35, glbPortaria42 As Short
    Public glbinIntegradoCP As Short
    Public glbInPermiteControlarValReq As Short
    Public glbInSIMAMPR As Boolean
    Public glbdsCaminhoCP As String = ""
    Public glbdsCaminhoPP As String = ""
    Public Const glbCONS_DEFINICAO_PARAMETRO_UNIDADE_GESTORA_PADRAO = "Unidade_Gestora_Padrao"
    Public glbParametroSaldoReqEmp As String = ""
    Public glbInFENRETEC As Boolean

    Public glbinFecharaoGravar As Short   ' Determina se ao GRAVAR o processo será FECHADO (0)NAO ou (1)SIM
    Public glbinImprimeaoGravar As Short  ' Determina se ao GRAVAR o processo será EMITIDO (0)NAO ou (1)SIM
    Public glbinOutrosClassificados As Short   ' (0)NAO ou (1)SIM define se outros licitantes (excluidos os licitantes iniciais) serão classificados
    Public glbinExigeCRC As Short
    Public glbinNivelClassificacao As Short
    Public glbReserva As Short

    Public glbinExibePorteEmpresa As Short

    Public glbCategoriaFornecedor As Integer
    Public glbCdOrigem As Short
    Public glbCdUsuAutorizador As Short
    Public glbDataCalendario As Object
    Public glbDataExpedicao As Date
    Public glbDatas() As Object
    Public glbDtCalendario As Object
    Public glbEmpatados() As TypEmpatados
    Public glbLeftCalendario As Integer
    Public glbTopCalendario As Integer
    Public glbLimite As Short
    Public glblocAchou As Boolean
    Public glbRelatorio As Boolean
    Public glbTpProcesso As Short
    Public locTabelaDynaSet() As DAORecordset
    Public tabDigItemDespesa() As glbOrcamentario
    Public tabEmpate() As typVerificaEmpate
    ''' <summary>
    ''' subGravaDadosRateio reads tabRateio from index 1 up to its upper bound, so element 0 is
    ''' never written by it.
    ''' </summary>
    Public tabRateio() As typRateio
    Public glbinAutorizador As New VB6FixedString(1)
    Public glbInObrigatorio As New VB6FixedString(1)
    Public glbIParametroSqlOrgao As String = ""
    Public glbnmCidade As String = ""
    Public glbPardtHabilitacao As String = ""
    Public glbSqlLeituraProcesso As String = ""
    Public glbSqlLeituraProcessoSort As String = ""
    Public glbTrabalhaSabado As String = ""
    Public glbRateioPregaoRealizado As Boolean = False

#End Region

    Private glfProcesso As clsProcessoLicitatorio
    ''' <summary>
    ''' The getter builds an empty clsProcessoLicitatorio on first read, so the property never
    ''' returns Nothing. Assigning Nothing just resets it, and the next read creates a fresh
    ''' instance.
    ''' </summary>
    Public Property clsProcesso() As clsProcessoLicitatorio 'Implementacao da variavel de processo global
        Get
            If glfProcesso Is Nothing Then
                glfProcesso = New clsProcessoLicitatorio
            End If

            Return glfProcesso
        End Get
        Set(value As clsProcessoLicitatorio)
            glfProcesso = value
        End Set
    End Property

    Private glfRequisicao As clsRequisicao
    ''' <summary>
    ''' The instance is created on first read and shared by every caller. With no setter, code
    ''' outside this module cannot replace it.
    ''' </summary>
    Public ReadOnly Property glbClsRequisicao() As clsRequisicao 'Implementacao da variavel de requisicao global
        Get
            If glfRequisicao Is Nothing Then
                glfRequisicao = New clsRequisicao
            End If

            Return glfRequisicao
        End Get
    End Property

    Public clsFavorito As New clsProcessoFavorito

    ''' <summary>
    ''' Fills pCombo with the options for the current state, each tagged with an ItemData code: 0
    ''' exclusive, 1 not applicable, 2 differentiated treatment, 3 non-exclusive, 4 quotas, 5 not
    ''' applicable in PR. The codes keep their meaning across states while positions differ, so
    ''' callers should select by ItemData. For example, RS gives 0, 1, 2, 4 and SP gives 0, 1, 2. PR
    ''' gives 0, 3, 5 and 4, and drops the 4 when parRemoveCotas is True.
    ''' </summary>
    Public Function fugCarregaCombo_cboinLC123_06(ByVal pCombo As VB6ComboBox, Optional parItens As Boolean = False, Optional parRemoveCotas As Boolean = False) As Boolean
        Try
            ' Set to False first, so an exception leaves False after the message is shown. Only a
            ' normal finish reaches the True assignment.
            fugCarregaCombo_cboinLC123_06 = False

            pCombo.Clear()

            ' parItens only changes the wording from "Licitação" to "Item", and only for SC. The
            ' code stored for the entry is 0 in every case.
            If glbPrefeitura.sgUF = "SC" And parItens Then
                pCombo.AddItem("Item Exclusivo")
            Else
                pCombo.AddItem("Licitação Exclusiva")
            End If
            ' NewIndex refers to the item just added, so each ItemData assignment has to follow
            ' its own AddItem directly.
            pCombo.ItemData(pCombo.NewIndex) = 0
            ' RS always includes the quota entry. parRemoveCotas has no effect outside the PR
            ' branch.
            If glbPrefeitura.sgUF = "RS" Then
                pCombo.AddItem("Não se aplica")
                pCombo.ItemData(pCombo.NewIndex) = 1
                pCombo.AddItem("Tratamento Diferenciado/Simplificado")
                pCombo.ItemData(pCombo.NewIndex) = 2
                pCombo.AddItem("Cotas para ME/EPP")
                pCombo.ItemData(pCombo.NewIndex) = 4
            ElseIf glbPrefeitura.sgUF = "PR" Then
                pCombo.AddItem("Licitação não Exclusiva")
                pCombo.ItemData(pCombo.NewIndex) = 3
                pCombo.AddItem("Não se aplica")
                pCombo.ItemData(pCombo.NewIndex) = 5
                If parRemoveCotas = False Then
                    pCombo.AddItem("Cotas para ME/EPP")
                    pCombo.ItemData(pCombo.NewIndex) = 4
                End If
            ElseIf glbPrefeitura.sgUF = "SP" Then
                pCombo.AddItem("Não se aplica")
                pCombo.ItemData(pCombo.NewIndex) = 1
                pCombo.AddItem("Tratamento Diferenciado/Simplificado")
                pCombo.ItemData(pCombo.NewIndex) = 2
            Else
                ' SC and any state not listed above end up here with two entries, codes 0 and 3.
                ' In SC with parItens set, the labels read "Item Exclusivo" and "Item não
                ' Exclusivo".
                If glbPrefeitura.sgUF = "SC" And parItens Then
                    pCombo.AddItem("Item não Exclusivo")
                Else
                    pCombo.AddItem("Licitação não Exclusiva")
                End If
                pCombo.ItemData(pCombo.NewIndex) = 3
            End If

            fugCarregaCombo_cboinLC123_06 = True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function
    ''' <summary>
    ''' Opens glbDatabaseODBCIAPR from MELVIREN.INI in the folder stored under the CaminhoMELVIREN key. It
    ''' also returns True when the key is missing or empty, without opening anything. A True result
    ''' does not guarantee that glbDatabaseODBCIAPR is open.
    ''' </summary>
    Public Function ConectaMELVIREN() As Boolean

        Dim lRs As DAORecordset
        Dim lDiretorio As Object

        Try

            ' Looks for the stored MELVIREN path in PARAMETROSGERAIS through the main connection.
            ' The result sets where MELVIREN.INI is read from.
            glbSQL = " SELECT DSVALOR FROM PARAMETROSGERAIS WHERE DSCHAVE = 'CaminhoMELVIREN' "

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Leitura, glbPlataforma, lRs) Then
                Return False
            End If

            If Not lRs.EOF Then
                If lRs("dsValor").Value <> "" Then
                    ' The stored path is used only on the desktop. Otherwise the application's own
                    ' folder is used, but a non-empty stored value is still required to reach this
                    ' point.
                    If supAmbienteDesktop() Then
                        lDiretorio = lRs("dsValor").Value
                    Else
                        lDiretorio = supCaminhoAplicacao()
                    End If

                    ' The separator is added only when the path lacks one. Both "C:\Sist" and
                    ' "C:\Sist\" give "C:\Sist\MELVIREN.INI".
                    If Not supAbreBancoDadosODBC(lDiretorio + If(Right(lDiretorio, 1) = "\", "", "\") & "MELVIREN.INI", "ODBC32", glbDatabaseODBCIAPR) Then
                        ' Restores the default mouse pointer before reporting the failed open, so
                        ' the caller is not left with a busy cursor.
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Return False
                    End If
                End If
            End If

            Return True

        Catch ex As Exception
            Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns False when the contract must not be maintained here. This happens when the MELVIREN
    ''' connection or query fails, or when a PR contract with this year, number and management unit
    ''' exists in LC_ContratoCredenciamento. For every state other than PR it returns True with no
    ''' database access.
    ''' </summary>
    Public Function funVerificaContratoCredenciamento(ByVal pardtAnoContrato As Short, ByVal parnrContrato As Integer, ByVal parUG As Short) As Boolean

        Dim lRs As DAORecordset

        Try

            ' Starts as False, so each Exit Function below reports that maintenance is blocked.
            funVerificaContratoCredenciamento = False

            ' -- Se for TCE/PR Valida se é contrato de credenciamento no módulo MELVIREN
            If glbUF.Value = "PR" Then

                ' Also returns True without a connection when CaminhoMELVIREN is empty. The query
                ' below then runs against whatever glbDatabaseODBCIAPR holds.
                If ConectaMELVIREN() = False Then
                    Return False
                End If

                glbSQL = "SELECT dtAnoInstrumentoContratual FROM LC_ContratoCredenciamento "

                ' For example, year 24, contract 15 and unit 2 produce "WHERE
                ' dtAnoInstrumentoContratual =24 AND nrInstrumentoContratual = 15 AND
                ' tpInstrumentoContratual = 1 AND cdUnidadeGestora = 2".
                glbSQL = glbSQL & " WHERE dtAnoInstrumentoContratual =" & CInt(pardtAnoContrato)
                glbSQL = glbSQL & " AND nrInstrumentoContratual = " & parnrContrato
                glbSQL = glbSQL & " AND tpInstrumentoContratual = 1"
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & CInt(parUG)

                ' The query runs on glbDatabaseODBCIAPR instead of the main ODBC connection, so it
                ' depends on ConectaMELVIREN having opened it.
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDatabaseODBCIAPR, TipoRecordset.Leitura, glbPlataforma, lRs) Then
                    Exit Function
                End If

                ' Any matching row counts as a credentialing contract. The user is told where to
                ' maintain it, and the function returns False.
                If lRs.EOF = False Then
                    lRs.Close()
                    supSMsgBox("Este número de Contrato é referente a um Contrato de Credenciamento/Chamamento, sua manutenção só pode ser realizada no módulo MELVIREN, na opção de menu Tabelas\Módulo de Licitações\Instrumento Contratual.", vbExclamation)
                    Exit Function
                End If

                lRs.Close()
                ' The MELVIREN connection is opened per call and released here. The next call reopens
                ' it through ConectaMELVIREN.
                If Not glbDatabaseODBCIAPR Is Nothing Then
                    glbDatabaseODBCIAPR.Close()
                    glbDatabaseODBCIAPR = Nothing
                End If

            End If

            ' Reached when the state is not PR, or when no PR contract matched.
            funVerificaContratoCredenciamento = True

        Catch ex As Exception
            ' Releases the MELVIREN connection on error so that a later call starts from a fresh
            ' connection.
            If Not glbDatabaseODBCIAPR Is Nothing Then
                glbDatabaseODBCIAPR.Close()
                glbDatabaseODBCIAPR = Nothing
            End If
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    Public Sub subMostraCalendarioMes()
        ' Show with style 1 is modal, so the call returns only after the form closes. The Using
        ' block then disposes the form.
        Using lForm As New frmCalendarioMes
            CType(lForm, VB6Form).Show(1, Nothing)
        End Using
    End Sub

    ''' <summary>
    ''' Writes each tabRateio entry's vlCotacaoProposta into the matching rows of Proposta and
    ''' ClassificacaoProposta. Rows are keyed by process number, year, type, supplier, lot and item.
    ''' The three process parameters are strings turned into numbers with Val.
    ''' </summary>
    Public Sub subGravaDadosRateio(ByVal parNrProcesso As String, ByVal pardtAnoProcesso As String, ByVal parTpProcesso As String)

        Dim lTotalItens As Short, i As Short

        Try

            ' The loop runs from 1 to the upper bound of dimension 1, so entry 0 is skipped. An
            ' upper bound of 0 writes nothing.
            lTotalItens = UBound6(tabRateio, 1)

            For i = 1 To lTotalItens

                'Atualiza Item na Proposta
                glbSQL = "UPDATE Proposta SET vlcotacaoproposta = " & supConverteNumeroFormatoAmericano(CDbl(tabRateio(i).vlCotacaoProposta))
                ' Val returns 0 for text that does not start with a number, so such a parameter
                ' matches no rows and the UPDATE changes nothing.
                glbSQL = glbSQL & " WHERE nrProcesso = " & Val(parNrProcesso)
                glbSQL = glbSQL & " AND dtAnoProcesso = " & Val(pardtAnoProcesso)
                glbSQL = glbSQL & " AND cdTipoProcesso = " & Val(parTpProcesso)
                glbSQL = glbSQL & " AND cdFornecedor = " & tabRateio(i).cdFornecedor
                glbSQL = glbSQL & " AND lote = " & tabRateio(i).Lote
                glbSQL = glbSQL & " AND nritemproposta = " & tabRateio(i).nrItemProposta

                ' Stops at the first failed update. Entries already written stay written, and the
                ' remaining entries are not attempted.
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
                    Exit Sub
                End If

                'Atualiza Item na classificação da proposta há partir da tabela de julgamento
                glbSQL = "UPDATE ClassificacaoProposta SET vlcotacaoproposta = " & supConverteNumeroFormatoAmericano(CDbl(tabRateio(i).vlCotacaoProposta))
                glbSQL = glbSQL & ", VALOR_COTACAO_PARCIAL = " & supConverteNumeroFormatoAmericano(CDbl(tabRateio(i).vlCotacaoProposta))
                glbSQL = glbSQL & " WHERE nrProcesso = " & Val(parNrProcesso)
                glbSQL = glbSQL & " AND dtAnoProcesso = " & Val(pardtAnoProcesso)
                glbSQL = glbSQL & " AND cdTipoProcesso = " & Val(parTpProcesso)
                glbSQL = glbSQL & " AND cdFornecedor = " & tabRateio(i).cdFornecedor
                glbSQL = glbSQL & " AND lote = " & tabRateio(i).Lote
                glbSQL = glbSQL & " AND nritem = " & tabRateio(i).nrItemProposta
                'obs: O Campo "inCaracterCotacaoPropostaItem deve ser usado se for necessário informar (='-') no grid de classificação

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
                    Exit Sub
                End If

            Next

        Catch ex As Exception
            ' Being a Sub, it only shows the error, and the caller gets no result to tell that the
            ' update stopped partway.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

End Module
