' Holds the extra data for one publicity record: an identifier and its description, a final
' generation date, a supplier code, a contract instrument number and its year, a list of amendment
' term numbers and a management unit code. Each property is a plain get/set over its own backing
' field. There is no validation and no derived value, so callers can fill and read the properties
' in any order.
Imports JALTENOR.AR.Dominio

Public Class DadosCompPublicidade
    Private _cdIdentificador As Integer
    Public Property cdIdentificador() As Integer
        Get
            Return _cdIdentificador
        End Get
        Set(ByVal value As Integer)
            _cdIdentificador = value
        End Set
    End Property


    Private _dsIdentificador As String
    Public Property dsIdentificador() As String
        Get
            Return _dsIdentificador
        End Get
        Set(ByVal value As String)
            _dsIdentificador = value
        End Set
    End Property


    ''' <summary>
    ''' Date is a value type, so until it is assigned this field holds Date.MinValue (1/1/0001)
    ''' rather than Nothing.
    ''' </summary>
    Private _dtFinalGeracao As Date
    Public Property dtFinalGeracao() As Date
        Get
            Return _dtFinalGeracao
        End Get
        Set(ByVal value As Date)
            _dtFinalGeracao = value
        End Set
    End Property

    Private _cdFornecedor As Integer
    Public Property cdFornecedor() As Integer
        Get
            Return _cdFornecedor
        End Get
        Set(ByVal value As Integer)
            _cdFornecedor = value
        End Set
    End Property


    Private _nrInstrumentoContratual As Integer
    Public Property nrInstrumentoContratual() As Integer
        Get
            Return _nrInstrumentoContratual
        End Get
        Set(ByVal value As Integer)
            _nrInstrumentoContratual = value
        End Set
    End Property

    Private _AnoInstrumentoContratual As Integer
    Public Property AnoInstrumentoContratual() As Integer
        Get
            Return _AnoInstrumentoContratual
        End Get
        Set(ByVal value As Integer)
            _AnoInstrumentoContratual = value
        End Set
    End Property

    ''' <summary>
    ''' The list is never created in this class, so it is Nothing until a caller assigns one. The
    ''' getter returns the same list instance it holds, so adding items through TermoAditivo changes
    ''' this object's contents.
    ''' </summary>
    Private _TermoAditivo As List(Of Integer)
    Public Property TermoAditivo() As List(Of Integer)
        Get
            Return _TermoAditivo
        End Get
        Set(ByVal value As List(Of Integer))
            _TermoAditivo = value
        End Set
    End Property

    Private _cdUnidadeGestora As Short
    Public Property cdUnidadeGestora() As Short
        Get
            Return _cdUnidadeGestora
        End Get
        Set(ByVal value As Short)
            _cdUnidadeGestora = value
        End Set
    End Property

End Class
