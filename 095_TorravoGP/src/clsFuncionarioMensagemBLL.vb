' Exposes one employee contract's payslip message (FuncionarioMensagem) as typed properties over
' glfDados and hands storage to clsFuncionarioMensagemDAL. Construction calls Inicializa, which
' loads matricula 0 and contract 0 as the starting point for a new entry; Obtem then loads the
' rows for a real key. Grava and Exclui refuse a zero matricula before reaching the DAL. Each
' failure leaves its message in glfErro for TemErro and ObtemErro.
Imports SULibrary

Friend Class clsFuncionarioMensagemBLL

    Private glfFuncionarioMensagemDAL As New clsFuncionarioMensagemDAL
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
        glfDados = glfFuncionarioMensagemDAL.Obtem(0, 0)

        ' The DAL reports failure only through its error text, so that text is checked rather than
        ' the returned container.
        If glfFuncionarioMensagemDAL.TemErro Then
            glfErro = glfFuncionarioMensagemDAL.ObtemErro
            Inicializa = False
        Else
            Inicializa = True
        End If

    End Function

    ''' <summary>
    ''' Each property below reads or writes a field of the current row of glfDados, so it acts on
    ''' whichever row the cursor is on.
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

    Public Property dtValidade() As String

        Get

            dtValidade = glfDados.FieldByName("dtValidade").AsString

        End Get

        Set(ByVal Value As String)

            glfDados.FieldByName("dtValidade").AsString = Value

        End Set

    End Property

    Public Property cdTexto() As Short

        Get

            cdTexto = glfDados.FieldByName("cdTexto").AsInteger

        End Get

        Set(ByVal Value As Short)

            glfDados.FieldByName("cdTexto").AsInteger = Value

        End Set

    End Property

    Public Property dsMensagem() As String

        Get

            dsMensagem = glfDados.FieldByName("dsMensagem").AsString

        End Get

        Set(ByVal Value As String)

            glfDados.FieldByName("dsMensagem").AsString = Value

        End Set

    End Property

    Public Property cdTipoCalculo() As Short

        Get

            cdTipoCalculo = glfDados.FieldByName("cdTipoCalculo").AsInteger

        End Get

        Set(ByVal Value As Short)

            glfDados.FieldByName("cdTipoCalculo").AsInteger = Value

        End Set

    End Property

    Public Function Obtem(ByVal parCdMatricula As Double, ByVal parSqContrato As Short) As Boolean

        Obtem = False

        ' On a DAL failure glfDados becomes Nothing, because the DAL leaves its result unassigned.
        glfDados = glfFuncionarioMensagemDAL.Obtem(parCdMatricula, parSqContrato)

        If glfFuncionarioMensagemDAL.TemErro Then
            glfErro = glfFuncionarioMensagemDAL.ObtemErro
            Obtem = False
        Else
            Obtem = True
        End If

    End Function

    Public Function Grava(ByVal parMenu As String) As Boolean

        ' Only the first row's matricula is checked here; the DAL then saves every row of the
        ' container.
        glfDados.MoveFirst()

        ' A zero matricula stops here without touching the database.
        If glfDados.FieldByName("cdMatricula").AsDouble = 0 Then
            glfErro = "Matrícula deve ser informada."
            Grava = False
        ElseIf Not glfFuncionarioMensagemDAL.Grava(glfDados, parMenu) Then
            glfErro = glfFuncionarioMensagemDAL.ObtemErro
            Grava = False
        Else
            Grava = True
        End If

    End Function

    ''' <summary>
    ''' The key is matricula plus contract; a zero matricula is rejected, while a zero contract is
    ''' passed on to the DAL.
    ''' </summary>
    Public Function Exclui(ByVal parMatricula As Double, ByVal parContrato As Short, ByVal parMenu As String) As Boolean

        Exclui = False

        If parMatricula = 0 Then
            glfErro = "Matrícula deve ser informada."
            Exclui = False
        ElseIf Not glfFuncionarioMensagemDAL.Exclui(parMatricula, parContrato, parMenu) Then
            glfErro = glfFuncionarioMensagemDAL.ObtemErro
            Exclui = False
        Else
            Exclui = True
        End If

    End Function

    ''' <summary>
    ''' Construction loads the blank entry at once, so TemErro can already be True right after New
    ''' if that query failed.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'ESTE CÓDIGO É NECESSÁRIO PARA COMPATIBILIDADE COM VERSÕES ANTERIORES VB 6.0

        Class_Initialize_VB6()

    End Sub

End Class
