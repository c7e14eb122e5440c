''' <summary>
''' Holds the layout settings and the current value of one field: its name and value, its size, its
''' data and date types, its decimal places, its mask, and flags for formatting, padding to size,
''' printing, being required, printing when empty and treating zero as null. Each property only
''' reads or writes its own backing field, with no checks between them. So Valor is never checked
''' against TipoDado, and Tamanho is never checked against the value's length. Whatever code reads
''' these settings decides how they are applied.
''' </summary>
Public Class clsAS_CampoArquivoTCE

    ''' <summary>
    ''' Starts as an empty string, so Nome is not Nothing until a caller sets it to Nothing.
    ''' </summary>
    Private glfNome As String = ""
    ''' <summary>
    ''' Typed as Object, so any value fits, and it stays Nothing until it is assigned.
    ''' </summary>
    Private glfValor As Object
    ''' <summary>
    ''' Short, so the largest size it can hold is 32767, and it starts at 0 when unset.
    ''' </summary>
    Private glfTamanho As Short
    Private glfTipoDado As enuTipoDado
    Private glfCasasDecimais As Short
    Private glfTipoData As enuTipoData
    Private glfFormatar As Boolean
    Private glfPreencherTamanho As Boolean
    ''' <summary>
    ''' Defaults to an empty string, the same as Nome. The Boolean flags below all start as False.
    ''' </summary>
    Private glfMascara As String = ""
    Private glfImprimir As Boolean
    Private glfObrigatorio As Boolean
    Private glfImprimeVazio As Boolean
    Private glfZeroIsNull As Boolean


    Public Property Nome() As String
        Get
            Return glfNome
        End Get
        Set(ByVal value As String)
            glfNome = value
        End Set
    End Property

    Public Property Valor() As Object
        Get
            Return glfValor
        End Get
        Set(ByVal value As Object)
            glfValor = value
        End Set
    End Property

    Public Property Tamanho() As Short
        Get
            Return glfTamanho
        End Get
        Set(ByVal value As Short)
            glfTamanho = value
        End Set
    End Property

    Public Property TipoDado() As enuTipoDado
        Get
            Return glfTipoDado
        End Get
        Set(ByVal value As enuTipoDado)
            glfTipoDado = value
        End Set
    End Property

    Public Property CasasDecimais() As Short
        Get
            Return glfCasasDecimais
        End Get
        Set(ByVal value As Short)
            glfCasasDecimais = value
        End Set
    End Property

    Public Property TipoData() As enuTipoData
        Get
            Return glfTipoData
        End Get
        Set(ByVal value As enuTipoData)
            glfTipoData = value
        End Set
    End Property

    Public Property Formatar() As Boolean
        Get
            Return glfFormatar
        End Get
        Set(ByVal value As Boolean)
            glfFormatar = value
        End Set
    End Property

    Public Property PreencherTamanho() As Boolean
        Get
            Return glfPreencherTamanho
        End Get
        Set(ByVal value As Boolean)
            glfPreencherTamanho = value
        End Set
    End Property

    Public Property Mascara() As String
        Get
            Return glfMascara
        End Get
        Set(ByVal value As String)
            glfMascara = value
        End Set
    End Property

    Public Property Imprimir() As Boolean
        Get
            Return glfImprimir
        End Get
        Set(ByVal value As Boolean)
            glfImprimir = value
        End Set
    End Property

    Public Property Obrigatorio() As Boolean
        Get
            Return glfObrigatorio
        End Get
        Set(ByVal value As Boolean)
            glfObrigatorio = value
        End Set
    End Property

    Public Property ImprimeVazio() As Boolean
        Get
            Return glfImprimeVazio
        End Get
        Set(ByVal value As Boolean)
            glfImprimeVazio = value
        End Set
    End Property

    Public Property ZeroIsNull() As Boolean
        Get
            Return glfZeroIsNull
        End Get
        Set(ByVal value As Boolean)
            glfZeroIsNull = value
        End Set
    End Property

End Class
