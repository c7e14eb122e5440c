''' <summary>
''' Holds one supporting document: a Short type id, document number, electronic invoice number,
''' issue date and Double value. The properties pass values straight to and from private fields
''' without checks. With the implicit default constructor, the date starts at Date.MinValue, the
''' numbers at zero and the strings at Nothing.
''' </summary>
Public Class DocumentoComprobatorioDTO
    Private _ID_TIPO_DOCUMENTO As Short
    Private _NUMERO_DOCUMENTO As String
    Private _NUMERO_NOTA_FISCAL_ELETRONICA As String
    Private _DATA_EMISSAO As Date
    Private _VALOR_DOCUMENTO As Double

    Public Property ID_TIPO_DOCUMENTO() As Short
        Get
            Return Me._ID_TIPO_DOCUMENTO
        End Get
        Set(value As Short)
            Me._ID_TIPO_DOCUMENTO = value
        End Set
    End Property


    Public Property NUMERO_DOCUMENTO() As String
        Get
            Return Me._NUMERO_DOCUMENTO
        End Get
        Set(value As String)
            Me._NUMERO_DOCUMENTO = value
        End Set
    End Property

    Public Property NUMERO_NOTA_FISCAL_ELETRONICA() As String
        Get
            Return Me._NUMERO_NOTA_FISCAL_ELETRONICA
        End Get
        Set(value As String)
            Me._NUMERO_NOTA_FISCAL_ELETRONICA = value
        End Set
    End Property

    Public Property DATA_EMISSAO() As Date
        Get
            Return Me._DATA_EMISSAO
        End Get
        Set(value As Date)
            Me._DATA_EMISSAO = value
        End Set
    End Property

    Public Property VALOR_DOCUMENTO() As Double
        Get
            Return Me._VALOR_DOCUMENTO
        End Get
        Set(value As Double)
            Me._VALOR_DOCUMENTO = value
        End Set
    End Property

End Class
