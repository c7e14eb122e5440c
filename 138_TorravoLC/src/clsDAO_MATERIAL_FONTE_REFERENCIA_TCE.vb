' Maps MATERIAL_FONTE_REFERENCIA_TCE, a catalog entry for a material under a reference source.
' Each entry holds the material's code, full and abbreviated descriptions, a unit-of-measure code,
' a separate code and description for TCE submission, and a further unique description. It has
' only a default constructor and a full eight-argument one, so it has no load-by-ID path of its
' own. Its properties carry AttributeCampoGravaExclui but not the AttributeHash that most of the
' other DAOs here add.
Imports [AS].Comum

Public Class clsDAO_MATERIAL_FONTE_REFERENCIA_TCE
    Inherits Global.[AS].Comum.clsBaseDAO

#Region "Campos da tabela"

    ''' <summary>
    ''' Together with _CODIGO_MATERIAL, this matches the pair stored on ITEM_DETALHAMENTO_CONTRATO
    ''' lines.
    ''' </summary>
    Private _ID_FONTE_REFERENCIA_TCE As Integer
    Private _CODIGO_MATERIAL As String
    Private _DESCRICAO_MATERIAL As String
    Private _DESCRICAO_ABREVIADA As String
    ''' <summary>
    ''' Integer code, not a unit name, so its meaning comes from wherever these codes are defined.
    ''' </summary>
    Private _CD_UNIDADE_MEDIDA As Integer
    ''' <summary>
    ''' The submission code and description are kept apart from CODIGO_MATERIAL and
    ''' DESCRICAO_MATERIAL, and nothing here keeps the two pairs consistent.
    ''' </summary>
    Private _CODIGO_ENVIO_TCE As String
    Private _DESCRICAO_ENVIO_TCE As String
    ''' <summary>
    ''' Stored independently of the other descriptions, and no uniqueness check is made in this
    ''' class.
    ''' </summary>
    Private _DESCRICAO_UNICA As String

#End Region

    '----------------------------------------
    'Construtor padrão
    Sub New()
    End Sub

    ''' <summary>
    ''' Assigns all eight columns in memory, with no lookup, so the inherited ID stays at its
    ''' default until set elsewhere.
    ''' </summary>
    Sub New(pID_FONTE_REFERENCIA_TCE As Integer, pCODIGO_MATERIAL As String, pDESCRICAO_MATERIAL As String, pDESCRICAO_ABREVIADA As String, pCD_UNIDADE_MEDIDA As Integer, pCODIGO_ENVIO_TCE As String, pDESCRICAO_ENVIO_TCE As String, pDESCRICAO_UNICA As String)

        ID_FONTE_REFERENCIA_TCE = pID_FONTE_REFERENCIA_TCE
        CODIGO_MATERIAL = pCODIGO_MATERIAL
        DESCRICAO_MATERIAL = pDESCRICAO_MATERIAL
        DESCRICAO_ABREVIADA = pDESCRICAO_ABREVIADA
        CD_UNIDADE_MEDIDA = pCD_UNIDADE_MEDIDA
        CODIGO_ENVIO_TCE = pCODIGO_ENVIO_TCE
        DESCRICAO_ENVIO_TCE = pDESCRICAO_ENVIO_TCE
        DESCRICAO_UNICA = pDESCRICAO_UNICA

    End Sub

    ' =====================================
    ' Propriedades do objeto
    ' =====================================
    <AttributeCampoGravaExclui()> Public Property ID_FONTE_REFERENCIA_TCE As Integer
        Get
            Return Me._ID_FONTE_REFERENCIA_TCE
        End Get
        Set(value As Integer)
            Me._ID_FONTE_REFERENCIA_TCE = value
        End Set
    End Property

    ''' <summary>
    ''' Strings may be Nothing or empty, since no property setter checks its value.
    ''' </summary>
    <AttributeCampoGravaExclui()> Public Property CODIGO_MATERIAL As String
        Get
            Return Me._CODIGO_MATERIAL
        End Get
        Set(value As String)
            Me._CODIGO_MATERIAL = value
        End Set
    End Property

    <AttributeCampoGravaExclui()> Public Property DESCRICAO_MATERIAL As String
        Get
            Return Me._DESCRICAO_MATERIAL
        End Get
        Set(value As String)
            Me._DESCRICAO_MATERIAL = value
        End Set
    End Property

    <AttributeCampoGravaExclui()> Public Property DESCRICAO_ABREVIADA As String
        Get
            Return Me._DESCRICAO_ABREVIADA
        End Get
        Set(value As String)
            Me._DESCRICAO_ABREVIADA = value
        End Set
    End Property

    <AttributeCampoGravaExclui()> Public Property CD_UNIDADE_MEDIDA As Integer
        Get
            Return Me._CD_UNIDADE_MEDIDA
        End Get
        Set(value As Integer)
            Me._CD_UNIDADE_MEDIDA = value
        End Set
    End Property

    <AttributeCampoGravaExclui()> Public Property CODIGO_ENVIO_TCE As String
        Get
            Return Me._CODIGO_ENVIO_TCE
        End Get
        Set(value As String)
            Me._CODIGO_ENVIO_TCE = value
        End Set
    End Property

    <AttributeCampoGravaExclui()> Public Property DESCRICAO_ENVIO_TCE As String
        Get
            Return Me._DESCRICAO_ENVIO_TCE
        End Get
        Set(value As String)
            Me._DESCRICAO_ENVIO_TCE = value
        End Set
    End Property

    <AttributeCampoGravaExclui()> Public Property DESCRICAO_UNICA As String
        Get
            Return Me._DESCRICAO_UNICA
        End Get
        Set(value As String)
            Me._DESCRICAO_UNICA = value
        End Set
    End Property

    ''' <summary>
    ''' Table name used by the base class.
    ''' </summary>
    Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "MATERIAL_FONTE_REFERENCIA_TCE"
        End Get
    End Property
End Class
