''' <summary>
''' Holds one accounting account: id, description, level code, type, whether it is a last-level
''' account, and balance nature. The first five are read-only and set only by Inicializar; NrNivel
''' and TipoNatureza also have public setters.
''' </summary>
Public Class ContaContabil

    Enum enuTipoNaturezaSaldo
        enuDevedora = 1
        enuCredora = 2
    End Enum


    Private glfContaContabilId As Integer
    ''' <summary>
    ''' The string fields start as "", so reading them before Inicializar gives empty text rather
    ''' than Nothing.
    ''' </summary>
    Private glfNivelContabil As String = ""
    Private glfTipo As String = ""
    Private glfEhUltimoNIvel As Boolean
    Private glfDescricao As String = ""
    Private _NrNivel As Integer
    ''' <summary>
    ''' Until it is set, this holds 0, which matches neither enuDevedora (1) nor enuCredora (2).
    ''' </summary>
    Private _TipoNatureza As enuTipoNaturezaSaldo


    Public ReadOnly Property ContaContabilId() As Integer
        Get
            ContaContabilId = glfContaContabilId
        End Get
    End Property


    Public ReadOnly Property NivelContabil() As String
        Get
            NivelContabil = glfNivelContabil
        End Get
    End Property


    Public ReadOnly Property Tipo() As String
        Get
            Tipo = glfTipo
        End Get
    End Property


    Public ReadOnly Property Descricao() As String
        Get
            Descricao = glfDescricao
        End Get
    End Property

    Public Property NrNivel() As Integer
        Get
            NrNivel = _NrNivel
        End Get
        Set
            _NrNivel = value
        End Set
    End Property

    Public Property TipoNatureza() As enuTipoNaturezaSaldo
        Get
            Return _TipoNatureza
        End Get
        Set(value As enuTipoNaturezaSaldo)
            _TipoNatureza = value
        End Set
    End Property
    ''' <summary>
    ''' Does not touch NrNivel, which the caller must set separately; it always returns True.
    ''' </summary>
    Public Function Inicializar(parContaContabilId As Integer, parDescricao As String, parNivelContabil As String, parTipo As String, parEhUltimoNivel As Boolean, parTipoNatureza As enuTipoNaturezaSaldo) As Boolean
        glfContaContabilId = parContaContabilId
        glfDescricao = parDescricao
        glfNivelContabil = parNivelContabil
        glfTipo = parTipo
        glfEhUltimoNIvel = parEhUltimoNivel
        TipoNatureza = parTipoNatureza
        Inicializar = True
    End Function

    Public Function EhUltimoNivel() As Boolean
        EhUltimoNivel = glfEhUltimoNIvel
    End Function

End Class
