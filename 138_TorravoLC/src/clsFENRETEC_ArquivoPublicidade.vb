Imports Newtonsoft.Json
Imports PC = LC.Resources.Publicacao.Comum
Imports PROC = LC.Resources.ProcessoLicitatorio.ProcessoLicitatorio
Imports TA = LC.Resources.TermoAditivo
Imports TP = LC.Resources.TermoPenalidade

Public Class clsFENRETEC_ArquivoPublicidade
    Inherits clsFENRETEC_ArquivoBase

#Region "DECLARAÇÕES XML"
    ''' <summary>
    ''' A Date defaults to Date.MinValue (01/01/0001), the value the remarks use for "no
    ''' publication". A record whose date is never assigned therefore reads as unpublished.
    ''' </summary>
    Private _dataPublicacao As Date

    Private _indicativoReaberturaPrazo As String

    Private _nomeVeiculoComunicacao As String

    Private _numeroSequencial As Integer

    Private _tipoMeioComunicacao As Byte

    Private _url As String
#End Region

    ''' <summary>
    ''' DadosValidacao is created here so the validations and PossuiDiferenca can read it without a
    ''' null check. Its codes start at 0, so an instance the caller never fills makes
    ''' ValidaAssociacao report an error.
    ''' </summary>
    Sub New()
        Me.DadosValidacao = New clsDadosValidacao()
    End Sub

#Region "PROPRIEDADES"

    ''' <summary>
    ''' Data Publicação.
    ''' </summary>
    ''' <remarks>Deve ser preenchido com a data de publicação do documento. 
    ''' Caso não haja publicação, deve ser informado o valor "01/01/0001".
    ''' A data da publicação não pode ser superior a data corrente.
    '''</remarks>
    <PC_AttributeData()>
    Public Property dataPublicacao As Date
        Get
            Return _dataPublicacao
        End Get
        Set
            _dataPublicacao = Value
        End Set
    End Property

    ''' <summary>
    ''' Indicativo Reabertura Prazo.
    ''' </summary>
    ''' <remarks>Se utilizado deve ser preenchido apenas com os valores "S" ou "N". 
    ''' Campo obrigatório deve ter de um a um caracteres (1 a 1)..</remarks>
    <PC_AttributeTexto(1)>
    Public Property indicativoReaberturaPrazo As String
        Get
            Return _indicativoReaberturaPrazo
        End Get
        Set
            _indicativoReaberturaPrazo = Value
        End Set
    End Property

    ''' <summary>
    ''' Nome do Veículo de Comunicação.
    ''' </summary>
    ''' <remarks>Caso o atributo tipoMeioComunicacao seja igual 05, este campo deve ser preenchido 
    ''' com o nome do Estado ou Município em que se localiza o Órgão Oficial de Publicação, 
    ''' conforme registrado na tabela tceOrgaoPublicacao. 
    ''' Caso o atributo tipoMeioComunicacao seja diferente de 05, este campo deve ser preenchido 
    ''' com o nome do Órgão Oficial de Publicação registrado na tabela tceOrgaoPublicacao. 
    ''' 'O nome do veículo de comunicação, registrado na funcionalidade ‘Órgão Oficial de Publicação’ 
    '''' deve consistir exatamente com o nome registrado no diário oficial correspondente. 
    ''' 'Caso o atributo tipoMeioComunicacao seja igual 05, o nome do veículo de comunicação deve 
    ''' ser preenchido com o Estado ‘sigla ufEstadoCodigo’ ou o ‘nome da cidade’ (municipio) 
    ''' somente quando o respectivo 'orgao' com tipoOrgao = [1,2,4] estiver ativo em 'tceOrgaoPublicacao'. 
    ''' Campo obrigatório deve ter de um a cem caracteres (1 a 100).</remarks>
    <PC_AttributeTexto(100)>
    Public Property nomeVeiculoComunicacao As String
        Get
            Return _nomeVeiculoComunicacao
        End Get
        Set
            _nomeVeiculoComunicacao = Value
        End Set
    End Property

    ''' <summary>
    ''' Número Sequencial.
    ''' </summary>
    ''' <remarks>Deve ser preenchido com um valor iniciando por 01, 02, 03, etc., ou seja, em sequência lógica. 
    ''' Não pode ser menor que 1, campo numérico, obrigatório. 
    ''' Campo obrigatório deve ter de um a dois caracteres (1 a 2). </remarks>
    <PC_AttributeInteiro(2)>
    Public Property numeroSequencial As Integer
        Get
            Return _numeroSequencial
        End Get
        Set
            _numeroSequencial = Value
        End Set
    End Property

    ''' <summary>
    ''' Tipo Meio Comunicação.
    ''' </summary>
    ''' <remarks>Cada número identificador utilizado deve ser escolhido conforme a existência de um servidor na internet que possa manter as publicações e possibilitar acesso a elas para os Órgãos Fiscalizadores. Devem ser informados apenas valores constantes da Tabela 22 do TCE-SC. 
    ''' Não deve ser igual a zero. 
    ''' Para determinar o valor do Tipo Meio de Comunicação valide com: 
    ''' Órgão oficial de Publicação > Identificador Tabela 22 do TCE-SC</remarks>
    <PC_AttributeInteiro(2)>
    Public Property tipoMeioComunicacao As Byte
        Get
            Return _tipoMeioComunicacao
        End Get
        Set
            _tipoMeioComunicacao = Value
        End Set
    End Property

    ''' <summary>
    ''' URL.
    ''' </summary>
    ''' <remarks>URL de Publicação é obrigatório exceto para os itens identificados como: Impresso, ou CD-ROM. 
    '''' Se utilizado deve ser maior que 0 e menor ou igual 25500 caracteres. 
    ''' 'Devem fazer parte do URL apenas os endereços vinculados a publicação atrelada ao diário oficial. 
    ''' 'Não devem fazer parte do URL endereços associados a outros portais como, por exemplo, o portal do Governo do 
    ''' Estado de Santa Catarina ou o portal do TCE-SC. 
    ''' 'Caso a Tabela 22 exija URL, e não haja publicação via internet, não podem ser informado somente "0000", ou "N/A". 
    ''' 'Deve constar o endereço correspondente ao veículo de comunicação utilizado.</remarks>
    <PC_AttributeTexto(255, False, clsTceMg.enuFormataCampo.NaoRemoveCaracteresEspeciais)>
    Public Property url As String
        Get
            Return _url
        End Get
        Set
            _url = Value
        End Set
    End Property

    ''' <summary>
    ''' DadosValidacao.
    ''' </summary>
    Public Property DadosValidacao As clsDadosValidacao


#End Region

#Region "PROPRIEDADE COMPOSTAS DA CLASSE"
    ''' <summary>
    ''' The key is the sequence number as text without padding: 3 gives "3", not "03". Two
    ''' publications with the same number share a key.
    ''' </summary>
    Public Overrides ReadOnly Property ChaveComparacao As String
        Get
            Return String.Format("{0}", numeroSequencial)
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return String.Format("Veículo:{0}", nomeVeiculoComunicacao)
    End Function

#End Region

#Region "MÉTODOS"

    ''' <summary>
    ''' The subject comes from DadosValidacao.TipoAssuntoPublicacao rather than a constant, so the
    ''' record is compared under whatever subject the caller set. If it was never set, the enum's
    ''' zero value is used. The table is always PUBLICACAO.
    ''' </summary>
    Private Function PossuiDiferenca(ByVal nomeCampo As String, ByVal campoObjeto As Object, ByVal campoComparacao As Object) As Boolean
        Return MyBase.PossuiDiferencaComum(Me.DadosValidacao.TipoAssuntoPublicacao, clsESfingeEnumerator.enuTabelaTCE.PUBLICACAO, nomeCampo, campoObjeto, campoComparacao)
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        Dim item = CType(obj, clsFENRETEC_ArquivoPublicidade)

        ' Or runs every comparison. DadosValidacao is not compared, so two records with different
        ' validation data but equal fields are equal.
        If Me.PossuiDiferenca(NameOf(Me.dataPublicacao), Me.dataPublicacao, item.dataPublicacao) Or
           Me.PossuiDiferenca(NameOf(Me.indicativoReaberturaPrazo), Me.indicativoReaberturaPrazo, item.indicativoReaberturaPrazo) Or
           Me.PossuiDiferenca(NameOf(Me.nomeVeiculoComunicacao), Me.nomeVeiculoComunicacao, item.nomeVeiculoComunicacao) Or
           Me.PossuiDiferenca(NameOf(Me.numeroSequencial), Me.numeroSequencial, item.numeroSequencial) Or
           Me.PossuiDiferenca(NameOf(Me.tipoMeioComunicacao), Me.tipoMeioComunicacao, item.tipoMeioComunicacao) Or
           Me.PossuiDiferenca(NameOf(Me.url), Me.url, item.url) Then
            Return False

        End If
        Return True
    End Function
#End Region

    <PC_AttributeValidacao()>
    Public Sub ValidaAssociacao()
        ' Both codes 0 is the only case reported here. ValidaIdentificador covers
        ' CodigoIdentificador 0 with a non-zero CodigoFornecedor, so at most one of the two errors
        ' is raised per record.
        If Me.DadosValidacao.CodigoIdentificador = 0 AndAlso Me.DadosValidacao.CodigoFornecedor = 0 Then
            AdicionaCritica(CriaObjetoCritica(clsPC_CriticaBase.enuTipoOcorrencia.Erro,
                                              $"Foi publicado no Meio de Comunicação '{Me.nomeVeiculoComunicacao}', mas não existe Órgão Oficial de Publicação " &
                                              $" associado a esse Meio de Comunicação. Acesse a funcionalidade {Me.DadosValidacao.NomeFuncionalidadePublicacao}."))
        End If
    End Sub

    ''' <summary>
    ''' Raised only when an organ was found but its identifier is 0. With both codes non-zero,
    ''' neither this check nor ValidaAssociacao reports.
    ''' </summary>
    <PC_AttributeValidacao()>
    Public Sub ValidaIdentificador()
        'O sistema deverá validar se a publicação reflete exatamente o valor determinado no emparelhamento com a tabela de órgãos de publicação (tceOrgaoPublicação.identificador #= tcePublicacao.tipoMeioComunicacao)
        If Me.DadosValidacao.CodigoIdentificador = 0 AndAlso Me.DadosValidacao.CodigoFornecedor <> 0 Then
            AdicionaCritica(CriaObjetoCritica(clsPC_CriticaBase.enuTipoOcorrencia.Erro,
                                              $"Foi publicado no Meio de Comunicação '{Me.nomeVeiculoComunicacao}' , mas o Órgão Oficial de Publicação {Me.DadosValidacao.CodigoFornecedor} " &
                                              " associado a esse Meio de Comunicação não possui um identificador correspondente aos" &
                                              $" Tipos de Meio de Comunicação determinados na Tabela 22 do TCE/SC. Acesse a funcionalidade {Me.DadosValidacao.NomeFuncionalidadePublicacao}" &
                                              " e ajuste o identificador deste Órgão de Publicação."))
        End If
    End Sub

    <PC_AttributeValidacao()>
    Public Sub ValidaUrlOrgaoObrigatorio()
        ' All three must hold: URL required, organ found (CodigoFornecedor non-zero), and url
        ' Nothing or empty. A url made only of spaces is not empty and passes. With
        ' CodigoFornecedor 0, ValidaAssociacao already reports, so this check stays silent.
        If Me.DadosValidacao.UrlObrigatorio AndAlso Me.DadosValidacao.CodigoFornecedor <> 0 And String.IsNullOrEmpty(Me.url) Then
            AdicionaCritica(CriaObjetoCritica(clsPC_CriticaBase.enuTipoOcorrencia.Erro,
                              $"Foi publicado no Meio de Comunicação {Me.DadosValidacao.NomeTipoOrgaoOficialPublicacao} - {Me.DadosValidacao.CodigoFornecedor}-{Me.nomeVeiculoComunicacao}, mas não foi informado o endereço URL de Publicação." &
                              $" Conforme definição do TCE-SC, o URL de publicação do Meio de Comunicação '{Me.DadosValidacao.NomeTipoOrgaoOficialPublicacao}' possuí caráter obrigatório." &
                              $" Acesse a funcionalidade {Me.DadosValidacao.NomeFuncionalidadePublicacao} e informe o URL deste Órgão de Publicação."))
        End If
    End Sub


    ''' <summary>
    ''' Publication critiques carry only the type and the message, with no contract or process
    ''' context.
    ''' </summary>
    Private Function CriaObjetoCritica(ByVal tipoOcorrencia As clsPC_CriticaBase.enuTipoOcorrencia, ByVal mensagem As String) As clsFENRETEC_Critica
        Return New clsFENRETEC_Critica(tipoOcorrencia, mensagem)
    End Function

    ''' <summary>
    ''' Filled by the caller before validation. Defaults are 0 for the codes, False for
    ''' UrlObrigatorio, Nothing for the names and the enum's zero value for the subject.
    ''' </summary>
    Public Class clsDadosValidacao

        Public Property CodigoIdentificador As Integer

        Public Property CodigoFornecedor As Integer

        Public Property NomeFuncionalidadePublicacao As String

        Public Property UrlObrigatorio As Boolean

        Public Property NomeTipoOrgaoOficialPublicacao As String

        Public Property TipoAssuntoPublicacao As clsESfingeEnumerator.enuAssuntoTCE

    End Class

End Class
