' Holds a clsContainer of TCPR_TIPO_FOLHA rows obtained through clsTCPRTipoFolhaDAL, and exposes
' cursor navigation plus typed properties for the current row. Obtem and ObtemTodas replace the
' container with the one the DAL returns, while Grava and Exclui hand the work to the DAL. In each
' case the DAL's error text is copied into glfErro. The constructor must create the DAL before
' Class_Initialize_VB6, because initialisation already queries through it.
Imports VBLibrary
Imports SULibrary

Class clsTCPRTipoFolhaBLL

    '====================================================
    ' Declarações Privadas 
    '====================================================
    Dim glfDados As clsContainer
    ''' <summary>
    ''' Created in New before initialisation; every data method goes through it.
    ''' </summary>
    Dim glfTCPRTipoFolhaDAL As clsTCPRTipoFolhaDAL
    ''' <summary>
    ''' Holds the error text; an empty value means no error.
    ''' </summary>
    Dim glfErro As String


    '====================================================
    ' Métodos Publicos 
    '====================================================

    Public Function TemErro() As Boolean
        If glfErro <> "" Then TemErro = True Else TemErro = False
    End Function


    Public Function ObtemErro() As String
        ObtemErro = glfErro
    End Function


    '====================================================
    ' Métodos Privados
    '====================================================

    Private Sub Class_Initialize_VB6()
        ' The Boolean result of Inicializa is discarded, so a failed initial load shows only
        ' through TemErro after construction.
        Call Inicializa()
    End Sub

    '====================================================
    ' Construtores e destrutores
    '====================================================

    Private Function Inicializa() As Boolean
        glfDados = New clsContainer
        Inicializa = False
        glfErro = ""

        ' Starts the object on the result of the ID = 0 query rather than on all rows; ObtemTodas
        ' or Obtem switch it to another set.
        glfDados = glfTCPRTipoFolhaDAL.Obtem(0)

        ' A failed DAL load returns Nothing, and that is what glfDados now holds when this branch
        ' runs.
        If glfTCPRTipoFolhaDAL.TemErro Then
            glfErro = glfTCPRTipoFolhaDAL.ObtemErro

            Exit Function
        End If

        Inicializa = True
    End Function

    '====================================================
    ' Propriedades e métodos da classe container
    '====================================================

    'Propriedade do container
    Public ReadOnly Property EOF() As Boolean
        Get
            EOF = glfDados.EOF
        End Get
    End Property

    'Propriedade do container
    Public Property Index() As Integer
        Get
            Index = glfDados.Index
        End Get
        Set(ByVal Value As Integer)
            glfDados.Index = Value
        End Set
    End Property

    'Propriedade do container
    Public ReadOnly Property Count() As Integer
        Get
            Count = glfDados.Count
        End Get
    End Property

    'Método do container
    Public Sub Insert()
        glfDados.Insert()
    End Sub

    'Método do container
    Public Sub MoveFirst()
        glfDados.MoveFirst()
    End Sub

    'Método do container
    Public Sub MoveLast()
        glfDados.MoveLast()
    End Sub

    'Método do container
    Public Sub MoveNext()
        glfDados.MoveNext()
    End Sub

    'Método do container
    Public Sub MovePrevious()
        glfDados.MovePrevious()
    End Sub

    'Método do container
    Public Sub Delete(ByVal parIndex As Int16)
        ' Moves the cursor to parIndex before deleting, so the current position changes as a side
        ' effect.
        glfDados.Index = parIndex
        glfDados.Delete()
    End Sub

    'Método do container
    Public Sub DeleteAll()
        glfDados.DeleteAll()
    End Sub


    '====================================================
    ' Propriedades dos campos
    '====================================================

    'Propriedades do campo ID
    Public Property ID() As Int16
        Get
            ' The container value is narrowed to Int16, and values outside -32768 to 32767 raise
            ' an OverflowException.
            ID = glfDados.FieldByName("ID").AsInteger
        End Get
        Set(ByVal Value As Int16)
            glfDados.FieldByName("ID").AsInteger = Value
        End Set
    End Property

    'Propriedades do campo DS_TIPO_FOLHA
    Public Property DS_TIPO_FOLHA() As String
        Get
            DS_TIPO_FOLHA = glfDados.FieldByName("DS_TIPO_FOLHA").AsString
        End Get
        Set(ByVal Value As String)
            glfDados.FieldByName("DS_TIPO_FOLHA").AsString = Value
        End Set
    End Property

    'Propriedades do campo CD_CONTROLE_TIPO_FOLHA
    Public Property CD_CONTROLE_TIPO_FOLHA() As Double
        Get
            ' The value is stored as currency in the container, converted to Double on read and
            ' back to Decimal on write.
            CD_CONTROLE_TIPO_FOLHA = CDbl(glfDados.FieldByName("CD_CONTROLE_TIPO_FOLHA").AsCurrency)
        End Get
        Set(ByVal Value As Double)
            glfDados.FieldByName("CD_CONTROLE_TIPO_FOLHA").AsCurrency = CDec(Value)
        End Set
    End Property

    Public Function ObtemTodas() As Boolean
        ObtemTodas = False

        ' Clears the old container before the DAL's result replaces it.
        glfDados.DeleteAll()

        glfDados = glfTCPRTipoFolhaDAL.ObtemTodas

        If glfTCPRTipoFolhaDAL.TemErro Then
            glfErro = glfTCPRTipoFolhaDAL.ObtemErro

            Exit Function
        End If

        ObtemTodas = True
        Exit Function
    End Function

    Public Function Obtem(ByVal parID As Int16) As Boolean
        Obtem = False

        glfDados.DeleteAll()

        glfDados = glfTCPRTipoFolhaDAL.Obtem(parID)

        If glfTCPRTipoFolhaDAL.TemErro Then
            glfErro = glfTCPRTipoFolhaDAL.ObtemErro

            Exit Function
        ElseIf glfDados.EOF And parID > 0 Then
            glfErro = "Não há registro selecionado."
            Exit Function
        End If

        Obtem = True
        Exit Function
    End Function

    Public Function Grava() As Boolean
        ' Hands the whole container to the DAL, which reads its fields from the row under the
        ' cursor.
        If Not glfTCPRTipoFolhaDAL.Grava(glfDados) Then
            glfErro = glfTCPRTipoFolhaDAL.ObtemErro
            Grava = False
            Exit Function
        End If

        Grava = True
    End Function

    Public Function Exclui() As Boolean
        ' The DAL's Exclui takes no ID, so which rows change is decided entirely there.
        If Not glfTCPRTipoFolhaDAL.Exclui Then
            glfErro = glfTCPRTipoFolhaDAL.ObtemErro
            Exclui = False
            Exit Function
        End If

        Exclui = True
    End Function

    Public Sub New()
        ' Must come before Class_Initialize_VB6, which already queries through the DAL.
        glfTCPRTipoFolhaDAL = New clsTCPRTipoFolhaDAL
        glfErro = ""

        Class_Initialize_VB6()
    End Sub

End Class
