''' <summary>
''' Carries one Anexo XVIII line: type and subtype identifiers, source and account codes, two
''' ordering keys, a line number and text, four amounts held as strings, and three auto-implemented
''' settings. Every property simply stores and returns its value, and nothing here validates,
''' formats or computes. Because the amounts are strings, any parsing or formatting is left to the
''' code that fills or reads this object.
''' </summary>
Public Class AnexoXVIIIPEViewModel

#Region "Membros privados"
    Private _tipo As String
    Private _dsSubtipo As String
    Private _idSubtipo As Integer
    Private _cdFonteRecurso As Integer
    Private _cdContaContabil As Integer
    ''' <summary>
    ''' ordenador and subOrdenador are plain integers. Nothing here enforces uniqueness or a sort
    ''' order, so any ordering by them is up to the caller.
    ''' </summary>
    Private _ordenador As Integer
    Private _subOrdenador As Integer
    ''' <summary>
    ''' nrLinha is a Short, so line numbers must fit in -32768 to 32767. Converting a larger Integer
    ''' into it raises an overflow.
    ''' </summary>
    Private _nrLinha As Short
    Private _dsLinha As String
    ''' <summary>
    ''' The four vl amounts are strings, not Decimal. An unset amount is Nothing, and no arithmetic
    ''' can be done on them until the caller converts them.
    ''' </summary>
    Private _vlArrecadacaoReceita As String
    Private _vlDespesasEmpenhadas As String
    Private _vlDespesasLiquidadas As String
    Private _vlDespesasPagas As String
#End Region

#Region "Propriedades"

    Public Property tipo() As String
        Get
            Return _tipo
        End Get
        Set(ByVal value As String)
            _tipo = value
        End Set
    End Property
    Public Property dsSubtipo() As String
        Get
            Return _dsSubtipo
        End Get
        Set(ByVal value As String)
            _dsSubtipo = value
        End Set
    End Property
    Public Property idSubtipo() As Integer
        Get
            Return _idSubtipo
        End Get
        Set(ByVal value As Integer)
            _idSubtipo = value
        End Set
    End Property
    Public Property cdFonteRecurso() As Integer
        Get
            Return _cdFonteRecurso
        End Get
        Set(ByVal value As Integer)
            _cdFonteRecurso = value
        End Set
    End Property
    Public Property cdContaContabil() As Integer
        Get
            Return _cdContaContabil
        End Get
        Set(ByVal value As Integer)
            _cdContaContabil = value
        End Set
    End Property
    Public Property ordenador() As Integer
        Get
            Return _ordenador
        End Get
        Set(ByVal value As Integer)
            _ordenador = value
        End Set
    End Property
    Public Property subOrdenador() As Integer
        Get
            Return _subOrdenador
        End Get
        Set(ByVal value As Integer)
            _subOrdenador = value
        End Set
    End Property
    Public Property nrLinha() As Short
        Get
            Return _nrLinha
        End Get
        Set(ByVal value As Short)
            _nrLinha = value
        End Set
    End Property
    Public Property dsLinha() As String
        Get
            Return _dsLinha
        End Get
        Set(ByVal value As String)
            _dsLinha = value
        End Set
    End Property
    Public Property vlArrecadacaoReceita() As String
        Get
            Return _vlArrecadacaoReceita
        End Get
        Set(ByVal value As String)
            _vlArrecadacaoReceita = value
        End Set
    End Property
    Public Property vlDespesasEmpenhadas() As String
        Get
            Return _vlDespesasEmpenhadas
        End Get
        Set(ByVal value As String)
            _vlDespesasEmpenhadas = value
        End Set
    End Property
    Public Property vlDespesasLiquidadas() As String
        Get
            Return _vlDespesasLiquidadas
        End Get
        Set(ByVal value As String)
            _vlDespesasLiquidadas = value
        End Set
    End Property
    Public Property vlDespesasPagas() As String
        Get
            Return _vlDespesasPagas
        End Get
        Set(ByVal value As String)
            _vlDespesasPagas = value
        End Set
    End Property

    ''' <summary>
    ''' mascara, formatacaoLinha and tipoCalculo are auto-implemented, unlike the members above.
    ''' They have no named backing field and default to Nothing, 0 and 0.
    ''' </summary>
    Public Property mascara As String

    Public Property formatacaoLinha As Short

    Public Property tipoCalculo As Short

#End Region
End Class
