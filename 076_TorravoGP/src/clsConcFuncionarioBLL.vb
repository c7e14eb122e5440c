''' <summary>
''' Keeps one contest-employee container in glfDados and exposes its current row's fields as typed
''' properties. Loading, saving and deleting are handed to clsConcFuncionarioDAL. The constructor
''' loads an initial container with keys 0 and 0. Obtem replaces it by matricula and contract, Grava
''' passes the whole container to be saved, and ExcluiPorID deletes by ID without touching it. DAL
''' failures are copied into glfErro for TemErro and ObtemErro.
''' </summary>
Friend Class clsConcFuncionarioBLL
    ''' <summary>
    ''' One DAL instance is created with this object and reused by every call, so its error state is
    ''' checked right after each DAL call.
    ''' </summary>
    Private glfConcFuncionarioDAL As New clsConcFuncionarioDAL
    ''' <summary>
    ''' This public field and the Dados property share one container. Replacing it through either
    ''' changes what the properties read and what Grava saves.
    ''' </summary>
    Public glfDados As SULibrary.clsContainer
    Private glfErro As String

    Property Dados() As SULibrary.clsContainer
        Get
            Return glfDados
        End Get
        Set(ByVal Value As SULibrary.clsContainer)
            glfDados = Value
        End Set
    End Property

    Property ID() As Double
        Get
            ' Each property reads or writes the container's current row by field name, so the
            ' result depends on where the container's cursor stands.
            ID = glfDados.FieldByName("ID").AsDouble
        End Get
        Set(ByVal vlData As Double)
            glfDados.FieldByName("ID").AsDouble = vlData
        End Set
    End Property

    Property cdTipoConcurso() As Short
        Get
            ' CShort throws OverflowException when the stored integer lies outside -32768 to
            ' 32767.
            cdTipoConcurso = CShort(glfDados.FieldByName("cdTipoConcurso").AsInteger)
        End Get
        Set(ByVal Value As Short)
            glfDados.FieldByName("cdTipoConcurso").AsInteger = CInt(Value)
        End Set
    End Property

    Property cdNroAno() As Double
        Get
            Return glfDados.FieldByName("cdNroAno").AsDouble
        End Get
        Set(ByVal vlData As Double)
            glfDados.FieldByName("cdNroAno").AsDouble = vlData
        End Set
    End Property

    Property cdCargo() As Short
        Get
            cdCargo = CShort(glfDados.FieldByName("cdCargo").AsInteger)
        End Get
        Set(ByVal Value As Short)
            glfDados.FieldByName("cdCargo").AsInteger = CInt(Value)
        End Set
    End Property

    Property cdInscricao() As Double
        Get
            Return glfDados.FieldByName("cdInscricao").AsDouble
        End Get
        Set(ByVal vlData As Double)
            glfDados.FieldByName("cdInscricao").AsDouble = vlData
        End Set
    End Property

    Property cdMatricula() As Double
        Get
            Return glfDados.FieldByName("cdMatricula").AsDouble
        End Get
        Set(ByVal vlData As Double)
            glfDados.FieldByName("cdMatricula").AsDouble = vlData
        End Set
    End Property

    Property sqContrato() As Short
        Get
            sqContrato = CShort(glfDados.FieldByName("sqContrato").AsInteger)
        End Get
        Set(ByVal Value As Short)
            glfDados.FieldByName("sqContrato").AsInteger = CInt(Value)
        End Set
    End Property

    Property dtInclusao() As String
        Get
            Return glfDados.FieldByName("dtInclusao").AsString
        End Get
        Set(ByVal vlData As String)
            glfDados.FieldByName("dtInclusao").AsString = vlData
        End Set
    End Property

    Property ID_CARGOFUNCAO() As Short
        Get
            ' Stored as an integer but exposed as Short, so an ID above 32767 throws
            ' OverflowException on read.
            ID_CARGOFUNCAO = CShort(glfDados.FieldByName("ID_CARGOFUNCAO").AsInteger)
        End Get
        Set(ByVal Value As Short)
            glfDados.FieldByName("ID_CARGOFUNCAO").AsInteger = CInt(Value)
        End Set
    End Property

    Public Function TemErro() As Boolean
        If glfErro <> "" Then
            TemErro = True
        Else
            TemErro = False
        End If
    End Function

    '--------------------------------------------------------------------------------------------------------------
    ' Função..: ObtemErro()
    ' Objetivo: Obtem o texto do erro
    ' Retorno.: Texto do Erro
    '--------------------------------------------------------------------------------------------------------------
    Public Function ObtemErro() As String
        ObtemErro = glfErro
    End Function

    Private Sub Class_Initialize_VB6()
        ' The Boolean from Inicializa is discarded, so a failed first load shows only through
        ' TemErro.
        Inicializa()
    End Sub

    Private Function Inicializa() As Boolean
        glfErro = ""
        Inicializa = False

        ' Loads with matricula 0 and contract 0 so the properties have a container to work on from
        ' construction.
        glfDados = glfConcFuncionarioDAL.Obtem(0, 0)
        If glfConcFuncionarioDAL.TemErro Then
            glfErro = glfConcFuncionarioDAL.ObtemErro()
            Inicializa = False
            Exit Function
        End If

        Inicializa = True

    End Function

    Public Function Obtem(ByVal parMatricula As Double, ByVal parContrato As Short) As Boolean
        Obtem = False

        ' glfDados is replaced before the error check, so after a failure it holds whatever the
        ' DAL returned and no longer the previous data.
        glfDados = glfConcFuncionarioDAL.Obtem(parMatricula, parContrato)
        If glfConcFuncionarioDAL.TemErro Then
            glfErro = glfConcFuncionarioDAL.ObtemErro()
            Obtem = False
            Exit Function
        End If

        Obtem = True

    End Function

    '--------------------------------------------------------------------------------------------------------------
    ' Função..: Grava()
    ' Objetivo: Grava os dados do funcionário do concurso
    ' Retorno.: True / False
    '--------------------------------------------------------------------------------------------------------------
    Public Function Grava(ByVal parMenu As String) As Boolean

        ' Passes the whole container, not just the current row, to the DAL together with the menu
        ' name.
        If Not glfConcFuncionarioDAL.Grava(glfDados, parMenu) Then
            glfErro = glfConcFuncionarioDAL.ObtemErro()
            Grava = False
            Exit Function
        End If
        Grava = True

    End Function

    '--------------------------------------------------------------------------------------------------------------
    ' Função..: ExcluiPorID()
    ' Objetivo: Exclui o registro pelo ID
    ' Retorno.: True / False
    '--------------------------------------------------------------------------------------------------------------
    Public Function ExcluiPorID(ByVal parID As Double, ByVal parMenu As String) As Boolean

        ExcluiPorID = False

        ' Deletes straight through the DAL by ID. glfDados is left as it was, so it may still hold
        ' the deleted record.
        If Not glfConcFuncionarioDAL.ExcluiPorID(parID, parMenu) Then
            glfErro = glfConcFuncionarioDAL.ObtemErro()
            ExcluiPorID = False
            Exit Function
        End If
        ExcluiPorID = True

    End Function

    Public Sub New()
        ' Cleared before initialisation, so after construction glfErro holds either nothing or the
        ' message from the first load.
        glfErro = ""
        Class_Initialize_VB6()
    End Sub
End Class
