' Holds one natureza validity period as plain read-write properties (start and end dates,
' description, origin type id and mask), with no checks between them.
Imports VBLibrary
Public Class clsNaturezaVigencia
    Public Property DataFinalVigencia() As Date
        Get
            Return _DataFinalVigencia
        End Get
        Set(ByVal value As Date)
            _DataFinalVigencia = value
        End Set
    End Property
    Private _DataFinalVigencia As Date
    Public Property DataInicioVigencia() As Date
        Get
            Return _DataInicioVigencia
        End Get
        Set(ByVal value As Date)
            _DataInicioVigencia = value
        End Set
    End Property
    Private _DataInicioVigencia As Date
    Public Property Descricao() As String
        Get
            Return _Descricao
        End Get
        Set(ByVal value As String)
            _Descricao = value
        End Set
    End Property
    ''' <summary>
    ''' Text fields start as an empty string, so reading them before assignment never yields
    ''' Nothing; the date fields start at the Date default value.
    ''' </summary>
    Private _Descricao As String = ""
    Public Property IdNaturezaTipoOrigem() As Short
        Get
            Return _IdNaturezaTipoOrigem
        End Get
        Set(ByVal value As Short)
            _IdNaturezaTipoOrigem = value
        End Set
    End Property
    Private _IdNaturezaTipoOrigem As Short
    Public Property Mascara() As String
        Get
            Return _Mascara
        End Get
        Set(ByVal value As String)
            _Mascara = value
        End Set
    End Property
    Private _Mascara As String = ""
End Class
