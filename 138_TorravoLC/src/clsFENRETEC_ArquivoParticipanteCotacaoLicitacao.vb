''' <summary>
''' Cotação.
''' </summary>
''' <remarks> Para o assunto de licitação, a cotação está associada ao arquivo de Participante/Vencedor da Licitação/Convite e consideramos uma info-rmação independente do processo de Cotação que gera informação. </remarks>
Public Class clsFENRETEC_ArquivoParticipanteCotacaoLicitacao
    Inherits clsFENRETEC_ArquivoBase

#Region "DECLARAÇÕES XML"
    ''' <summary>
    ''' Holds the CPF for a natural person or the CNPJ for a legal person. It is also the whole of
    ''' ChaveComparacao.
    ''' </summary>
    Private _codigoCfpCnpjParticipanteConsorcioEmpresaLider As String

    Private _nomeParticipante As String

    Private _tipoParticipacao As Byte

    Private _tipoPessoa As Byte

    ''' <summary>
    ''' Nothing until assigned. Equals and QuantidadeCotacao handle Nothing explicitly.
    ''' </summary>
    Private _cotacao As clsCESC_ListaArquivoCotacao

    ''' <summary>
    ''' Nothing until assigned. Equals and QuantidadeRegistrosConsorcio handle Nothing explicitly.
    ''' </summary>
    Private _consorcioParticipanteLicitacao As clsFENRETEC_ListaArquivoConsorcioParticipanteLicitacao

#End Region

#Region "PROPRIEDADES"

    ''' <summary>
    ''' CNPJ/CPF.
    ''' </summary>
    ''' <remarks>Quando do tipoPessoa igual a física o atributo codigoCfpCnpjParticipanteConsorcioEmpresaLider deverá conter um valor contendo onze (11) caracteres e um algarismo s (0 a 9). 
    ''' Quando do tipoPessoa igual a jurídica ou entidade sem personalidade jurídica o atributo codigoCfpCnpjParticipanteConsorcioEmpresaLider deverá conter um valor contendo catorze (14) caracteres e um algarismos s (0 a 9). 
    '''                   Não pode ser igual a zeros. 
    '''                   Não pode ser menor que 11 caracteres para pessoa física 
    '''                   Não pode ser menor que 14 caracteres para pessoa('Ou jurídica ou entidade sem personalidade jurídica
    ''' </remarks>
    <PC_AttributeTexto(14)>
    Public Property codigoCfpCnpjParticipanteConsorcioEmpresaLider As String
        Get
            Return _codigoCfpCnpjParticipanteConsorcioEmpresaLider
        End Get
        Set
            _codigoCfpCnpjParticipanteConsorcioEmpresaLider = Value
        End Set
    End Property

    ''' <summary>
    ''' Nome do Participante.
    ''' </summary>
    ''' <remarks>Deve ser preenchido com o nome do participante da licitação.  
    ''' Deve ser preenchido com os nomes dos participantes vencedores da licitação.   
    ''' Caso o atributo tipoParticipacao seja "consórcio" (indicando Consórcio constituído previamente), o atributo nomeParticipante deverá conter o nome da empresa líder do con sórcio.</remarks>
    <PC_AttributeTexto(100)>
    Public Property nomeParticipante As String
        Get
            Return _nomeParticipante
        End Get
        Set
            _nomeParticipante = Value
        End Set
    End Property

    ''' <summary>
    ''' Tipo de Participação.
    ''' </summary>
    ''' <remarks>Quando o identificadorParticipante for igual a 4 (quatro) o campo tipoParticipação é obrigatório(tipoParticipacao). 
    ''' Não pode ser <> zeros 
    ''' Opções: 
    ''' 1 - Participante único 
    ''' 2 - Empresa Líder 
    ''' 3 Membro de consórcio '    '</remarks>
    <PC_AttributeInteiro(2)>
    Public Property tipoParticipacao As Byte
        Get
            Return _tipoParticipacao
        End Get
        Set
            _tipoParticipacao = Value
        End Set
    End Property

    ''' <summary>
    ''' Tipo de Pessoa.
    ''' </summary>
    ''' <remarks>Deverá ter um dos valores da Tabela 2 do TCE/SC. 
    ''' Não pode ser <> zeros 
    ''' Opções: 
    ''' 1 Física 
    ''' 3 Jurídica 
    ''' ''' 4 – Entidade sem personalidade jurídica</remarks>
    <PC_AttributeInteiro(2)>
    Public Property tipoPessoa As Byte
        Get
            Return _tipoPessoa
        End Get
        Set
            _tipoPessoa = Value
        End Set
    End Property

    ''' <summary>
    ''' Cotação.
    ''' </summary>
    ''' <remarks>Considerando a independencia de cada registro do arquivo de cotação com relação 
    ''' ao licitante/convite é necessário que o presente atributo apresente determinadas informações 
    ''' utilizadas para atrelar o registro de participante/vencedor da licitação/convite ao respectivo 
    ''' arquivo de cotação relacionado. Não será necessário a criação de um novo arquivo xml para 
    ''' conter os dados da tabela de preços utilizados pelos licitantes/convidados para propor seus valores. </remarks>
    <PC_AttributeLista()>
    Public Property cotacao As clsCESC_ListaArquivoCotacao
        Get
            Return _cotacao
        End Get
        Set
            _cotacao = Value
        End Set
    End Property

    ''' <summary>
    ''' Participantes do Consórcio.
    ''' </summary>
    ''' <remarks>Este atributo contempla os participantes do consórcio. 
    ''' De acordo com o Manual do TCE - referente à licitação, no preenchimento deste atributo "Não 
    ''' é necessário apresentar as empresas líderes dos consórcios. Deve ser constituída uma tupela 
    ''' única para cada empresa "não líder" dos consórcios. Caso haja mais de uma empresa dentro do 
    ''' mesmo consórcio, cada uma delas terá uma tupela única para a Tabela 55 (esta tabela é a 
    ''' representada no objeto clsFENRETEC_ArquivoConsorcioParticipanteLicitacao do projeto).</remarks>
    <PC_AttributeLista()>
    Public Property consorcioParticipanteLicitacao As clsFENRETEC_ListaArquivoConsorcioParticipanteLicitacao
        Get
            Return _consorcioParticipanteLicitacao
        End Get
        Set
            _consorcioParticipanteLicitacao = Value
        End Set
    End Property

#End Region

#Region "PROPRIEDADE COMPOSTAS DA CLASSE"
    ''' <summary>
    ''' The key is the CPF/CNPJ alone. Name and the other fields do not enter it. String.Format
    ''' turns a Nothing value into an empty string, so this key is never Nothing.
    ''' </summary>
    Public Overrides ReadOnly Property ChaveComparacao As String
        Get
            Return String.Format("{0}", codigoCfpCnpjParticipanteConsorcioEmpresaLider)
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return String.Format("Fornecedor:{0}", nomeParticipante)
    End Function

#End Region

#Region "MÉTODOS"
    ''' <summary>
    ''' Fixes the subject HOMOLOGACAO_LICITACAO and the table PARTICIPANTE_COTACAO, so every field
    ''' in Equals is compared under the same pair. NameOf gives the property name as text, so it
    ''' follows a rename.
    ''' </summary>
    Private Function PossuiDiferenca(ByVal nomeCampo As String, ByVal campoObjeto As Object, ByVal campoComparacao As Object) As Boolean
        Return MyBase.PossuiDiferencaComum(clsESfingeEnumerator.enuAssuntoTCE.HOMOLOGACAO_LICITACAO, clsESfingeEnumerator.enuTabelaTCE.PARTICIPANTE_COTACAO, nomeCampo, campoObjeto, campoComparacao)
    End Function

    ''' <summary>
    ''' Returns True only when no field differs. obj must be a
    ''' clsFENRETEC_ArquivoParticipanteCotacaoLicitacao, because CType throws InvalidCastException for
    ''' any other type.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        Dim item = CType(obj, clsFENRETEC_ArquivoParticipanteCotacaoLicitacao)

        ' Or, not OrElse, so every comparison runs and PossuiDiferencaComum is called for each
        ' field, even after an earlier field differed. Object.Equals returns True when both lists
        ' are Nothing and False when only one is. Otherwise it calls the list's own Equals, which
        ' runs ComparaLista.
        If Me.PossuiDiferenca(NameOf(Me.codigoCfpCnpjParticipanteConsorcioEmpresaLider), Me.codigoCfpCnpjParticipanteConsorcioEmpresaLider, item.codigoCfpCnpjParticipanteConsorcioEmpresaLider) Or
           Me.PossuiDiferenca(NameOf(Me.nomeParticipante), Me.nomeParticipante, item.nomeParticipante) Or
           Me.PossuiDiferenca(NameOf(Me.tipoParticipacao), Me.tipoParticipacao, item.tipoParticipacao) Or
           Me.PossuiDiferenca(NameOf(Me.tipoPessoa), Me.tipoPessoa, item.tipoPessoa) Or
           Not Object.Equals(Me.cotacao, item.cotacao) Or
           Not Object.Equals(Me.consorcioParticipanteLicitacao, item.consorcioParticipanteLicitacao) Then
            Return False
        End If

        Return True
    End Function
#End Region

End Class
