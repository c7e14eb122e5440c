' Describes one pre-publication record of a bidding notice, as typed fields plus three child
' lists, for a file sent to TCE/SC. The attributes on each property carry its size and format.
' Each Sub marked PC_AttributeValidacao checks one rule and, on failure, adds an error or warning
' through AdicionaCritica. Most rules read both the record fields and DadosValidacao, a context
' object that is not part of the record, so the caller must fill DadosValidacao before the
' validations run. Equals compares the record with another instance field by field and list by
' list, and reports every field difference under the PRE_PUBLICACAO_EDITAL subject and table.
Imports [AS].Comum
Imports [AS].GridPaginada.DADOS

''' <summary>
''' AdicionaCritica and PossuiDiferencaComum are not declared here, so they come from
''' clsFENRETEC_ArquivoBase; every validation and comparison in this class goes through them.
''' </summary>
Public Class clsFENRETEC_ArquivoPrePublicacao
    Inherits clsFENRETEC_ArquivoBase

    <PC_AttributeInteiro(2)>
    Public Property codigoModalidade As Byte

    <PC_AttributeTexto(11)>
    Public Property cpfTitularUnidade As String

    <PC_AttributeData>
    Public Property dataAberturaCertame As Nullable(Of Date)

    <PC_AttributeTexto(4000)>
    Public Property descricaoObjetoLicitacao As String

    <PC_AttributeTexto(100, , clsTceMg.enuFormataCampo.NaoRemoveCaracteresEspeciais)>
    Public Property emailTitularUnidade As String

    <PC_AttributeInteiro(2)>
    Public Property especificacaoRamoObraServicoEngenharia As Nullable(Of Integer)

    <PC_AttributeTexto(255)>
    Public Property nomeTitularUnidade As String

    <PC_AttributeTexto(16, , clsTceMg.enuFormataCampo.NaoRemoveCaracteresEspeciais)>
    Public Property numeroEdital As String

    <PC_AttributeData>
    Public Property previsaoPublicacao As Nullable(Of Date)

    <PC_AttributeInteiro(2)>
    Public Property tipoCotacao As Nullable(Of Integer)

    <PC_AttributeInteiro(2, True)>
    Public Property tipoLicitacao As Byte

    <PC_AttributeInteiro(2)>
    Public Property tipoObjeto As Byte

    <PC_AttributeValor(16)>
    Public Property valorTotalPrevisto As Nullable(Of Decimal)

    <PC_AttributeTexto(1, , , "27/08/2021")>
    Public Property indicativoOrcamentoSigiloso As String

    ''' <summary>
    ''' These three read-only counts are derived from the lists and never stored. A list that is
    ''' Nothing counts as 0, so the value is never null. Equals compares them as separate fields, so
    ''' adding or removing a child shows up as a difference in its count field as well as in the
    ''' list.
    ''' </summary>
    <PC_AttributeInteiro(8, , , True)>
    Public ReadOnly Property quantidadeRegistrosConvidadoLicitacao As Integer
        Get
            If IsNothing(convidadosLicitacao) Then
                Return 0
            Else
                Return convidadosLicitacao.Count
            End If
        End Get
    End Property

    <PC_AttributeInteiro(8, , , True)>
    Public ReadOnly Property quantidadeRegistrosDocumentoLicitacao As Integer
        Get
            If IsNothing(arquivosFisicoTexto) Then
                Return 0
            Else
                Return arquivosFisicoTexto.Count
            End If
        End Get
    End Property

    <PC_AttributeInteiro(8, , , True)>
    Public ReadOnly Property quantidadeRegistrosItemLicitacao As Integer
        Get
            If IsNothing(itensLicitacao) Then
                Return 0
            Else
                Return itensLicitacao.Count
            End If
        End Get
    End Property

    ''' <summary>
    ''' Any of the three lists may be Nothing. Every reader in this class checks for that first, or
    ''' swaps in an empty list before using it.
    ''' </summary>
    <PC_AttributeLista()>
    Public Property itensLicitacao As clsFENRETEC_ListaArquivoItemLicitacao

    <PC_AttributeLista()>
    Public Property arquivosFisicoTexto As clsFENRETEC_ListaArquivoDocumento

    <PC_AttributeLista()>
    Public Property convidadosLicitacao As clsFENRETEC_ListaArquivoConvidado

    ''' <summary>
    ''' Holds process context used only by the validation Subs. Its properties have no PC_Attribute
    ''' markers, unlike the record fields. If the caller leaves it unfilled, the defaults apply:
    ''' CodigoFinalidadeLC is 0 and CodigoFinalidadeTce is Nothing, so the finalidade checks report
    ''' errors.
    ''' </summary>
    Public Class clsDadosValidacao
        Public Property ProcessoExclusivoComFornecedoresNaoMEEPP As Boolean
        Public Property RegimeContratacao As String
        Public Property DescricaoProcesso As String
        Public Property TipoModalidade As modEnuProcessoLC.enuTipoModalidade
        Public Property TipoProcesso As modEnuProcessoLC.enuTipoProcesso
        Public Property CodigoFinalidadeLC As Short
        Public Property DescricaoFinalidadeLC As String
        Public Property CodigoFinalidadeTce As String

        Public Property LeiLicitacao As enuLeiLicitacao

        Public Property UtilizaRitoProcessualLei14133 As Boolean
    End Class

    ''' <summary>
    ''' Created together with the object, so the validations read it without a null check. Assigning
    ''' Nothing to it would make every rule that uses it throw.
    ''' </summary>
    Public Property DadosValidacao As New clsDadosValidacao

    <PC_AttributeValidacao()>
    Public Sub ValidaCodigoFinalidadeLC()
        ' A finalidade of 0 or less is an error, except for a Licitacao in the AdesaoRegistroPreco
        ' modality. Example: Licitacao + Convite with code 0 gives an error. Licitacao +
        ' AdesaoRegistroPreco with code 0 gives nothing.
        If Me.DadosValidacao.CodigoFinalidadeLC <= 0 Then
            If Me.DadosValidacao.TipoProcesso <> modEnuProcessoLC.enuTipoProcesso.Licitacao OrElse Me.DadosValidacao.TipoModalidade <> modEnuProcessoLC.enuTipoModalidade.AdesaoRegistroPreco Then
                Me.AdicionaCritica(Me.CriaObjetoCritica(clsPC_CriticaBase.enuTipoOcorrencia.Erro, String.Format("Não possui o campo de Finalidade preenchido. Acesse a funcionalidade {0} e informe o campo Finalidade.", clsLocalMenuService.RetornaLocalMenuManutencaoProcessoSC())))
            End If
        End If
    End Sub

    <PC_AttributeValidacao()>
    Public Sub ValidaCodigoFinalidadeTce()
        ' In VB, Trim(Nothing) returns an empty string, so Nothing, "" and all-blank strings all
        ' have length 0 here and count as missing. The same Licitacao/AdesaoRegistroPreco
        ' exception applies as in ValidaCodigoFinalidadeLC.
        If Len(Trim(Me.DadosValidacao.CodigoFinalidadeTce)) <= 0 Then
            If Me.DadosValidacao.TipoProcesso <> modEnuProcessoLC.enuTipoProcesso.Licitacao OrElse Me.DadosValidacao.TipoModalidade <> modEnuProcessoLC.enuTipoModalidade.AdesaoRegistroPreco Then
                Me.AdicionaCritica(Me.CriaObjetoCritica(clsPC_CriticaBase.enuTipoOcorrencia.Erro, String.Format("A finalidade {0} - {1} não possui o relacionamento da finalidade correspondente do TCE. Acesse a funcionalidade {2} e informe a finalidade correspondente do TCE.", CStr(CInt(Me.DadosValidacao.CodigoFinalidadeLC)), Me.DadosValidacao.DescricaoFinalidadeLC, clsLocalMenuService.RetornaLocalMenuCadastroFinalidaeProcesso())))
            End If
        End If
    End Sub

    <PC_AttributeValidacao()>
    Public Sub ValidaTipoCotacao()
        ' tipoCotacao is nullable. Comparing Nothing with 0 gives Nothing, and If treats that as
        ' false, so only an explicit 0 raises this error.
        If Me.tipoCotacao = 0 Then
            Me.AdicionaCritica(Me.CriaObjetoCritica(clsPC_CriticaBase.enuTipoOcorrencia.Erro, String.Format("O Regime de Contratação vinculado ao processo ({0}) não possui a informação do Tipo de Cotação. Acesse a funcionalidade {1} e informe o Tipo de Cotação.", Me.DadosValidacao.RegimeContratacao, clsLocalMenuService.RetornaLocalMenuCadastroRegimeContratacaoProcesso())))
        End If
    End Sub

    <PC_AttributeValidacao()>
    Public Sub ValidaEspecificacaoObra()
        ' Only a tipoObjeto of 2 requires the specification; for any other value the nullable
        ' field may stay empty.
        If Me.tipoObjeto = 2 Then
            If Me.especificacaoRamoObraServicoEngenharia Is Nothing Then
                Me.AdicionaCritica(Me.CriaObjetoCritica(clsPC_CriticaBase.enuTipoOcorrencia.Erro, String.Format("Não possui o campo de Especificação Obra preenchido. Acesse a funcionalidade {0} e informe o tipo de Especificação correto. ", clsLocalMenuService.RetornaLocalMenuManutencaoProcessoSC())))
            End If
        End If
    End Sub

    <PC_AttributeValidacao()>
    Public Sub ValidaValorPrevisto()
        ' Applies only to Licitacao processes. Like tipoCotacao, a Nothing value makes the
        ' comparison Nothing and no error is added; only an explicit 0 fails.
        If (Me.DadosValidacao.TipoProcesso = modEnuProcessoLC.enuTipoProcesso.Licitacao) Then
            If (Me.valorTotalPrevisto = 0) Then
                Me.AdicionaCritica(Me.CriaObjetoCritica(clsPC_CriticaBase.enuTipoOcorrencia.Erro, String.Format("O campo Valor Total Previsto precisa ser informado com valor maior que zero. Acesse a funcionalidade {0} e informe o campo Valor da Cotação.", clsLocalMenuService.RetornaLocalMenuManutencaoProcessoSC())))
            End If
        End If
    End Sub

    <PC_AttributeValidacao()>
    Public Sub ValidaTipoLicitacao()
        ' Chooses which set of tipoLicitacao codes is rejected. For Licitacao + Concorrencia +
        ' Servico the first set (1-5 and 99) is refused. Every other combination, including
        ' processes that are not Licitacao, goes to the Else branch, which refuses 21-29. Example:
        ' tipoLicitacao 22 is accepted in the first case and rejected in the Else case.
        If Me.DadosValidacao.TipoProcesso = modEnuProcessoLC.enuTipoProcesso.Licitacao AndAlso Me.DadosValidacao.TipoModalidade = modEnuProcessoLC.enuTipoModalidade.Concorrencia AndAlso Me.tipoObjeto = enuTipoObjeto.Servico Then
            If (Me.tipoLicitacao = 4 Or
               Me.tipoLicitacao = 2 Or
               Me.tipoLicitacao = 1 Or
               Me.tipoLicitacao = 5 Or
               Me.tipoLicitacao = 99 Or
               Me.tipoLicitacao = 3) Then

                Me.AdicionaCritica(Me.CriaObjetoCritica(clsPC_CriticaBase.enuTipoOcorrencia.Erro, String.Format("O Tipo de Licitação informado não é compatível com a Modalidade/Finalidade do Processo. Acesse a funcionalidade {0} e informe o Tipo de Licitação correto.", clsLocalMenuService.RetornaLocalMenuManutencaoProcessoSC())))

            End If
        Else
            If (Me.tipoLicitacao = 22 Or
               Me.tipoLicitacao = 25 Or
               Me.tipoLicitacao = 29 Or
               Me.tipoLicitacao = 28 Or
               Me.tipoLicitacao = 27 Or
               Me.tipoLicitacao = 26 Or
               Me.tipoLicitacao = 21 Or
               Me.tipoLicitacao = 23 Or
               Me.tipoLicitacao = 24) Then

                Me.AdicionaCritica(Me.CriaObjetoCritica(clsPC_CriticaBase.enuTipoOcorrencia.Erro, String.Format("O Tipo de Licitação informado não é compatível com a Modalidade/Finalidade do Processo. Acesse a funcionalidade {0} e informe o Tipo de Licitação correto.", clsLocalMenuService.RetornaLocalMenuManutencaoProcessoSC())))

            End If
        End If
    End Sub

    <PC_AttributeValidacao()>
    Public Sub ValidaTitularUG()
        If String.IsNullOrEmpty(Me.nomeTitularUnidade) Then
            Me.AdicionaCritica(Me.CriaObjetoCritica(clsPC_CriticaBase.enuTipoOcorrencia.Erro, String.Format("Não foi informado o Titular da Unidade Gestora do processo. Acesse a funcionalidade {0} e realize o cadastro.", clsLocalMenuService.RetornaLocalMenuTitularUnidadeGestoraFENRETEC())))
        End If
    End Sub

    <PC_AttributeValidacao()>
    Public Sub ValidaConvidados()
        If Me.DadosValidacao.TipoModalidade = modEnuProcessoLC.enuTipoModalidade.Convite Then
            If (IsNothing(Me.convidadosLicitacao) OrElse Me.convidadosLicitacao.Count < 3) Then
                Me.AdicionaCritica(Me.CriaObjetoCritica(clsPC_CriticaBase.enuTipoOcorrencia.Erro, String.Format("O processo é da modalidade Convite. É necessário possuir ao menos 3 convidados. Acesse a funcionalidade {0} e informe os convidados.", clsLocalMenuService.RetornaLocalMenuReciboEntrega())))
            End If
        End If
    End Sub

    <PC_AttributeValidacao()>
    Public Sub ValidaDocumentos()
        ' The edital/convite/dispensa document is required as an error for every record, whatever
        ' the object type or process.
        Me.ValidaDocumento(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.TEXTO_EDITAL_CONVITE_DISPENSA_OU_INEXIGIBILIDADE_LICITACAO, clsPC_CriticaBase.enuTipoOcorrencia.Erro)
        If Me.tipoObjeto = 2 Then
            ' Concorrencia within a Licitacao always requires the five documents below.
            ' PreQualificacao, ContratoConvenio, Aditivo and Apostilamento require them only when
            ' the value is strictly above 3,300,000. Example: an Aditivo at 3,300,000 is skipped
            ' and one at 3,300,001 is checked. A valorTotalPrevisto of Nothing makes the
            ' comparison false, so those cases are skipped.
            If (Me.DadosValidacao.TipoProcesso = modEnuProcessoLC.enuTipoProcesso.Licitacao AndAlso Me.DadosValidacao.TipoModalidade = modEnuProcessoLC.enuTipoModalidade.Concorrencia) OrElse _
                (((Me.DadosValidacao.TipoProcesso = modEnuProcessoLC.enuTipoProcesso.Licitacao AndAlso Me.DadosValidacao.TipoModalidade = modEnuProcessoLC.enuTipoModalidade.PreQualificacao) OrElse _
                  Me.DadosValidacao.TipoProcesso = modEnuProcessoLC.enuTipoProcesso.ContratoConvenio OrElse Me.DadosValidacao.TipoProcesso = modEnuProcessoLC.enuTipoProcesso.Aditivo OrElse Me.DadosValidacao.TipoProcesso = modEnuProcessoLC.enuTipoProcesso.Apostilamento) AndAlso _
                 Me.valorTotalPrevisto > 3300000D) Then

                Me.ValidaDocumento(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.PROJETO_BASICO_OU_EXECUTIVO, clsPC_CriticaBase.enuTipoOcorrencia.Erro)
                Me.ValidaDocumento(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.ORCAMENTO_ESTIMADO, clsPC_CriticaBase.enuTipoOcorrencia.Erro)
                Me.ValidaDocumento(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.ESPECIFICACOES_COMPLEMENTARES_E_NORMAS, clsPC_CriticaBase.enuTipoOcorrencia.Erro)
                Me.ValidaDocumento(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.ART, clsPC_CriticaBase.enuTipoOcorrencia.Erro)
                Me.ValidaDocumento(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.ESTUDOS_E_LICENCAS_AMBIENTAIS, clsPC_CriticaBase.enuTipoOcorrencia.Erro)
            End If
        End If

        ' For tipoObjeto 3 in Licitacao + Concorrencia, six document types are checked. Three of
        ' them count as errors and three only as warnings (Aviso), so warnings alone do not carry
        ' error severity.
        If Me.tipoObjeto = 3 AndAlso Me.DadosValidacao.TipoProcesso = modEnuProcessoLC.enuTipoProcesso.Licitacao AndAlso Me.DadosValidacao.TipoModalidade = modEnuProcessoLC.enuTipoModalidade.Concorrencia Then
            Me.ValidaDocumento(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.DOCUMENTO_E_PLANILHA_DESENVOLVIDO_AVALIACAO_ECONOMICO_FINANCEIRA, clsPC_CriticaBase.enuTipoOcorrencia.Erro)
            Me.ValidaDocumento(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.TRATAMENTO_RISCOS, clsPC_CriticaBase.enuTipoOcorrencia.Aviso)
            Me.ValidaDocumento(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.PARAMETRO_OU_INDICADOR_AFERICAO_EQUILIBRIO_ECONOMICO_FINANCEIRO, clsPC_CriticaBase.enuTipoOcorrencia.Erro)
            Me.ValidaDocumento(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.LICENCA_AMBIENTAL_PREVIA_OU_DIRETRIZ_LICENCIAMENTO_AMBIENTAL, clsPC_CriticaBase.enuTipoOcorrencia.Aviso)
            Me.ValidaDocumento(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.ELEMENTOS_PROJETO_BASICO, clsPC_CriticaBase.enuTipoOcorrencia.Erro)
            Me.ValidaDocumento(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.AVALIACAO_PREVIA, clsPC_CriticaBase.enuTipoOcorrencia.Aviso)
        End If

        ' The same AVALIACAO_PREVIA type is an error here, while in the previous block it is only
        ' a warning. The severity therefore depends on which object type led to the check.
        If (Me.tipoObjeto = enuTipoObjeto.ObraPublica OrElse Me.tipoObjeto = enuTipoObjeto.FornecimentoComMontagem) Then
            If (Me.DadosValidacao.TipoProcesso = modEnuProcessoLC.enuTipoProcesso.Licitacao AndAlso
                Me.DadosValidacao.TipoModalidade = modEnuProcessoLC.enuTipoModalidade.Concorrencia) Then

                Me.ValidaDocumento(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.AVALIACAO_PREVIA, clsPC_CriticaBase.enuTipoOcorrencia.Erro)
                Me.ValidaDocumento(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.ESPECIFICACAO_NORMAS_E_CRITERIO_MEDICAO, clsPC_CriticaBase.enuTipoOcorrencia.Aviso)
                Me.ValidaDocumento(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.LEI_AUTORIZATIVA, clsPC_CriticaBase.enuTipoOcorrencia.Aviso)
            End If
        End If

        If (Me.tipoObjeto = enuTipoObjeto.ServicoEngenharia OrElse Me.tipoObjeto = enuTipoObjeto.ServicoDeManutencao) Then
            ' Same condition as the block above, but with a lower threshold: strictly above
            ' 1,430,000. Only the basic/executive project and the estimated budget are required.
            If (Me.DadosValidacao.TipoProcesso = modEnuProcessoLC.enuTipoProcesso.Licitacao AndAlso Me.DadosValidacao.TipoModalidade = modEnuProcessoLC.enuTipoModalidade.Concorrencia) OrElse _
                (((Me.DadosValidacao.TipoProcesso = modEnuProcessoLC.enuTipoProcesso.Licitacao AndAlso Me.DadosValidacao.TipoModalidade = modEnuProcessoLC.enuTipoModalidade.PreQualificacao) OrElse _
                  Me.DadosValidacao.TipoProcesso = modEnuProcessoLC.enuTipoProcesso.ContratoConvenio OrElse Me.DadosValidacao.TipoProcesso = modEnuProcessoLC.enuTipoProcesso.Aditivo OrElse Me.DadosValidacao.TipoProcesso = modEnuProcessoLC.enuTipoProcesso.Apostilamento) AndAlso _
                 Me.valorTotalPrevisto > 1430000D) Then
                Me.ValidaDocumento(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.PROJETO_BASICO_OU_EXECUTIVO, clsPC_CriticaBase.enuTipoOcorrencia.Erro)
                Me.ValidaDocumento(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.ORCAMENTO_ESTIMADO, clsPC_CriticaBase.enuTipoOcorrencia.Erro)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds one critique with the given severity when the document list is Nothing or has no file
    ''' of this type. Each call is separate, so a missing list yields one critique for each type
    ''' required. The message shows the type's number (via CShort) and its description from
    ''' clsEnumValueUtils.
    ''' </summary>
    Private Sub ValidaDocumento(tipodocumento As clsESfingeEnumerator.enuTab59NaturezaArquivoTexto, tipoOcorrencia As clsPC_CriticaBase.enuTipoOcorrencia)
        If IsNothing(Me.arquivosFisicoTexto) OrElse Not Me.arquivosFisicoTexto.PossuiDocumento(tipodocumento) Then
            Me.AdicionaCritica(Me.CriaObjetoCritica(tipoOcorrencia, String.Format("Não possui anexo informado para envio ao TCE/SC do tipo {0} - {1}. Acesse a funcionalidade {2} e informe o Anexo.", CShort(tipodocumento), clsEnumValueUtils.BuscaDescricao(tipodocumento), clsLocalMenuService.RetornaLocalMenuAnexoProcesso())))
        End If
    End Sub

    <PC_AttributeValidacao()>
    Public Sub ValidaObjetoLicitacao()
        ' Nothing, empty, or fewer than 3 characters after trimming is an error. Example: "  ab "
        ' trims to "ab", length 2, and fails; " abc" trims to "abc" and passes.
        If String.IsNullOrEmpty(Me.descricaoObjetoLicitacao) OrElse Me.descricaoObjetoLicitacao.Trim.Length < 3 Then
            Me.AdicionaCritica(Me.CriaObjetoCritica(clsPC_CriticaBase.enuTipoOcorrencia.Erro, String.Format("A 'Descrição do Objeto' deve ter pelo menos 3 caracteres. Acesse a funcionalidade {0} para ajustar a informação.", clsLocalMenuService.RetornaLocalMenuManutencaoProcessoSC())))
        End If
    End Sub

    ''' <summary>
    ''' Every critique in this class is built here, so clsFENRETEC_Critica is the only critique type
    ''' they add.
    ''' </summary>
    Private Function CriaObjetoCritica(tipoOcorrencia As clsPC_CriticaBase.enuTipoOcorrencia, mensagem As String) As clsFENRETEC_Critica

        Return New clsFENRETEC_Critica(tipoOcorrencia, mensagem)

    End Function

    ''' <summary>
    ''' Fixes both the TCE subject and table to PRE_PUBLICACAO_EDITAL, so callers pass only the
    ''' field name, the two values and an optional function that turns a raw value into readable
    ''' text.
    ''' </summary>
    Private Function [PossuiDiferenca](NomeCampo As String, campoOriginal As Object, campoComparacao As Object, Optional retornaDescDetalhada As Func(Of Object, String) = Nothing) As Boolean
        Return Me.PossuiDiferencaComum(clsESfingeEnumerator.enuAssuntoTCE.PRE_PUBLICACAO_EDITAL, clsESfingeEnumerator.enuTabelaTCE.PRE_PUBLICACAO_EDITAL, NomeCampo, campoOriginal, campoComparacao, retornaDescDetalhada)
    End Function

    ''' <summary>
    ''' Each of these three helpers returns a lambda that converts the boxed field value to the
    ''' numeric type its repository lookup takes (CShort, CByte, CInt) before asking for its
    ''' description.
    ''' </summary>
    Private Function RetornaDescricaoTipoCotacao() As Func(Of Object, String)
        Return Function(objeto As Object) clsFENRETEC_ArquivoPrePublicacaoRepository.RetornaDescricaoTipoCotacao(CShort(objeto))
    End Function


    Private Function RetornaDescricaoTipoObjeto() As Func(Of Object, String)
        ' The tipoObjeto description comes from RetornaDescricaoFinalidadeProcesso, not from a
        ' lookup named after the object type.
        Return Function(objeto As Object) clsFENRETEC_ArquivoPrePublicacaoRepository.RetornaDescricaoFinalidadeProcesso(CByte(objeto))
    End Function

    Private Function RetornaDescricaoTipoLicitacao() As Func(Of Object, String)
        Return Function(objeto As Object) clsFENRETEC_ArquivoPrePublicacaoRepository.RetornaDescricaoTipoLicitacaoTCE(CInt(objeto))
    End Function

    ''' <summary>
    ''' Returns True only when no scalar field differs and all three lists are equal. It works as a
    ''' change detector between this record and the one passed in.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        ' obj must be a non-null clsFENRETEC_ArquivoPrePublicacao. Any other type makes CType throw
        ' InvalidCastException, and Nothing fails on the next line when its lists are read.
        Dim objComparacao As clsFENRETEC_ArquivoPrePublicacao = CType(obj, clsFENRETEC_ArquivoPrePublicacao)

        ' Child lists that are Nothing on the compared object are replaced with empty lists, so
        ' the Object.Equals calls below compare against an instance instead of Nothing.
        Dim originalArquivosFisicoTexto As clsFENRETEC_ListaArquivoDocumento = objComparacao.arquivosFisicoTexto
        If IsNothing(originalArquivosFisicoTexto) Then originalArquivosFisicoTexto = New clsFENRETEC_ListaArquivoDocumento

        Dim originalItensLicitacao As clsFENRETEC_ListaArquivoItemLicitacao = objComparacao.itensLicitacao
        If IsNothing(originalItensLicitacao) Then originalItensLicitacao = New clsFENRETEC_ListaArquivoItemLicitacao()

        Dim originalConvitadoLicitacao As clsFENRETEC_ListaArquivoConvidado = objComparacao.convidadosLicitacao
        If IsNothing(originalConvitadoLicitacao) Then originalConvitadoLicitacao = New clsFENRETEC_ListaArquivoConvidado()

        ' This mutates the current object. After Equals runs, a Nothing convidadosLicitacao
        ' becomes an empty list, and its count still reads 0.
        If IsNothing(Me.convidadosLicitacao) Then Me.convidadosLicitacao = New clsFENRETEC_ListaArquivoConvidado()

        ' Casts obj a second time, so the With block refers to the same object as objComparacao.
        With CType(obj, clsFENRETEC_ArquivoPrePublicacao)

            ' The conditions are joined with Or rather than OrElse, so every PossuiDiferenca call
            ' runs even after one already found a difference. This lets every changed field be
            ' passed to PossuiDiferencaComum, not just the first. RetornaDescricaoTipoLicitacao is
            ' written without parentheses, but VB still calls it and passes the lambda it returns.
            If Me.PossuiDiferenca("indicativoOrcamentoSigiloso", Me.indicativoOrcamentoSigiloso, .indicativoOrcamentoSigiloso) Or
               Me.PossuiDiferenca("codigoModalidade", Me.codigoModalidade, .codigoModalidade) Or
               Me.PossuiDiferenca("cpfTitularUnidade", Me.cpfTitularUnidade, .cpfTitularUnidade) Or
               Me.PossuiDiferenca("dataAberturaCertame", Me.dataAberturaCertame, .dataAberturaCertame) Or
               Me.PossuiDiferenca("descricaoObjetoLicitacao", Me.descricaoObjetoLicitacao, .descricaoObjetoLicitacao) Or
               Me.PossuiDiferenca("emailTitularUnidade", Me.emailTitularUnidade, .emailTitularUnidade) Or
               Me.PossuiDiferenca("especificacaoRamoObraServicoEngenharia", Me.especificacaoRamoObraServicoEngenharia, .especificacaoRamoObraServicoEngenharia) Or
               Me.PossuiDiferenca("nomeTitularUnidade", Me.nomeTitularUnidade, .nomeTitularUnidade) Or
               Me.PossuiDiferenca("numeroEdital", Me.numeroEdital, .numeroEdital) Or
               Me.PossuiDiferenca("previsaoPublicacao", Me.previsaoPublicacao, .previsaoPublicacao) Or
               Me.PossuiDiferenca("tipoCotacao", Me.tipoCotacao, .tipoCotacao, Me.RetornaDescricaoTipoCotacao()) Or
               Me.PossuiDiferenca("tipoLicitacao", Me.tipoLicitacao, .tipoLicitacao, Me.RetornaDescricaoTipoLicitacao) Or
               Me.PossuiDiferenca("tipoObjeto", Me.tipoObjeto, .tipoObjeto, Me.RetornaDescricaoTipoObjeto()) Or
               Me.PossuiDiferenca("valorTotalPrevisto", Me.valorTotalPrevisto, .valorTotalPrevisto) Or
               Me.PossuiDiferenca("quantidadeRegistrosConvidadoLicitacao", Me.quantidadeRegistrosConvidadoLicitacao, .quantidadeRegistrosConvidadoLicitacao) Or
               Me.PossuiDiferenca("quantidadeRegistrosDocumentoLicitacao", Me.quantidadeRegistrosDocumentoLicitacao, .quantidadeRegistrosDocumentoLicitacao) Or
               Me.PossuiDiferenca("quantidadeRegistrosItemLicitacao", Me.quantidadeRegistrosItemLicitacao, .quantidadeRegistrosItemLicitacao) Or
                Not Object.Equals(Me.itensLicitacao, originalItensLicitacao) Or
                Not Object.Equals(Me.convidadosLicitacao, originalConvitadoLicitacao) Or
                Not Object.Equals(Me.arquivosFisicoTexto, originalArquivosFisicoTexto) Then

                ' Any difference, whether in a field, a count or a list, makes the two records
                ' unequal.
                Return False
            Else
                Return True
            End If
        End With

    End Function

End Class
