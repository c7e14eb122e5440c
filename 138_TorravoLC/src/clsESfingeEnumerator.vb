' Gathers the constants and enumerations used to build and track TCE submissions for procurement
' processes, contracts and amendments, plus one lookup that turns a process's type, modality and
' flags into a TCE modality id. RetornarIdModalidadeTce picks an enuTab25ModalidadeLicitacao
' member from the codes, takes its text through clsEnumValueUtils.BuscaDescricao, and asks
' clsModalidadeRepository for the id that matches it and the current prefecture's country and
' state. Several enums declare aliases that share a value with another member, so a comparison by
' either name matches the same stored number.
Option Strict Off
Option Explicit On

Imports [AS].Comum

Public Class clsESfingeEnumerator

    ''' <summary>
    ''' Start of the filter period, kept as text rather than a Date, so whoever reads it has to
    ''' parse it.
    ''' </summary>
    Public Const DATA_INICIO_FILTRO As String = "01/01/2021"
    Public Const DIAS_ENVIO_EVENTO As Integer = 0
    Public Const VALOR_PROCESSO_SITUACAO_MEDICAO_CONTRATO As Double = 330000
    Public Const VALOR_DISPENSA_INEXIGIBILIDADE_DISPENSADA_ENVIO As Integer = 4000
    ''' <summary>
    ''' TCE layout version labels held as plain strings in year-release form; a new release needs
    ''' its own constant here.
    ''' </summary>
    Public Const CNT_VERSAO_TCE_2021_1_05 As String = "2021-1.05"
    Public Const CNT_VERSAO_TCE_2021_1_06 As String = "2021-1.06"
    Public Const CNT_VERSAO_TCE_2021_1_08 As String = "2021-1.08"
    Public Const CNT_VERSAO_TCE_2021_1_09 As String = "2021-1.09"
    Public Const CNT_VERSAO_TCE_2021_1_10 As String = "2021-1.10"

    ''' <summary>
    ''' Maps a process's codes to a TCE modality id in two steps: the ElseIf chain picks one
    ''' enuTab25ModalidadeLicitacao member, then the repository is asked for the id matching that
    ''' member's BuscaDescricao text and the cdPais and cdUF in modXLIB.glbPrefeitura, which must
    ''' already hold the current prefecture. Only nine members can come out; RDC, the Lei 13.303
    ''' procedure and Outras never do. Example: process 4, modality 8, FL_PREGAO_ELETRONICO -1
    ''' reaches the PregaoEletronico branch.
    ''' </summary>
    Public Shared Function RetornarIdModalidadeTce(CD_TIPO_PROCESSO As Short, CD_TIPO_MODALIDADE As Short, FL_CREDENCIAMENTO As Short, FL_PREGAO_ELETRONICO As Short, FL_ELETRONICA As Short, leiLicitacao As enuLeiLicitacao) As Integer?
        Dim idModalidade As Integer?

        ' Process type 1 needs modality 0; FL_ELETRONICA 0 gives Dispensa under any law, while -1
        ' gives it only under Lei14133, so type 1 with -1 under another law falls through to
        ' Nothing. The flags here and below are compared with 0 and -1, the numbers VB gives False
        ' and True.
        If CD_TIPO_PROCESSO = 1 AndAlso CD_TIPO_MODALIDADE = 0 AndAlso FL_ELETRONICA = 0 Then
            idModalidade = clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, clsEnumValueUtils.BuscaDescricao(enuTab25ModalidadeLicitacao.DispensaLicitacao))
        ElseIf CD_TIPO_PROCESSO = 1 AndAlso CD_TIPO_MODALIDADE = 0 AndAlso FL_ELETRONICA = -1 AndAlso leiLicitacao = enuLeiLicitacao.Lei14133 Then
            idModalidade = clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, clsEnumValueUtils.BuscaDescricao(enuTab25ModalidadeLicitacao.DispensaLicitacao))
        ElseIf CD_TIPO_PROCESSO = 2 AndAlso CD_TIPO_MODALIDADE = 0 Then
            idModalidade = clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, clsEnumValueUtils.BuscaDescricao(enuTab25ModalidadeLicitacao.DispensaLicitacao))
        ElseIf CD_TIPO_PROCESSO = 3 AndAlso CD_TIPO_MODALIDADE = 0 AndAlso FL_CREDENCIAMENTO = 0 Then
            idModalidade = clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, clsEnumValueUtils.BuscaDescricao(enuTab25ModalidadeLicitacao.InexigibilidadeLicitacao))
        ElseIf CD_TIPO_PROCESSO = 3 AndAlso CD_TIPO_MODALIDADE = 0 AndAlso FL_CREDENCIAMENTO = 1 Then
            idModalidade = clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, clsEnumValueUtils.BuscaDescricao(enuTab25ModalidadeLicitacao.InexigibilidadeLicitacao))
        ElseIf CD_TIPO_PROCESSO = 3 AndAlso CD_TIPO_MODALIDADE = 0 AndAlso FL_CREDENCIAMENTO = 3 Then
            idModalidade = clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, clsEnumValueUtils.BuscaDescricao(enuTab25ModalidadeLicitacao.InexigibilidadeLicitacao))
        ElseIf CD_TIPO_PROCESSO = 3 AndAlso CD_TIPO_MODALIDADE = 0 AndAlso FL_CREDENCIAMENTO = 4 Then
            idModalidade = clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, clsEnumValueUtils.BuscaDescricao(enuTab25ModalidadeLicitacao.InexigibilidadeLicitacao))
        ElseIf CD_TIPO_PROCESSO = 4 AndAlso CD_TIPO_MODALIDADE = 1 Then
            idModalidade = clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, clsEnumValueUtils.BuscaDescricao(enuTab25ModalidadeLicitacao.Concorrencia))
        ElseIf CD_TIPO_PROCESSO = 4 AndAlso CD_TIPO_MODALIDADE = 6 Then
            idModalidade = clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, clsEnumValueUtils.BuscaDescricao(enuTab25ModalidadeLicitacao.Concorrencia))
        ElseIf CD_TIPO_PROCESSO = 4 AndAlso CD_TIPO_MODALIDADE = 2 Then
            idModalidade = clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, clsEnumValueUtils.BuscaDescricao(enuTab25ModalidadeLicitacao.TomadaPreco))
        ElseIf CD_TIPO_PROCESSO = 4 AndAlso CD_TIPO_MODALIDADE = 7 Then
            idModalidade = clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, clsEnumValueUtils.BuscaDescricao(enuTab25ModalidadeLicitacao.TomadaPreco))
        ElseIf CD_TIPO_PROCESSO = 4 AndAlso CD_TIPO_MODALIDADE = 3 Then
            idModalidade = clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, clsEnumValueUtils.BuscaDescricao(enuTab25ModalidadeLicitacao.Convite))
        ElseIf CD_TIPO_PROCESSO = 4 AndAlso CD_TIPO_MODALIDADE = 4 Then
            idModalidade = clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, clsEnumValueUtils.BuscaDescricao(enuTab25ModalidadeLicitacao.Concurso))
        ElseIf CD_TIPO_PROCESSO = 4 AndAlso CD_TIPO_MODALIDADE = 5 Then
            idModalidade = clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, clsEnumValueUtils.BuscaDescricao(enuTab25ModalidadeLicitacao.leilao))
        ElseIf CD_TIPO_PROCESSO = 4 AndAlso CD_TIPO_MODALIDADE = 8 AndAlso FL_PREGAO_ELETRONICO = 0 Then
            idModalidade = clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, clsEnumValueUtils.BuscaDescricao(enuTab25ModalidadeLicitacao.PregaoPresencial))
        ElseIf CD_TIPO_PROCESSO = 4 AndAlso CD_TIPO_MODALIDADE = 8 AndAlso FL_PREGAO_ELETRONICO = -1 Then
            idModalidade = clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, clsEnumValueUtils.BuscaDescricao(enuTab25ModalidadeLicitacao.PregaoEletronico))
        Else
            idModalidade = Nothing
        End If

        Return idModalidade
    End Function

    ''' <summary>
    ''' Three choices numbered 1 to 3, each labelled by EnumValue; the alias shares both the value 1
    ''' and the label of Nao, so once stored the two cannot be told apart.
    ''' </summary>
    Public Enum enuTipoConsultaDispensa
        <EnumValue("Não Considera")> Nao = 1
        <EnumValue("Considera Todas")> Todas = 2
        <EnumValue("Considera Somente com Contrato")> ComContrato = 3
        ' The choice a unit without one stored takes.
        <EnumValue("Não Considera")> AguaredarRespostaAssinado = Nao
    End Enum

    ''' <summary>
    ''' Column numbers counted from 1 in display order, OPERACAO first and JSON_RETORNO last;
    ''' changing a value moves every column read through it.
    ''' </summary>
    Public Enum enuColunasHistorico
        OPERACAO = 1
        TRANSMISSAO = 2
        DATA_HORA = 3
        USUARIO = 4
        JSON_ENVIO = 5
        JSON_RETORNO = 6
    End Enum

    ''' <summary>
    ''' Four kinds of JSON content numbered 1 to 4 with no zero member, so a default-initialised
    ''' variable of this type holds no named value.
    ''' </summary>
    Public Enum enuJson
        JSON = 1
        CRITICA = 2
        ERRO = 3
        INFORMACAO = 4
    End Enum

    ''' <summary>
    ''' Fourteen columns numbered 1 to 14 with SELECAO first; TRANSMISSÃO keeps its accented letter
    ''' in the identifier, so references must spell it the same way.
    ''' </summary>
    Public Enum enuColunasArquivos
        SELECAO = 1
        STATUS = 2
        TRANSMISSÃO = 3
        OPERACAO = 4
        EVENTO = 5
        PROCESSO = 6
        MODALIDADE = 7
        CONTRATO = 8
        ADITIVO = 9
        DATAEVENTO = 10
        DATALIMITE = 11
        PRAZO = 12
        ARQUIVO = 13
        RETORNO = 14
    End Enum

    ''' <summary>
    ''' Stored as Short: 1 is pending, 2 to 4 are the results of generation (ready, warning,
    ''' critique) and 5 to 7 the transmission stages; these numbers differ from
    ''' enuSituacaoTransmissao, where success is 3 rather than 7.
    ''' </summary>
    Public Enum enuStatusAssunto As Short
        <EnumValue("Pendente")> PENDENTE = 1
        <EnumValue("Pronto para Transmissão")> GERACAO_OK = 2
        <EnumValue("Com Aviso")> GERACAO_AVISO = 3
        <EnumValue("Com Crítica")> GERACAO_CRITICA = 4
        <EnumValue("Processando Transmissão")> TRANSMISSAO_PROCESSANDO = 5
        <EnumValue("Transmissão com Erro")> TRANSMISSAO_ERRO = 6
        <EnumValue("Transmissão Realizada")> TRANSMISSAO_OK = 7
    End Enum

    Public Enum enuAssuntoTCE As Byte
        TODOS = 0
        PRE_PUBLICACAO_EDITAL = 1
        PUBLICACAO_PROCESSO = 2
        HOMOLOGACAO_LICITACAO = 3
        NOVA_PUBLICACAO_HOMOLOGACAO = 4
        OCORRENCIA_LICITACAO = 5
        CONTRATOS = 6
        NOVA_PUBLICACAO_CONTRATO = 7
        MEDICAO_CONTRATO = 8
        SITUACAO_OBRA_SERV_ENG = 9
        ' The subjects a republication or the homologation query also matches.
        TCE_OCORRE_HOM = HOMOLOGACAO_LICITACAO
        ''' <summary>
        ''' Each alias carries its target's number: TCE_OCORRE_CONTR is 6, and
        ''' FISCALIZACAOPROCESSOLICITATORIO, like TCE_OCORRE_HOM, is 3.
        ''' </summary>
        TCE_OCORRE_CONTR = CONTRATOS
        FISCALIZACAOPROCESSOLICITATORIO = HOMOLOGACAO_LICITACAO
    End Enum


    ''' <summary>
    ''' Ten subjects numbered 1 to 10 with TERMO_ADITIVO at 7, so every subject after CONTRATOS sits
    ''' one higher than in enuAssuntoTCE (NOVA_PUBLICACAO_CONTRATO is 8 here, 7 there); converting
    ''' between the two by number alone changes the subject.
    ''' </summary>
    Public Enum enuAssuntoSequenciaTCE As Byte
        PRE_PUBLICACAO_EDITAL = 1
        PUBLICACAO_PROCESSO = 2
        HOMOLOGACAO_LICITACAO = 3
        NOVA_PUBLICACAO_HOMOLOGACAO = 4
        OCORRENCIA_LICITACAO = 5
        CONTRATOS = 6
        TERMO_ADITIVO = 7
        NOVA_PUBLICACAO_CONTRATO = 8
        MEDICAO_CONTRATO = 9
        SITUACAO_OBRA_SERV_ENG = 10
    End Enum

    ''' <summary>
    ''' Short-based states 0 to 4; the aliases below land on 1, 2 and 3 only, so none of them equals
    ''' ERRO (4).
    ''' </summary>
    Enum enuSituacaoTransmissao As Short
        TODOS = 0 'Utilizado na tela
        PENDENTE = 1
        PROCESSANDO = 2
        SUCESSO = 3
        ERRO = 4
        ' Other names the queries give these states (the situation-of-works query writes the pending ones as 1, 4 and 2).
        AGUARDANDO_REGISTRO_INFO = PROCESSANDO
        A_TRANSMITIR = PENDENTE
        OK = SUCESSO
        TRANSMITIDO_SUCESSO = SUCESSO
        Processado = SUCESSO
    End Enum

    ''' <summary>
    ''' Byte-based twin of enuSituacaoTransmissao with display labels: the numbers match member for
    ''' member, so Realizada equals SUCESSO (3) and TransmissaoComErro equals ERRO (4).
    ''' </summary>
    Enum enuSituacaoTransmissaoConsulta As Byte
        <EnumValue("Todos")> Todos = 0
        <EnumValue("Pendente")> Pendente = 1
        <EnumValue("Processando")> Processando = 2
        <EnumValue("Realizada")> Realizada = 3
        <EnumValue("Transmissão com Erro")> TransmissaoComErro = 4
    End Enum

    Enum enuTipoOperacao As Integer
        TODOS = 0
        ENVIAR = 1
        CANCELAR = 2
        ALTERAR = 3
        CANCELARALTERACAO = 4
        NENHUMA = 5
        ' The sending of a record, as the queries name it (their literal 1).
        INCLUSAO = ENVIAR
    End Enum

    ''' <summary>
    ''' Tab indexes counted from 0 with FILTRO first; ASSUNTOS and RESULTADO both equal 1.
    ''' </summary>
    Enum enuAbas
        FILTRO = 0
        RESULTADO = 1
        ' The result page lists the subjects (as the controller names it).
        ASSUNTOS = RESULTADO
    End Enum

    'CONSTANTES QUE ARMAZIAM OS VALORES CONTIDOS NAS TABELAS DO TCE PARA CONSTRUÇÃO DO LEIAXTE

    Public Enum enuTabelaTCE As Byte
        ''' <summary>
        ''' Fifteen layout tables numbered 1 to 15 with EnumValue labels; the numbering is separate
        ''' from the subject enums (MEDICAO_CONTRATO is 14 here, 8 in enuAssuntoTCE and 9 in
        ''' enuAssuntoSequenciaTCE).
        ''' </summary>
        <EnumValue("Pré-publicação de editais e dispensa/inexigibilidade")> PRE_PUBLICACAO_EDITAL = 1
        <EnumValue("Item de Licitação")> ITEM_LICITACAO = 2
        <EnumValue("Convidado Licitação")> CONVIDADO_LICITACAO = 3
        <EnumValue("Documento Licitação")> DOCUMENTO_LICITACAO = 4
        <EnumValue("Publicação")> PUBLICACAO = 5
        <EnumValue("Nova Publicação de Homologação/Deliberação Superior")> NOVA_PUBLICACAO_HOMOLOGACAO = 6
        <EnumValue("Nova Publicação de Contrato")> NOVA_PUBLICACAO_CONTRATO = 7
        <EnumValue("Homologação/Deliberação Superior")> HOMOLOGACAO = 8
        <EnumValue("Ocorrência de Licitação")> OCORRENCIA_LICITACAO = 9
        <EnumValue("Participante e Cotação de Licitação")> PARTICIPANTE_COTACAO = 10
        <EnumValue("Cotação")> COTACAO = 11
        <EnumValue("Consórcio Participante da Licitação")> CONSORCIO_PARTICIPANTE = 12
        <EnumValue("Contrato")> CONTRATO = 13
        <EnumValue("Medição do Contrato")> MEDICAO_CONTRATO = 14
        <EnumValue("Situação da Obra ou Serviço de Engenharia")> SITUACAO_OBRA_SERV_ENG = 15
    End Enum

    ''' <summary>
    ''' Each member carries a two-digit code and a name in EnumValue, and its number equals that
    ''' code (99 for Outras); RetornarIdModalidadeTce sends BuscaDescricao of these members to the
    ''' repository, so edits to their EnumValue data can change what that lookup finds.
    ''' </summary>
    Enum enuTab25ModalidadeLicitacao
        <EnumValue("01", "Convite")> Convite = 1
        <EnumValue("02", "Tomada de Preços")> TomadaPreco = 2
        <EnumValue("03", "Concorrência")> Concorrencia = 3
        <EnumValue("04", "Leilão")> leilao = 4
        <EnumValue("05", "Concurso")> Concurso = 5
        <EnumValue("06", "Pregão Presencial")> PregaoPresencial = 6
        <EnumValue("07", "Pregão Eletrônico")> PregaoEletronico = 7
        <EnumValue("08", "Dispensa de Licitação")> DispensaLicitacao = 8
        <EnumValue("09", "Inexigibilidade de Licitação")> InexigibilidadeLicitacao = 9
        <EnumValue("10", "Regime Diferenciado de Contratação")> RegimeDiferenciadoContratacao = 10
        <EnumValue("11", "Procedimento Licitatório Lei 13.303/06")> ProcedimentoLicitatorioLei13303 = 11
        <EnumValue("99", "Outras")> Outras = 99
    End Enum

    ''' <summary>
    ''' Codes start at 02, with each number equal to its code text; each alias below repeats its
    ''' target's number, code and name.
    ''' </summary>
    Enum enuTab33TipoObjetoLicitacao
        <EnumValue("02", "Obras e Serviços de Engenharia")> OBRAS_E_SERVICOS_ENGENHARIA = 2
        <EnumValue("03", "Concessões e Permissões de Serviços Públicos")> CONCESSSOES_E_PERMISSOES_SERVICOS_PUBLICOS = 3
        <EnumValue("04", "Alienação de bens")> ALIENACAO_BENS = 4
        <EnumValue("05", "Concessão e permissão de uso de bem público")> CONCESSAO_E_PERMISSAO_USO_BEM_PUBLICO = 5
        <EnumValue("06", "Aquisição de Bens")> AQUISICAO_BENS = 6
        <EnumValue("07", "Contratação de serviços")> CONTRATACAO_SERVICOS = 7
        ' Names the pre-publication gives these objects: a waiver's object (code 4, as RetornaFinalidadeProcesso returns) and the kinds of work, supply and service.
        <EnumValue("04", "Alienação de bens")> TipoDispensa = ALIENACAO_BENS
        <EnumValue("02", "Obras e Serviços de Engenharia")> ObraPublica = OBRAS_E_SERVICOS_ENGENHARIA
        <EnumValue("02", "Obras e Serviços de Engenharia")> ServicoEngenharia = OBRAS_E_SERVICOS_ENGENHARIA
        <EnumValue("06", "Aquisição de Bens")> FornecimentoComMontagem = AQUISICAO_BENS
        <EnumValue("07", "Contratação de serviços")> Servico = CONTRATACAO_SERVICOS
        <EnumValue("07", "Contratação de serviços")> ServicoDeManutencao = CONTRATACAO_SERVICOS
    End Enum

    ''' <summary>
    ''' 1 for a lone participant, 2 for a consortium.
    ''' </summary>
    Enum enuTab35TipoPartProcesso
        PARTICIPANTE_ISOLADO = 1
        CONSORCIO = 2
    End Enum

    ''' <summary>
    ''' Three numbered ranges: general criteria 1 to 5 plus 99, RDC criteria 10 to 12 and concession
    ''' criteria 21 to 29; every second EnumValue argument is empty, leaving only the name.
    ''' </summary>
    Enum enuTab49TipoLicitacao
        'TODAS MODALIDADES - exceto RDC
        <EnumValue("Menor Preço", "")> ALL_MENOR_PRECO = 1
        <EnumValue("Melhor Técnica", "")> ALL_MELHOR_TECNICA = 2
        <EnumValue("Técnica e Preço", "")> ALL_TECNICA_PRECO = 3
        <EnumValue("Maior Lance ou Oferta", "")> ALL_MAIOR_LANCE_OFERTA = 4
        <EnumValue("Maior Desconto", "")> ALL_MAIOR_DESCONTO = 5
        <EnumValue("Não se Aplica", "")> ALL_NAO_SE_APLICA = 99

        'RDC - Regime Diferenciado de Contratação
        <EnumValue("Melhor conteúdo artístico", "")> RDC_CON_CONTEUDO_ARTISTICO = 10
        <EnumValue("Maior oferta de preço", "")> RDC_CON_MAIOR_OFERTA_PRECO = 11
        <EnumValue("Maior retorno econômico", "")> RDC_CON_MAIOR_RET_ECONOMICO = 12

        'CONCESSAO
        <EnumValue("Menor valor da tarifa", "")> CON_MENOR_VL_TARIFA = 21
        <EnumValue("Maior oferta", "")> CON_MAIOR_OFERTA = 22
        <EnumValue("Menor valor da tarifa e maior oferta pela outorga", "")> CON_MENOR_VL_TARIFA_MAIOR_OFERTA_OUTORGA = 23
        <EnumValue("Menor valor da tarifa e melhor oferta de pagamento pela outorga", "")> CON_MENOR_VL_TARIFA_MELHOR_OFERTA_OUTORGA = 24
        <EnumValue("Maior oferta pela outorga e melhor oferta de pagamento", "")> CON_MAIOR_OFERTA_OUTORGA_MELHOR_OFRERTA_PAGTO = 25
        <EnumValue("Melhor proposta técnica, com preço fixado no edital", "")> CON_MELHOR_PROP_TECNICA = 26
        <EnumValue("Melhor proposta (combinação menor valor da tarifa com o de melhor técnica)", "")> CON_MELHOR_PROPOSTA_TARIFA = 27
        <EnumValue("Melhor proposta (combinação de maior oferta pela outorga com o de melhor técnica)", "")> CON_MELHOR_PROPOSTA_OUTORGA = 28
        <EnumValue("Melhor oferta de pagamento pela outorga", "")> CON_MELHOR_OFERTA_PAGTO_OUTORGA = 29
    End Enum

    ''' <summary>
    ''' Numbers are not contiguous (7 to 10, 14, 16 to 30 and 99), so they cannot serve as list
    ''' positions.
    ''' </summary>
    Enum enuTab59NaturezaArquivoTexto
        <EnumValue("Ata de Registro de Preços", "")> ATA_REGISTRO_PRECO = 7
        <EnumValue("Texto de Edital, Convite, Dispensa ou Inexigibilidade de Licitação", "")> TEXTO_EDITAL_CONVITE_DISPENSA_OU_INEXIGIBILIDADE_LICITACAO = 8
        <EnumValue("Texto de Contrato ou Aditivo ao Contrato", "")> TEXTO_CONTRATO_OU_ADITIVO_CONTRATO = 9
        <EnumValue("Texto de Convênio ou Aditivo ao Convênio", "")> TEXTO_CONVENIO_OU_ADITIVO_CONVENIO = 10
        <EnumValue("Ata de julgamento da Proposta Técnica", "")> ATA_JULGAMENTO_PROPOSTA_TECNICA = 14
        <EnumValue("Ata de julgamento da Habilitação/Proposta de Preços", "")> ATA_JULGAMENTO_HABILITACAO_PROPOSTA_PRECO = 16
        <EnumValue("Plano de Trabalho de Convênio", "")> PLANO_TRABALHO_CONVENIO = 17
        <EnumValue("ART", "")> ART = 18
        <EnumValue("Avaliação prévia", "")> AVALIACAO_PREVIA = 19
        <EnumValue("Documentos e planilhas desenvolvidos para avaliação econômico-financeira", "")> DOCUMENTO_E_PLANILHA_DESENVOLVIDO_AVALIACAO_ECONOMICO_FINANCEIRA = 20
        <EnumValue("Elementos de projeto básico", "")> ELEMENTOS_PROJETO_BASICO = 21
        <EnumValue("Especificação, normas e como critério de medição", "")> ESPECIFICACAO_NORMAS_E_CRITERIO_MEDICAO = 22
        <EnumValue("Especificações complementares e as normas", "")> ESPECIFICACOES_COMPLEMENTARES_E_NORMAS = 23
        <EnumValue("Estudos e licenças ambientais", "")> ESTUDOS_E_LICENCAS_AMBIENTAIS = 24
        <EnumValue("Lei autorizativa", "")> LEI_AUTORIZATIVA = 25
        <EnumValue("Orçamento estimado", "")> ORCAMENTO_ESTIMADO = 26
        <EnumValue("Parâmetro ou do indicadora da aferição econômico-financeiro", "")> PARAMETRO_OU_INDICADOR_AFERICAO_EQUILIBRIO_ECONOMICO_FINANCEIRO = 27
        <EnumValue("Projeto básico e/ou executivo", "")> PROJETO_BASICO_OU_EXECUTIVO = 28
        <EnumValue("Tratamento de riscos", "")> TRATAMENTO_RISCOS = 29
        <EnumValue("Licença ambiental prévia ou diretriz para o licenciamento ambiental", "")> LICENCA_AMBIENTAL_PREVIA_OU_DIRETRIZ_LICENCIAMENTO_AMBIENTAL = 30
        <EnumValue("Outros", "")> OUTROS = 99
    End Enum

    ''' <summary>
    ''' Short-based, with Nenhuma = 0 so a default value reads as no determination; 1 to 3 name the
    ''' source of the determination.
    ''' </summary>
    Enum enuTab93TipoDetOcorrencia As Short
        Nenhuma = 0
        Administrativamente = 1
        DeterminacaoTCE = 2
        DecisaoJudicial = 3
    End Enum

    ''' <summary>
    ''' Thirteen publication media numbered 1 to 13 with no zero member.
    ''' </summary>
    Enum enuTipoMeiosComunicacao As Integer
        JornalCirculacaoNacional = 1
        JornalCirculacaoEstadual = 2
        JornalCirculacaoRegional = 3
        JornalCirculacaoMunicipal = 4
        DiarioOficialUniao = 5
        DiarioOficialEstado = 6
        DiarioJustica = 7
        MuralPublico = 8
        Internet = 9
        DiarioAssembleia = 10
        DiarioOficialMunicipio = 11
        DiarioOficialEletronicoTribunalContasEstado = 12
        PNCP = 13
    End Enum

    ''' <summary>
    ''' Codes fall in three groups: outcomes 1 to 4, suspension and its lifting at 10 and 11, and
    ''' republication or correction at 20 and 21; RETOMADA therefore equals 11.
    ''' </summary>
    Enum enuTipoOcorrencia As Short
        REVOGADA = 1
        ANULADO = 2
        FRACASSADA = 3
        DESERTA = 4
        SUSPENSA = 10
        REVOGACAO_SUSPENSAO = 11
        PUBLICACAO_ERRADA_REPUBLICACAO = 20
        CORRECAO_HOMOLOGACAO = 21
        ' Names the cancellation services and queries give these occurrences; NENHUM is no occurrence (no filter on it).
        NENHUM = 0
        REVOGACAO = REVOGADA
        ANULACAO = ANULADO
        FRUSTRADA = FRACASSADA
        SUSPENSAO = SUSPENSA
        RETOMADA = REVOGACAO_SUSPENSAO
    End Enum
    ''' <summary>
    ''' The direct-contract process types (cdTipoProcesso 1 to 3) the SC queries leave out or keep
    ''' below the 4,000 threshold.
    ''' </summary>
    Enum enuModalidades As Short
        ''' <summary>
        ''' Type 4 has no member here; RetornarIdModalidadeTce tests the codes 1 to 3 as literals
        ''' rather than through these members.
        ''' </summary>
        DISPENSA = 1
        INEXIGIBILIDADE_CONC_PUBL = 2
        INEXIGIBILIDADE = 3
    End Enum

End Class
