''' <summary>
''' Pairs a process-type code and a modality code with a description, all fixed at construction,
''' plus a mutable selection flag. The codes are visible only inside the assembly. ToString returns
''' the description, so formatting an instance as text shows it.
''' </summary>
Public Class ModalidadeFENRETEC

    Private ReadOnly _cdTipoProcesso As enuTipoProcesso
    Private ReadOnly _cdTipoModalidade As enuTipoModalidade
    Private ReadOnly _descricao As String
    ''' <summary>
    ''' Only mutable state; the constructor sets it to True, so every new instance starts selected.
    ''' </summary>
    Private _selecionado As Boolean

    Public Property Selecionado As Boolean
        Set(ByVal value As Boolean)
            _selecionado = value
        End Set
        Get
            Return _selecionado
        End Get
    End Property

    Friend ReadOnly Property CdTipoProcesso As enuTipoProcesso
        Get
            Return _cdTipoProcesso
        End Get
    End Property

    Friend ReadOnly Property CdTipoModalidade As enuTipoModalidade
        Get
            Return _cdTipoModalidade
        End Get
    End Property

    Public ReadOnly Property Descricao As String
        Get
            Return _descricao
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return _descricao
    End Function

    Public Sub New(pCdTipoProcesso As enuTipoProcesso, pCdTipomodalidade As enuTipoModalidade, pDescricao As String)
        _cdTipoProcesso = pCdTipoProcesso
        _cdTipoModalidade = pCdTipomodalidade
        _descricao = pDescricao
        _selecionado = True
    End Sub

    Public Enum enuTipoModalidade
        NENHUMA = 0
        CONCORRENCIA = 1
        TOMADA_PRECO = 2
        CONVITE = 3
        CONCURSO = 4
        LEILAO = 5
        ALIENACAO_BENS_CONCORRENCIA = 6
        ALIENACAO_BENS_TOMADA_PRECO = 7
        PREGAO_PRESENCIAL = 8
        PREGAO_ELETRONICO = 9
    End Enum

    ''' <summary>
    ''' Values start at 1, so a field of this type left at its default of zero holds no named
    ''' member, unlike enuTipoModalidade where zero is NENHUMA.
    ''' </summary>
    Public Enum enuTipoProcesso
        DISPENSA_POR_LIMITE = 1
        DISPENSA_POR_JUSTIFICATIVA = 2
        INEXIGIBILIDADE = 3
        LICITATORIO = 4
    End Enum

End Class
