' Wraps one blocked-credit history record as typed properties over glfDados and hands queries and
' writes to clsHistCreditoBloqueadoDAL. The record is keyed by matricula, contract, competência
' date and block start date. The constructor runs Inicializa at once, loading matricula 0,
' contract 0 and glbDtRef for both dates as the start of a new entry. Obtem validates both dates
' before querying, and Grava and Exclui reject a zero matricula. Every DAL failure is copied into
' glfErro for TemErro and ObtemErro.
Imports VBLibrary
Imports SULibrary

Friend Class clsHistCreditoBloqueadoBLL

    Private glfHistoricoCreditoBloqueadoDAL As New clsHistCreditoBloqueadoDAL
    ''' <summary>
    ''' Shared by every property below; Obtem replaces it as a whole and Grava writes it.
    ''' </summary>
    Public glfDados As clsContainer
    Private glfErro As String = ""

    Public Function TemErro() As Boolean

        If glfErro <> "" Then
            TemErro = True
        Else
            TemErro = False
        End If

    End Function

    Public Function ObtemErro() As String

        ObtemErro = glfErro

    End Function

    Private Sub Class_Initialize_VB6()

        'REALIZA A INICIALIZAÇÃO DE UM OBJETO VAZIO COMO DEFAULT
        Call Inicializa()

    End Sub

    Private Function Inicializa() As Boolean

        'INICIALIZA A CLASSE COM UM OBJETO VAZIO, PARA UMA NOVA INCLUSÃO

        Inicializa = False
        glfErro = ""

        'INICIALIZA UM OBJETO VAZIO, OU SEJA OS CAMPOS VEM EM BRANCO CONFORME O FORMULÁRIO DE INCLUSÃO
        glfDados = glfHistoricoCreditoBloqueadoDAL.Obtem(0, 0, glbDtRef, glbDtRef)

        If glfHistoricoCreditoBloqueadoDAL.TemErro Then
            glfErro = glfHistoricoCreditoBloqueadoDAL.ObtemErro
            Inicializa = False
        Else
            Inicializa = True
        End If

    End Function

    ''' <summary>
    ''' The properties below read and write fields of the current row of glfDados; the date fields,
    ''' including DtGravacao, are handled as strings rather than Date values.
    ''' </summary>
    Public Property cdMatricula() As Double

        Get

            cdMatricula = glfDados.FieldByName("cdMatricula").AsDouble

        End Get

        Set(ByVal Value As Double)

            glfDados.FieldByName("cdMatricula").AsDouble = Value

        End Set

    End Property

    Public Property sqContrato() As Short

        Get

            sqContrato = glfDados.FieldByName("sqContrato").AsInteger

        End Get

        Set(ByVal Value As Short)

            glfDados.FieldByName("sqContrato").AsInteger = Value

        End Set

    End Property

    Public Property DtCompetencia() As String

        Get

            DtCompetencia = glfDados.FieldByName("DtCompetencia").AsString

        End Get

        Set(ByVal Value As String)

            glfDados.FieldByName("DtCompetencia").AsString = Value

        End Set

    End Property

    Public Property DtInicioBloqueio() As String

        Get

            DtInicioBloqueio = glfDados.FieldByName("DtInicioBloqueio").AsString

        End Get

        Set(ByVal Value As String)

            glfDados.FieldByName("DtInicioBloqueio").AsString = Value

        End Set

    End Property

    Public Property DtFimBloqueio() As String

        Get

            DtFimBloqueio = glfDados.FieldByName("DtFimBloqueio").AsString

        End Get

        Set(ByVal Value As String)

            glfDados.FieldByName("DtFimBloqueio").AsString = Value

        End Set

    End Property

    Public Property nrDias() As Short

        Get

            nrDias = glfDados.FieldByName("nrDias").AsInteger

        End Get

        Set(ByVal Value As Short)

            glfDados.FieldByName("nrDias").AsInteger = Value

        End Set

    End Property

    Public Property DtEnvio() As String

        Get

            DtEnvio = glfDados.FieldByName("DtEnvio").AsString

        End Get

        Set(ByVal Value As String)

            glfDados.FieldByName("DtEnvio").AsString = Value

        End Set

    End Property

    Public Property DsMotivo() As String

        Get

            DsMotivo = glfDados.FieldByName("DsMotivo").AsString

        End Get

        Set(ByVal Value As String)

            glfDados.FieldByName("DsMotivo").AsString = Value

        End Set

    End Property

    Public Property inBloqueado() As Short

        Get

            inBloqueado = glfDados.FieldByName("inBloqueado").AsInteger

        End Get

        Set(ByVal Value As Short)

            glfDados.FieldByName("inBloqueado").AsInteger = Value

        End Set

    End Property

    Public Property inCancelado() As Short

        Get

            inCancelado = glfDados.FieldByName("inCancelado").AsInteger

        End Get

        Set(ByVal Value As Short)

            glfDados.FieldByName("inCancelado").AsInteger = Value

        End Set

    End Property

    Public Property DtGravacao() As String

        Get

            DtGravacao = glfDados.FieldByName("DtGravacao").AsString

        End Get

        Set(ByVal Value As String)

            glfDados.FieldByName("DtGravacao").AsString = Value

        End Set

    End Property

    ''' <summary>
    ''' Both date strings must pass IsDate6 before the DAL is called. Example: an empty
    ''' parCompetencia fails the first check, sets the reference-date message and leaves glfDados as
    ''' it was.
    ''' </summary>
    Public Function Obtem(ByVal parCdMatricula As Double, ByVal parSqContrato As Short, ByVal parCompetencia As String, ByVal parDataInicio As String) As Boolean

        Obtem = False

        If Not VB6Methods.IsDate6(parCompetencia) Then
            glfErro = "Data de Referência de Bloqueio deve ser informada."
            Obtem = False
        ElseIf Not VB6Methods.IsDate6(parDataInicio) Then
            glfErro = "Data de Início de Bloqueio deve ser informada."
            Obtem = False
        Else
            ' glfDados takes whatever container the DAL returns.
            glfDados = glfHistoricoCreditoBloqueadoDAL.Obtem(parCdMatricula, parSqContrato, parCompetencia, parDataInicio)

            ' The DAL's error text, not the returned container, decides success.
            If glfHistoricoCreditoBloqueadoDAL.TemErro Then
                glfErro = glfHistoricoCreditoBloqueadoDAL.ObtemErro
                Obtem = False
            Else
                Obtem = True
            End If
        End If

    End Function

    Public Function Grava(ByVal parMenu As String) As Boolean

        ' Only the first row's matricula is checked before the whole container is handed to the
        ' DAL.
        glfDados.MoveFirst()

        ' A zero matricula returns False with the message and never reaches the DAL.
        If glfDados.FieldByName("cdMatricula").AsDouble = 0 Then
            glfErro = "Matrícula deve ser informada."
            Grava = False
        ElseIf Not glfHistoricoCreditoBloqueadoDAL.Grava(glfDados, parMenu) Then
            glfErro = glfHistoricoCreditoBloqueadoDAL.ObtemErro
            Grava = False
        Else
            Grava = True
        End If

    End Function

    ''' <summary>
    ''' All four key parts go to the DAL; only the matricula is checked here, so a zero contract or
    ''' an empty date is passed on unchanged.
    ''' </summary>
    Public Function Exclui(ByVal parMatricula As Double, ByVal parContrato As Short, ByVal parCompetencia As String, ByVal pardtInicioBloqueio As String, ByVal parMenu As String) As Boolean

        Exclui = False

        ' Example: Exclui(0, 1, ...) returns False with the matricula message, and nothing is
        ' deleted.
        If parMatricula = 0 Then
            glfErro = "Matrícula deve ser informada."
            Exclui = False
        ElseIf Not glfHistoricoCreditoBloqueadoDAL.Exclui(parMatricula, parContrato, parCompetencia, pardtInicioBloqueio, parMenu) Then
            glfErro = glfHistoricoCreditoBloqueadoDAL.ObtemErro
            Exclui = False
        Else
            Exclui = True
        End If

    End Function

    ''' <summary>
    ''' Because Inicializa runs here, a failed initial load shows through TemErro right after New.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'ESTE CÓDIGO É NECESSÁRIO PARA COMPATIBILIDADE COM VERSÕES ANTERIORES VB 6.0

        Class_Initialize_VB6()

    End Sub

End Class
