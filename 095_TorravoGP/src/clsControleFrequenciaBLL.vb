' Business layer for attendance control records that hands every data operation to
' clsControleFrequenciaDAL and turns its results into Boolean returns. A failure copies the DAL's
' message into glfErro, which callers read through TemErro and ObtemErro. Record data lives in the
' glfDados container, which Obtem replaces and the four properties read and write by field name.
' The constructor must create the DAL before Inicializa runs, because Inicializa loads a first
' container through it. CriaEstrutura wraps structure creation in a transaction, and Grava checks
' the matrícula before anything is saved.
Option Strict Off
Option Explicit On

Friend Class clsControleFrequenciaBLL

    ''' <summary>
    ''' Created in New before Inicializa runs; every read, write and table operation of this class
    ''' goes through this instance.
    ''' </summary>
    Private glfControleFrequenciaDAL As clsControleFrequenciaDAL
    'local instance variables
    Public glfDados As SULibrary.clsContainer
    ''' <summary>
    ''' Filled by ObtemDadosPorMatricula or ObtemListaDadosTabelaTemporaria; whichever runs last
    ''' overwrites what the other loaded.
    ''' </summary>
    Public glfListaDadosTabelaTemporaria As SULibrary.clsContainer
    ''' <summary>
    ''' An empty string means no error; only New and Inicializa clear it, while the other methods
    ''' only assign it on failure.
    ''' </summary>
    Private glfErro As String

    Public Function TemErro() As Boolean

        ' Any non-empty message counts as an error, even one left over from an earlier call.
        If glfErro = "" Then
            TemErro = False
        Else
            TemErro = True
        End If

    End Function

    Public Function ObtemErro() As String

        ObtemErro = glfErro

    End Function

    Private Sub Class_Initialize_VB6()
        Inicializa()
    End Sub

    ''' <summary>
    ''' Loads with matrícula 0, contrato 0 and the global glbDtRef as competence so that glfDados
    ''' holds a container before any property is used.
    ''' </summary>
    Private Function Inicializa() As Boolean
        glfErro = ""
        Inicializa = False
        ' Relies on the DAL having been created in New; if called first, this line would fail on a
        ' Nothing reference.
        glfDados = glfControleFrequenciaDAL.Obtem(0, 0, glbDtRef)

        If glfControleFrequenciaDAL.TemErro() Then
            glfErro = glfControleFrequenciaDAL.ObtemErro()
            Inicializa = False
            Exit Function
        End If

        ' Class_Initialize_VB6 discards this result, so a caller learns of a load failure only
        ' through TemErro.
        Inicializa = True

    End Function


    Public Property CD_MATRICULA() As Double
        Get
            ' Reads the container's current row, so the value depends on where the cursor was last
            ' left.
            CD_MATRICULA = glfDados.FieldByName("CD_MATRICULA").asDouble
        End Get
        Set(ByVal Value As Double)
            glfDados.FieldByName("CD_MATRICULA").asDouble = Value
        End Set
    End Property

    Public Property SQ_CONTRATO() As Short
        Get
            SQ_CONTRATO = glfDados.FieldByName("SQ_CONTRATO").AsInteger
        End Get
        Set(ByVal Value As Short)
            glfDados.FieldByName("SQ_CONTRATO").asInteger = Value
        End Set
    End Property

    Public Property DT_COMPETENCIA() As String
        Get
            DT_COMPETENCIA = glfDados.FieldByName("DT_COMPETENCIA").asString
        End Get
        Set(ByVal Value As String)
            glfDados.FieldByName("DT_COMPETENCIA").asString = Value
        End Set
    End Property

    Public Property IN_STATUS() As Short
        Get
            IN_STATUS = glfDados.FieldByName("IN_STATUS").AsInteger
        End Get
        Set(ByVal Value As Short)
            glfDados.FieldByName("IN_STATUS").AsInteger = Value
        End Set
    End Property


    ''' <summary>
    ''' glfDados is assigned before the error check, so the container is replaced even when the DAL
    ''' reports a failure.
    ''' </summary>
    Public Function Obtem(ByVal parCdMatricula As Double, ByVal parSqContrato As Short, ByVal parCompetencia As String) As Boolean
        Obtem = False

        'Obtem os dados do ponto para configuração do calendario
        glfDados = glfControleFrequenciaDAL.Obtem(parCdMatricula, parSqContrato, parCompetencia)

        If glfControleFrequenciaDAL.TemErro Then
            glfErro = glfControleFrequenciaDAL.ObtemErro()
            Obtem = False
            Exit Function
        End If

        Obtem = True
    End Function

    ''' <summary>
    ''' Takes the matrícula as a String, unlike Obtem and Exclui, which use a Double.
    ''' </summary>
    Public Function ObtemDadosPorMatricula(ByVal parTabela As String, ByVal parCdMatricula As String, ByVal parSqContrato As Short) As Boolean
        ObtemDadosPorMatricula = False

        glfListaDadosTabelaTemporaria = glfControleFrequenciaDAL.ObtemDadosPorMatricula(parTabela, parCdMatricula, parSqContrato)
        If glfControleFrequenciaDAL.TemErro Then
            glfErro = glfControleFrequenciaDAL.ObtemErro()
            ObtemDadosPorMatricula = False
            Exit Function
        End If

        ObtemDadosPorMatricula = True
    End Function

    Public Function ObtemListaDadosTabelaTemporaria(ByVal parTabela As String) As Boolean
        ObtemListaDadosTabelaTemporaria = False

        glfListaDadosTabelaTemporaria = glfControleFrequenciaDAL.ObtemListaDadosTabelaTemporaria(parTabela)
        If glfControleFrequenciaDAL.TemErro Then
            glfErro = glfControleFrequenciaDAL.ObtemErro()
            ObtemListaDadosTabelaTemporaria = False
            Exit Function
        End If

        ObtemListaDadosTabelaTemporaria = True
    End Function

    ''' <summary>
    ''' Success is judged by the Boolean that Drop_Tabela_GPWork returns, not by the DAL's TemErro.
    ''' </summary>
    Public Function DropTabela(ByVal parTabela As String) As Boolean
        DropTabela = False

        If Not glfControleFrequenciaDAL.Drop_Tabela_GPWork(parTabela) Then
            glfErro = glfControleFrequenciaDAL.ObtemErro()
            DropTabela = False
            Exit Function
        End If

        DropTabela = True
    End Function

    Public Function CriaTabela(ByVal parTabela As String) As Boolean
        CriaTabela = False

        If Not glfControleFrequenciaDAL.CriaTabela(parTabela) Then
            glfErro = glfControleFrequenciaDAL.ObtemErro()
            CriaTabela = False
            Exit Function
        End If

        CriaTabela = True
    End Function

    Public Function Insert_Tabela_Temporaria(ByVal parTabela As String, ByVal parcdEmpresa As Short,
                                             ByVal parSomenteMatriculacomlancamento As Boolean,
                                             ByVal parSomenteRegistroNaoVerificado As Boolean,
                                             ByVal parTipoOcorrencia As Short,
                                             ByVal parCompetencia As String,
                                             ByVal dadosSelecaoFuncionario As Torravo.GP.Seleciona) As Boolean
        Insert_Tabela_Temporaria = False

        ' All filter arguments are forwarded unchanged; this layer applies no validation of its
        ' own.
        If Not glfControleFrequenciaDAL.Insert_Tabela_Temporaria(parTabela, parcdEmpresa, parSomenteMatriculacomlancamento, parSomenteRegistroNaoVerificado, parTipoOcorrencia, parCompetencia, dadosSelecaoFuncionario) Then
            glfErro = glfControleFrequenciaDAL.ObtemErro()
            Insert_Tabela_Temporaria = False
            Exit Function
        End If

        Insert_Tabela_Temporaria = True
    End Function

    ''' <summary>
    ''' The optional defaults "" and 0 are forwarded as given, and how the DAL reads them is up to
    ''' that layer.
    ''' </summary>
    Public Function Update_Tabela_Temporaria(ByVal parTabela As String,
                            ByVal parSomenteMatriculacomlancamento As Boolean,
                            ByVal parSomenteRegistroNaoVerificado As Boolean,
                            ByVal parTipoOcorrencia As Short,
                            ByVal parCompetencia As String,
                            ByVal dadosSelecaoFuncionario As Torravo.GP.Seleciona,
                            Optional ByVal parCdMatricula As String = "",
                            Optional ByVal parSqContrato As Short = 0) As Boolean
        Update_Tabela_Temporaria = False

        If Not glfControleFrequenciaDAL.Update_Tabela_Temporaria(parTabela, parSomenteMatriculacomlancamento, parSomenteRegistroNaoVerificado, parTipoOcorrencia, parCompetencia, dadosSelecaoFuncionario, parCdMatricula, parSqContrato) Then
            glfErro = glfControleFrequenciaDAL.ObtemErro()
            Update_Tabela_Temporaria = False
            Exit Function
        End If

        Update_Tabela_Temporaria = True
    End Function

    Public Function Grava(ByVal parMenu As String) As Boolean
        Grava = False

        ' Positions the cursor on the first row so that the matrícula check below always looks at
        ' the same row.
        glfDados.MoveFirst()

        ' For example, if the first row has CD_MATRICULA 0, the method returns False with this
        ' message and never calls the DAL.
        If glfDados.FieldByName("CD_MATRICULA").asDouble = 0 Then
            glfErro = "Matrícula deve ser informada."
            Grava = False
            Exit Function
        End If

        If Not glfControleFrequenciaDAL.Grava(glfDados, parMenu) Then
            glfErro = glfControleFrequenciaDAL.ObtemErro()
            Grava = False
            Exit Function
        End If

        Grava = True
    End Function

    Public Function Exclui(ByVal parMatricula As Double, ByVal parContrato As Short, ByVal parCompetencia As String, ByVal parMenu As String) As Boolean
        Exclui = False

        ' Only the matrícula is checked here; contrato and competência pass to the DAL as given.
        If parMatricula = 0 Then
            glfErro = "Matrícula deve ser informada."
            Exclui = False
            Exit Function
        End If

        If Not glfControleFrequenciaDAL.Exclui(parMatricula, parContrato, parCompetencia, parMenu) Then
            glfErro = glfControleFrequenciaDAL.ObtemErro()
            Exclui = False
            Exit Function
        End If

        Exclui = True
    End Function

    Public Function CriaEstrutura() As Boolean
        CriaEstrutura = False

        'inicia uma transação
        SULibrary.modSUSQL.supBeginTrans()

        'Cria a estrura da rotina
        If Not glfControleFrequenciaDAL.CriaEstrutura Then
            glfErro = glfControleFrequenciaDAL.ObtemErro
            ' Rolls back whatever the DAL created before it failed, so a partial structure is not
            ' left in place.
            SULibrary.modSUSQL.supRollback()
            CriaEstrutura = False
            Exit Function
        End If

        ' Reached only when the DAL reports success, which makes every structure change permanent
        ' together.
        SULibrary.modSUSQL.supCommitTrans()

        CriaEstrutura = True
    End Function

    Public Sub New()
        MyBase.New()
        ' Must come before Class_Initialize_VB6 on the next lines, because Inicializa calls into
        ' this object.
        glfControleFrequenciaDAL = New clsControleFrequenciaDAL
        glfErro = ""

        Class_Initialize_VB6()
    End Sub
End Class
