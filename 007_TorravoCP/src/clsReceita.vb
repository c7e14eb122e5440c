''' <summary>
''' Holds one revenue record's identifiers (revenue id, management unit, funding source, application
''' code, and nature id, code and description) and hands balance loading to a clsSaldoReceita object
''' that it owns. Inicializar must be called first, because it creates that balance object and sets
''' the two read-only ids. Calling either loading method earlier would fail on a Nothing reference.
''' Each loading method passes this instance and a date range to the balance object and returns that
''' object's success flag.
''' </summary>
Public Class clsReceita
#Region "Declarations"

    Private glfUnidadeGestora As Integer
    Private glfReceitaId As Integer
    Private glfFonteRecurso As Integer
    Private glfCodigoAplicacao As Integer
    Private glfidNaturezaReceita As Integer
    Private glfcdNaturezaReceita As String = ""
    Private glfSaldos As clsSaldoReceita
    Private glfNaturezaReceiraDescricao As String = ""

#End Region

    Public ReadOnly Property Saldos() As clsSaldoReceita
        Get
            Return glfSaldos
        End Get
    End Property

    Public ReadOnly Property UnidadeGestora() As Short
        Get
            ' CShort narrows the stored Integer, so a unit code outside -32768 to 32767 raises
            ' OverflowException here rather than when it is set.
            Return CShort(glfUnidadeGestora)
        End Get
    End Property

    Public ReadOnly Property ReceitaId() As Integer
        Get
            Return glfReceitaId
        End Get
    End Property

    Public Property FonteRecurso() As Integer
        Get
            Return glfFonteRecurso
        End Get
        Set(value As Integer)
            glfFonteRecurso = value
        End Set
    End Property
    Public Property CodigoAplicacao() As Integer
        Get
            Return glfCodigoAplicacao
        End Get
        Set(value As Integer)
            glfCodigoAplicacao = value
        End Set
    End Property
    Public Property NaturezaReceitaId() As Integer
        Get
            Return glfidNaturezaReceita
        End Get
        Set(value As Integer)
            glfidNaturezaReceita = value
        End Set
    End Property
    Public Property NaturezaReceita() As String
        Get
            Return glfcdNaturezaReceita
        End Get
        Set(value As String)
            glfcdNaturezaReceita = value
        End Set
    End Property

    Public Function CarregarSaldosPorReceita(parDataInicio As Date, parDataFim As Date) As Boolean

        ' Me is passed so the balance object can read this record's ids; its Boolean result comes
        ' back unchanged.
        If Not glfSaldos.CarregarSaldosPorReceita(Me, parDataInicio, parDataFim) Then
            Return False
        End If

        Return True

    End Function

    Public Function CarregarSaldosPorReceitaBcteFinanceiro(parDataInicio As Date, parDataFim As Date, parFiltroTipoEncerramento As enuFiltroTipoRegistro) As Boolean

        ' The closing-type filter is forwarded as given, together with the same date range.
        If Not glfSaldos.CarregarSaldosPorReceitaBcteFinanceiro(Me, parDataInicio, parDataFim, parFiltroTipoEncerramento) Then
            Return False
        End If

        Return True

    End Function

    Public Sub Inicializar(parcdReceita As Integer, parCdUnidadeGestora As Integer)

        ' A fresh object on every call discards any balances loaded before re-initialising.
        glfSaldos = New clsSaldoReceita
        glfReceitaId = parcdReceita
        glfUnidadeGestora = parCdUnidadeGestora

    End Sub

    Public Property NaturezaReceiraDescricao() As String
        Get
            Return glfNaturezaReceiraDescricao
        End Get
        Set(ByVal value As String)
            glfNaturezaReceiraDescricao = value
        End Set
    End Property
End Class
