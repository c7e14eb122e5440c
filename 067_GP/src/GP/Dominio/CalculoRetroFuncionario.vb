' Three plain data holders for a retroactive calculation per employee: a header row, a payment row
' that points to a header through IdCalculoRetroFuncionario, and installment rows that point to a
' payment through IdCalculoRetroFuncionarioPagto. Each class pairs a private field with a get/set
' property and does no validation, so any value, including zero or negative numbers, is stored as
' given. The links between the classes are plain Int32 values. Nothing here checks that a
' referenced Id exists, and no property carries the ForeignKey attribute.
Namespace GP.Dominio
Public Class CalculoRetroFuncionarioModel
#Region "Campos"
    ''' <summary>
    ''' Until set, the fields keep the type defaults: 0 for the integers, False for the Boolean and
    ''' DateTime.MinValue for both dates.
    ''' </summary>
    Private _Id As Int32
    Private _dtCompetencia As DateTime
    Private _cdMatricula As Int32
    Private _sqContrato As Int32
    Private _dtOperacao As DateTime
    Private _CalculoConfirmado As Boolean
    Private _tpCalculoRetroativo As Integer
#End Region

#Region "Itens"
    ''' <summary>
    ''' PrimaryKey and Identity are marker attributes with no members, declared in GP.Dominio. They
    ''' change nothing in this class and have an effect only through code that inspects them on this
    ''' property.
    ''' </summary>
    <PrimaryKey()> <Identity()>
    Public Property Id() As Int32
        Get
            Return _Id
        End Get
        Set(ByVal value As Int32)
            _Id = value
        End Set
    End Property

    Public Property dtCompetencia() As DateTime
        Get
            Return _dtCompetencia
        End Get
        Set(ByVal value As DateTime)
            _dtCompetencia = value
        End Set
    End Property

    Public Property cdMatricula() As Int32
        Get
            Return _cdMatricula
        End Get
        Set(ByVal value As Int32)
            _cdMatricula = value
        End Set
    End Property

    Public Property sqContrato() As Int32
        Get
            Return _sqContrato
        End Get
        Set(ByVal value As Int32)
            _sqContrato = value
        End Set
    End Property

    Public Property dtOperacao() As DateTime
        Get
            Return _dtOperacao
        End Get
        Set(ByVal value As DateTime)
            _dtOperacao = value
        End Set
    End Property

    Public Property CalculoConfirmado() As Boolean
        Get
            Return _CalculoConfirmado
        End Get
        Set(ByVal value As Boolean)
            _CalculoConfirmado = value
        End Set
    End Property

    ''' <summary>
    ''' Plain Integer with no enum or range check. 0 is both its unset default and a value that can
    ''' be stored.
    ''' </summary>
    Public Property tpCalculoRetroativo() As Integer
        Get
            Return _tpCalculoRetroativo
        End Get
        Set(ByVal value As Integer)
            _tpCalculoRetroativo = value
        End Set
    End Property

#End Region

End Class

''' <summary>
''' Payment row. IdCalculoRetroFuncionario is an ordinary Int32 that matches a
''' CalculoRetroFuncionarioModel Id only by convention. Like the header, its Id carries the
''' PrimaryKey and Identity markers.
''' </summary>
Public Class CalculoRetroFuncionarioPagtoModel
#Region "Campos"
    Private _Id As Int32
    Private _IdCalculoRetroFuncionario As Int32
    ''' <summary>
    ''' A single Char. When unset it holds ChrW(0), not a space or a letter.
    ''' </summary>
    Private _FormaPagamento As Char
    Private _VerbaTotalizadoraExercicioAnterior As Int32
    Private _VerbaTotalizadoraExercicioAtual As Int32
    ''' <summary>
    ''' Parcelas and ValorParcela are stored independently. Nothing here multiplies them or checks
    ''' them against the installment rows, so keeping them consistent is up to the caller.
    ''' </summary>
    Private _Parcelas As Int32
    Private _ValorParcela As Decimal
#End Region

#Region "Itens"
    <PrimaryKey()> <Identity()>
    Public Property Id() As Int32
        Get
            Return _Id
        End Get
        Set(ByVal value As Int32)
            _Id = value
        End Set
    End Property

    Public Property IdCalculoRetroFuncionario() As Int32
        Get
            Return _IdCalculoRetroFuncionario
        End Get
        Set(ByVal value As Int32)
            _IdCalculoRetroFuncionario = value
        End Set
    End Property

    Public Property FormaPagamento() As Char
        Get
            Return _FormaPagamento
        End Get
        Set(ByVal value As Char)
            _FormaPagamento = value
        End Set
    End Property

    Public Property VerbaTotalizadoraExercicioAnterior() As Int32
        Get
            Return _VerbaTotalizadoraExercicioAnterior
        End Get
        Set(ByVal value As Int32)
            _VerbaTotalizadoraExercicioAnterior = value
        End Set
    End Property

    Public Property VerbaTotalizadoraExercicioAtual() As Int32
        Get
            Return _VerbaTotalizadoraExercicioAtual
        End Get
        Set(ByVal value As Int32)
            _VerbaTotalizadoraExercicioAtual = value
        End Set
    End Property

    Public Property Parcelas() As Int32
        Get
            Return _Parcelas
        End Get
        Set(ByVal value As Int32)
            _Parcelas = value
        End Set
    End Property

    Public Property ValorParcela() As Decimal
        Get
            Return _ValorParcela
        End Get
        Set(ByVal value As Decimal)
            _ValorParcela = value
        End Set
    End Property

#End Region

End Class

''' <summary>
''' Installment row with an Int32 number, a DateTime and a Decimal amount. Nothing checks that the
''' numbers are sequential or unique within one payment.
''' </summary>
Public Class CalculoRetroFuncionarioParcelasModel
#Region "Campos"
    Private _Id As Int32
    Private _IdCalculoRetroFuncionarioPagto As Int32
    Private _Parcela As Int32
    Private _Competencia As DateTime
    Private _Valor As Decimal
#End Region

#Region "Itens"
    <PrimaryKey()> <Identity()>
    Public Property Id() As Int32
        Get
            Return _Id
        End Get
        Set(ByVal value As Int32)
            _Id = value
        End Set
    End Property

    Public Property IdCalculoRetroFuncionarioPagto() As Int32
        Get
            Return _IdCalculoRetroFuncionarioPagto
        End Get
        Set(ByVal value As Int32)
            _IdCalculoRetroFuncionarioPagto = value
        End Set
    End Property

    Public Property Parcela() As Int32
        Get
            Return _Parcela
        End Get
        Set(ByVal value As Int32)
            _Parcela = value
        End Set
    End Property

    Public Property Competencia() As DateTime
        Get
            Return _Competencia
        End Get
        Set(ByVal value As DateTime)
            _Competencia = value
        End Set
    End Property

    Public Property Valor() As Decimal
        Get
            Return _Valor
        End Get
        Set(ByVal value As Decimal)
            _Valor = value
        End Set
    End Property

#End Region

End Class
End Namespace
