Imports SULibrary.modSULIB

''' <summary>
''' Classe para tratamentm de dados de orçamentários na Web.
''' </summary>
Public Class clsOrcamentario
    ''' <summary>
    ''' This is a plain holder. Every field is 0 until it is set, and no setter checks its value.
    ''' </summary>
    Private _cdDespesa As Integer
    Private _cdFonteRecurso As Integer
    Private _cdAplicacao As Integer
    ''' <summary>
    ''' CdUG is a Short, so it holds only -32768 to 32767. The other codes are Integer.
    ''' </summary>
    Private _cdUG As Short
    ''' <summary>
    ''' The complementary allocation is held as a Double, and this class applies no rounding to it.
    ''' </summary>
    Private _vlComplemetar As Double
    ''' <summary>
    ''' The balance reserve is stored as an Integer, not a Double like the allocation value, so it
    ''' holds no fractional part.
    ''' </summary>
    Private _nrReservaSaldoCP As Integer

#Region "Properties"

    ''' <summary>
    ''' Obtém ou define o valor da sequência da despesa do SGF.
    ''' </summary>
    ''' <value>CdDespesa</value>
    ''' <returns>CdDespesa</returns>
    Public Property CdDespesa() As Integer
        Get
            Return Me._cdDespesa
        End Get
        Set(value As Integer)
            Me._cdDespesa = value
        End Set
    End Property

    ''' <summary>
    ''' Obtém ou define o código do agrupamento de fonte de recurso, do SGF.
    ''' </summary>
    ''' <value>CdFonteRecurso</value>
    ''' <returns>CdFonteRecurso</returns>
    Public Property CdFonteRecurso() As Integer
        Get
            Return Me._cdFonteRecurso
        End Get
        Set(value As Integer)
            Me._cdFonteRecurso = value
        End Set
    End Property

    ''' <summary>
    ''' Obtém ou define a sequência da aplicação, do SGF.
    ''' </summary>
    ''' <value>CdAplicacao</value>
    ''' <returns>CdAplicacao</returns>
    Public Property CdAplicacao() As Integer
        Get
            Return Me._cdAplicacao
        End Get
        Set(value As Integer)
            Me._cdAplicacao = value
        End Set
    End Property

    ''' <summary>
    ''' Obtém ou definir o código da UG, do SGF.
    ''' </summary>
    ''' <value>CdUG</value>
    ''' <returns>CdUG</returns>
    Public Property CdUG() As Short
        Get
            Return Me._cdUG
        End Get
        Set(value As Short)
            Me._cdUG = value
        End Set
    End Property

    ''' <summary>
    ''' Obtém ou define o valor da dotação complementar.
    ''' </summary>
    ''' <value>VlComplemetar</value>
    ''' <returns>VlComplemetar</returns>
    Public Property VlComplemetar() As Double
        Get
            Return Me._vlComplemetar
        End Get
        Set(value As Double)
            Me._vlComplemetar = value
        End Set
    End Property

    ''' <summary>
    ''' Obtém ou define o valor da reserva de saldo do componente PERT-CPM, do SGF.
    ''' </summary>
    ''' <value>NrReservaSaldoCP</value>
    ''' <returns>NrReservaSaldoCP</returns>
    Public Property NrReservaSaldoCP() As Integer
        Get
            Return Me._nrReservaSaldoCP
        End Get
        Set(value As Integer)
            Me._nrReservaSaldoCP = value
        End Set
    End Property

#End Region

End Class
