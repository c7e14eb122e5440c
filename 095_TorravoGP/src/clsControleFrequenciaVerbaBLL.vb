' Holds the set of pay items (verbas) stored in CONTROLE_FREQUENCIA_VERBA and sends reads and
' writes to clsControleFrequenciaVerbaDAL. The constructor runs Inicializa at once, so glfDados is
' loaded, or glfErro is set, before any property is used. CD_VERBA and DS_VERBA act on the current
' row of glfDados. Grava writes the whole container back. REGRA_CD_VERBA checks one grid value
' against the Verba register and against the other rows. An empty glfErro means success, and each
' failing call copies the DAL's message into it.
Imports SULibrary

Friend Class clsControleFrequenciaVerbaBLL

    Private glfControleFrequenciaVerbaDAL As New clsControleFrequenciaVerbaDAL
    Public glfDados As clsContainer
    Public glfDadosAntes As New clsContainer
    ''' <summary>
    ''' An empty string means no error; TemErro and ObtemErro only read it, and a failing operation
    ''' overwrites it.
    ''' </summary>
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
        glfDados = glfControleFrequenciaVerbaDAL.Obtem(0)

        If glfControleFrequenciaVerbaDAL.TemErro Then
            glfErro = glfControleFrequenciaVerbaDAL.ObtemErro
            Inicializa = False
        Else
            Inicializa = True
        End If

    End Function

    Public Property dados() As clsContainer

        Get

            dados = glfDados

        End Get

        Set(ByVal Value As clsContainer)

            glfDados = Value

        End Set

    End Property

    Public Property CD_VERBA() As Short

        Get

            CD_VERBA = glfDados.FieldByName("CD_VERBA").AsInteger

        End Get

        Set(ByVal Value As Short)

            glfDados.FieldByName("CD_VERBA").AsInteger = Value

        End Set

    End Property

    Public Property DS_VERBA() As String

        Get

            DS_VERBA = glfDados.FieldByName("DS_VERBA").AsString

        End Get

        Set(ByVal Value As String)

            glfDados.FieldByName("DS_VERBA").AsString = Value

        End Set

    End Property

    Public Function Obtem(ByVal parcdVerba As Short) As Boolean

        Obtem = False

        ' This replaces the whole container; on a DAL failure glfDados becomes Nothing, so check
        ' the return value before using the properties.
        glfDados = glfControleFrequenciaVerbaDAL.Obtem(parcdVerba)

        If glfControleFrequenciaVerbaDAL.TemErro Then
            glfErro = glfControleFrequenciaVerbaDAL.ObtemErro
            Obtem = False
        Else
            Obtem = True
        End If

    End Function

    Public Function Grava(ByVal parMenu As String) As Boolean


        ' The DAL deletes the table and re-inserts the rows of glfDados, so a row removed from the
        ' container is removed from the database.
        If Not glfControleFrequenciaVerbaDAL.Grava(glfDados, parMenu) Then
            glfErro = glfControleFrequenciaVerbaDAL.ObtemErro
            Grava = False
        Else
            Grava = True
        End If

    End Function

    Public Function ExcluiTodas(ByVal parMenu As String) As Boolean

        ExcluiTodas = False

        If Not glfControleFrequenciaVerbaDAL.ExcluiTodas(parMenu) Then
            glfErro = glfControleFrequenciaVerbaDAL.ObtemErro
            ExcluiTodas = False
        Else
            ExcluiTodas = True
        End If

    End Function

    ''' <summary>
    ''' Returns True only if no other row of parCenario holds the same code and, for a positive
    ''' code, that code exists in Verba with category P or D. Example: rows at index 1 and 3 both
    ''' hold 15; validating row 3 finds index 1 with 15 and fails with "Verba já informada."
    ''' </summary>
    Public Function REGRA_CD_VERBA(ByVal Value As Short, ByVal parCenario As clsContainer) As Boolean

        Dim lobjVerba As New clsVerbaBLL
        Dim lintIndex As Short

        ' The position of the row being validated is kept so the duplicate scan can skip that row.
        lintIndex = parCenario.Index

        REGRA_CD_VERBA = False
        glfErro = ""

        ' A code of 0 or less skips the register lookup but still goes through the duplicate scan
        ' below.
        If Val(Value) > 0 Then

            If Not lobjVerba.Obtem(Value) Then

                glfErro = lobjVerba.ObtemErro()
                Exit Function

            Else
                If lobjVerba.TpCategoria <> "P" And lobjVerba.TpCategoria <> "D" Then
                    glfErro = "A verba deve ser de Provento ou Desconto."
                    Exit Function
                End If

                REGRA_CD_VERBA = True

            End If

        End If

        ' The scan ends with the cursor on the duplicate row or at EOF.
        parCenario.MoveFirst()

        While Not parCenario.EOF

            If lintIndex <> parCenario.Index Then

                If parCenario.FieldByName("CD_VERBA").AsInteger = Value Then
                    glfErro = "Verba já informada."
                    REGRA_CD_VERBA = False
                    Exit Function
                End If

            End If

            parCenario.MoveNext()

        End While

        REGRA_CD_VERBA = True

    End Function


    Public Sub New()
        MyBase.New()

        'ESTE CÓDIGO É NECESSÁRIO PARA COMPATIBILIDADE COM VERSÕES ANTERIORES VB 6.0

        Class_Initialize_VB6()

    End Sub

End Class
