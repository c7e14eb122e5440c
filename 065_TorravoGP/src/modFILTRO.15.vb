' Turns a table name, or a variable-register number, into flags that mark which groups of data
' must be loaded. It also reads the edit mask of the main organogram from the company database.
' HabilitaSnapshot only ever sets entries to -1, the Visual Basic value for True, in the shared
' ArrayHabilitaSnapshot or in the module-level ArrayVariavel. Any reset of those flags therefore
' has to happen before it is called. ArrayVariavel must already be sized to cover any register
' number passed in. LeituraMascaraOrganograma leaves its result in locMascaraOrganograma and
' reuses the shared glbSnapShot recordset, closing it when done.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSUConstantes, SULibrary.modSUObjetos, SULibrary.modSUMensagem

''' <summary>
''' ArrayVariavel, declared below, holds one entry per variable register, addressed by the register
''' number; HabilitaSnapshot sets its inHabilitado field.
''' </summary>
Public Module modFILTRO

    'Variáveis Globais do Filtro------------------------------------------------
    Public ArrayVariavel() As glbSnapshotVariavel
    '----------------------------------------------------------------------------

    Public Sub HabilitaSnapshot(ByVal PTabela As Object, ByRef PnrCadastroVariavel As String, ByVal dadosSelecaoFuncionario As Seleciona)
        ' An empty number is normalised to "0" and, because the parameter is ByRef, written back
        ' to the caller, so Val below always sees a number and the caller's string is never left
        ' empty.
        If PnrCadastroVariavel = "" Then
            PnrCadastroVariavel = "0"
        End If
        ' Any positive register number overrides the table name: with "3", PTabela becomes
        ' "CADASTROVARIAVEL" and the Select marks ArrayVariavel(3); zero or negative numbers leave
        ' the table name to decide.
        If Val(PnrCadastroVariavel) > 0 Then
            PTabela = "CADASTROVARIAVEL"
        End If
        ' Matching is on the upper-cased name, so case does not matter; several related tables
        ' share one flag index, and a name that matches no Case sets nothing at all.
        Select Case UCase(PTabela)
            Case Is = "CARGO", "CBOCARGO", "GRUPOCBOCARGO"
                ArrayHabilitaSnapshot(1) = -1  'CARGO
            Case Is = "DEPENDENTE", "GRAUDEPENDENCIA"
                ArrayHabilitaSnapshot(2) = -1  'DEPENDENTE
            Case "ESTADOCIVIL"
                ArrayHabilitaSnapshot(3) = -1  'ESTADO CIVIL
            Case "LOCAL"
                ArrayHabilitaSnapshot(4) = -1  'LOCAL
            Case "ESCALATRABALHO", "ESCALA"
                ArrayHabilitaSnapshot(5) = -1  'ESCALA TRABALHO
            Case "ESCALAREPOUSO"
                ArrayHabilitaSnapshot(6) = -1  'ESCALA DE REPOUSO
            Case "SINDICATO"
                ArrayHabilitaSnapshot(7) = -1  'HISTORICOSINDICATO()
            Case "NACIONALIDADE"
                ArrayHabilitaSnapshot(8) = -1  'NACIONALIDADE
            Case "UNIDADEFEDERACAO", "MUNICIPIO", "LOGRADOURO", "POSICAOLOGRADOURO", "TIPOLOGRADOURO", "BAIRRO", "ENDERECOPESSOA"
                ArrayHabilitaSnapshot(9) = -1  'ENDERECO DA PESSOA
            Case "FICHAFINANCEIRA"
                ArrayHabilitaSnapshot(10) = -1  'FICHA FINANCEIRA
            Case "CARGOSALARIOFAIXA", "CARGOSALARIOFAIXAGRUPO", "SALARIOFAIXA", "SALARIOESTRUTURA"
                ArrayHabilitaSnapshot(11) = -1  'SALÁRIO
            Case "VINCULOEMPREGATICIO"
                ArrayHabilitaSnapshot(12) = -1  'VÍNCULO EMPREGATÍCIO
            Case "VINCULORAIS"
                ArrayHabilitaSnapshot(13) = -1  'VÍNCULO RAIS
            Case "TIPOADMISSAO"
                ArrayHabilitaSnapshot(14) = -1  'TIPO DE ADMISSÃO
            Case "TIPODESLIGAMENTO"
                ArrayHabilitaSnapshot(15) = -1  'TIPO DE DESLIGAMENTO
            Case "INSTALACAOFERIAS"
                ArrayHabilitaSnapshot(16) = -1   'INSTALAÇÃO PARA CONCESSÃO FÉRIAS
            Case "TIPOCONTACORRENTE"
                ArrayHabilitaSnapshot(17) = -1   'TIPO DE CONTA CORRENTE
            Case "IDENTIDADE"
                ArrayHabilitaSnapshot(18) = -1  'IDENTIDADE
            Case "CARTEIRA"
                ArrayHabilitaSnapshot(19) = -1  'CARTEIRA
            Case "NASCIMENTO"
                ArrayHabilitaSnapshot(20) = -1  'NASCIMENTO
            Case "GRAUINSTRUCAO"
                ArrayHabilitaSnapshot(21) = -1  'GRAU DE INSTRUÇÃO
            Case "CONTACORRENTE"
                ArrayHabilitaSnapshot(22) = -1  'CONTA CORRENTE
            Case "BANCOCHEQUE"
                ArrayHabilitaSnapshot(23) = -1  'BANCO CHEQUE
            Case "BANCOFGTS"
                ArrayHabilitaSnapshot(24) = -1  'BANCO FGTS
            Case "FILIAL", "UNIDADEFEDERACAOFILIAL", "LOGRADOUROFILIAL", "POSICAOLOGRADOUROFILIAL", "TIPOLOGRADOUROFILIAL", "BAIRROFILIAL", "ENDERECOPESSOAFILIAL", "MUNICIPIOFILIAL"
                ArrayHabilitaSnapshot(25) = -1  'FILIAL
            Case "HORARIO"
                ArrayHabilitaSnapshot(26) = -1  'HISTÓRICO HORÁRIO
            Case "TIPOAPOSENTADORIA"
                ArrayHabilitaSnapshot(27) = -1  'HISTÓRICO TIPO APOSENTADORIA
            Case "HISTORICOAFASTAMENTO"
                ArrayHabilitaSnapshot(28) = -1   'HISTORICO AFASTAMENTO
            Case "MOVIMENTOFREQUENCIA"
                ArrayHabilitaSnapshot(29) = -1   'HISTORICO MOVIMENTACAO DE FREQUENCIA
            Case "CARGOFUNCAO", "CBOCARGOFUNCAO", "GRUPOCBOCARGOFUNCAO"
                ArrayHabilitaSnapshot(30) = -1   'HISTORICO CARGO FUNÇÃO
            Case "MOVIMENTOFIXO"
                ArrayHabilitaSnapshot(31) = -1   'HISTORICO MOVIMENTO FIXO
            Case "MOVIMENTOVARIAVEL"
                ArrayHabilitaSnapshot(32) = -1  'HISTORICO MOVIMENTO VARIAVEL
            Case "CADASTROVARIAVEL"
                ' The string number is converted implicitly to the index, so it must lie within
                ' the bounds of ArrayVariavel or this line throws.
                ArrayVariavel(PnrCadastroVariavel).inHabilitado = -1
            ' Two distinct indexes, 33 and 34, carry the same label; the contract variant of the
            ' service-time history has its own flag.
            Case "HISTORICOTEMPOSERVICO", "TIPOEMPRESA"
                ArrayHabilitaSnapshot(33) = -1 'HISTÓRICO TEMPO DE SERVIÇO
            Case "HISTORICOTEMPOSERVICOCONTR"
                ArrayHabilitaSnapshot(34) = -1 'HISTÓRICO TEMPO DE SERVIÇO
            Case "ATOLEGAL", "FUNCIONARIODOCUMENTOLEGAL", "DOCUMENTOLEGAL", "ATOPESSOAL", "TIPOATO", "TIPOPUBLICACAO", "TIPODOCUMENTOLEGAL", "FUNDAMENTACAOLEGAL"
                ArrayHabilitaSnapshot(35) = -1  'ABA DOCUMENTO LEGAL
            Case "FERIAS", "PERIODOAQUISICAO", "PERIODOCONCESSAO"
                ArrayHabilitaSnapshot(36) = -1 'FÉRIAS
            Case "HISTORICOFUNDOPREVIDENCIA"
                ArrayHabilitaSnapshot(37) = -1 'FUNDO DE PREVIDÊNCIA
            Case "GRUPOFUNCIONAL"
                ArrayHabilitaSnapshot(38) = -1 'GRUPOFUNCIONAL()
            Case "VALETRANSPORTE", "TARIFA", "PERIODOTRANSPORTE"
                ArrayHabilitaSnapshot(39) = -1  'HISTORICOVALETRANSPORTE()
            Case "MOVIMENTOFAIXATEMPO"
                ArrayHabilitaSnapshot(40) = -1  'MOVIMENTO FAIXA TEMPO
            Case "BENEFICIARIO"
                ArrayHabilitaSnapshot(41) = -1  'HISTORICOBENEFICIARIO()
            Case "TIPOEMPREGO"
                ArrayHabilitaSnapshot(42) = -1  'TIPOEMPREGO()
            Case "CATEGORIATRABALHADOR"
                ArrayHabilitaSnapshot(43) = -1  'CATEGORIATRABALHADOR()
            Case "SITUACAOCONTRATO"
                ArrayHabilitaSnapshot(44) = -1  'SITUACAO()
            Case "LOCALCONTRACHEQUE"
                ArrayHabilitaSnapshot(45) = -1  'LOCALCONTRACHEQUE()
            Case "INDICADORFUNCIONAL"
                ArrayHabilitaSnapshot(46) = -1  'INDICADORFUNCIONAL()
                ' Only this case also writes to the selection object passed in; every other case
                ' touches the arrays alone.
                dadosSelecaoFuncionario.AtualizaFiltro = 2
            Case "DEPENDENTEVERBA"
                ArrayHabilitaSnapshot(47) = -1  'DEPENDENTEVERBA
            Case "HISTORICOFAIXATEMPO"
                ArrayHabilitaSnapshot(48) = -1 'FAIXA TEMPO
            Case "HISTORICOFAIXATEMPOCONCESSAO"
                ArrayHabilitaSnapshot(49) = -1 ' FAIXA TEMPO CONSESSAO
            Case "HISTORICOSALARIAL"
                ArrayHabilitaSnapshot(50) = -1 ' HISTORICO SALARIAL
            Case "HISTORICO_TEMPO_SERVICO_REVERSAO"
                ArrayHabilitaSnapshot(51) = -1 ' reversão tempo de serviço
            ' Index 52 is shared by the whole internship and event group; each internship
            ' sub-table below sets 52 as well as its own index, so choosing INSTITUICAOENSINO
            ' marks both 52 and 55.
            Case "ABACARGO", "ABAESTAGIO", "ABADOCUMENTO", "EVENTOPESSOAL", "VIEWEVENTO", "VIEWEVENTOOCORRENCIA", "VIEWEVENTOOCORRENCIANIVEL"
                ArrayHabilitaSnapshot(52) = -1
            Case "ITEMNATUREZAESTAGIO"
                ArrayHabilitaSnapshot(52) = -1
                ArrayHabilitaSnapshot(53) = -1
            Case "ITEMNIVELESTAGIO" 'ITEMNIVELESTAGIO()
                ArrayHabilitaSnapshot(52) = -1
                ArrayHabilitaSnapshot(54) = -1
            Case "INSTITUICAOENSINO" 'INSTITUICAOENSINO()
                ArrayHabilitaSnapshot(52) = -1
                ArrayHabilitaSnapshot(55) = -1
            Case "AGENTEINTEGRACAO" 'AGENTEINTEGRACAO()
                ArrayHabilitaSnapshot(52) = -1
                ArrayHabilitaSnapshot(56) = -1
            Case "SUPERVISORESTAGIO" 'SUPERVISORESTAGIO()
                ArrayHabilitaSnapshot(52) = -1
                ArrayHabilitaSnapshot(57) = -1
            ' Contract service totals in days, months and years all map to the single flag 58.
            Case "TOTALSERVICOCONTRDIAS", "TOTALSERVICOCONTRMESES", "TOTALSERVICOCONTRANOS"
                ArrayHabilitaSnapshot(58) = -1
        End Select
    End Sub

    ''' <summary>
    ''' Reads dsMascara of the organogram whose code is glbcdOrganogramaPrincipal into
    ''' locMascaraOrganograma.
    ''' </summary>
    Public Sub LeituraMascaraOrganograma()

        ' Cleared first so the mask ends empty when the query fails or finds no row, rather than
        ' keeping a previous value.
        locMascaraOrganograma = ""
        ' A return of -1 is treated as success, with the rows then available in glbSnapShot as a
        ' snapshot recordset.
        If supCreateRecordset("Select * from Organograma Where cdOrganograma = " & glbcdOrganogramaPrincipal, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) = -1 Then
            If Not glbSnapShot.EOF Then
                ' Only the first row is read.
                locMascaraOrganograma = CStr(glbSnapShot("dsMascara").Value)
            End If
            ' Closed only on the success branch, after reading, so the shared recordset is
            ' released for the next caller.
            glbSnapShot.Close()
        End If

    End Sub

End Module
