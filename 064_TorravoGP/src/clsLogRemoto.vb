' Keeps remote log entries as rows of a clsContainer with six fields (timestamp, two version
' strings, criticality, function and message) and sends them through supLogRemoto. The constructor
' defines the fields and inserts one empty row, so a new instance can be filled through its
' properties right away. Each property reads or writes its field on the container's current row,
' and the Move, Insert and Index members change which row that is, while EOF and Count report on
' the set.
Imports SULibrary

Friend Class clsLogRemoto

    ''' <summary>
    ''' Shared by every member; its current row is the one the properties act on and the one Log's
    ''' Funcao value is taken from.
    ''' </summary>
    Private glfDados As New clsContainer

    Private Sub Class_Initialize_VB6()
        Call glfDados.AddField("DataHora", enuContainerDataType.Date_)
        Call glfDados.AddField("VersaoGP", enuContainerDataType.Type_String)
        Call glfDados.AddField("VersaoDLL", enuContainerDataType.Type_String)
        Call glfDados.AddField("Criticidade", enuContainerDataType.Type_String)
        Call glfDados.AddField("Funcao", enuContainerDataType.Type_String)
        Call glfDados.AddField("Mensagem", enuContainerDataType.Type_String)
        ' Starts the set with one row, so a caller can set the properties and call Log without
        ' inserting first.
        Call glfDados.Insert()
    End Sub

    Public Sub New()
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Passes the current row's Funcao value together with the whole container, every inserted row
    ''' included, to supLogRemoto.
    ''' </summary>
    Public Sub Log()
        Call supLogRemoto(Funcao, glfDados)
    End Sub

    Public Property DataHora() As Date
        Get
            DataHora = glfDados.FieldByName("DataHora").AsDate
        End Get
        Set(ByVal vNewValue As Date)
            glfDados.FieldByName("DataHora").AsDate = vNewValue
        End Set
    End Property

    Public Property VersaoGP() As String
        Get
            VersaoGP = glfDados.FieldByName("VersaoGP").AsString
        End Get
        Set(ByVal vNewValue As String)
            glfDados.FieldByName("VersaoGP").AsString = vNewValue
        End Set
    End Property

    Public Property VersaoDLL() As String
        Get
            VersaoDLL = glfDados.FieldByName("VersaoDLL").AsString
        End Get
        Set(ByVal vNewValue As String)
            glfDados.FieldByName("VersaoDLL").AsString = vNewValue
        End Set
    End Property

    Public Property Criticidade() As String
        Get
            Criticidade = glfDados.FieldByName("Criticidade").AsString
        End Get
        Set(ByVal vNewValue As String)
            glfDados.FieldByName("Criticidade").AsString = vNewValue
        End Set
    End Property

    Public Property Funcao() As String
        Get
            Funcao = glfDados.FieldByName("Funcao").AsString
        End Get
        Set(ByVal vNewValue As String)
            glfDados.FieldByName("Funcao").AsString = vNewValue
        End Set
    End Property

    Public Property mensagem() As String
        Get
            mensagem = glfDados.FieldByName("Mensagem").AsString
        End Get
        Set(ByVal vNewValue As String)
            ' The field is named Mensagem, though the property that reaches it is spelled
            ' mensagem.
            glfDados.FieldByName("Mensagem").AsString = vNewValue
        End Set
    End Property

    Public Sub MoveFirst()
        glfDados.MoveFirst()
    End Sub

    Public Sub MoveLast()
        glfDados.MoveLast()
    End Sub

    Public Sub MoveNext()
        glfDados.MoveNext()
    End Sub

    Public Sub MovePrevious()
        glfDados.MovePrevious()
    End Sub

    Public Sub Insert()
        glfDados.Insert()
    End Sub

    Public ReadOnly Property EOF() As Boolean
        Get
            EOF = glfDados.EOF
        End Get
    End Property

    ''' <summary>
    ''' Setting Index selects which row the properties read and write.
    ''' </summary>
    Public Property Index() As Integer
        Get
            Index = glfDados.Index
        End Get
        Set(ByVal s As Integer)
            glfDados.Index = s
        End Set
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = glfDados.Count
        End Get
    End Property
End Class
