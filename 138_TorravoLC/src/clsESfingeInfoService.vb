' Builds the HTML info panels shown for e-Sfinge (TCE/SC) submission subjects. MontaInfo picks a
' builder from the subject code. Each builder fetches one record from its repository and lays its
' fields out as a key/value table through clsListaInfoChaveValor and the _html helper. When the
' operation is CANCELAR, the record is fetched by the exclusion id (Complementos.idRegistroExc);
' otherwise it is fetched by the live id. Most builders, under their own conditions, then append
' the user and time of the exclusion. AplicaTemplateHtml turns the finished body into a full HTML
' page.
Imports [AS].Comum.clsString
Imports [AS].Comum

Public Class clsESfingeInfoService
    ''' <summary>
    ''' This label is used both as a bold heading line and as a table key, so the wording stays the
    ''' same in every panel.
    ''' </summary>
    Private Shared ReadOnly Property DescricaoCodigoControleRetorno As String
        Get
            Return String.Format("Código de Controle de Retorno ({0}):", "GARMETIX")
        End Get
    End Property

    Private Shared ReadOnly Property DescricaoCodigoRegistroInformacao As String
        Get
            Return "Código de Registro da Informação (TCE/SC):"
        End Get
    End Property

    ''' <summary>
    ''' Returns a clsAsToolTip with font size 13. The local _obj starts as Nothing on every access,
    ''' so each use of _html builds a fresh helper.
    ''' </summary>
    Private Shared ReadOnly Property _html As clsAsToolTip
        Get
            Dim _obj As clsAsToolTip
            If IsNothing(_obj) Then _obj = New clsAsToolTip With {.FontSize = 13}
            Return _obj
        End Get
    End Property

    ''' <summary>
    ''' Entry point. Several subject codes can share one builder. For example, PUBLICACAO_PROCESSO,
    ''' NOVA_PUBLICACAO_HOMOLOGACAO and NOVA_PUBLICACAO_CONTRATO all go through MontaInfoPublicacao.
    ''' Any code not listed falls to Case Else and returns an empty string, so callers get "" rather
    ''' than an empty page.
    ''' </summary>
    Friend Shared Function MontaInfo(assunto As clsEsfingeViewModel.clsAssunto) As String
        Dim html As String = String.Empty
        Select Case assunto.Assunto.Codigo

            Case clsESfingeEnumerator.enuAssuntoTCE.PRE_PUBLICACAO_EDITAL
                html = AplicaTemplateHtml(MontaInfoProcesso(assunto))
            Case clsESfingeEnumerator.enuAssuntoTCE.PUBLICACAO_PROCESSO,
                clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_HOMOLOGACAO,
                clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO
                html = AplicaTemplateHtml(MontaInfoPublicacao(assunto))
            Case clsESfingeEnumerator.enuAssuntoTCE.HOMOLOGACAO_LICITACAO
                html = AplicaTemplateHtml(MontaInfoHomologacao(assunto))
            Case clsESfingeEnumerator.enuAssuntoTCE.OCORRENCIA_LICITACAO
                html = AplicaTemplateHtml(MontaInfoOcorrencia(assunto))
            Case clsESfingeEnumerator.enuAssuntoTCE.CONTRATOS
                html = AplicaTemplateHtml(MontaInfoContrato(assunto))
            Case clsESfingeEnumerator.enuAssuntoTCE.MEDICAO_CONTRATO
                html = AplicaTemplateHtml(MontaInfoMedicao(assunto))
            Case clsESfingeEnumerator.enuAssuntoTCE.SITUACAO_OBRA_SERV_ENG
                html = AplicaTemplateHtml(MontaInfoSituacao(assunto))
            Case Else

        End Select

        Return html
    End Function

    ''' <summary>
    ''' The header block with the control and registration codes is written only if at least one of
    ''' them is set. Each code present gets its own line plus a break, and one more break separates
    ''' the header from the table.
    ''' </summary>
    Private Shared Function MontaInfoSituacao(assunto As clsEsfingeViewModel.clsAssunto) As String
        Dim html = New Text.StringBuilder()
        If Not String.IsNullOrEmpty(assunto.CodigoRegistroInformacao) OrElse
           Not String.IsNullOrEmpty(assunto.CodigoControleRetorno) Then
            If Not String.IsNullOrEmpty(assunto.CodigoControleRetorno) Then
                html.AppendLine(String.Format("{0} {1}", _html.NEGRITO(DescricaoCodigoControleRetorno), assunto.CodigoControleRetorno))
                html.AppendLine(_html.PULARLINHA())
            End If
            If Not String.IsNullOrEmpty(assunto.CodigoRegistroInformacao) Then
                html.AppendLine(String.Format("{0} {1}", _html.NEGRITO(DescricaoCodigoRegistroInformacao), assunto.CodigoRegistroInformacao))
                html.AppendLine(_html.PULARLINHA())
            End If
            html.AppendLine(_html.PULARLINHA())
        End If

        ' The rows come from a temporary table named on the subject rather than from an id, so
        ' that table must be filled before this runs.
        Dim lista = clsEsfingeInfoSituacaoRepository.MontaInfo(assunto.NomeTabelaTemporariaSituacao)
        html.AppendLine(_html.TABELA(lista))

        Return html.ToString()
    End Function

    ''' <summary>
    ''' Builds the occurrence panel as a single table. Code rows come first, then the occurrence
    ''' fields when a record was found, and then the exclusion block on cancellation.
    ''' </summary>
    Private Shared Function MontaInfoOcorrencia(assunto As clsEsfingeViewModel.clsAssunto) As String
        Dim Info As clsEsfingeInfoOcorrenciaRepository.clsInfo
        Dim html = New Text.StringBuilder()
        Dim lista = New clsListaInfoChaveValor

        ' On cancellation the lookup key is the exclusion record id. Suspension types (SUSPENSA
        ' and REVOGACAO_SUSPENSAO) and republication types (PUBLICACAO_ERRADA_REPUBLICACAO and
        ' CORRECAO_HOMOLOGACAO) each use their own repository call; every other type uses the
        ' generic cancellation lookup.
        If assunto.Operacao.Codigo = clsEsfingeEnumerator.enuTipoOperacao.CANCELAR Then
            Select Case assunto.Assunto.Ocorrencia.TipoOcorrencia
                Case clsEsfingeEnumerator.enuTipoOcorrencia.SUSPENSA, clsEsfingeEnumerator.enuTipoOcorrencia.REVOGACAO_SUSPENSAO
                    Info = clsEsfingeInfoOcorrenciaRepository.RetornaInfoCancelamentoSuspensao(assunto.Complementos.idRegistroExc, assunto.Assunto.Ocorrencia.TipoOcorrencia)
                Case clsEsfingeEnumerator.enuTipoOcorrencia.PUBLICACAO_ERRADA_REPUBLICACAO, clsEsfingeEnumerator.enuTipoOcorrencia.CORRECAO_HOMOLOGACAO
                    Info = clsEsfingeInfoOcorrenciaRepository.RetornaInfoCancelamentoRepublicacao(assunto.Complementos.idRegistroExc, assunto.Assunto.Ocorrencia.TipoOcorrencia)
                Case Else
                    Info = clsEsfingeInfoOcorrenciaRepository.RetornaInfoCancelamento(assunto.Complementos.idRegistroExc, assunto.Assunto.Ocorrencia.TipoOcorrencia)
            End Select
        Else
            ' In a normal operation the key is the process id. Suspension and resumption also pass
            ' CodigoSuspensao, and the two republication types pass SequenciaPublicacao. A type
            ' not listed here leaves Info as Nothing.
            Select Case assunto.Assunto.Ocorrencia.TipoOcorrencia
                Case clsEsfingeEnumerator.enuTipoOcorrencia.ANULADO
                    Info = clsEsfingeInfoOcorrenciaRepository.RetornaInfoAnulacao(assunto.Processo.ID)
                Case clsEsfingeEnumerator.enuTipoOcorrencia.REVOGADA
                    Info = clsEsfingeInfoOcorrenciaRepository.RetornaInfoRevogacao(assunto.Processo.ID)
                Case clsEsfingeEnumerator.enuTipoOcorrencia.DESERTA
                    Info = clsEsfingeInfoOcorrenciaRepository.RetornaInfoDeserta(assunto.Processo.ID)
                Case clsEsfingeEnumerator.enuTipoOcorrencia.FRACASSADA
                    Info = clsEsfingeInfoOcorrenciaRepository.RetornaInfoFrustrada(assunto.Processo.ID)
                Case clsEsfingeEnumerator.enuTipoOcorrencia.SUSPENSA
                    Info = clsEsfingeInfoOcorrenciaRepository.RetornaInfoSuspensao(assunto.Processo.ID, assunto.Assunto.Ocorrencia.CodigoSuspensao)
                Case clsEsfingeEnumerator.enuTipoOcorrencia.REVOGACAO_SUSPENSAO
                    Info = clsEsfingeInfoOcorrenciaRepository.RetornaInfoRetomadaSuspensao(assunto.Processo.ID, assunto.Assunto.Ocorrencia.CodigoSuspensao)
                Case clsEsfingeEnumerator.enuTipoOcorrencia.PUBLICACAO_ERRADA_REPUBLICACAO
                    Info = clsEsfingeInfoOcorrenciaRepository.RetornaInfoRepublicacaoProcesso(assunto.Processo.ID, assunto.Assunto.Ocorrencia.SequenciaPublicacao)
                Case clsEsfingeEnumerator.enuTipoOcorrencia.CORRECAO_HOMOLOGACAO
                    Info = clsEsfingeInfoOcorrenciaRepository.RetornaInfoRepublicacaoHomologacao(assunto.Processo.ID, assunto.Assunto.Ocorrencia.SequenciaPublicacao)
            End Select
        End If

        If Not String.IsNullOrEmpty(assunto.CodigoControleRetorno) Then
            lista.Add(DescricaoCodigoControleRetorno, assunto.CodigoControleRetorno)
        End If
        If Not String.IsNullOrEmpty(assunto.CodigoRegistroInformacao) Then
            lista.Add(DescricaoCodigoRegistroInformacao, assunto.CodigoRegistroInformacao)
        End If

        ' When no occurrence record was found, the table holds only the code rows, or nothing if
        ' both codes are empty. The heading is still written below.
        If Info IsNot Nothing Then
            lista.Add("Tipo da Ocorrência:", Info.TipoOcorrencia)
            lista.Add("Data:", Info.DataOcorrencia)
            lista.Add("Descrição:", Info.Descricao)
            ' The decision row is optional and is added only when the repository returned text for
            ' it.
            If Not String.IsNullOrEmpty(Info.DecisaoOcorrencia) Then lista.Add("Deterninação da Ocorrência:", Info.DecisaoOcorrencia)
        End If
        html.AppendLine(String.Format("{0}", _html.NEGRITO("DADOS DA OCORRÊNCIA")))
        html.AppendLine(_html.TABELA(lista))

        If assunto.Operacao.Codigo = clsEsfingeEnumerator.enuTipoOperacao.CANCELAR Then
            ' The exclusion lookup needs the table name that matches the occurrence type, which
            ' RetornaNomeTabelaExclusao resolves from TipoOcorrencia.
            html.AppendLine(MontaInfoExclusao(clsEsfingeInfoRepository.RetornaInfoExclusao(assunto.Complementos.idRegistroExc, clsEsfingeInfoOcorrenciaRepository.RetornaNomeTabelaExclusao(assunto.Assunto.Ocorrencia.TipoOcorrencia))))
        End If

        Return AplicaTemplateHtml(html.ToString())
    End Function

    ''' <summary>
    ''' The header logic matches MontaInfoSituacao. The publication table then comes from the
    ''' exclusion record on cancellation, or from IdPublicacaoOrgao otherwise. On cancellation the
    ''' exclusion block reads PUBLICACAO_ORGAO_EXC.
    ''' </summary>
    Private Shared Function MontaInfoPublicacao(assunto As clsEsfingeViewModel.clsAssunto) As String
        Dim html = New Text.StringBuilder()
        If Not String.IsNullOrEmpty(assunto.CodigoRegistroInformacao) OrElse
           Not String.IsNullOrEmpty(assunto.CodigoControleRetorno) Then
            If Not String.IsNullOrEmpty(assunto.CodigoControleRetorno) Then
                html.AppendLine(String.Format("{0} {1}", _html.NEGRITO(DescricaoCodigoControleRetorno), assunto.CodigoControleRetorno))
                html.AppendLine(_html.PULARLINHA())
            End If
            If Not String.IsNullOrEmpty(assunto.CodigoRegistroInformacao) Then
                html.AppendLine(String.Format("{0} {1}", _html.NEGRITO(DescricaoCodigoRegistroInformacao), assunto.CodigoRegistroInformacao))
                html.AppendLine(_html.PULARLINHA())
            End If
            html.AppendLine(_html.PULARLINHA())
        End If

        If assunto.Operacao.Codigo = clsEsfingeEnumerator.enuTipoOperacao.CANCELAR Then
            MontaInfoPublicacaoCancelamento(assunto.Complementos.idRegistroExc, html)
        Else
            MontaInfoPublicacaoNormal(assunto.Complementos.IdPublicacaoOrgao, html)
        End If

        If assunto.Operacao.Codigo = clsEsfingeEnumerator.enuTipoOperacao.CANCELAR Then
            html.AppendLine(MontaInfoExclusao(clsEsfingeInfoRepository.RetornaInfoExclusao(assunto.Complementos.idRegistroExc, "PUBLICACAO_ORGAO_EXC")))
        End If

        Return AplicaTemplateHtml(html.ToString())
    End Function

    ''' <summary>
    ''' Writes the bold publication heading into the caller's builder. Both publication variants
    ''' call it first, so the heading always precedes the table.
    ''' </summary>
    Private Shared Function MontaCabecalhoPublicacao(ByVal html As Text.StringBuilder) As String
        html.AppendLine(String.Format("{0}", _html.NEGRITO("DADOS DA PUBLICAÇÃO")))
    End Function

    ''' <summary>
    ''' Appends to the shared builder passed in, so its output lands after whatever header
    ''' MontaInfoPublicacao already wrote.
    ''' </summary>
    Private Shared Function MontaInfoPublicacaoNormal(idPublicacaoOrgao As Integer, html As Text.StringBuilder) As String
        MontaCabecalhoPublicacao(html)
        html.AppendLine(_html.TABELA(clsEsfingeInfoPublicacaoRepository.RetornaInfoNormal(idPublicacaoOrgao)))
    End Function

    Private Shared Function MontaInfoPublicacaoCancelamento(idRegistroExc As Integer, html As Text.StringBuilder) As String
        MontaCabecalhoPublicacao(html)
        html.AppendLine(_html.TABELA(clsEsfingeInfoPublicacaoRepository.RetornaInfoCancelamento(idRegistroExc)))
    End Function

    ''' <summary>
    ''' Starts with two line breaks to set the exclusion block apart from the table above. The title
    ''' and user lines end with their own break, while the date/time line is left open.
    ''' </summary>
    Private Shared Function MontaInfoExclusao(info As clsEsfingeInfoRepository.clsInfoExclusao) As String
        Dim html = New Text.StringBuilder

        html.AppendLine(_html.PULARLINHA())
        html.AppendLine(_html.PULARLINHA())
        html.AppendLine(String.Format("{0} {1}", _html.NEGRITO("DADOS DA EXCLUSÃO"), _html.PULARLINHA()))
        html.AppendLine(String.Format("{0} {1}{2}", _html.NEGRITO("Usuário:"), info.Usuario, _html.PULARLINHA()))
        html.AppendLine(String.Format("{0} {1}", _html.NEGRITO("Data/Hora:"), info.DataHora))

        Return html.ToString()
    End Function

    ''' <summary>
    ''' Unlike most builders, the process builder takes the codes from the repository record (info)
    ''' rather than from the subject. The record is fetched by process id, with a flag telling the
    ''' repository whether this is a cancellation.
    ''' </summary>
    Private Shared Function MontaInfoProcesso(assunto As clsEsfingeViewModel.clsAssunto) As String

        Dim info As clsEsfingeInfoEditalRepository.clsInfo
        Dim html = New Text.StringBuilder
        Dim lista = New clsListaInfoChaveValor

        html.AppendLine(_html.NEGRITO("DADOS DO PROCESSO"))

        info = clsEsfingeInfoEditalRepository.RetornaInfoprocesso(
            assunto.Processo.ID, assunto.Operacao.Codigo = clsESfingeEnumerator.enuTipoOperacao.CANCELAR)

        If Not String.IsNullOrEmpty(info.CodigoControleRetorno) Then lista.Add(DescricaoCodigoControleRetorno, info.CodigoControleRetorno)
        If Not String.IsNullOrEmpty(info.CodigoRegistroInfo) Then lista.Add(DescricaoCodigoRegistroInformacao, info.CodigoRegistroInfo)

        lista.Add("Tipo de Licitação:", info.TipoLicitacao)
        lista.Add("Finalidade (TCE):", info.Finalidade)
        lista.Add("Objeto da Licitação:", info.DescricaoObjeto)
        lista.Add("Data de Expedicao:", info.DataExpedicao)
        ' The availability date row appears only when CodigoTipoProcesso is 4 or more. For
        ' example, a value of 3 shows the expedition date with no availability row.
        If assunto.Modalidade.CodigoTipoProcesso >= 4 Then
            lista.Add("Data da Disponibilidade:", info.DataDisponibilidade)
        End If
        ' The quotation is formatted as currency with 2 decimal places before it is stored as text
        ' in the table.
        lista.Add("Cotação:", FmtMoeda(info.Cotacao, 2))
        info = Nothing

        html.AppendLine(_html.TABELA(lista))

        If assunto.Operacao.Codigo = clsEsfingeEnumerator.enuTipoOperacao.CANCELAR Then
            html.AppendLine(MontaInfoExclusao(clsEsfingeInfoRepository.RetornaInfoExclusao(assunto.Complementos.idRegistroExc, "PROCESSOLICITATORIO_EXC")))
        End If

        Return html.ToString()
    End Function

    Private Shared Function MontaInfoHomologacao(assunto As clsEsfingeViewModel.clsAssunto) As String


        Dim html As New Text.StringBuilder
        ' The heading depends on CodigoTipoProcesso. A value of exactly 4 gives "DADOS DA
        ' HOMOLOGAÇÃO"; any other value gives "DADOS DA DELIBERAÇÃO SUPERIOR".
        html.AppendLine(String.Format("{0}", _html.NEGRITO(String.Format("DADOS DA {0}", If(assunto.Modalidade.CodigoTipoProcesso = 4, "HOMOLOGAÇÃO", "DELIBERAÇÃO SUPERIOR")))))
        Dim lista = New clsListaInfoChaveValor
        Dim info As clsESfingeInfoHomologacaoRepository.clsInfo

        If assunto.Operacao.Codigo = clsEsfingeEnumerator.enuTipoOperacao.CANCELAR Then
            info = clsESfingeInfoHomologacaoRepository.RetornaInfoCancelamento(assunto.Complementos.idRegistroExc)
        Else
            info = clsESfingeInfoHomologacaoRepository.RetornaInfoNormal(assunto.Processo.ID)
        End If

        ' With no record found, the whole panel collapses to an empty string, so the heading
        ' already added to html is dropped as well.
        If IsNothing(info) Then
            Return String.Empty
        End If

        With info
            ' Code rows come from the homologation record itself, not from the subject, and are
            ' shown only when filled.
            If Not String.IsNullOrEmpty(.CodigoControleRetorno) Then lista.Add(DescricaoCodigoControleRetorno, .CodigoControleRetorno)
            If Not String.IsNullOrEmpty(.CodigoRegistroInfo) Then lista.Add(DescricaoCodigoRegistroInformacao, .CodigoRegistroInfo)
            lista.Add("Data:", .Data)
            lista.Add("Decreto:", .Decreto)
            lista.Add("Ordenador da Despesa:", .Ordenador)
            lista.Add("Número da Inscrição:", .NumeroInscricao)
            lista.Add("Função do Ordenador:", .FuncaoOrdenador)
        End With

        html.AppendLine(_html.TABELA(lista))

        If assunto.Operacao.Codigo = clsEsfingeEnumerator.enuTipoOperacao.CANCELAR Then
            html.AppendLine(MontaInfoExclusao(clsEsfingeInfoRepository.RetornaInfoExclusao(assunto.Complementos.idRegistroExc, "HOMOLOGACAO_DELIBERACAO_EXC")))
        End If

        Return html.ToString()

    End Function

    ''' <summary>
    ''' Returns "" when no contract record is found. Otherwise it shows the contract table and then,
    ''' when the subject has an amendment (TermoAditivo.ID &gt; 0), the amendment panel below two
    ''' line breaks.
    ''' </summary>
    Private Shared Function MontaInfoContrato(assunto As clsEsfingeViewModel.clsAssunto) As String
        'Uso dos dados do aditivo
        Dim html As New Text.StringBuilder

        html.AppendLine(_html.NEGRITO("DADOS DO CONTRATO"))
        Dim info As clsESfingeInfoContratoRepository.clsInfoContrato

        If assunto.Operacao.Codigo = clsEsfingeEnumerator.enuTipoOperacao.CANCELAR Then
            info = clsESfingeInfoContratoRepository.MontaInfoContratoCancelamento(assunto.Complementos.idRegistroExc)
        Else
            info = clsESfingeInfoContratoRepository.MontaInfoContratoNormal(assunto.Contrato.ID)
        End If

        If IsNothing(info) Then
            Return String.Empty
        End If

        Dim lista = New clsListaInfoChaveValor
        If Not String.IsNullOrEmpty(assunto.CodigoControleRetorno) Then lista.Add(DescricaoCodigoControleRetorno, assunto.CodigoControleRetorno)
        If Not String.IsNullOrEmpty(assunto.CodigoRegistroInformacao) Then lista.Add(DescricaoCodigoRegistroInformacao, assunto.CodigoRegistroInformacao)

        With info
            lista.Add("Unidade Gestora:", .UG)
            lista.Add("Fornecedor:", .Fornecedor)
            lista.Add("Ordenador:", .Ordenador)
            lista.Add("Gestor/Fiscal:", .Integrante)
            lista.Add("Data do Contrato:", .DataContrato)
            lista.Add("Data de Assinatura:", .DataAssinatura)
            lista.Add("Data de Início:", .DataInicio)
            lista.Add("Data de Expiração:", .DataExpiracao)
            lista.Add("Valor Total:", .ValorTotal)
        End With

        html.AppendLine(_html.TABELA(lista))

        ' The contract exclusion block (CONTRATO_EXC) is shown only for a cancellation with no
        ' amendment. When an amendment is present, only the amendment section is appended under
        ' the contract.
        If assunto.Operacao.Codigo = clsEsfingeEnumerator.enuTipoOperacao.CANCELAR And assunto.TermoAditivo.ID = 0 Then
            html.AppendLine(MontaInfoExclusao(clsEsfingeInfoRepository.RetornaInfoExclusao(assunto.Complementos.idRegistroExc, "CONTRATO_EXC")))
        End If

        If assunto.TermoAditivo.ID > 0 Then
            html.AppendLine(String.Format("{0}{1}", _html.PULARLINHA(), _html.PULARLINHA()))
            html.AppendLine(MontaInfoAditivo(assunto))
        End If

        Return html.ToString()
    End Function

    ''' <summary>
    ''' The amendment is fetched by exclusion id on cancellation and by TermoAditivo.ID otherwise. A
    ''' missing record returns "", which leaves only the two line breaks in the contract panel.
    ''' </summary>
    Private Shared Function MontaInfoAditivo(assunto As clsEsfingeViewModel.clsAssunto) As String
        Dim html As New Text.StringBuilder
        Dim lista = New clsListaInfoChaveValor
        Dim dadosAditivo As clsESfingeInfoContratoRepository.clsInfoAditivo
        html.AppendLine(_html.NEGRITO("DADOS DO TERMO ADITIVO"))

        If assunto.Operacao.Codigo = clsEsfingeEnumerator.enuTipoOperacao.CANCELAR Then
            dadosAditivo = clsESfingeInfoContratoRepository.MontaInfoAditivoCancelamento(assunto.Complementos.idRegistroExc)
        Else
            dadosAditivo = clsESfingeInfoContratoRepository.MontaInfoAditivoNormal(assunto.TermoAditivo.ID)
        End If

        If IsNothing(dadosAditivo) Then
            Return String.Empty
        End If
        With dadosAditivo
            ' The amendment number is converted with ToString because clsListaInfoChaveValor.Add
            ' accepts only strings.
            lista.Add("Número do Aditivo", .Numero.ToString())
            lista.Add("Descrição", .Descricao)
            lista.Add("Data do Aditivo", .DataAditivo)
            lista.Add("Data de Expiração", .DataExpiracao)
            lista.Add("Valor do Aditivo", .Valor)
        End With

        html.AppendLine(_html.TABELA(lista))

        If assunto.Operacao.Codigo = clsEsfingeEnumerator.enuTipoOperacao.CANCELAR And assunto.TermoAditivo.ID = 0 Then
            html.AppendLine(MontaInfoExclusao(clsEsfingeInfoRepository.RetornaInfoExclusao(assunto.Complementos.idRegistroExc, "TERMOADITIVO_EXC")))
        End If

        Return html.ToString()
    End Function

    ''' <summary>
    ''' The measurement is fetched by exclusion id on cancellation and by IdMedicaoContratoAditivo
    ''' otherwise. The code rows come from the subject, as in the contract panel.
    ''' </summary>
    Private Shared Function MontaInfoMedicao(assunto As clsEsfingeViewModel.clsAssunto) As String
        Dim html As New Text.StringBuilder

        html.AppendLine(_html.NEGRITO("DADOS DA MEDIÇÃO"))

        Dim info As clsEsfingeInfoMedicaoRepository.clsInfo

        If assunto.Operacao.Codigo = clsEsfingeEnumerator.enuTipoOperacao.CANCELAR Then
            info = clsEsfingeInfoMedicaoRepository.MontaInfoCancelamento(assunto.Complementos.idRegistroExc)
        Else
            info = clsEsfingeInfoMedicaoRepository.MontaInfoNormal(assunto.Complementos.IdMedicaoContratoAditivo)
        End If

        If IsNothing(info) Then Return String.Empty

        Dim lista = New clsListaInfoChaveValor
        If Not String.IsNullOrEmpty(assunto.CodigoControleRetorno) Then lista.Add(DescricaoCodigoControleRetorno, assunto.CodigoControleRetorno)
        If Not String.IsNullOrEmpty(assunto.CodigoRegistroInformacao) Then lista.Add(DescricaoCodigoRegistroInformacao, assunto.CodigoRegistroInformacao)
        With info
            lista.Add("Número:", .Numero)
            lista.Add("Data:", .Data)
            lista.Add("Valor da Medição:", .Valor)
            lista.Add("Percentual de Execução Física do Contrato:", .Percentual)
            lista.Add("Responsável pela Medição:", .Integrante)
        End With
        html.AppendLine(_html.TABELA(lista))

        ' The exclusion block reads MEDICAO_MANUTENCAO_CONTRATO_EXC and is added only for a
        ' cancellation whose subject has TermoAditivo.ID equal to 0.
        If assunto.Operacao.Codigo = clsEsfingeEnumerator.enuTipoOperacao.CANCELAR And assunto.TermoAditivo.ID = 0 Then
            html.AppendLine(MontaInfoExclusao(clsEsfingeInfoRepository.RetornaInfoExclusao(assunto.Complementos.idRegistroExc, "MEDICAO_MANUTENCAO_CONTRATO_EXC")))
        End If

        Return html.ToString()
    End Function

    ''' <summary>
    ''' Wraps the body in a complete HTML document with a light grey page background. The body text
    ''' is inserted as is, without escaping.
    ''' </summary>
    Private Shared Function AplicaTemplateHtml(corpoHtml As String) As String
        Return "<html><head><style>body {background-color: #F3F3F3;}</style></head><body>" & corpoHtml & "</body></html>"
    End Function

#Region "Classes internas"
    ''' <summary>
    ''' One table row: a label and its value, both already rendered as text.
    ''' </summary>
    Public Class clsInfoChaveValor
        Public Sub New(chave As String, valor As String)
            Me.Chave = chave
            Me.Valor = valor
        End Sub

        ''' <summary>
        ''' The attribute gives the key column an empty title, 20 and right alignment, against 80
        ''' and left alignment for the value column below.
        ''' </summary>
        <AttributeNomeColunaTabelaHtml("", 20, HorizontalAlignment.Right)>
        Public Property Chave As String

        <AttributeNomeColunaTabelaHtml("", 80, HorizontalAlignment.Left)>
        Public Property Valor As String
    End Class

    ''' <summary>
    ''' A List of rows whose added Add overload takes a label and a value directly. Rows keep the
    ''' order they were added in, and duplicate labels are allowed.
    ''' </summary>
    Public Class clsListaInfoChaveValor
        Inherits List(Of clsInfoChaveValor)

        ''' <summary>
        ''' Overloads keeps the inherited Add(clsInfoChaveValor) available next to this two-string
        ''' form.
        ''' </summary>
        Public Overloads Sub Add(ByVal chave As String, ByVal valor As String)
            MyBase.Add(New clsInfoChaveValor(chave, valor))
        End Sub
    End Class
#End Region
End Class
