' Plain data holder for one payroll bank-credit entry: the employee's CPF and matrícula, the
' payroll month, type and sequence, and the bank, agency and account, plus budget unit, functional
' situation and calculation type. Every property only reads or writes its backing field. Some
' fields differ in type from their property, so values are converted on each set and get.
Imports Torravo.AdmDados.Common

Public Class DadosBancarioCreditoProvento

    Private IdRetornoField As Integer
    Private numeroCPFField As String
    Private numeroMatriculaField As String
    ''' <summary>
    ''' Stored as Long even though anoMesFolha exposes it as String.
    ''' </summary>
    Private anoMesFolhaPagamentoField As Long
	Private codigoTipoFolhaPagamento As Integer

	Private numeroSequencialFolhaField As Integer
    Private indicativoContaBancariaField As String
    Private codigoBancoField As Integer
    ''' <summary>
    ''' As a Long, the agency code loses any leading zeros. The account number is kept as a String
    ''' and preserves them.
    ''' </summary>
    Private codigoAgenciaField As Long
    Private codigoContaBancariaField As String
    Private codigoUnidadeOrcamentariaField As Long
    Private situacaoFuncionalField As Short

    ''' <summary>
    ''' Short storage behind an Integer property. The setter's CShort throws OverflowException
    ''' outside -32768..32767, for example for 40000.
    ''' </summary>
    Private tipoCalculoField As Short


    Public Property tipoCalculo() As Integer
        Get
            Return tipoCalculoField
        End Get
        Set(ByVal value As Integer)
            tipoCalculoField = CShort(value)
        End Set
    End Property

	''' <summary>
	''' Same narrowing as tipoCalculo: the Integer is stored as Short, so values outside the Short
	''' range throw on set.
	''' </summary>
	Public Property situacaoFuncional() As Integer
        Get
            Return situacaoFuncionalField
        End Get
        Set(ByVal value As Integer)
            situacaoFuncionalField = CShort(value)
        End Set
    End Property


    Public Property idRetorno() As Integer
        Get
            Return Me.IdRetornoField
        End Get
        Set(ByVal value As Integer)
            Me.IdRetornoField = value
        End Set
    End Property

    Public Property numeroMatricula() As String
        Get
            Return Me.numeroMatriculaField
        End Get
        Set(ByVal value As String)
            Me.numeroMatriculaField = value
        End Set
    End Property

    Public Property numeroCPF() As String
        Get
            Return Me.numeroCPFField
        End Get
        Set(ByVal value As String)
            Me.numeroCPFField = value
        End Set
    End Property

    ''' <summary>
    ''' Setting "123456" stores the number 123456, while text that is not numeric throws
    ''' InvalidCastException. The getter returns the digits without leading zeros, so "012345" reads
    ''' back as "12345".
    ''' </summary>
    Public Property anoMesFolha() As String
        Get
            Return Me.anoMesFolhaPagamentoField
        End Get
        Set(ByVal value As String)
            Me.anoMesFolhaPagamentoField = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes codigoTipoFolhaPagamento, the one field named without the Field suffix.
    ''' </summary>
    Public Property tipoFolha() As Integer
        Get
            Return Me.codigoTipoFolhaPagamento
        End Get
        Set(ByVal value As Integer)
            Me.codigoTipoFolhaPagamento = value
        End Set
    End Property

    Public Property numeroSequencialFolha() As Integer
        Get
            Return Me.numeroSequencialFolhaField
        End Get
        Set(ByVal value As Integer)
            Me.numeroSequencialFolhaField = value
        End Set
    End Property

    Public Property indicativoContaBancaria() As String
        Get
            Return Me.indicativoContaBancariaField
        End Get
        Set(ByVal value As String)
            Me.indicativoContaBancariaField = value
        End Set
    End Property

    Public Property codigoBanco() As Integer
        Get
            Return Me.codigoBancoField
        End Get
        Set(ByVal value As Integer)
            Me.codigoBancoField = value
        End Set
    End Property

    Public Property codigoAgencia() As Long
        Get
            Return Me.codigoAgenciaField
        End Get
        Set(ByVal value As Long)
            Me.codigoAgenciaField = value
        End Set
    End Property

    Public Property codigoContaBancaria() As String
        Get
            Return Me.codigoContaBancariaField
        End Get
        Set(ByVal value As String)
            Me.codigoContaBancariaField = value
        End Set
    End Property

    Public Property codigoUnidadeOrcamentaria() As Long
        Get
            Return Me.codigoUnidadeOrcamentariaField
        End Get
        Set(ByVal value As Long)
            Me.codigoUnidadeOrcamentariaField = value
        End Set
    End Property

End Class
