''' <summary>
''' Holds report header data: a numeric code, system name, title and subtitle, a start and end date,
''' a physical name and an image path. Each property reads and writes its backing field directly,
''' with no checks and no base class, so any value is accepted, including an end date earlier than
''' the start date.
''' </summary>
Public Class ProcessoReinfRelatorio

#Region "Atributos"
    ''' <summary>
    ''' Int16 code, limited to the range -32768 to 32767.
    ''' </summary>
    Private _cdRelatorio As Int16
    Private _dsSistema As String
    Private _dsTitulo As String
    Private _dsSubTitulo As String
    ''' <summary>
    ''' Unset dates hold Date.MinValue, since Date is a value type.
    ''' </summary>
    Private _dtDataInicial As Date
    Private _dtDataFinal As Date
    Private _dsNomeFisico As String
    Private _dsCaminhoFigura As String
#End Region

#Region "Propriedades"
    ''' <summary>
    ''' Plain get and set over the field, with no range check.
    ''' </summary>
    Public Property cdRelatorio() As Int16
        Get
            Return _cdRelatorio
        End Get
        Set(ByVal value As Int16)
            _cdRelatorio = value
        End Set
    End Property

    Public Property dsSistema() As String
        Get
            Return _dsSistema
        End Get
        Set(ByVal value As String)
            _dsSistema = value
        End Set
    End Property

    Public Property dsTitulo() As String
        Get
            Return _dsTitulo
        End Get
        Set(ByVal value As String)
            _dsTitulo = value
        End Set
    End Property

    Public Property dsSubTitulo() As String
        Get
            Return _dsSubTitulo
        End Get
        Set(ByVal value As String)
            _dsSubTitulo = value
        End Set
    End Property

    ''' <summary>
    ''' The start date is not compared with dtDataFinal here.
    ''' </summary>
    Public Property dtDataInicial() As Date
        Get
            Return _dtDataInicial
        End Get
        Set(ByVal value As Date)
            _dtDataInicial = value
        End Set
    End Property

    Public Property dtDataFinal() As Date
        Get
            Return _dtDataFinal
        End Get
        Set(ByVal value As Date)
            _dtDataFinal = value
        End Set
    End Property


    ''' <summary>
    ''' Stored exactly as given; nothing here checks whether it names an existing item.
    ''' </summary>
    Public Property dsNomeFisico() As String
        Get
            Return _dsNomeFisico
        End Get
        Set(ByVal value As String)
            _dsNomeFisico = value
        End Set
    End Property

    ''' <summary>
    ''' Path text is stored as given, with no existence check.
    ''' </summary>
    Public Property dsCaminhoFigura() As String
        Get
            Return _dsCaminhoFigura
        End Get
        Set(ByVal value As String)
            _dsCaminhoFigura = value
        End Set
    End Property

#End Region

End Class
