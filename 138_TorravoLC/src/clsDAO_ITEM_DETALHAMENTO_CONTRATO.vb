' Maps ITEM_DETALHAMENTO_CONTRATO, one priced line of a contract detailing. Each line carries its
' parent detailing ID, a spreadsheet sequence, a material identified by reference source and code,
' a quantity, a unit value, a reference date and a BDI percentage. The class only stores these
' values: it computes no totals and validates no ranges. A row is either loaded by ID through the
' base class or built whole from nine arguments, which include the ID itself.
Imports [AS].Comum

Public Class clsDAO_ITEM_DETALHAMENTO_CONTRATO
    Inherits Global.[AS].Comum.clsBaseDAO

#Region "Campos da tabela"
    ''' <summary>
    ''' Parent detailing row, matching the table that clsDAO_DETALHAMENTO_CONTRATO maps.
    ''' </summary>
    Private _ID_DETALHAMENTO As Integer

    ''' <summary>
    ''' Long, so sequence numbers beyond the Integer range fit.
    ''' </summary>
    Private _NR_SEQUENCIA_PLANILHA As Long
    ''' <summary>
    ''' Together with _CODIGO_MATERIAL, this forms the same pair of fields that
    ''' clsDAO_MATERIAL_FONTE_REFERENCIA_TCE holds for a material.
    ''' </summary>
    Private _ID_FONTE_REFERENCIA_TCE As Integer
    Private _CODIGO_MATERIAL As String
    ''' <summary>
    ''' Decimal avoids binary rounding for fractional quantities and money.
    ''' </summary>
    Private _QUANTIDADE As Decimal
    Private _VALOR_UNITARIO As Decimal
    Private _DATA_REFERENCIA As DateTime
    Private _PERCENTUAL_BDI As Decimal
#End Region

    '----------------------------------------
    'Construtor padrão
    Sub New()

    End Sub

    ''' <summary>
    ''' Delegates the load to the inherited InicializaPorID.
    ''' </summary>
    Sub New(pID As Integer)
        InicializaPorID(pID)
    End Sub

    ''' <summary>
    ''' Unlike the other full constructors here, this one also takes the ID, so the object can stand
    ''' for an already-stored row without reading it back.
    ''' </summary>
    Sub New(
            pID As Integer,
            pID_DETALHAMENTO As Integer,
            pNR_SEQUENCIA_PLANILHA As Long,
            pID_FONTE_REFERENCIA_TCE As Integer,
            pCODIGO_MATERIAL As String,
            pQUANTIDADE As Decimal,
            pVALOR_UNITARIO As Decimal,
            pDATA_REFERENCIA As DateTime,
            pPERCENTUAL_BDI As Decimal
            )
        ' ID is the inherited key property, and it is set first alongside the columns.
        ID = pID
        ID_DETALHAMENTO = pID_DETALHAMENTO
        NR_SEQUENCIA_PLANILHA = pNR_SEQUENCIA_PLANILHA
        ID_FONTE_REFERENCIA_TCE = pID_FONTE_REFERENCIA_TCE
        CODIGO_MATERIAL = pCODIGO_MATERIAL
        QUANTIDADE = pQUANTIDADE
        VALOR_UNITARIO = pVALOR_UNITARIO
        DATA_REFERENCIA = pDATA_REFERENCIA
        PERCENTUAL_BDI = pPERCENTUAL_BDI
    End Sub

    ' =====================================
    ' Propriedades do objeto
    ' =====================================
    <AttributeCampoGravaExclui(), AttributeHash()> Public Property ID_DETALHAMENTO As Integer
        Get
            Return _ID_DETALHAMENTO
        End Get
        Set(value As Integer)
            _ID_DETALHAMENTO = value
        End Set
    End Property
    <AttributeCampoGravaExclui(), AttributeHash()> Public Property NR_SEQUENCIA_PLANILHA As Long
        Get
            Return _NR_SEQUENCIA_PLANILHA
        End Get
        Set(value As Long)
            _NR_SEQUENCIA_PLANILHA = value
        End Set
    End Property
    <AttributeCampoGravaExclui(), AttributeHash()> Public Property ID_FONTE_REFERENCIA_TCE As Integer
        Get
            Return _ID_FONTE_REFERENCIA_TCE
        End Get
        Set(value As Integer)
            _ID_FONTE_REFERENCIA_TCE = value
        End Set
    End Property
    <AttributeCampoGravaExclui(), AttributeHash()> Public Property CODIGO_MATERIAL As String
        Get
            Return _CODIGO_MATERIAL
        End Get
        Set(value As String)
            _CODIGO_MATERIAL = value
        End Set
    End Property
    ''' <summary>
    ''' No product with VALOR_UNITARIO is kept here, so any line total is derived wherever the two
    ''' are read.
    ''' </summary>
    <AttributeCampoGravaExclui(), AttributeHash()> Public Property QUANTIDADE As Decimal
        Get
            Return _QUANTIDADE
        End Get
        Set(value As Decimal)
            _QUANTIDADE = value
        End Set
    End Property
    <AttributeCampoGravaExclui(), AttributeHash()> Public Property VALOR_UNITARIO As Decimal
        Get
            Return _VALOR_UNITARIO
        End Get
        Set(value As Decimal)
            _VALOR_UNITARIO = value
        End Set
    End Property
    <AttributeCampoGravaExclui(), AttributeHash()> Public Property DATA_REFERENCIA As DateTime
        Get
            Return _DATA_REFERENCIA
        End Get
        Set(value As DateTime)
            _DATA_REFERENCIA = value
        End Set
    End Property
    ''' <summary>
    ''' Stored as given, so whether a value like 25 means 25% or 0.25 is decided by callers and not
    ''' by this class.
    ''' </summary>
    <AttributeCampoGravaExclui(), AttributeHash()> Public Property PERCENTUAL_BDI As Decimal
        Get
            Return _PERCENTUAL_BDI
        End Get
        Set(value As Decimal)
            _PERCENTUAL_BDI = value
        End Set
    End Property

    ''' <summary>
    ''' Table name supplied to the base class.
    ''' </summary>
    Overrides ReadOnly Property NomeTabela As String
        Get
            Return "ITEM_DETALHAMENTO_CONTRATO"
        End Get
    End Property
End Class
