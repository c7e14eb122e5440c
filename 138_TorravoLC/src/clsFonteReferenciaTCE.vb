''' <summary>
''' Holds an id, a text code, a description, a materials-origin value and country and state codes as
''' get/set properties. An object is filled either empty or through a constructor whose argument
''' order differs from the property order.
''' </summary>
Public Class clsFonteReferenciaTCE
    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set
            _ID = Value
        End Set
    End Property
    Private _ID As Integer

    Public Property CodigoTCE() As String
        Get
            Return _CodigoTCE
        End Get
        Set
            _CodigoTCE = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored as a String, so the code is kept exactly as given, including any leading zeros that a
    ''' numeric type would drop.
    ''' </summary>
    Private _CodigoTCE As String

    Public Property Descricao() As String
        Get
            Return _Descricao
        End Get
        Set
            _Descricao = Value
        End Set
    End Property
    Private _Descricao As String

    Public Property OrigemCadastroMateriais() As Short
        Get
            Return _OrigemCadastroMateriais
        End Get
        Set
            _OrigemCadastroMateriais = Value
        End Set
    End Property
    Private _OrigemCadastroMateriais As Short

    Public Property CodigoPais() As Short
        Get
            Return _CodigoPais
        End Get
        Set
            _CodigoPais = Value
        End Set
    End Property
    Private _CodigoPais As Short
    Public Property CodigoUF() As Short
        Get
            Return _CodigoUF
        End Get
        Set
            _CodigoUF = Value
        End Set
    End Property
    Private _CodigoUF As Short
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Country and state codes come first and the id comes last, so positional callers must follow
    ''' this order rather than the property order. An omitted id is stored as 0.
    ''' </summary>
    Public Sub New(ByVal parCodigoPais As Short, ByVal parCodigoUF As Short, ByVal parCodigoTCE As String, ByVal parDescricao As String, ByVal parOrigemCadastroMateriais As Short, _
                   Optional ByVal parID As Integer = 0)
        ID = parID
        CodigoPais = parCodigoPais
        CodigoUF = parCodigoUF
        CodigoTCE = parCodigoTCE
        Descricao = parDescricao
        OrigemCadastroMateriais = parOrigemCadastroMateriais
    End Sub
End Class
