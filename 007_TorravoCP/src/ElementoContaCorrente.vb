' Holds one element-per-account row together with the common element it references, as plain
' get/set properties over private fields with no validation. ElementoContaCorrenteDAO creates each
' instance from a query row, fills every property and then attaches a separately built
' ElementoComumDTO.
Imports GARMETIX.Financeira.Dominio

Public Class ElementoContaCorrente
#Region " Declarações Locais "
    Private glfcdContaCorrenteTCE As Integer
    Private glfdtAlteracao As Date
    Private glfdsElemento As String
    Private glfidTipo As Short
    Private glfidClassificacao As Short
    ''' <summary>
    ''' The DAO fills this from the same idElementoComum column as ElementoComum.idElementoComum, so
    ''' the two hold the same value only until one of them is changed on its own.
    ''' </summary>
    Private glfidElementoComum As Short
    ''' <summary>
    ''' A new instance leaves this Nothing until it is assigned, so code that builds instances
    ''' outside the DAO must check it before use.
    ''' </summary>
    Private glfElementoComum As ElementoComumDTO
#End Region

#Region " Propriedades "

    Public Property CdContaCorrenteTCE() As Integer
        Get
            Return glfcdContaCorrenteTCE
        End Get
        Set(ByVal Value As Integer)
            glfcdContaCorrenteTCE = Value
        End Set
    End Property

    Public Property DtAlteracao() As Date
        Get
            Return glfdtAlteracao
        End Get
        Set(ByVal Value As Date)
            glfdtAlteracao = Value
        End Set
    End Property

    Public Property DsElemento() As String
        Get
            Return glfdsElemento
        End Get
        Set(ByVal Value As String)
            glfdsElemento = Value
        End Set
    End Property

    Public Property IdTipo() As Short
        Get
            Return glfidTipo
        End Get
        Set(ByVal Value As Short)
            glfidTipo = Value
        End Set
    End Property

    Public Property IdClassificacao() As Short
        Get
            Return glfidClassificacao
        End Get
        Set(ByVal Value As Short)
            glfidClassificacao = Value
        End Set
    End Property

    Public Property IdElementoComum() As Short
        Get
            Return glfidElementoComum
        End Get
        Set(ByVal Value As Short)
            glfidElementoComum = Value
        End Set
    End Property

    Public Property ElementoComum() As ElementoComumDTO
        Get
            Return glfElementoComum
        End Get
        Set(ByVal Value As ElementoComumDTO)
            glfElementoComum = Value
        End Set
    End Property

#End Region

End Class
