''' <summary>
''' Wraps the S2399 operations object so one contract, identified by registration number and
''' contract sequence, can be queued for inclusion, rectification, inclusion via company transfer or
''' exclusion. The constructor creates the operations object through Class_Initialize_VB6. Each
''' public operation first replaces listaCriticas with a new list and checks
''' GPPreparadoParaGerarEventos. It then builds the key with ObterChave, calls the matching
''' operation and copies any returned criticisms into listaCriticas. Finally it passes the list and
''' the operations object to Mensagens_eSocial_FalhaEnvio and returns the list. Retificar runs
''' through Incluir, so both share one path.
''' </summary>
Public Class clseSocialLayoutS2399

    '============================================
    'TABELA 19 - TERMOS DE RESCISÃO DO CONTRATO DE TRABALHO
    '============================================

    Public Event Notifica(ByVal parStatus As String)


    ''' <summary>
    ''' Created once in the constructor; any error while creating it is swallowed by the handler,
    ''' which leaves the field Nothing.
    ''' </summary>
    Private glfOperacoes_S2399 As GARMETIX.eSocial.eSocialFila.Operacoes.S2399.Operacoes_S2399
    ''' <summary>
    ''' Replaced by a new list at the start of each operation, so it holds only the criticisms of
    ''' the latest call.
    ''' </summary>
    Public Property listaCriticas As New List(Of GARMETIX.eSocial.Layouts.CamposCritica)

    ''' <summary>
    ''' Any exception raised while creating the operations object jumps to TrataErro, which resumes
    ''' at Saída; the error is dropped and error handling is switched off again.
    ''' </summary>
    Private Sub Class_Initialize_VB6()

        On Error GoTo TrataErro
        glfOperacoes_S2399 = New GARMETIX.eSocial.eSocialFila.Operacoes.S2399.Operacoes_S2399

Saída:
        On Error GoTo 0

        Exit Sub

TrataErro:
        Resume Saída
    End Sub

    ''' <summary>
    ''' The key combines the global company code, the current layout version, the inscription type
    ''' and the inscription number formatted by Format6 with a 14-zero mask, plus the two contract
    ''' parameters.
    ''' </summary>
    Public Function ObterChave(parCdMatricula As Integer, parSqContrato As Short) As GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2399

        Dim xChave As New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2399

        With xChave
            .CdEmpresa = glbCdEmpresa
            .VersaoLayout = modeSocial.eSocialFila.ObterVersaoLayoutAtual()
            .TpInsc = glbTpInscricao
            .NrInsc = Format6(glbNrInscricao, "00000000000000")

            .CdMatricula = parCdMatricula
            .SqContrato = parSqContrato

        End With

        ObterChave = xChave

    End Function

    Public Function CargaInicial() As List(Of GARMETIX.eSocial.Layouts.CamposCritica)


    End Function

    ''' <summary>
    ''' parOperacao chooses between the Incluir and Retificar(xChave, 0) operations; any other value
    ''' leaves xListaResultado Nothing, so no criticism is added.
    ''' </summary>
    Public Function Incluir(parCdMatricula As Integer, parSqContrato As Short, Optional parOperacao As enuOperDesligamentoSV = enuOperDesligamentoSV.Original) As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        Dim xChave As New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2399
        Dim xContainer As New SULibrary.clsContainer
        Dim xListaResultado As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        listaCriticas = New List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        If GPPreparadoParaGerarEventos() Then

            xChave = ObterChave(parCdMatricula, parSqContrato)

            If parOperacao = enuOperDesligamentoSV.Original Then
                xListaResultado = glfOperacoes_S2399.Incluir(xChave)
            ElseIf parOperacao = enuOperDesligamentoSV.Retificacao Then
                xListaResultado = glfOperacoes_S2399.Retificar(xChave, 0)
            End If

            ' Both a Nothing result and an empty list leave listaCriticas empty.
            If xListaResultado IsNot Nothing Then
                If xListaResultado.Count <> 0 Then
                    listaCriticas.AddRange(xListaResultado)
                End If
            End If

        End If

        ' Runs even when GP is not prepared, in which case it receives an empty list.
        Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S2399)

        Return listaCriticas

    End Function

    ''' <summary>
    ''' Follows the same path as Incluir but always calls the transfer operation, with no choice
    ''' between original and rectification.
    ''' </summary>
    Public Function IncluirViaTranferenciaEmpresa(parCdMatricula As Integer, parSqContrato As Short) As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        Dim xChave As New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2399
        Dim xListaResultado As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        listaCriticas = New List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        If GPPreparadoParaGerarEventos() Then

            xChave = ObterChave(parCdMatricula, parSqContrato)
            xListaResultado = glfOperacoes_S2399.IncluirViaTranferenciaEmpresa(xChave)

            If xListaResultado IsNot Nothing Then
                If xListaResultado.Count <> 0 Then
                    listaCriticas.AddRange(xListaResultado)
                End If
            End If

        End If

        Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S2399)

        Return listaCriticas

    End Function

    Public Function Retificar(parCdMatricula As Integer, parSqContrato As Short) As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        Retificar = Incluir(parCdMatricula, parSqContrato, enuOperDesligamentoSV.Retificacao)

    End Function

    ''' <summary>
    ''' sqContrato arrives as Integer and is narrowed with CShort, which throws an OverflowException
    ''' outside -32768 to 32767.
    ''' </summary>
    Public Function Excluir(cdMatricula As Integer, sqContrato As Integer) As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        Dim xChave As GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2399
        Dim xcontainer As New SULibrary.clsContainer
        Dim xListaResultado As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        listaCriticas = New List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        If GPPreparadoParaGerarEventos() Then

            'Prepara chave GP da função de operações
            xChave = ObterChave(cdMatricula, CShort(sqContrato))

            xListaResultado = glfOperacoes_S2399.Excluir(xChave)

            If xListaResultado IsNot Nothing Then
                If xListaResultado.Count <> 0 Then
                    listaCriticas.AddRange(xListaResultado)
                End If
            End If

        End If

        Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S2399)

        Return listaCriticas

    End Function

    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
End Class
