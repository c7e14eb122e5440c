' Declares the attribute tags that clsPC_BaseArquivo reads by reflection. Tags on a record's
' properties decide which values go into each line and carry their formatting settings, while
' PC_AttributeValidacao on methods marks validation checks. Each tag has an optional start and end
' date. A tag applies to a reference month only when its start is absent or on or before the
' month's first day, and its end is absent or on or after the month's last day. For a 30-day
' month, an end date on day 15 of that month excludes the tag.
#Region " Tipos Gerais "

''' <summary>
''' Several tags are allowed on one member, so a property can carry different settings for different
''' periods. GerarArquivo uses the first tag whose window fits and skips the rest.
''' </summary>
<System.AttributeUsage(System.AttributeTargets.All, AllowMultiple:=True)> _
Public Class PC_AttributeBase

    Inherits System.Attribute

    ''' <summary>
    ''' Kept as text and converted with CDate only when checked, so it must parse under the current
    ''' culture. Nothing leaves that side of the window open.
    ''' </summary>
    Private _dataInicial As String
    Public ReadOnly Property dataInicial() As String
        Get
            Return _dataInicial
        End Get
    End Property

    Private _dataFinal As String
    Public ReadOnly Property dataFinal() As String
        Get
            Return _dataFinal
        End Get
    End Property

    Public Sub New(Optional ByVal dataInicial As String = Nothing, Optional ByVal dataFinal As String = Nothing)
        _dataInicial = dataInicial
        _dataFinal = dataFinal
    End Sub
End Class

''' <summary>
''' GerouOcorrencias invokes each tagged method with no arguments and reads the result as a Boolean.
''' A False result from any method whose window fits makes it report occurrences.
''' </summary>
Public Class PC_AttributeValidacao

    Inherits PC_AttributeBase

    Public Sub New(Optional ByVal dataInicial As String = Nothing, Optional ByVal dataFinal As String = Nothing)
        MyBase.New(dataInicial, dataFinal)
    End Sub

End Class

Public Class PC_AttributeInteiro

    Inherits PC_AttributeBase

    Private _Tamanho As Short
    Public ReadOnly Property Tamanho() As Short
        Get
            Return _Tamanho
        End Get
    End Property

    Private _TamanhoFixo As Boolean
    Public ReadOnly Property TamanhoFixo() As Boolean
        Get
            Return _TamanhoFixo
        End Get
    End Property

    Private _FormataCampo As clsTceMg.enuFormataCampo
    Public ReadOnly Property FormataCampo() As clsTceMg.enuFormataCampo
        Get
            Return _FormataCampo
        End Get
    End Property

    Private _ConsideraZero As Boolean
    Public ReadOnly Property ConsideraZero() As Boolean
        Get
            Return _ConsideraZero
        End Get
    End Property

    ''' <summary>
    ''' These settings are only stored here. ObtemValorDoCampo receives the tag together with the
    ''' record and the property to produce the value text.
    ''' </summary>
    Public Sub New(ByVal Tamanho As Short, Optional ByVal TamanhoFixo As Boolean = False, Optional ByVal FormataCampo As clsTceMg.enuFormataCampo = clsTceMg.enuFormataCampo.Nenhum, Optional ByVal consideraZero As Boolean = False, Optional ByVal dataInicial As String = Nothing, Optional ByVal dataFinal As String = Nothing)
        MyBase.New(dataInicial, dataFinal)
        _Tamanho = Tamanho
        _TamanhoFixo = TamanhoFixo
        _FormataCampo = FormataCampo
        _ConsideraZero = consideraZero
    End Sub
End Class

Public Class PC_AttributeTexto

    Inherits PC_AttributeBase

    Private _Tamanho As Short
    Public ReadOnly Property Tamanho() As Short
        Get
            Return _Tamanho
        End Get
    End Property

    Private _TamanhoFixo As Boolean
    Public ReadOnly Property TamanhoFixo() As Boolean
        Get
            Return _TamanhoFixo
        End Get
    End Property

    Private _FormataCampo As clsTceMg.enuFormataCampo
    Public ReadOnly Property FormataCampo() As clsTceMg.enuFormataCampo
        Get
            Return _FormataCampo
        End Get
    End Property

    Public Sub New(ByVal Tamanho As Short, Optional ByVal TamanhoFixo As Boolean = False, Optional ByVal FormataCampo As clsTceMg.enuFormataCampo = clsTceMg.enuFormataCampo.Nenhum, Optional ByVal dataInicial As String = Nothing, Optional ByVal dataFinal As String = Nothing)
        MyBase.New(dataInicial, dataFinal)
        _Tamanho = Tamanho
        _TamanhoFixo = TamanhoFixo
        _FormataCampo = FormataCampo
    End Sub
End Class

Public Class PC_AttributeData

    Inherits PC_AttributeBase

    Public Sub New(Optional ByVal dataInicial As String = Nothing, Optional ByVal dataFinal As String = Nothing)
        MyBase.New(dataInicial, dataFinal)
    End Sub
End Class

Public Class PC_AttributeValor

    Inherits PC_AttributeBase

    Private _Tamanho As Short
    Public ReadOnly Property Tamanho() As Short
        Get
            Return _Tamanho
        End Get
    End Property

    Private _CasasDecimais As Short
    Public ReadOnly Property CasasDecimais() As Short
        Get
            Return _CasasDecimais
        End Get
    End Property

    ''' <summary>
    ''' When CasasDecimais is omitted it is 2.
    ''' </summary>
    Public Sub New(ByVal Tamanho As Short, Optional ByVal CasasDecimais As Short = 2, Optional ByVal dataInicial As String = Nothing, Optional ByVal dataFinal As String = Nothing)
        MyBase.New(dataInicial, dataFinal)
        _Tamanho = Tamanho
        _CasasDecimais = CasasDecimais
    End Sub
End Class

#End Region

#Region " Tipos Especiais "

''' <summary>
''' The constructors of these tags pass no dates, so the tags have an open window and apply in every
''' reference month.
''' </summary>
Public Class PC_AttributeObjeto

    Inherits PC_AttributeBase

    Public Sub New()
        MyBase.New()
    End Sub
End Class

Public Class PC_AttributeLista

    Inherits PC_AttributeBase

    Public Sub New()
        MyBase.New()
    End Sub
End Class

Public Class PC_AttributeAnexo

    Inherits PC_AttributeBase

    Public Sub New()
        MyBase.New()
    End Sub
End Class

#End Region
