' Represents a contract record under the CONTRATOS subject and CONTRATO table. Attributes on each
' property give its text length, date, value or list layout, and two read-only counts come from
' the attached document and publicity lists. A nested clsDadosValidacao object carries process
' context that the methods marked PC_AttributeValidacao read to decide whether to add an error or
' a warning through AdicionaCritica. Equals compares the scalar fields through
' PossuiDiferencaComum, which records each difference, and compares the two lists through their
' own Equals.
Imports [AS].Comum


Public Class clsFENRETEC_ArquivoContrato
    Inherits clsFENRETEC_ArquivoBase

#Region "Propriedades"

    Private _codigoCicContratado As String
    Private _dataAssinatura As Date
    Private _dataVencimento As Date
    Private _descricaoObjetivo As String
    Private _documentos As clsFENRETEC_ListaArquivoDocumento
    Private _nomeContratado As String
    Private _nomeGestorFiscalContrato As String
    Private _numeroContrato As String
    Private _numeroContratoSuperior As String
    Private _numeroEdital As String
    Private _percentualRecursoEstadual As Nullable(Of Decimal)
    Private _percentualRecursoFederal As Nullable(Of Decimal)
    Private _percentualRecursoMunicipal As Nullable(Of Decimal)
    Private _publicidades As clsFENRETEC_ListaArquivoPublicidadeContrato
    Private _tipoPessoaContratado As Byte
    Private _valorContrato As Decimal
    ''' <summary>
    ''' Holds context read by the validations rather than contract data; its property carries no
    ''' layout attribute, unlike the contract properties.
    ''' </summary>
    Private _DadosValidacao As clsDadosValidacao


    ''' <summary>
    ''' Plain holder of process facts set from outside this class. Values left unset keep their
    ''' defaults (zero, Nothing, False), which the validations treat as missing or not applicable.
    ''' </summary>
    Public Class clsDadosValidacao
        Property TipoProcesso As enuTipoProcesso
        Property TipoCredenciamento As enuTipoCredenciamento
        Property CNPJOrgaoGerenciador As String
        Property NumeroProcessoOriginal As String
        Property AnoProcessoOriginal As Short
        Property IdTermoAditivo As Integer
        Property DescricaoContratoAditivo As String
        Property idProcesso As Integer
        Property TipoObjetoLicitacao As Byte
        Property ContratoPossuiInformacaoSituacaoObra As Boolean

        ''' <summary>
        ''' True only for a credentialing process whose credentialing type is a carona contract; the
        ''' three carona validations exit early in every other case.
        ''' </summary>
        ReadOnly Property EhCarona() As Boolean
            Get
                Return Me.TipoProcesso = enuTipoProcesso.CREDENCIAMENTO AndAlso Me.TipoCredenciamento = enuTipoCredenciamento.CONTRATO_CARONA_CREDENCIAMENTO
            End Get
        End Property
    End Class


    ''' <summary>
    ''' Only DadosValidacao is created here. documentos and publicidades start as Nothing, and the
    ''' count properties and ValidaDocumento both handle that.
    ''' </summary>
    Public Sub New()
        DadosValidacao = New clsDadosValidacao
    End Sub


    <PC_AttributeTexto(14)> _
    Public Property codigoCicContratado() As String
        Get
            Return _codigoCicContratado
        End Get
        Set(ByVal value As String)
            _codigoCicContratado = value
        End Set
    End Property

    <PC_AttributeData()> _
    Public Property dataAssinatura() As Date
        Get
            Return _dataAssinatura
        End Get
        Set(ByVal value As Date)
            _dataAssinatura = value
        End Set
    End Property

    <PC_AttributeData()> _
    Public Property dataVencimento() As Date
        Get
            Return _dataVencimento
        End Get
        Set(ByVal value As Date)
            _dataVencimento = value
        End Set
    End Property

    <PC_AttributeTexto(4000)> _
    Public Property descricaoObjetivo() As String
        Get
            Return _descricaoObjetivo
        End Get
        Set(ByVal value As String)
            _descricaoObjetivo = value
        End Set
    End Property

    <PC_AttributeLista()> _
    Public Property documentos() As clsFENRETEC_ListaArquivoDocumento
        Get
            Return _documentos
        End Get
        Set(ByVal value As clsFENRETEC_ListaArquivoDocumento)
            _documentos = value
        End Set
    End Property

    <PC_AttributeTexto(100)> _
    Public Property nomeContratado() As String
        Get
            Return _nomeContratado
        End Get
        Set(ByVal value As String)
            _nomeContratado = value
        End Set
    End Property

    <PC_AttributeTexto(100)> _
    Public Property nomeGestorFiscalContrato() As String
        Get
            Return _nomeGestorFiscalContrato
        End Get
        Set(ByVal value As String)
            _nomeGestorFiscalContrato = value
        End Set
    End Property

    <PC_AttributeTexto(16, , clsTceMg.enuFormataCampo.NaoRemoveCaracteresEspeciais)> _
    Public Property numeroContrato() As String
        Get
            Return _numeroContrato
        End Get
        Set(ByVal value As String)
            _numeroContrato = value
        End Set
    End Property

    <PC_AttributeTexto(16, , clsTceMg.enuFormataCampo.NaoRemoveCaracteresEspeciais)> _
    Public Property numeroContratoSuperior() As String
        Get
            Return _numeroContratoSuperior
        End Get
        Set(ByVal value As String)
            _numeroContratoSuperior = value
        End Set
    End Property

    <PC_AttributeTexto(31, , clsTceMg.enuFormataCampo.NaoRemoveCaracteresEspeciais)> _
    Public Property numeroEdital() As String
        Get
            Return _numeroEdital
        End Get
        Set(ByVal value As String)
            _numeroEdital = value
        End Set
    End Property


    ''' <summary>
    ''' Nullable, so a missing percentage stays Nothing; two Nothing values compare equal in Equals
    ''' and record no difference.
    ''' </summary>
    <PC_AttributeValor(3, 2)> _
    Public Property percentualRecursoEstadual() As Nullable(Of Decimal)
        Get
            Return _percentualRecursoEstadual
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _percentualRecursoEstadual = value
        End Set
    End Property

    <PC_AttributeValor(3, 2)> _
    Public Property percentualRecursoFederal() As Nullable(Of Decimal)
        Get
            Return _percentualRecursoFederal
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _percentualRecursoFederal = value
        End Set
    End Property

    <PC_AttributeValor(3, 2)> _
    Public Property percentualRecursoMunicipal() As Nullable(Of Decimal)
        Get
            Return _percentualRecursoMunicipal
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _percentualRecursoMunicipal = value
        End Set
    End Property

    <PC_AttributeLista()> _
    Public Property publicidades() As clsFENRETEC_ListaArquivoPublicidadeContrato
        Get
            Return _publicidades
        End Get
        Set(ByVal value As clsFENRETEC_ListaArquivoPublicidadeContrato)
            _publicidades = value
        End Set
    End Property


    ''' <summary>
    ''' Derived from the list size, with 0 when the list is Nothing: three attached documents give
    ''' 3. Only these two counts pass True as the fourth attribute argument.
    ''' </summary>
    <PC_AttributeInteiro(8, , , True)> _
    Public ReadOnly Property quantidadeRegistrosDocumentoContrato() As Integer
        Get
            If IsNothing(documentos) Then
                Return 0
            Else
                Return documentos.Count
            End If
        End Get
    End Property

    ''' <summary>
    ''' Applies the same rule as the document count, to publicidades.
    ''' </summary>
    <PC_AttributeInteiro(8, , , True)> _
    Public ReadOnly Property quantidadeRegistrosPublicidadeContrato() As Integer
        Get
            If IsNothing(publicidades) Then
                Return 0
            Else
                Return publicidades.Count
            End If
        End Get
    End Property

    <PC_AttributeInteiro(2)> _
    Public Property tipoPessoaContratado() As Byte
        Get
            Return _tipoPessoaContratado
        End Get
        Set(ByVal value As Byte)
            _tipoPessoaContratado = value
        End Set
    End Property


    <PC_AttributeValor(16, 2)> _
    Public Property valorContrato() As Decimal
        Get
            Return _valorContrato
        End Get
        Set(ByVal value As Decimal)
            _valorContrato = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Setting this to Nothing makes the carona, amendment and works validations throw
    ''' NullReferenceException when they read it.
    ''' </summary>
    Public Property DadosValidacao() As clsDadosValidacao
        Get
            Return _DadosValidacao
        End Get
        Set(ByVal value As clsDadosValidacao)
            _DadosValidacao = value
        End Set
    End Property

#Region "Métodos de Validações"

    ''' <summary>
    ''' Critica o Orgão gerenciador
    ''' </summary>
    <PC_AttributeValidacao()> _
    Public Sub ValidaOrgaoGerenciador()

        ' Non-carona contracts skip this check entirely; for a carona the managing body's CNPJ
        ' must be non-empty.
        If Not DadosValidacao.EhCarona Then
            Exit Sub
        End If

        If String.IsNullOrEmpty(DadosValidacao.CNPJOrgaoGerenciador) Then
            AdicionaCritica(CriaObjetoCritica(clsPC_CriticaBase.enuTipoOcorrencia.Erro, String.Format("Não possui o Orgão Gerenciador informado. Acesse a funcionalidade {0} para ajustar esta informação.", "'GARMETIX LC - Processos > Fases do Processo > Menu Auxiliar > Manutenção de Dados - E-sfinge TCE/SC'")))
        End If

    End Sub

    <PC_AttributeValidacao()>
    Public Sub ValidaNumeroProcessoOriginal()

        ' Uses the same carona gate as ValidaOrgaoGerenciador; a Nothing or empty original number
        ' raises an error.
        If Not DadosValidacao.EhCarona Then
            Exit Sub
        End If

        If String.IsNullOrEmpty(DadosValidacao.NumeroProcessoOriginal) Then
            AdicionaCritica(CriaObjetoCritica(clsPC_CriticaBase.enuTipoOcorrencia.Erro, String.Format("Não possui o Numero da Licitação Original informado. Acesse a funcionalidade {0} para ajustar esta informação.", "'GARMETIX LC - Processos > Fases do Processo > Menu Auxiliar > Manutenção de Dados - E-sfinge TCE/SC'")))
        End If

    End Sub

    <PC_AttributeValidacao()>
    Public Sub ValidaAnoProcessoOriginal()

        If Not DadosValidacao.EhCarona Then
            Exit Sub
        End If

        ' A Short left at its default of 0 counts as no year informed.
        If DadosValidacao.AnoProcessoOriginal = 0 Then
            AdicionaCritica(CriaObjetoCritica(clsPC_CriticaBase.enuTipoOcorrencia.Erro, String.Format("Não possui o Ano da Licitação Original informado. Acesse a funcionalidade {0} para ajustar esta informação.", "'GARMETIX LC - Processos > Fases do Processo > Menu Auxiliar > Manutenção de Dados - E-sfinge TCE/SC'")))
        End If

    End Sub

    ''' <summary>
    ''' Critica o Gestor Fiscal informado pelo contrato ou termo aditivo
    ''' </summary>
    <PC_AttributeValidacao()> _
    Public Sub ValidaGestorFiscalContrato()

        ' A non-empty name ends the check; Nothing and the empty string both lead to an error.
        If Not String.IsNullOrEmpty(Me.nomeGestorFiscalContrato) Then
            Exit Sub
        End If

        Dim NomeFuncionalidade As String

        ' A positive IdTermoAditivo marks the record as coming from an amendment, so the message
        ' points to the amendment screen instead of the contract screen.
        If (Me.DadosValidacao.IdTermoAditivo > 0) Then
            NomeFuncionalidade = String.Format("Não possui Gestor/Fiscal pelo Termo Aditivo informado. Acesse a funcionalidade {0} para ajustar essa informação.", "'GARMETIX LC - Processos > Instrumento Contratual > Contrato > Termo Aditivo'")
        Else
            NomeFuncionalidade = String.Format("Não possui Gestor/Fiscal pelo Contrato informado. Acesse a funcionalidade {0} para ajustar essa informação.", "'GARMETIX LC - Processos > Instrumento Contratual > Menu Auxiliar > Manutenção de Contrato'")
        End If

        AdicionaCritica(CriaObjetoCritica(clsPC_CriticaBase.enuTipoOcorrencia.Erro, NomeFuncionalidade))

    End Sub

    ''' <summary>
    ''' Critica de Warning para obras e serviços de engenharia com valor total adjudicado acima de R$ 330.000,00
    ''' onde criado a validação para enviar ou nao a tag situação da obra caso o processo ja tenha ido anteriormente sem o campo 
    ''' </summary>
    <PC_AttributeValidacao()> _
    Public Sub ValidaSituacaoObraContrato()

        'Se é aditivo (<> de 0), não critica
        'Se não for OBRA de serviço de engenharia 
        If ((Me.DadosValidacao.IdTermoAditivo <> 0) Or Me.DadosValidacao.TipoObjetoLicitacao <> 2) Then
            ' The non-short-circuit Or evaluates both tests. Any amendment, or any object type
            ' other than 2, skips the warning before the process total is fetched.
            Exit Sub
        Else
            'se o valor total adjudicado deste processo for menor ou igual a 330 mil, não necessário avisar a critica
            If (Convert.ToDouble(clsPropostaService.RetornarValorTotalAdjudicadoProcesso(Me.DadosValidacao.idProcesso)) <= 330000) Then
                ' The total is fetched by idProcesso and converted to Double. The threshold is
                ' inclusive: exactly 330000 exits here, while 330000.01 goes on to the check
                ' below.
                Exit Sub
            End If
        End If

        ' Raised as Aviso, not Erro, so it warns with a lower severity than the other checks in
        ' this class.
        If Me.DadosValidacao.ContratoPossuiInformacaoSituacaoObra = False Then
            AdicionaCritica(CriaObjetoCritica(clsPC_CriticaBase.enuTipoOcorrencia.Aviso, String.Format("Para processo do tipo Obra e Serviço de Engenharia cujo valor total adjudicado seja superior a R$ 330.000,00, é necessário enviar a situação da obra. Acesse a funcionalidade {0} para ajustar a informação.", "'GARMETIX LC - Processos > Instrumento Contratual > Menu Auxiliar > Manutenção de Contrato'")))
        End If

    End Sub

    <PC_AttributeValidacao()> _
    Public Sub ValidaDocumentos()

        ' Only the contract-or-amendment text nature is required here, although ValidaDocumento
        ' accepts any nature.
        ValidaDocumento(clsESfingeEnumerator.enuTab59NaturezaArquivoTexto.TEXTO_CONTRATO_OU_ADITIVO_CONTRATO)

    End Sub

    ''' <summary>
    ''' Verifica se possui algum tipo de documento
    ''' </summary>
    Private Sub ValidaDocumento(ByVal tipodocumento As clsESfingeEnumerator.enuTab59NaturezaArquivoTexto)

        ' OrElse keeps PossuiDocumento from being called on a Nothing list, which counts as having
        ' no document. The message shows the nature's numeric code through CShort, followed by its
        ' description.
        If IsNothing(documentos) OrElse Not documentos.PossuiDocumento(tipodocumento) Then
            AdicionaCritica(CriaObjetoCritica(clsPC_CriticaBase.enuTipoOcorrencia.Erro, String.Format("Não possui anexo informado para envio ao TCE/SC do tipo {0} - {1}. Acesse a funcionalidade {2} e informe o Anexo.",
                                                                                           CShort(tipodocumento), clsEnumValueUtils.BuscaDescricao(tipodocumento), "'GARMETIX LC - Processos > Fases do Processo > Menu Auxiliar > Anexos'")))
        End If

    End Sub

#End Region

#Region "Publicos"

    ''' <summary>
    ''' obj must be a clsFENRETEC_ArquivoContrato. CType throws for another type and a Nothing obj
    ''' throws on member access. Non-short-circuit Or runs every PossuiDiferenca, so each
    ''' changed field is logged even after the first difference.
    ''' </summary>
    Overrides Function Equals(ByVal obj As Object) As Boolean

        Dim flgPermanece As Boolean
        ' The other record's document list is read before the With block, and a Nothing list is
        ' replaced by an empty one, so a missing list on that side compares as an empty list.
        Dim lstDocumentos As clsFENRETEC_ListaArquivoDocumento = CType(obj, clsFENRETEC_ArquivoContrato).documentos

        If IsNothing(lstDocumentos) Then
            lstDocumentos = New clsFENRETEC_ListaArquivoDocumento
        End If

        With CType(obj, clsFENRETEC_ArquivoContrato)
            ' Object.Equals(Me.documentos, lstDocumentos) is False whenever Me.documentos is
            ' Nothing, because lstDocumentos never is by this point. Otherwise it dispatches to
            ' the list's own Equals. publicidades are not replaced when Nothing, so two Nothing
            ' lists count as equal.
            flgPermanece = PossuiDiferenca("codigoCicContratado", codigoCicContratado, .codigoCicContratado) Or _
                           PossuiDiferenca("dataAssinatura", dataAssinatura, .dataAssinatura) Or _
                           PossuiDiferenca("dataVencimento", dataVencimento, .dataVencimento) Or _
                           PossuiDiferenca("descricaoObjetivo", descricaoObjetivo, .descricaoObjetivo) Or _
                           PossuiDiferenca("nomeContratado", nomeContratado, .nomeContratado) Or _
                           PossuiDiferenca("nomeGestorFiscalContrato", nomeGestorFiscalContrato, .nomeGestorFiscalContrato) Or _
                           PossuiDiferenca("numeroEdital", numeroEdital, .numeroEdital) Or _
                           PossuiDiferenca("numeroContrato", numeroContrato, .numeroContrato) Or _
                           PossuiDiferenca("numeroContratoSuperior", numeroContratoSuperior, .numeroContratoSuperior) Or _
                           PossuiDiferenca("numeroEdital", numeroEdital, .numeroEdital) Or _
                           PossuiDiferenca("percentualRecursoEstadual", percentualRecursoEstadual, .percentualRecursoEstadual) Or _
                           PossuiDiferenca("percentualRecursoFederal", percentualRecursoFederal, .percentualRecursoFederal) Or _
                           PossuiDiferenca("percentualRecursoMunicipal", percentualRecursoMunicipal, .percentualRecursoMunicipal) Or _
                           PossuiDiferenca("tipoPessoaContratado", tipoPessoaContratado, .tipoPessoaContratado) Or _
                           PossuiDiferenca("valorContrato", valorContrato, .valorContrato) Or _
                           Not Object.Equals(Me.documentos, lstDocumentos) Or _
                           Not Object.Equals(Me.publicidades, .publicidades)

            ' Any single difference, in a scalar field or in a list, makes the records unequal.
            If flgPermanece Then
                Return False
            End If
        End With

        Return True

    End Function

#End Region


#Region "Privados"

    ''' <summary>
    ''' Cria um objeto crítica de aviso ou erro para ser enviado para tela de retorno.
    ''' </summary>
    Private Function CriaObjetoCritica(ByVal tipoOcorrencia As clsPC_CriticaBase.enuTipoOcorrencia, ByVal mensagem As String) As clsFENRETEC_Critica

        ' Wraps the message in a clsFENRETEC_Critica of the given severity, ready for
        ' AdicionaCritica.
        Return New clsFENRETEC_Critica(tipoOcorrencia, mensagem)

    End Function

    Private Function PossuiDiferenca(ByVal nomeCampo As String, ByVal campoObjeto As Object, ByVal campoComparacao As Object) As Boolean

        ' Binds this record's subject and table and passes no description function, so raw values
        ' are recorded. Boxed decimals, including percentages that have a value, reach the
        ' decimal-formatting step in PossuiDiferencaComum.
        Return PossuiDiferencaComum(clsESfingeEnumerator.enuAssuntoTCE.CONTRATOS, clsESfingeEnumerator.enuTabelaTCE.CONTRATO, _
                                    nomeCampo, campoObjeto, campoComparacao, Nothing)

    End Function


#End Region

End Class
