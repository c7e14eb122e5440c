''' <summary>
''' Describes one numbered level: its description, mask text, numeric mask value, validity dates and
''' the id of the validity record it belongs to. The properties only read and write private fields,
''' and Equals compares levels by Id alone.
''' </summary>
Public Class FonteDestinacaoNivel

    Private glfId As Integer
    Private glfNumeroNivel As Integer
    ''' <summary>
    ''' Both strings start empty, so Descricao and Mascara do not return Nothing on an object built
    ''' with the parameterless constructor.
    ''' </summary>
    Private glfDescricao As String = ""
    Private glfMascara As String = ""
    Private glfDataInicioVigencia As Date
    Private glfDataFinalVigencia As Date
    Private glfID_FONTEDESTINACAO_VIGENCIA As Integer
    Private glfMascaraNivel As Integer

    Public Sub New()
    End Sub

    ''' <summary>
    ''' This constructor does not set Id or either validity date. Id stays 0 and both dates stay at
    ''' the Date default, 1/1/0001, until they are assigned through their properties.
    ''' </summary>
    Public Sub New(parNumeroNivel As Integer, parDescricao As String, parMascara As String, parID_FONTEDESTINACAO_VIGENCIA As Integer, parMascaraNivel As Integer)
        glfNumeroNivel = parNumeroNivel
        glfDescricao = parDescricao
        glfMascara = parMascara
        glfID_FONTEDESTINACAO_VIGENCIA = parID_FONTEDESTINACAO_VIGENCIA
        glfMascaraNivel = parMascaraNivel
    End Sub

    Public Property Id() As Integer
        Get
            Return glfId
        End Get
        Set(ByVal value As Integer)
            glfId = value
        End Set
    End Property

    Public Property NumeroNivel() As Integer
        Get
            Return glfNumeroNivel
        End Get
        Set(ByVal value As Integer)
            glfNumeroNivel = value
        End Set
    End Property

    Public Property DataInicioVigencia() As Date
        Get
            Return glfDataInicioVigencia
        End Get
        Set(ByVal value As Date)
            glfDataInicioVigencia = value
        End Set
    End Property

    Public Property DataFinalVigencia() As Date
        Get
            Return glfDataFinalVigencia
        End Get
        Set(ByVal value As Date)
            glfDataFinalVigencia = value
        End Set
    End Property

    ''' <summary>
    ''' This property uses the same field that the constructor fills from
    ''' parID_FONTEDESTINACAO_VIGENCIA, under a shorter name.
    ''' </summary>
    Public Property Id_Vigencia() As Integer
        Get
            Return glfID_FONTEDESTINACAO_VIGENCIA
        End Get
        Set(ByVal value As Integer)
            glfID_FONTEDESTINACAO_VIGENCIA = value
        End Set
    End Property

    Public Property Descricao() As String
        Get
            Return glfDescricao
        End Get
        Set(ByVal value As String)
            glfDescricao = value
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

    Public Property MascaraNivel() As Integer
        Get
            Return glfMascaraNivel
        End Get
        Set(ByVal value As Integer)
            glfMascaraNivel = value
        End Set
    End Property

    ''' <summary>
    ''' Two levels are equal when their Id values match, whatever their other fields hold. Nothing
    ''' or an object of another type gives False. Since Id defaults to 0, two levels whose Id was
    ''' never assigned compare equal even with different descriptions.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        Dim loFonteDestinacaoNivel = TryCast(obj, FonteDestinacaoNivel)
        Return loFonteDestinacaoNivel IsNot Nothing AndAlso Me.Id = loFonteDestinacaoNivel.Id

    End Function

End Class
