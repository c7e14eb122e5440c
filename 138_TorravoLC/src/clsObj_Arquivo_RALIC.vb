' Defines the fixed-layout records of one export file as nested classes: a main process record
' (10), records for the engineering work items of that process (11), address records for those
' items (12) and a trailer (99). Each record derives from clsPC_ArqRegistro and reports its own
' record code through RetornaDetalhamentoArquivo. Field width, padding and format are declared by
' attributes on each property, so the properties themselves are plain storage. Records 10 and 11
' also expose argument-less functions marked PC_AttributeValidacao that check combinations of
' already-filled properties, append error occurrences to the shared
' clsPC_BaseArquivo.glfListaOcorrencias list and return False instead of throwing. Because of
' that, every property, including the ones without a layout attribute, must be set before those
' functions run.
Option Strict Off
Option Explicit On 


Imports [AS].Comum
Imports SULibrary
Imports SUControls

''' <summary>
''' Container for the nested record classes; its only link to them is the base class
''' clsPC_BaseArquivo, whose shared glfListaOcorrencias list every validation below writes into.
''' </summary>
Public Class clsObj_Arquivo_RALIC
    Inherits clsPC_BaseArquivo


#Region " REGISTRO DETALHE [10] - DADOS DO PROCESSO LICITATÓRIO-GERAL/PRINCIPAL "

    ''' <summary>
    ''' Main process record: one instance carries the header data of a procurement process, and its
    ''' validation functions check the field combinations that depend on the nature of the object,
    ''' the judgement criterion, the governing law and the dispute mode.
    ''' </summary>
    Public Class Detalhamento_10
        Inherits clsPC_ArqRegistro

        ''' <summary>
        ''' Three-character code declared with the InsereZerosEsquerda format option; a blank value,
        ''' together with a blank codUnidadeSubResp, is what ValidaVinculoOrgaoComFinalidade reports
        ''' as a missing link.
        ''' </summary>
        Private _codOrgaoResp As String 'alfanumerico 03

        <PC_AttributeTexto(3, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda)> _
        Public Property codOrgaoResp() As String
            Get
                Return _codOrgaoResp
            End Get
            Set(ByVal value As String)
                _codOrgaoResp = value
            End Set
        End Property


        ''' <summary>
        ''' Checked for blankness by ValidaVinculoOrgaoComFinalidade even though its own attribute
        ''' passes False as the second argument.
        ''' </summary>
        Private _codUnidadeSubResp As String 'alfanumerico 08

        <PC_AttributeTexto(8, False)> _
        Public Property codUnidadeSubResp() As String
            Get
                Return _codUnidadeSubResp
            End Get
            Set(ByVal value As String)
                _codUnidadeSubResp = value
            End Set
        End Property

        ''' <summary>
        ''' No function in this record reads this value, which matches the note on the field.
        ''' </summary>
        Private _codUnidadeSubRespEstadual As String 'alfanumerico 04 - sem validação

        <PC_AttributeTexto(4, False)> _
        Public Property codUnidadeSubRespEstadual() As String
            Get
                Return _codUnidadeSubRespEstadual
            End Get
            Set(ByVal value As String)
                _codUnidadeSubRespEstadual = value
            End Set
        End Property

        ''' <summary>
        ''' Held as a Short, which fits any four-digit value since Short reaches 32767.
        ''' </summary>
        Private _exercicioLicitacao As Short 'num 4

        <PC_AttributeInteiro(4)> _
         Public Property exercicioLicitacao() As Short
            Get
                Return _exercicioLicitacao
            End Get
            Set(ByVal value As Short)
                _exercicioLicitacao = value
            End Set
        End Property

        ''' <summary>
        ''' Besides width and padding, the attribute passes an extra date argument, as several
        ''' fields below do; the same declaration is repeated in records 11 and 12.
        ''' </summary>
        Private _nroProcessoLicitatorio As String 'alfanumerico 12

        <PC_AttributeTexto(12, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda, "01/01/2021")> _
        Public Property nroProcessoLicitatorio() As String
            Get
                Return _nroProcessoLicitatorio
            End Get
            Set(ByVal value As String)
                _nroProcessoLicitatorio = value
            End Set
        End Property

        ''' <summary>
        ''' Value 3 makes dscCadastroLicitatorio mandatory; see
        ''' ValidaMotivoAnulacaoRevogacaoProcesso.
        ''' </summary>
        Private _tipoCadastradoLicitacao As Short 'num 1 - Validação no processo mensal

        <PC_AttributeInteiro(1)> _
        Public Property tipoCadastradoLicitacao() As Short
            Get
                Return _tipoCadastradoLicitacao
            End Get
            Set(ByVal value As Short)
                _tipoCadastradoLicitacao = value
            End Set
        End Property


        ''' <summary>
        ''' Only checked when tipoCadastradoLicitacao is 3; otherwise it may stay empty.
        ''' </summary>
        Private _dscCadastroLicitatorio As String 'alfanumerico 150

        <PC_AttributeTexto(150, False)> _
        Public Property dscCadastroLicitatorio() As String
            Get
                Return _dscCadastroLicitatorio
            End Get
            Set(ByVal value As String)
                _dscCadastroLicitatorio = value
            End Set
        End Property

        ''' <summary>
        ''' Compared against 1 in ValidaCriterioJulgamento and
        ''' ValidaModoDispotaNaoInformadoLei14133, and against 2 in the regime check, so it must be
        ''' filled before those validations run.
        ''' </summary>
        Private _leiLicitacaoTCE As Integer 'num 1  

        <PC_AttributeInteiro(1, False, clsTceMg.enuFormataCampo.Nenhum, False, "01/01/2022")> _
        Public Property leiLicitacaoTCE() As Integer
            Get
                Return _leiLicitacaoTCE
            End Get
            Set(ByVal value As Integer)
                _leiLicitacaoTCE = value
            End Set
        End Property

        ''' <summary>
        ''' Compared with 8 in ValidaCriterioJulgamento and with 7 in ValidaFinalidadePorEditalMG.
        ''' </summary>
        Private _codModalidadeLicitacao As Short 'num 02 - validar licitações antigas e novas modalidades 

        <PC_AttributeInteiro(2, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda)> _
        Public Property codModalidadeLicitacao() As Short
            Get
                Return _codModalidadeLicitacao
            End Get
            Set(ByVal value As Short)
                _codModalidadeLicitacao = value
            End Set
        End Property


        Private _naturezaProcedimento As Short 'num 1 - Validação no processo mensal


        <PC_AttributeInteiro(1)> _
        Public Property naturezaProcedimento() As Short
            Get
                Return _naturezaProcedimento
            End Get
            Set(ByVal value As Short)
                _naturezaProcedimento = value
            End Set
        End Property

        ''' <summary>
        ''' Ten-digit field held as an Integer.
        ''' </summary>
        Private _nroEdital As Integer 'num 10

        <PC_AttributeInteiro(10)> _
         Public Property nroEdital() As Integer
            Get
                Return _nroEdital
            End Get
            Set(ByVal value As Integer)
                _nroEdital = value
            End Set
        End Property

        Private _exercicioEdital As Short 'num 4

        <PC_AttributeInteiro(4)> _
        Public Property exercicioEdital() As Short
            Get
                Return _exercicioEdital
            End Get
            Set(ByVal value As Short)
                _exercicioEdital = value
            End Set
        End Property

        ''' <summary>
        ''' Nullable so that a process without a publication date can hold Nothing instead of a
        ''' default date.
        ''' </summary>
        Private _dtPublicacaoEditalDO As Date? 'data 8

        <PC_AttributeData()> _
        Public Property dtPublicacaoEditalDO() As Date?
            Get
                Return _dtPublicacaoEditalDO
            End Get
            Set(ByVal value As Date?)
                _dtPublicacaoEditalDO = value
            End Set
        End Property

        ''' <summary>
        ''' Unlike the other text fields in this record, declared with NaoRemoveCaracteresEspeciais;
        ''' ValidaLinkPublicacaoDocumentosLicitacao rejects it when blank.
        ''' </summary>
        Private _Link As String  'alfanumerico 200

        <PC_AttributeTexto(200, False, clsTceMg.enuFormataCampo.NaoRemoveCaracteresEspeciais)> _
         Public Property Link() As String
            Get
                Return _Link
            End Get
            Set(ByVal value As String)
                _Link = value
            End Set
        End Property

        ''' <summary>
        ''' Value 5 requires codModalidadeLicitacao 8, and values 6 to 8 require leiLicitacaoTCE 1;
        ''' see ValidaCriterioJulgamento.
        ''' </summary>
        Private _tipoLicitacao As Short 'num 1 - Validação no processo mensal

        <PC_AttributeInteiro(1)> _
       Public Property tipoLicitacao() As Short
            Get
                Return _tipoLicitacao
            End Get
            Set(ByVal value As Short)
                _tipoLicitacao = value
            End Set
        End Property

        ''' <summary>
        ''' Nullable integer where -1 is the value ValidaModoDispotaNaoInformadoLei14133 treats as
        ''' not informed; Nothing does not trigger that error.
        ''' </summary>
        Private _modoDisputa As Integer? 'num 1 

        <PC_AttributeInteiro(1, False, clsTceMg.enuFormataCampo.Nenhum, False, "01/01/2022")>
        Public Property modoDisputa() As Integer?
            Get
                Return _modoDisputa
            End Get
            Set(ByVal value As Integer?)
                _modoDisputa = value
            End Set
        End Property

        ''' <summary>
        ''' Values 1 and 7 turn on the budget-month and execution-regime checks, and value 6 is tied
        ''' to codModalidadeLicitacao 7.
        ''' </summary>
        Private _naturezaObjeto As Short 'num 1 - Validação no processo mensal


        <PC_AttributeInteiro(1)> _
        Public Property naturezaObjeto() As Short
            Get
                Return _naturezaObjeto
            End Get
            Set(ByVal value As Short)
                _naturezaObjeto = value
            End Set
        End Property

        Private _Objeto As String 'alfanumerico 500

        <PC_AttributeTexto(500, False)> _
        Public Property Objeto() As String
            Get
                Return _Objeto
            End Get
            Set(ByVal value As String)
                _Objeto = value
            End Set
        End Property

        ''' <summary>
        ''' Zero, the Short default, is read as not informed by
        ''' ValidaRegimeExecucaoParaObrasServEngenharia; the accepted range then depends on
        ''' naturezaObjeto and leiLicitacaoTCE.
        ''' </summary>
        Private _regimeExecucaoObras As Short 'num 1   


        <PC_AttributeInteiro(1)> _
        Public Property regimeExecucaoObras() As Short
            Get
                Return _regimeExecucaoObras
            End Get
            Set(ByVal value As Short)
                _regimeExecucaoObras = value
            End Set
        End Property

        ''' <summary>
        ''' Must be greater than zero; both zero and negative values fail
        ''' ValidaValorEstimadoContratacao.
        ''' </summary>
        Private _vlContratacao As Decimal 'valor 14,2

        <PC_AttributeValor(14, 2)> _
        Public Property vlContratacao() As Decimal
            Get
                Return _vlContratacao
            End Get
            Set(ByVal value As Decimal)
                _vlContratacao = value
            End Set
        End Property

        ''' <summary>
        ''' Nullable, so a missing value is distinguishable from zero; no validation in this record
        ''' reads it.
        ''' </summary>
        Private _bdi As Decimal? 'valor 4,2

        <PC_AttributeValor(4, 2)> _
        Public Property bdi() As Decimal?
            Get
                Return _bdi
            End Get
            Set(ByVal value As Decimal?)
                _bdi = value
            End Set
        End Property


        ''' <summary>
        ''' Six-digit field; any value of zero or less counts as missing when naturezaObjeto is 1 or
        ''' 7.
        ''' </summary>
        Private _mesExercicioRefOrc As Integer 'num 6

        <PC_AttributeInteiro(6, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda)> _
        Public Property mesExercicioRefOrc() As Integer
            Get
                Return _mesExercicioRefOrc
            End Get
            Set(ByVal value As Integer)
                _mesExercicioRefOrc = value
            End Set
        End Property

        Private _origemRecurso As Short 'num 1

        <PC_AttributeInteiro(1)> _
        Public Property origemRecurso() As Short
            Get
                Return _origemRecurso
            End Get
            Set(ByVal value As Short)
                _origemRecurso = value
            End Set
        End Property

        Private _dscOrigemRecurso As String 'alfanumerico 150

        <PC_AttributeTexto(150, False)> _
       Public Property dscOrigemRecurso() As String
            Get
                Return _dscOrigemRecurso
            End Get
            Set(ByVal value As String)
                _dscOrigemRecurso = value
            End Set
        End Property

        ''' <summary>
        ''' The attribute carries an extra date argument, as leiLicitacaoTCE and modoDisputa do.
        ''' </summary>
        Private _qtdLotes As Integer 'num 3 

        <PC_AttributeInteiro(3, False, clsTceMg.enuFormataCampo.Nenhum, False, "01/01/2022")>
        Public Property qtdLotes() As Integer
            Get
                Return _qtdLotes
            End Get
            Set(ByVal value As Integer)
                _qtdLotes = value
            End Set
        End Property

        ''' <summary>
        ''' Has no layout attribute; it is read only to build the menu locations shown in the
        ''' cancellation message of ValidaMotivoAnulacaoRevogacaoProcesso.
        ''' </summary>
        Private _leiLicitacaoLC As enuLeiLicitacao
        Public Property leiLicitacaoLC() As enuLeiLicitacao
            Get
                Return _leiLicitacaoLC
            End Get
            Set(ByVal value As enuLeiLicitacao)
                _leiLicitacaoLC = value
            End Set
        End Property

        ''' <summary>
        ''' Also lacks a layout attribute and is passed with leiLicitacaoLC to clsLocalMenuService,
        ''' so both must be set before that validation runs.
        ''' </summary>
        Private _utilizaRitoProcessualLei14133 As Boolean
        Public Property utilizaRitoProcessualLei14133() As Boolean
            Get
                Return _utilizaRitoProcessualLei14133
            End Get
            Set(value As Boolean)
                _utilizaRitoProcessualLei14133 = value
            End Set
        End Property


        ''' <summary>
        ''' Each nested record returns its own fixed code from this override; this one returns "10".
        ''' </summary>
        Public Overrides Function RetornaDetalhamentoArquivo() As String
            Return "10"
        End Function

        ''' <summary>
        ''' Builds the header text used as the second argument of every occurrence in this record,
        ''' from the unit, year and process number currently held by SicomModulo, so it reflects
        ''' whichever process SicomModulo points at when the validation runs.
        ''' </summary>
        Private Function RetornaMensagemPadrao() As String
            Return clsTceMg.RetornaMensagemPadraoOcorrenciaModuloEdital(SicomModulo.CodigoUnidadeGestora, _
                                                                        SicomModulo.AnoProcesso, _
                                                                        SicomModulo.NumeroProcesso)
        End Function


#Region "Validações"

        ''' <summary>
        ''' Reports a missing link when either code is empty or only spaces; Trim of Nothing yields
        ''' an empty string, so a Nothing code also counts as empty.
        ''' </summary>
        <PC_AttributeValidacao()>
        Public Function ValidaVinculoOrgaoComFinalidade() As Boolean

            If Len(Trim(codOrgaoResp)) = 0 Or Len(Trim(codUnidadeSubResp)) = 0 Then

                ' The message includes SicomModulo.DescricaoFinalidade, so the purpose shown to
                ' the user comes from shared module state rather than from this record.
                Dim strMsgEvento As String = "Não há vinculação do Órgão, Unidade e Departamento com a Finalidade " &
                                             SicomModulo.DescricaoFinalidade & ". Para preencher a informação, acesse a funcionalidade: Parâmetros/Adm.Suprimentos/Vinculação Órgão - Unidade - Departamento x Finalidade, disponível no IAMG."

                clsPC_BaseArquivo.glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro, RetornaMensagemPadrao(), strMsgEvento))

                Return False

            End If

            Return True

        End Function

        ''' <summary>
        ''' Only applies when tipoCadastradoLicitacao is 3; for example, 3 with a description of
        ''' spaces fails, while 1 with an empty description passes.
        ''' </summary>
        <PC_AttributeValidacao()>
        Public Function ValidaMotivoAnulacaoRevogacaoProcesso() As Boolean

            If tipoCadastradoLicitacao = 3 And Len(Trim(dscCadastroLicitatorio)) = 0 Then

                ' Both menu paths are chosen by clsLocalMenuService from leiLicitacaoLC and
                ' utilizaRitoProcessualLei14133, so the text differs by governing law.
                Dim strMsgEvento As String = $"Motivo da anulação ou revogação do processo não informado. Para preencher a informação, acesse a funcionalidade {clsLocalMenuService.RetornaLocalMenuAnulacao(leiLicitacaoLC, utilizaRitoProcessualLei14133)} ou {clsLocalMenuService.RetornaLocalMenuRevogacaoProcesso(leiLicitacaoLC, utilizaRitoProcessualLei14133)}."

                clsPC_BaseArquivo.glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro, RetornaMensagemPadrao(), strMsgEvento))

                Return False

            End If

            Return True

        End Function


        ''' <summary>
        ''' A Link that is Nothing, empty or only spaces produces one error occurrence and False.
        ''' </summary>
        <PC_AttributeValidacao()>
        Public Function ValidaLinkPublicacaoDocumentosLicitacao() As Boolean

            If Len(Trim(Link)) = 0 Then

                Dim strMsgEvento As String = "Link de publicação dos documentos que compõe a licitação não informado. Para preencher a informação, acesse a funcionalidade: Menu Auxiliar/Manutenção do Processo - TCE/MG, " &
                                             "disponível no módulo processo do LC."

                clsPC_BaseArquivo.glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro, RetornaMensagemPadrao(), strMsgEvento))

                Return False

            End If

            Return True

        End Function

        ''' <summary>
        ''' Same blank test as the link check, applied to the object description.
        ''' </summary>
        <PC_AttributeValidacao()>
        Public Function ValidaObjetoLicitacao() As Boolean

            If Len(Trim(Objeto)) = 0 Then

                Dim strMsgEvento As String = "Objeto da licitação não informado. Para preencher a informação, acesse a funcionalidade: Menu Auxiliar/Manutenção do Processo - TCE/MG, " &
                                               "disponível no módulo processo do LC."

                clsPC_BaseArquivo.glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro, RetornaMensagemPadrao(), strMsgEvento))

                Return False

            End If

            Return True

        End Function


        ''' <summary>
        ''' Uses &lt;= rather than = so a negative estimate is rejected with the same message as a
        ''' missing one.
        ''' </summary>
        <PC_AttributeValidacao()>
        Public Function ValidaValorEstimadoContratacao() As Boolean

            If vlContratacao <= 0 Then

                Dim strMsgEvento As String = "Valor estimado de contratação não informado. Para preencher a informação, " &
                                             "acesse a funcionalidade: Menu Auxiliar/Manutenção do Processo - TCE/MG, " &
                                             "disponível no módulo processo do LC, e informe os valores de cotação para cada item (acesso através do botão Itens do Edital)."

                clsPC_BaseArquivo.glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro, RetornaMensagemPadrao(), strMsgEvento))

                Return False

            End If

            Return True

        End Function

        ''' <summary>
        ''' Both conditions must hold: naturezaObjeto 1 or 7 and mesExercicioRefOrc of zero or less;
        ''' for any other nature the month is not checked.
        ''' </summary>
        <PC_AttributeValidacao()>
        Public Function ValidaExercicioMesReferencia() As Boolean

            If (naturezaObjeto = 1 Or naturezaObjeto = 7) And mesExercicioRefOrc <= 0 Then

                Dim strMsgEvento As String = "Mês e exercício de referência do orçamento não informado. Para preencher " &
                                             "a informação, acesse a funcionalidade: Menu Auxiliar/Manutenção do Processo - TCE/MG, " &
                                             "disponível no módulo processo do LC."

                clsPC_BaseArquivo.glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro, RetornaMensagemPadrao(), strMsgEvento))

                Return False

            End If

            Return True

        End Function

        ''' <summary>
        ''' Runs up to three independent checks for naturezaObjeto 1 or 7 and can add several
        ''' occurrences in one call.
        ''' </summary>
        <PC_AttributeValidacao()>
        Public Function ValidaRegimeExecucaoParaObrasServEngenharia() As Boolean

            ' Accumulated instead of returning early, so every failing check adds its own message
            ' before the function returns.
            Dim ehValido = True

            If naturezaObjeto = 1 Or naturezaObjeto = 7 Then

                ' Applies to both natures 1 and 7.
                If regimeExecucaoObras = 0 Then

                    Dim strMsgEvento As String = $"Regime de execução para obras e serviços de engenharia não informado. Para preencher a informação, acesse a funcionalidade: Menu Auxiliar/Manutenção do Processo - TCE/MG, disponível no módulo processo do LC."

                    clsPC_BaseArquivo.glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro, RetornaMensagemPadrao(), strMsgEvento))
                    ehValido = False

                End If

                ' Only nature 1 is limited to regimes 1 to 4; with nature 1 and regime 0 this
                ' check and the previous one both fire, adding two occurrences, while nature 7
                ' with regime 5 passes both.
                If Me.naturezaObjeto = 1 AndAlso
                   Not Me.regimeExecucaoObras = 1 And
                   Not Me.regimeExecucaoObras = 2 And
                   Not Me.regimeExecucaoObras = 3 And
                   Not Me.regimeExecucaoObras = 4 Then

                    Dim strMsgEvento As String = $"Regime de execução para obras e serviços de engenharia inválido. Para preencher a informação, acesse a funcionalidade: Módulo Principal, menu Cadastros/Processo/Regime de Contratação. Relacione o Regime de Contratação do TCE/MG."

                    clsPC_BaseArquivo.glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro, RetornaMensagemPadrao(), strMsgEvento))
                    ehValido = False
                End If

                ' Inside the nature 1 or 7 branch, regimes 6, 7 and 8 are refused when
                ' leiLicitacaoTCE is 2; for nature 1 with regime 6 this adds a third message next
                ' to the 1 to 4 range message.
                If Me.leiLicitacaoTCE = 2 AndAlso
                   (Me.regimeExecucaoObras = 6 Or
                    (Me.regimeExecucaoObras = 7 Or Me.regimeExecucaoObras = 8)) Then
                    ' The regime description is looked up from the Short value itself, and the law
                    ' name comes from the LEI_14133 enum member.
                    Dim strMsgEvento As String = $"Regime de execução para obras e serviços de engenharia {clsEnumValueUtils.BuscaDescricao(Me.regimeExecucaoObras)} somente pode ser informado em processos regidos pela {clsEnumValueUtils.BuscaDescricaoDetalhada(clsTceMg.enuLeiLicitacaoTce.LEI_14133)}."
                    clsPC_BaseArquivo.glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro, RetornaMensagemPadrao(), strMsgEvento))
                    ehValido = False
                End If


            End If

            Return ehValido

        End Function

        ''' <summary>
        ''' The attribute carries a date argument, as do the two validations that follow.
        ''' </summary>
        <PC_AttributeValidacao("01/02/2022")>
        Public Function ValidaCriterioJulgamento() As Boolean

            Dim ehValido = True

            ' Criterion 5 is accepted only with modality 8; for example, tipoLicitacao 5 with
            ' codModalidadeLicitacao 3 fails.
            If Me.tipoLicitacao = 5 And
                Not (Me.codModalidadeLicitacao = 8) Then

                Dim strMsgEvento As String = $"O critério de julgamento {clsEnumValueUtils.BuscaDescricao(clsTceMg.enuTipoLicitacao.MaiorOfertadePreco)} só pode ser informado se a modalidade for {clsEnumValueUtils.BuscaDescricao(clsTceMg.enuModalidadeTipoLicitatorio.RegimeDiferenciadoContratacoesPublicas)}."
                clsPC_BaseArquivo.glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro, RetornaMensagemPadrao(), strMsgEvento))
                ehValido = False
            End If

            ' Criteria 6, 7 and 8 require leiLicitacaoTCE to be exactly 1; because 5 cannot also
            ' be 6 to 8, at most one of the two messages is added per call.
            If (Me.tipoLicitacao = 6 Or
               Me.tipoLicitacao = 7 Or
               Me.tipoLicitacao = 8) AndAlso
               Me.leiLicitacaoTCE <> 1 Then

                ' The message names the current criterion through BuscaDescricao and the required
                ' law through the LEI_14133 enum member.
                Dim strMsgEvento As String = $"O critério de julgamento {clsEnumValueUtils.BuscaDescricao(Me.tipoLicitacao)} só pode ser informado se a lei regente for {clsEnumValueUtils.BuscaDescricao(clsTceMg.enuLeiLicitacaoTce.LEI_14133)}."
                clsPC_BaseArquivo.glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro, RetornaMensagemPadrao(), strMsgEvento))
                ehValido = False
            End If


            Return ehValido

        End Function


        ''' <summary>
        ''' Only nature 6 is checked; it must be paired with modality 7, and any other nature passes
        ''' whatever the modality.
        ''' </summary>
        <PC_AttributeValidacao("01/02/2022")>
        Public Function ValidaFinalidadePorEditalMG() As Boolean

            If naturezaObjeto = 6 AndAlso
               codModalidadeLicitacao <> 7 Then

                Dim strMsgEvento As String = $"Finalidade não permitida para Edital do tipo {clsEnumValueUtils.BuscaDescricao(clsTceMg.enuModalidadeTipoLicitatorio.Leilao)}."

                clsPC_BaseArquivo.glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro, RetornaMensagemPadrao(), strMsgEvento))

                Return False

            End If

            Return True

        End Function


        ''' <summary>
        ''' Errors only when the governing law value is 1 and modoDisputa is exactly -1.
        ''' </summary>
        <PC_AttributeValidacao("01/02/2022")>
        Public Function ValidaModoDispotaNaoInformadoLei14133() As Boolean

            ' Comparing an Integer? with -1 gives a Boolean? that is Nothing when modoDisputa is
            ' Nothing, True for -1 and False otherwise.
            Dim modoDisputaNaoInformadoLei14133 As Boolean? = Me.modoDisputa = -1 'este validação testa os dados interno dos arquivos segundo a logica interna

            ' Any law value other than 1 forces False, so the -1 marker is ignored outside that
            ' law.
            modoDisputaNaoInformadoLei14133 = If(Me.leiLicitacaoTCE = 1, modoDisputaNaoInformadoLei14133, False)

            ' A Nothing Boolean? takes the false branch here, so leiLicitacaoTCE 1 with
            ' modoDisputa Nothing passes, 2 with -1 passes, and only 1 with -1 reports the error.
            If modoDisputaNaoInformadoLei14133 Then 'lei 14133 e o modo de disputa não informado

                Dim msgre10 As String = String.Format("Campo modo de disputa não informado. Para processos com a lei regente {0}, o campo de Modo de Disputa possui caráter obrigatório. Para preencher a informação, acesse a funcionalidade: {1}.",
                 clsEnumValueUtils.BuscaDescricao(clsTceMg.enuLeiLicitacaoTce.LEI_14133),
                   "Menu Auxiliar/Manutenção do Processo - TCE/MG, disponível no módulo processo do LC"
                 )

                clsPC_BaseArquivo.glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro, RetornaMensagemPadrao(), msgre10))

                Return False

            End If

            Return True

        End Function

#End Region

    End Class

#End Region

#Region " REGISTRO DETALHE [11] - DADOS DOS ITENS DE OBRAS E SERVIÇOS DE ENGENHARIA DO PROCESSO LICITATÓRIO "
    ''' <summary>
    ''' Work-item record: one instance per engineering work linked to the process, identified by
    ''' codObraLocal together with the same process fields as record 10; its only validation depends
    ''' on a flag filled by the caller.
    ''' </summary>
    Public Class Detalhamento_11

        Inherits clsPC_ArqRegistro

        Private _codOrgaoResp As String 'alfanumerico 03

        <PC_AttributeTexto(3, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda)> _
        Public Property codOrgaoResp() As String
            Get
                Return _codOrgaoResp
            End Get
            Set(ByVal value As String)
                _codOrgaoResp = value
            End Set
        End Property

        Private _codUnidadeSubResp As String 'alfanumerico 08

        <PC_AttributeTexto(8, False)> _
        Public Property codUnidadeSubResp() As String
            Get
                Return _codUnidadeSubResp
            End Get
            Set(ByVal value As String)
                _codUnidadeSubResp = value
            End Set
        End Property

        Private _codUnidadeSubRespEstadual As String 'alfanumerico 04

        <PC_AttributeTexto(4, False)> _
        Public Property codUnidadeSubRespEstadual() As String
            Get
                Return _codUnidadeSubRespEstadual
            End Get
            Set(ByVal value As String)
                _codUnidadeSubRespEstadual = value
            End Set
        End Property

        Private _exercicioLicitacao As Short 'num 4

        ''' <summary>
        ''' Unlike record 10, this attribute passes True as its second argument.
        ''' </summary>
        <PC_AttributeInteiro(4, True)> _
         Public Property exercicioLicitacao() As Short
            Get
                Return _exercicioLicitacao
            End Get
            Set(ByVal value As Short)
                _exercicioLicitacao = value
            End Set
        End Property

        Private _nroProcessoLicitatorio As String 'alfanumerico 12

        <PC_AttributeTexto(12, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda, "01/01/2021")> _
        Public Property nroProcessoLicitatorio() As String
            Get
                Return _nroProcessoLicitatorio
            End Get
            Set(ByVal value As String)
                _nroProcessoLicitatorio = value
            End Set
        End Property

        ''' <summary>
        ''' Identifies the work and is quoted in the lot message of LoteEhValido.
        ''' </summary>
        Private _codObraLocal As Integer 'num 15

        <PC_AttributeInteiro(15)> _
        Public Property codObraLocal() As Integer
            Get
                Return _codObraLocal
            End Get
            Set(ByVal value As Integer)
                _codObraLocal = value
            End Set
        End Property

        Private _classeObjeto As Short 'num 1


        <PC_AttributeInteiro(1, True)> _
        Public Property classeObjeto() As Short
            Get
                Return _classeObjeto
            End Get
            Set(ByVal value As Short)
                _classeObjeto = value
            End Set
        End Property

        Private _tipoAtividadeObra As Short 'num 2

        <PC_AttributeInteiro(2, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda)> _
        Public Property tipoAtividadeObra() As Short
            Get
                Return _tipoAtividadeObra
            End Get
            Set(ByVal value As Short)
                _tipoAtividadeObra = value
            End Set
        End Property

        Private _tipoAtividadeServico As Short 'num 2

        <PC_AttributeInteiro(2, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda)> _
        Public Property tipoAtividadeServico() As Short
            Get
                Return _tipoAtividadeServico
            End Get
            Set(ByVal value As Short)
                _tipoAtividadeServico = value
            End Set
        End Property

        Private _dscatividadeServico As String 'alfanumerico 150

        <PC_AttributeTexto(150, False)> _
       Public Property dscatividadeServico() As String
            Get
                Return _dscatividadeServico
            End Get
            Set(ByVal value As String)
                _dscatividadeServico = value
            End Set
        End Property

        Private _tipoAtividadeServEspecializado As Short 'num 2

        <PC_AttributeInteiro(2, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda)> _
         Public Property tipoAtividadeServEspecializado() As Short
            Get
                Return _tipoAtividadeServEspecializado
            End Get
            Set(ByVal value As Short)
                _tipoAtividadeServEspecializado = value
            End Set
        End Property

        Private _dscatividadeServEspecializado As String 'alfanumerico 150

        <PC_AttributeTexto(150, False)> _
        Public Property dscatividadeServEspecializado() As String
            Get
                Return _dscatividadeServEspecializado
            End Get
            Set(ByVal value As String)
                _dscatividadeServEspecializado = value
            End Set
        End Property

        ''' <summary>
        ''' Stored as text although the trailing note says numeric, with zero-padding requested by
        ''' the attribute.
        ''' </summary>
        Private _codFuncao As String 'num 2

        <PC_AttributeTexto(2, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda)> _
        Public Property codFuncao() As String
            Get
                Return _codFuncao
            End Get
            Set(ByVal value As String)
                _codFuncao = value
            End Set
        End Property

        ''' <summary>
        ''' Same text-with-padding treatment as codFuncao, three characters wide.
        ''' </summary>
        Private _codSubFuncao As String  'num 3

        <PC_AttributeTexto(3, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda)> _
        Public Property codSubFuncao() As String
            Get
                Return _codSubFuncao
            End Get
            Set(ByVal value As String)
                _codSubFuncao = value
            End Set
        End Property

        Private _codBemPublico As Integer 'num 4

        <PC_AttributeInteiro(4, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda)> _
        Public Property codBemPublico() As Integer
            Get
                Return _codBemPublico
            End Get
            Set(ByVal value As Integer)
                _codBemPublico = value
            End Set
        End Property

        ''' <summary>
        ''' The attribute carries a date argument and passes False as its second argument.
        ''' </summary>
        Private _nroLote As Integer 'num 4

        <PC_AttributeInteiro(4, False, clsTceMg.enuFormataCampo.Nenhum, False, "01/01/2021")>
        Public Property nroLote() As Integer
            Get
                Return _nroLote
            End Get
            Set(ByVal value As Integer)
                _nroLote = value
            End Set
        End Property

        ' não possui validação no SICOM
        Private _idBemPublico As Integer
        ''' <summary>
        ''' No layout attribute and no code in this file reads it.
        ''' </summary>
        Public Property idBemPublico() As Integer
            Get
                Return _idBemPublico
            End Get
            Set(ByVal value As Integer)
                _idBemPublico = value
            End Set
        End Property

        ''' <summary>
        ''' Not computed by this class; the caller must set it, and because a Boolean defaults to
        ''' False, leaving it unset makes LoteEhValido report an error.
        ''' </summary>
        Private _numeroLoteEhValido As Boolean
        Public Property numeroLoteEhValido() As Boolean
            Get
                Return _numeroLoteEhValido
            End Get
            Set(ByVal value As Boolean)
                _numeroLoteEhValido = value
            End Set
        End Property

        ''' <summary>
        ''' Reports a missing lot number when the caller-supplied flag is False, naming the work by
        ''' codObraLocal.
        ''' </summary>
        <PC_AttributeValidacao("01/01/2021")>
        Public Function LoteEhValido() As Boolean

            ' Builds the same header text that RetornaMensagemPadrao builds in record 10, inline
            ' because this class has no such helper.
            If Not numeroLoteEhValido Then _
                clsPC_BaseArquivo.glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro,
                                clsTceMg.RetornaMensagemPadraoOcorrenciaModuloEdital(SicomModulo.CodigoUnidadeGestora, SicomModulo.AnoProcesso, SicomModulo.NumeroProcesso),
                                $"O Bem Público que está vinculado ao Cadastro da Obra de código {codObraLocal}, não possui a informação do Número do Lote. Para preencher a informação, acesse a funcionalidade: " &
                                "Obra/Cadastro de Obras, disponível no módulo processo do LC, e informe um Nº de Lote válido."))

            ' Returns the flag itself, so the result is False exactly when an occurrence was
            ' added.
            Return numeroLoteEhValido

        End Function


        ''' <summary>
        ''' Record code for work items.
        ''' </summary>
        Public Overrides Function RetornaDetalhamentoArquivo() As String
            Return "11"
        End Function

    End Class

#End Region

#Region " REGISTRO DETALHE [12] - ENDEREÇO DOS ITENS DE OBRAS E SERVIÇOS DE ENGENHARIA DO PROCESSO LICITATÓRIO"

    ''' <summary>
    ''' Address record for a work item; it carries the same process and work identifiers as record
    ''' 11 and adds street, district, city and coordinates, with no validation functions of its own.
    ''' </summary>
    Public Class Detalhamento_12
        Inherits clsPC_ArqRegistro

        Private _codOrgaoResp As String 'alfanumerico 03

        <PC_AttributeTexto(3, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda)> _
        Public Property codOrgaoResp() As String
            Get
                Return _codOrgaoResp
            End Get
            Set(ByVal value As String)
                _codOrgaoResp = value
            End Set
        End Property

        Private _codUnidadeSubResp As String 'alfanumerico 08

        <PC_AttributeTexto(8, False)> _
        Public Property codUnidadeSubResp() As String
            Get
                Return _codUnidadeSubResp
            End Get
            Set(ByVal value As String)
                _codUnidadeSubResp = value
            End Set
        End Property

        Private _codUnidadeSubRespEstadual As String 'alfanumerico 04

        <PC_AttributeTexto(4, False)> _
        Public Property codUnidadeSubRespEstadual() As String
            Get
                Return _codUnidadeSubRespEstadual
            End Get
            Set(ByVal value As String)
                _codUnidadeSubRespEstadual = value
            End Set
        End Property

        ''' <summary>
        ''' Named exercicioProcesso here, where records 10 and 11 use exercicioLicitacao for a
        ''' four-digit field with the same position after the unit codes.
        ''' </summary>
        Private _exercicioProcesso As Short 'num 4

        <PC_AttributeInteiro(4, True)> _
        Public Property exercicioProcesso() As Short
            Get
                Return _exercicioProcesso
            End Get
            Set(ByVal value As Short)
                _exercicioProcesso = value
            End Set
        End Property

        Private _nroProcessoLicitatorio As String 'alfanumerico 12

        <PC_AttributeTexto(12, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda, "01/01/2021")> _
        Public Property nroProcessoLicitatorio() As String
            Get
                Return _nroProcessoLicitatorio
            End Get
            Set(ByVal value As String)
                _nroProcessoLicitatorio = value
            End Set
        End Property

        Private _codObraLocal As Integer 'num 15

        <PC_AttributeInteiro(15)> _
         Public Property codObraLocal() As Integer
            Get
                Return _codObraLocal
            End Get
            Set(ByVal value As Integer)
                _codObraLocal = value
            End Set
        End Property

        Private _logradouro As String 'alfanumerico 100

        <PC_AttributeTexto(100, False)> _
        Public Property logradouro() As String
            Get
                Return _logradouro
            End Get
            Set(ByVal value As String)
                _logradouro = value
            End Set
        End Property

        ''' <summary>
        ''' Street number held as an Integer with a four-digit width.
        ''' </summary>
        Private _numero As Integer 'num 4

        <PC_AttributeInteiro(4)> _
         Public Property numero() As Integer
            Get
                Return _numero
            End Get
            Set(ByVal value As Integer)
                _numero = value
            End Set
        End Property

        Private _bairro As String 'alfanumerico 100

        ''' <summary>
        ''' Declared with only a width, unlike logradouro, which also passes False.
        ''' </summary>
        <PC_AttributeTexto(100)> _
         Public Property bairro() As String
            Get
                Return _bairro
            End Get
            Set(ByVal value As String)
                _bairro = value
            End Set
        End Property


        Private _distrito As String 'alfanumerico 100

        <PC_AttributeTexto(100)> _
        Public Property distrito() As String
            Get
                Return _distrito
            End Get
            Set(ByVal value As String)
                _distrito = value
            End Set
        End Property

        Private _municipio As String 'alfanumerico 50

        <PC_AttributeTexto(50)> _
         Public Property municipio() As String
            Get
                Return _municipio
            End Get
            Set(ByVal value As String)
                _municipio = value
            End Set
        End Property

        ''' <summary>
        ''' Held as an Integer, so any leading zeros exist only through the InsereZerosEsquerda
        ''' option on the attribute.
        ''' </summary>
        Private _cep As Integer 'num 8

        <PC_AttributeInteiro(8, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda)> _
         Public Property cep() As Integer
            Get
                Return _cep
            End Get
            Set(ByVal value As Integer)
                _cep = value
            End Set
        End Property

        ''' <summary>
        ''' First of the degree, minute and second coordinate fields; each of them passes Nothing
        ''' followed by a date in the last two attribute positions.
        ''' </summary>
        Private _grauLatitude As Integer 'num 2

        <PC_AttributeInteiro(2, False, clsTceMg.enuFormataCampo.Nenhum, False, Nothing, "31/12/2020")>
        Public Property grauLatitude() As Integer
            Get
                Return _grauLatitude
            End Get
            Set(ByVal value As Integer)
                _grauLatitude = value
            End Set
        End Property

        Private _minutoLatitude As Integer 'num 2

        <PC_AttributeInteiro(2, False, clsTceMg.enuFormataCampo.Nenhum, False, Nothing, "31/12/2020")>
        Public Property minutoLatitude() As Integer
            Get
                Return _minutoLatitude
            End Get
            Set(ByVal value As Integer)
                _minutoLatitude = value
            End Set
        End Property

        ''' <summary>
        ''' Seconds carry two decimal places, width 5.
        ''' </summary>
        Private _segundoLatitude As Decimal 'valor 5,2

        <PC_AttributeValor(5, 2, Nothing, "31/12/2020")>
        Public Property segundoLatitude() As Decimal
            Get
                Return _segundoLatitude
            End Get
            Set(ByVal value As Decimal)
                _segundoLatitude = value
            End Set
        End Property

        Private _grauLongitude As Integer 'num 2

        <PC_AttributeInteiro(2, False, clsTceMg.enuFormataCampo.Nenhum, False, Nothing, "31/12/2020")>
        Public Property grauLongitude() As Integer
            Get
                Return _grauLongitude
            End Get
            Set(ByVal value As Integer)
                _grauLongitude = value
            End Set
        End Property

        Private _minutoLongitude As Integer 'num 2

        <PC_AttributeInteiro(2, False, clsTceMg.enuFormataCampo.Nenhum, False, Nothing, "31/12/2020")>
        Public Property minutoLongitude() As Integer
            Get
                Return _minutoLongitude
            End Get
            Set(ByVal value As Integer)
                _minutoLongitude = value
            End Set
        End Property

        Private _segundoLongitude As Decimal 'valor 5,2

        <PC_AttributeValor(5, 2, Nothing, "31/12/2020")>
        Public Property segundoLongitude() As Decimal
            Get
                Return _segundoLongitude
            End Get
            Set(ByVal value As Decimal)
                _segundoLongitude = value
            End Set
        End Property

        ''' <summary>
        ''' Coordinates also appear as single decimal values with six decimal places, and their
        ''' attribute passes a date in a different position from the degree, minute and second
        ''' fields.
        ''' </summary>
        Private _latitude As Decimal 'valor 9,6

        <PC_AttributeValor(9, 6, "01/01/2021")>
        Public Property latitude() As Decimal
            Get
                Return _latitude
            End Get
            Set(ByVal value As Decimal)
                _latitude = value
            End Set
        End Property

        Private _longitude As Decimal 'valor 9,6

        <PC_AttributeValor(9, 6, "01/01/2021")>
        Public Property longitude() As Decimal
            Get
                Return _longitude
            End Get
            Set(ByVal value As Decimal)
                _longitude = value
            End Set
        End Property

        Private _codBemPublico As Integer 'num 4

        ''' <summary>
        ''' Here the attribute adds a date argument that the same field in record 11 does not have.
        ''' </summary>
        <PC_AttributeInteiro(4, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda, False, "01/01/2021")>
        Public Property codBemPublico() As Integer
            Get
                Return _codBemPublico
            End Get
            Set(ByVal value As Integer)
                _codBemPublico = value
            End Set
        End Property

        Private _nroLote As Integer 'num 4

        ''' <summary>
        ''' Same declaration as nroLote in record 11.
        ''' </summary>
        <PC_AttributeInteiro(4, False, clsTceMg.enuFormataCampo.Nenhum, False, "01/01/2021")>
        Public Property nroLote() As Integer
            Get
                Return _nroLote
            End Get
            Set(ByVal value As Integer)
                _nroLote = value
            End Set
        End Property


        ''' <summary>
        ''' Record code for work-item addresses.
        ''' </summary>
        Public Overrides Function RetornaDetalhamentoArquivo() As String
            Return "12"
        End Function

    End Class

#End Region

#Region " REGISTRO DETALHE [99] - TRAILLER DO ARQUIVO "

    ''' <summary>
    ''' Trailer record: it declares no fields, so its only output is the record code.
    ''' </summary>
    Public Class Detalhamento_99

        Inherits clsPC_ArqRegistro

        ''' <summary>
        ''' Record code for the trailer.
        ''' </summary>
        Public Overrides Function RetornaDetalhamentoArquivo() As String
            Return "99"
        End Function

    End Class

#End Region

End Class
