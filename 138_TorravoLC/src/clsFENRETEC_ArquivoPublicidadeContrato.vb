''' <summary>
''' Holds one publicity record of a contract publication (date, reopening indicator, vehicle name,
''' sequence number, media type and URL), together with lookup data in DadosValidacao that the three
''' PC_AttributeValidacao methods read. Equals compares the six fields through PossuiDiferenca,
''' which forwards to the inherited PossuiDiferencaComum with the NOVA_PUBLICACAO_CONTRATO subject
''' and table. ChaveComparacao keys the record by numeroSequencial. The validations build Erro
''' critiques with CriaObjetoCritica and add them through AdicionaCritica when DadosValidacao shows
''' no associated Órgão Oficial de Publicação, no identifier for it, or a required URL that is
''' missing.
''' </summary>
Public Class clsFENRETEC_ArquivoPublicidadeContrato
    Inherits clsFENRETEC_ArquivoBase

    Private _dataPublicacao As Date
    <PC_AttributeData()>
    Public Property dataPublicacao() As Date
        Get
            Return _dataPublicacao
        End Get
        Set(ByVal value As Date)
            _dataPublicacao = value
        End Set
    End Property

    Private _indicativoReaberturaPrazo As String
    <PC_AttributeTexto(1)>
    Public Property indicativoReaberturaPrazo() As String
        Get
            Return _indicativoReaberturaPrazo
        End Get
        Set(ByVal value As String)
            _indicativoReaberturaPrazo = value
        End Set
    End Property

    Private _nomeVeiculoComunicacao As String
    <PC_AttributeTexto(100)>
    Public Property nomeVeiculoComunicacao() As String
        Get
            Return _nomeVeiculoComunicacao
        End Get
        Set(ByVal value As String)
            _nomeVeiculoComunicacao = value
        End Set
    End Property

    Private _numeroSequencial As Integer
    <PC_AttributeInteiro(2, False, clsTceMg.enuFormataCampo.Nenhum, False)>
    Public Property numeroSequencial() As Integer
        Get
            Return _numeroSequencial
        End Get
        Set(ByVal value As Integer)
            _numeroSequencial = value
        End Set
    End Property

    Private _tipoMeioComunicacao As Byte
    <PC_AttributeInteiro(2, False, clsTceMg.enuFormataCampo.Nenhum, False)>
    Public Property tipoMeioComunicacao() As Byte
        Get
            Return _tipoMeioComunicacao
        End Get
        Set(ByVal value As Byte)
            _tipoMeioComunicacao = value
        End Set
    End Property

    Private _urlPublicidade As String
    <PC_AttributeTexto(255, False, clsTceMg.enuFormataCampo.NaoRemoveCaracteresEspeciais)>
    Public Property urlPublicidade() As String
        Get
            Return _urlPublicidade
        End Get
        Set(ByVal value As String)
            _urlPublicidade = value
        End Set
    End Property

    ''' <summary>
    ''' Text form of numeroSequencial, so 3 gives "3". Two records with the same sequence number
    ''' share this key.
    ''' </summary>
    Public Overrides ReadOnly Property ChaveComparacao As String
        Get
            Return String.Format("{0}", numeroSequencial)
        End Get
    End Property

    ''' <summary>
    ''' Shows only the vehicle name: nomeVeiculoComunicacao "X" gives "Veículo:X". A Nothing name
    ''' gives "Veículo:", because String.Format prints Nothing as empty text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return String.Format("Veículo:{0}", nomeVeiculoComunicacao)
    End Function

    ''' <summary>
    ''' Created along with the instance, so the validations can read its members without a Nothing
    ''' check unless the property is later set to Nothing. Its integers start at 0, its strings at
    ''' Nothing and UrlObrigatorio at False.
    ''' </summary>
    Public Property DadosValidacao As New clsDadosValidacao

    ''' <summary>
    ''' Plain holder for values filled in from outside the record and read only by the three
    ''' validation methods.
    ''' </summary>
    Public Class clsDadosValidacao
        Public Property CodigoIdentificador As Integer
        Public Property CodigoFornecedor As Integer
        Public Property NomeFuncionalidadePublicacao As String
        Public Property UrlObrigatorio As Boolean
        Public Property NomeTipoOrgaoOficialPublicacao As String
    End Class

    Private Function PossuiDiferenca(nomeCampo As String, campoObjeto As Object, campoComparacao As Object) As Boolean
        Return PossuiDiferencaComum(clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO,
                              clsESfingeEnumerator.enuTabelaTCE.NOVA_PUBLICACAO_CONTRATO,
                              nomeCampo,
                              campoObjeto,
                              campoComparacao)
    End Function

    ''' <summary>
    ''' obj must be a non-Nothing clsFENRETEC_ArquivoPublicidadeContrato. Only the six listed fields
    ''' are compared; DadosValidacao and ChaveComparacao are not.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean

        Dim objAComparar As clsFENRETEC_ArquivoPublicidadeContrato = DirectCast(obj, clsFENRETEC_ArquivoPublicidadeContrato)

        ' Or evaluates all six comparisons, so PossuiDiferenca runs for each field even after a
        ' difference is found. Any single difference makes the result False.
        If PossuiDiferenca("dataPublicacao", Me.dataPublicacao, objAComparar.dataPublicacao) Or
            PossuiDiferenca("indicativoReaberturaPrazo", Me.indicativoReaberturaPrazo, objAComparar.indicativoReaberturaPrazo) Or
            PossuiDiferenca("nomeVeiculoComunicacao", Me.nomeVeiculoComunicacao, objAComparar.nomeVeiculoComunicacao) Or
            PossuiDiferenca("numeroSequencial", Me.numeroSequencial, objAComparar.numeroSequencial) Or
            PossuiDiferenca("tipoMeioComunicacao", Me.tipoMeioComunicacao, objAComparar.tipoMeioComunicacao) Or
            PossuiDiferenca("urlPublicidade", Me.urlPublicidade, objAComparar.urlPublicidade) Then

            Return False
        End If

        Return True

    End Function

#Region "Validação unitária que depende da funcionalidade"
    <PC_AttributeValidacao()>
    Public Sub ValidaAssociacao()

        ' Fires only when both codes are 0. With CodigoIdentificador 0 and CodigoFornecedor 7 it
        ' stays silent and ValidaIdentificador reports instead, so these two methods never both
        ' report for the same record.
        If DadosValidacao.CodigoIdentificador = 0 AndAlso DadosValidacao.CodigoFornecedor = 0 Then

            AdicionaCritica(CriaObjetoCritica(clsPC_CriticaBase.enuTipoOcorrencia.Erro,
                                              String.Format("Foi publicado no Meio de Comunicação '{0}', mas não existe Órgão Oficial de Publicação ", Me.nomeVeiculoComunicacao) +
                                              String.Format(" associado a esse Meio de Comunicação. Acesse a funcionalidade {0}.", DadosValidacao.NomeFuncionalidadePublicacao)))

        End If

    End Sub

    <PC_AttributeValidacao()>
    Public Sub ValidaIdentificador()

        ' Covers the case ValidaAssociacao leaves out: a supplier code is present, for example 7,
        ' but the identifier is 0. The message quotes that supplier code.
        If DadosValidacao.CodigoIdentificador = 0 AndAlso DadosValidacao.CodigoFornecedor <> 0 Then

            AdicionaCritica(CriaObjetoCritica(clsPC_CriticaBase.enuTipoOcorrencia.Erro,
                                              String.Format("Foi publicado no Meio de Comunicação '{0}' , mas o Órgão Oficial de Publicação {1} ", Me.nomeVeiculoComunicacao, DadosValidacao.CodigoFornecedor) +
                                              String.Format(" associado a esse Meio de Comunicação não possui um identificador correspondente aos" +
                                                            " Tipos de Meio de Comunicação determinados na Tabela 22 do TCE/SC. Acesse a funcionalidade {0}" +
                                                            " e ajuste o identificador deste Órgão de Publicação.", DadosValidacao.NomeFuncionalidadePublicacao)
                                              ))

        End If

    End Sub

    ''' <summary>
    ''' Raises an Erro only when all three conditions hold: UrlObrigatorio is True, CodigoFornecedor
    ''' is nonzero and urlPublicidade is Nothing or empty. For example, CodigoIdentificador 0,
    ''' CodigoFornecedor 7, an empty URL and UrlObrigatorio True produce both this critique and the
    ''' one from ValidaIdentificador.
    ''' </summary>
    <PC_AttributeValidacao()>
    Public Sub ValidaUrlOrgaoObrigatorio()

        'Identificador da TABELA 22 - Tipos de Meio de Comunicação (DOMAIN)
        '01 - Diário Oficial (formato eletrônico) do órgão ou entidade
        '02 - Diário Oficial (formato eletrônico) da União, Estado ou Município
        '03 - Jornal de grande circulação impressa
        '04 - Jornal de grande circulação eletrônica
        '05 - Rádio ou TV de grande circulação
        '06 - Outro meio eletrônico
        '07 - Edifício de costume do órgão ou entidade
        '08 - Outras publicações permitidas em lei

        If DadosValidacao.UrlObrigatorio AndAlso DadosValidacao.CodigoFornecedor <> 0 AndAlso String.IsNullOrEmpty(urlPublicidade) Then

            ' The message joins three String.Format pieces. They name the type of publishing body,
            ' the supplier code, the vehicle and the functionality to open.
            AdicionaCritica(CriaObjetoCritica(clsPC_CriticaBase.enuTipoOcorrencia.Erro, String.Format("Foi publicado no Meio de Comunicação {0} - {1}-{2}, mas não foi informado o endereço URL de Publicação.", Me.DadosValidacao.NomeTipoOrgaoOficialPublicacao, Me.DadosValidacao.CodigoFornecedor, Me.nomeVeiculoComunicacao) +
                                              String.Format(" Conforme definição do TCE-SC, o URL de publicação do Meio de Comunicação '{0}' possuí caráter obrigatório.", Me.DadosValidacao.NomeTipoOrgaoOficialPublicacao) +
                                              String.Format(" Acesse a funcionalidade {0} e informe o URL deste Órgão de Publicação.", Me.DadosValidacao.NomeFuncionalidadePublicacao)))

        End If

    End Sub
#End Region

    ''' <summary>
    ''' The single place where the validations above build their clsFENRETEC_Critica from an
    ''' occurrence type and a message.
    ''' </summary>
    Private Function CriaObjetoCritica(tipoOcorrencia As clsPC_CriticaBase.enuTipoOcorrencia, mensagem As String) As clsFENRETEC_Critica
        Return New clsFENRETEC_Critica(tipoOcorrencia, mensagem)
    End Function

End Class
