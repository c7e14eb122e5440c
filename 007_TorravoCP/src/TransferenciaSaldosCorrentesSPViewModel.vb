''' <summary>
''' Carries balance data for one account row as sixteen read-write properties, each a plain get and
''' set over its own private field. Nothing is validated or derived here: vlSaldoABS is not computed
''' from vlSaldo, and NatSaldo is not computed from idNaturezaSaldo. Any relation between them
''' depends on the code that fills the object. Numeric fields start at 0, and the three String
''' fields start as Nothing rather than empty strings, unlike the descriptions in this module's
''' DTOs. Both balances are Double, so decimal amounts such as 0.1 are held as binary
''' approximations.
''' </summary>
Public Class TransferenciaSaldosCorrentesSPViewModel
    Private _cdUnidadeGestora As Integer
    Private _cdContaContabil As Integer
    Private _cdContaCorrenteTCE As Integer
    Private _idNaturezaSaldo As Integer
    Private _cdNivelContabil As String
    Private _idIndicadorSuperavit As Integer
    Private _nrSequenciaCC_TCE As Integer
    Private _nrSequencia As Integer
    Private _idBcteFinanceiro As String
    Private _cdFonteRecurso As Integer
    Private _cdCodigoAplicacao As Integer
    Private _cdAplicacao As Integer
    Private _vlSaldo As Double
    Private _nrSequenciaPai As Integer
    Private _NatSaldo As String
    Private _vlSaldoABS As Double

    Public Property cdUnidadeGestora() As Integer
        Get
            Return _cdUnidadeGestora
        End Get
        Set(ByVal value As Integer)
            _cdUnidadeGestora = value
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

    Public Property cdContaCorrenteTCE() As Integer
        Get
            Return _cdContaCorrenteTCE
        End Get
        Set(ByVal value As Integer)
            _cdContaCorrenteTCE = value
        End Set
    End Property

    Public Property idNaturezaSaldo() As Integer
        Get
            Return _idNaturezaSaldo
        End Get
        Set(ByVal value As Integer)
            _idNaturezaSaldo = value
        End Set
    End Property

    Public Property cdNivelContabil() As String
        Get
            Return _cdNivelContabil
        End Get
        Set(ByVal value As String)
            _cdNivelContabil = value
        End Set
    End Property

    Public Property idIndicadorSuperavit() As Integer
        Get
            Return _idIndicadorSuperavit
        End Get
        Set(ByVal value As Integer)
            _idIndicadorSuperavit = value
        End Set
    End Property

    Public Property nrSequenciaCC_TCE() As Integer
        Get
            Return _nrSequenciaCC_TCE
        End Get
        Set(ByVal value As Integer)
            _nrSequenciaCC_TCE = value
        End Set
    End Property

    Public Property nrSequencia() As Integer
        Get
            Return _nrSequencia
        End Get
        Set(ByVal value As Integer)
            _nrSequencia = value
        End Set
    End Property

    Public Property idBcteFinanceiro() As String
        Get
            Return _idBcteFinanceiro
        End Get
        Set(ByVal value As String)
            _idBcteFinanceiro = value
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

    Public Property cdCodigoAplicacao() As Integer
        Get
            Return _cdCodigoAplicacao
        End Get
        Set(ByVal value As Integer)
            _cdCodigoAplicacao = value
        End Set
    End Property

    Public Property cdAplicacao() As Integer
        Get
            Return _cdAplicacao
        End Get
        Set(ByVal value As Integer)
            _cdAplicacao = value
        End Set
    End Property

    Public Property vlSaldo() As Double
        Get
            Return _vlSaldo
        End Get
        Set(ByVal value As Double)
            _vlSaldo = value
        End Set
    End Property

    Public Property nrSequenciaPai() As Integer
        Get
            Return _nrSequenciaPai
        End Get
        Set(ByVal value As Integer)
            _nrSequenciaPai = value
        End Set
    End Property

    Public Property NatSaldo() As String
        Get
            Return _NatSaldo
        End Get
        Set(ByVal value As String)
            _NatSaldo = value
        End Set
    End Property

    Public Property vlSaldoABS() As Double
        Get
            Return _vlSaldoABS
        End Get
        Set(ByVal value As Double)
            _vlSaldoABS = value
        End Set
    End Property

End Class
