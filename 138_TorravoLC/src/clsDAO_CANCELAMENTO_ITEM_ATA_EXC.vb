' Holds the values of one CANCELAMENTO_ITEM_ATA_EXC row, identifying the cancelled item by ata
' year and number, lot number and item number instead of an ata ID. The class runs no query
' itself; only NomeTabela and the attributed properties tie it to the table. The filled
' constructor writes the backing fields directly, and the empty one leaves every value at its type
' default.
Imports [AS].Comum
Public Class clsDAO_CANCELAMENTO_ITEM_ATA_EXC
    Inherits clsBaseDAO

    ''' <summary>
    ''' Table name exposed through the NomeTabela override.
    ''' </summary>
    Private _NomeTabela As String = "CANCELAMENTO_ITEM_ATA_EXC"
    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return _NomeTabela
        End Get
    End Property

    ''' <summary>
    ''' ANO_ATA
    ''' </summary>
    Private _ANO_ATA As Int16
    <AttributeCampoGravaExclui, AttributeHash()>
    Public Property ANO_ATA() As Int16
        Get
            Return Me._ANO_ATA
        End Get
        Set(ByVal value As Int16)
            Me._ANO_ATA = value
        End Set
    End Property

    ''' <summary>
    ''' NUMERO_ATA
    ''' </summary>
    Private _NUMERO_ATA As Int32
    <AttributeCampoGravaExclui, AttributeHash()>
    Public Property NUMERO_ATA() As Int32
        Get
            Return Me._NUMERO_ATA
        End Get
        Set(ByVal value As Int32)
            Me._NUMERO_ATA = value
        End Set
    End Property

    ''' <summary>
    ''' NUMERO_LOTE
    ''' </summary>
    Private _NUMERO_LOTE As Int32
    <AttributeCampoGravaExclui, AttributeHash()>
    Public Property NUMERO_LOTE() As Int32
        Get
            Return Me._NUMERO_LOTE
        End Get
        Set(ByVal value As Int32)
            Me._NUMERO_LOTE = value
        End Set
    End Property

    ''' <summary>
    ''' NUMERO_ITEM
    ''' </summary>
    Private _NUMERO_ITEM As Int32
    <AttributeCampoGravaExclui, AttributeHash()>
    Public Property NUMERO_ITEM() As Int32
        Get
            Return Me._NUMERO_ITEM
        End Get
        Set(ByVal value As Int32)
            Me._NUMERO_ITEM = value
        End Set
    End Property

    ''' <summary>
    ''' DATA
    ''' </summary>
    Private _DATA As Date
    <AttributeCampoGravaExclui, AttributeHash()>
    Public Property DATA() As Date
        Get
            Return Me._DATA
        End Get
        Set(ByVal value As Date)
            Me._DATA = value
        End Set
    End Property

    ''' <summary>
    ''' JUSTIFICATIVA
    ''' </summary>
    Private _JUSTIFICATIVA As String
    <AttributeCampoGravaExclui, AttributeHash()>
    Public Property JUSTIFICATIVA() As String
        Get
            Return Me._JUSTIFICATIVA
        End Get
        Set(ByVal value As String)
            Me._JUSTIFICATIVA = value
        End Set
    End Property

    ''' <summary>
    ''' Leaves ANO_ATA, NUMERO_ATA, NUMERO_LOTE and NUMERO_ITEM at zero, DATA at its minimum value
    ''' and JUSTIFICATIVA as Nothing until the properties are set.
    ''' </summary>
    Sub New()
        'Constutor vazio
    End Sub

    ''' <summary>
    ''' Argument order differs from the property order: DATA and JUSTIFICATIVA come before
    ''' NUMERO_LOTE and NUMERO_ITEM, so positional callers must follow this signature. The setters
    ''' only store the value, so writing the fields directly gives the same result.
    ''' </summary>
    Sub New(ANO_ATA As Int16,
            NUMERO_ATA As Int32,
            DATA As Date,
            JUSTIFICATIVA As String,
            NUMERO_LOTE As Int32,
            NUMERO_ITEM As Int32)

        Me._ANO_ATA = ANO_ATA
        Me._NUMERO_ATA = NUMERO_ATA
        Me._DATA = DATA
        Me._JUSTIFICATIVA = JUSTIFICATIVA
        Me._NUMERO_LOTE = NUMERO_LOTE
        Me._NUMERO_ITEM = NUMERO_ITEM

    End Sub

End Class
