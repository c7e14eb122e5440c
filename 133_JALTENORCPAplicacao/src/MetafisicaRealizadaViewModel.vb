''' <summary>
''' Plain data holders for realized physical goals: MetafisicaRealizadaViewModel carries the PPA
''' start year, the year of realization and a list of MetafisicaViewModel items, each tying an
''' action code and type to a unit description and a Decimal quantity. Each property is a plain
''' get/set wrapper over a private backing field.
''' </summary>
Public Class MetafisicaRealizadaViewModel
    Private _anoInicioPPA As Int32
    Public Property anoInicioPPA() As Int32
        Get
            Return Me._anoInicioPPA
        End Get
        Set(ByVal value As Int32)
            Me._anoInicioPPA = value
        End Set
    End Property
    Private _anoRealizacao As Int32
    Public Property anoRealizacao() As Int32
        Get
            Return Me._anoRealizacao
        End Get
        Set(ByVal value As Int32)
            Me._anoRealizacao = value
        End Set
    End Property
    Private _metasFisicas As List(Of MetafisicaViewModel)
    ''' <summary>
    ''' The setter stores the given list reference, so later changes to that list show here; the
    ''' field is Nothing until set.
    ''' </summary>
    Public Property metasFisicas() As List(Of MetafisicaViewModel)
        Get
            Return Me._metasFisicas
        End Get
        Set(ByVal value As List(Of MetafisicaViewModel))
            Me._metasFisicas = value
        End Set
    End Property
End Class
Public Class MetafisicaViewModel
    Private _codigoAcao As Int32
    Public Property codigoAcao() As Int32
        Get
            Return Me._codigoAcao
        End Get
        Set(ByVal value As Int32)
            Me._codigoAcao = value
        End Set
    End Property
    Private _descricaoUnidadeMedida As String
    Public Property descricaoUnidadeMedida() As String
        Get
            Return Me._descricaoUnidadeMedida
        End Get
        Set(ByVal value As String)
            Me._descricaoUnidadeMedida = value
        End Set
    End Property
    ''' <summary>
    ''' Decimal keeps fractional quantities exact in base 10.
    ''' </summary>
    Private _quantidadeUnidadeMedida As Decimal
    Public Property quantidadeUnidadeMedida() As Decimal
        Get
            Return Me._quantidadeUnidadeMedida
        End Get
        Set(ByVal value As Decimal)
            Me._quantidadeUnidadeMedida = value
        End Set
    End Property
    Private _tipoAcao As Int32
    Public Property tipoAcao() As Int32
        Get
            Return Me._tipoAcao
        End Get
        Set(ByVal value As Int32)
            Me._tipoAcao = value
        End Set
    End Property
End Class
