' Holds one row of table MANUTENCAO_VALOR_REFERENCIA for the persistence logic of clsBaseDAO. A
' row is a reference value and date tied to a process (year and number), a lot, an item, a user
' and a process identifier. The properties are plain pass-through accessors over private fields,
' each tagged with AttributeCampoGravaExclui and AttributeHash. Objects are built empty and filled
' property by property, or in one step through the eight-value constructor, or through the
' nine-value one that also sets the inherited ID.
Imports [AS].Comum

Public Class clsDAO_Manutencao_Valor_Referencia
    Inherits Global.[AS].Comum.clsBaseDAO

#Region "Propriedades"
    ''' <summary>
    ''' The year is kept as Int16, which is enough for four-digit years.
    ''' </summary>
    Private _DT_ANO_PROCESSO As Int16
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property DT_ANO_PROCESSO() As Int16
        Get
            Return _DT_ANO_PROCESSO
        End Get
        Set(ByVal value As Int16)
            _DT_ANO_PROCESSO = value
        End Set
    End Property

    Private _NR_PROCESSO As Int32
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property NR_PROCESSO() As Int32
        Get
            Return _NR_PROCESSO
        End Get
        Set(ByVal value As Int32)
            _NR_PROCESSO = value
        End Set
    End Property

    Private _NR_LOTE As Int32
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property NR_LOTE() As Int32
        Get
            Return _NR_LOTE
        End Get
        Set(ByVal value As Int32)
            _NR_LOTE = value
        End Set
    End Property

    Private _NR_ITEM As Int32
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property NR_ITEM() As Int32
        Get
            Return _NR_ITEM
        End Get
        Set(ByVal value As Int32)
            _NR_ITEM = value
        End Set
    End Property

    Private _DT_REFERENCIA As DateTime
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property DT_REFERENCIA() As DateTime
        Get
            Return _DT_REFERENCIA
        End Get
        Set(ByVal value As DateTime)
            _DT_REFERENCIA = value
        End Set
    End Property

    ''' <summary>
    ''' Double, so the value is held as binary floating point rather than as an exact decimal.
    ''' </summary>
    Private _VL_REFERENCIA As Double
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property VL_REFERENCIA() As Double
        Get
            Return _VL_REFERENCIA
        End Get
        Set(ByVal value As Double)
            _VL_REFERENCIA = value
        End Set
    End Property

    Private _CD_USUARIO As Int32
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property CD_USUARIO() As Int32
        Get
            Return _CD_USUARIO
        End Get
        Set(ByVal value As Int32)
            _CD_USUARIO = value
        End Set
    End Property

    Private _ID_PROCESSOLICITATORIO As Int32
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property ID_PROCESSOLICITATORIO() As Int32
        Get
            Return _ID_PROCESSOLICITATORIO
        End Get
        Set(ByVal value As Int32)
            _ID_PROCESSOLICITATORIO = value
        End Set
    End Property

#End Region
#Region "Construtores"

    ''' <summary>
    ''' Leaves every field at its type default: 0 for the numbers and #1/1/0001# for DT_REFERENCIA.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' The parameters go through the property setters in declaration order, and pID_PROCESSO is the
    ''' value stored in ID_PROCESSOLICITATORIO.
    ''' </summary>
    Public Sub New(ByVal pDT_ANO_PROCESSO As Int16, ByVal pNR_PROCESSO As Int32, ByVal pNR_LOTE As Int32, ByVal pNR_ITEM As Int32,
                   ByVal pDT_REFERENCIA As DateTime, ByVal pVL_REFERENCIA As Double, ByVal pCD_USUARIO As Int32, ByVal pID_PROCESSO As Int32)
        DT_ANO_PROCESSO = pDT_ANO_PROCESSO
        NR_PROCESSO = pNR_PROCESSO
        NR_LOTE = pNR_LOTE
        NR_ITEM = pNR_ITEM
        DT_REFERENCIA = pDT_REFERENCIA
        VL_REFERENCIA = pVL_REFERENCIA
        CD_USUARIO = pCD_USUARIO
        ID_PROCESSOLICITATORIO = pID_PROCESSO
    End Sub

    ''' <summary>
    ''' Makes the same assignments as the eight-value overload plus pID, which is written to ID;
    ''' this class does not declare ID, so it comes from clsBaseDAO.
    ''' </summary>
    Public Sub New(ByVal pDT_ANO_PROCESSO As Int16, ByVal pNR_PROCESSO As Int32, ByVal pNR_LOTE As Int32, ByVal pNR_ITEM As Int32,
                   ByVal pDT_REFERENCIA As DateTime, ByVal pVL_REFERENCIA As Double, ByVal pCD_USUARIO As Int32, ByVal pID_PROCESSO As Int32,
                    ByVal pID As Int32)
        DT_ANO_PROCESSO = pDT_ANO_PROCESSO
        NR_PROCESSO = pNR_PROCESSO
        NR_LOTE = pNR_LOTE
        NR_ITEM = pNR_ITEM
        DT_REFERENCIA = pDT_REFERENCIA
        VL_REFERENCIA = pVL_REFERENCIA
        CD_USUARIO = pCD_USUARIO
        ID_PROCESSOLICITATORIO = pID_PROCESSO
        ID = pID
    End Sub
#End Region

    ''' <summary>
    ''' Constant table name that this row maps to, returned directly instead of from a field as
    ''' clsDAO_Proponente_Ocorrencia does.
    ''' </summary>
    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "MANUTENCAO_VALOR_REFERENCIA"
        End Get
    End Property

End Class
