' Carries one set of expense figures and codes, including a linked SIOPE nature code and two
' flags, as plain read/write properties. Every property reads or writes its backing glf field with
' no validation or conversion, so any value, negative amounts included, is stored as given.
Option Strict Off
Option Explicit On

Public Class ValorDespesaSiope

#Region "Declarações de Variáveis"

    ''' <summary>
    ''' String fields start as empty strings so their getters return "" rather than Nothing before
    ''' any assignment.
    ''' </summary>
    Private glfNaturezaDespesa As String = ""
    Private glfSubfuncaoDespesa As Integer
    Private glfidTipoEnsinoSubgrupo As Integer
    ''' <summary>
    ''' Decimal fields default to 0, so an amount never set reads as zero rather than as missing.
    ''' </summary>
    Private glfValorDespesaEmpenhada As Decimal
    Private glfValorDespesaLiquidada As Decimal
    Private glfValorDespesaPaga As Decimal
    Private glfValorDotacaoAtualizada As Decimal
    Private glfValorDespesasOrcadas As Decimal
    Private glfNaturezaDespesaSiope As String = ""
    ''' <summary>
    ''' Kept as a Short, so the property accepts only values from -32768 to 32767; this class gives
    ''' the value no meaning.
    ''' </summary>
    Private glfVerificarRelacionamentoSIOPE As Short
    ''' <summary>
    ''' False until a caller sets it.
    ''' </summary>
    Private glfExisteSomenteProximoExercicio As Boolean

#End Region

#Region "Declaração de Propriedades"

    Public Property ExisteSomenteProximoExercicio() As Boolean
        Get
            ' Getters assign to the property name, which Visual Basic treats as the return value,
            ' equivalent to a Return statement.
            ExisteSomenteProximoExercicio = glfExisteSomenteProximoExercicio
        End Get

        Set(ByVal Value As Boolean)
            glfExisteSomenteProximoExercicio = Value
        End Set
    End Property

    Public Property VerificarRelacionamentoSIOPE() As Short
        Get
            VerificarRelacionamentoSIOPE = glfVerificarRelacionamentoSIOPE
        End Get

        Set(ByVal Value As Short)
            glfVerificarRelacionamentoSIOPE = Value
        End Set
    End Property

    Public Property NaturezaDespesa() As String
        Get
            NaturezaDespesa = glfNaturezaDespesa
        End Get
        Set(ByVal Value As String)
            glfNaturezaDespesa = Value
        End Set
    End Property

    Public Property SubfuncaoDespesa() As Integer
        Get
            SubfuncaoDespesa = glfSubfuncaoDespesa
        End Get
        Set(ByVal Value As Integer)
            glfSubfuncaoDespesa = Value
        End Set
    End Property

    Public Property idTipoEnsinoSubgrupo() As Integer
        Get
            idTipoEnsinoSubgrupo = glfidTipoEnsinoSubgrupo
        End Get
        Set(ByVal Value As Integer)
            glfidTipoEnsinoSubgrupo = Value
        End Set
    End Property

    Public Property ValorDespesasOrcadas() As Decimal
        Get
            ValorDespesasOrcadas = glfValorDespesasOrcadas
        End Get
        Set(ByVal Value As Decimal)
            glfValorDespesasOrcadas = Value
        End Set
    End Property

    Public Property ValorDespesaEmpenhada() As Decimal
        Get
            ValorDespesaEmpenhada = glfValorDespesaEmpenhada
        End Get
        Set(ByVal Value As Decimal)
            glfValorDespesaEmpenhada = Value
        End Set
    End Property

    Public Property ValorDespesaLiquidada() As Decimal
        Get
            ValorDespesaLiquidada = glfValorDespesaLiquidada
        End Get

        Set(ByVal Value As Decimal)
            glfValorDespesaLiquidada = Value
        End Set
    End Property

    Public Property ValorDespesaPaga() As Decimal
        Get
            ValorDespesaPaga = glfValorDespesaPaga
        End Get

        Set(ByVal Value As Decimal)
            glfValorDespesaPaga = Value
        End Set
    End Property

    Public Property ValorDotacaoAtualizada() As Decimal
        Get
            ValorDotacaoAtualizada = glfValorDotacaoAtualizada
        End Get

        Set(ByVal Value As Decimal)
            glfValorDotacaoAtualizada = Value
        End Set
    End Property

    Public Property NaturezaDespesaSiope() As String
        Get
            NaturezaDespesaSiope = glfNaturezaDespesaSiope
        End Get
        Set(ByVal Value As String)
            glfNaturezaDespesaSiope = Value
        End Set
    End Property

#End Region

End Class
