' Sends S2300 events for employee contracts through an Operacoes_S2300 object created in the
' constructor. A contract is sent by Incluir, which builds its key and delegates to enviarEvento.
' Excluir sends the delete, and CargaInicial runs an initial load with a zeroed key.
' ObtemFuncionarioEntidadeExterna looks up every FuncionarioEstagio row linked to an
' EntidadeExterna and runs Incluir for each one on a second instance of this class. Each path
' reports its list through Mensagens_eSocial_FalhaEnvio and returns it.
Option Strict Off
Option Explicit On

Imports GARMETIX.eSocial.Layouts
Imports GARMETIX.eSocial.Layouts.ESocial
Imports GARMETIX.GP.Utils
Imports GARMETIX.eSocial.eSocialFila.Operacoes
Imports SULibrary
Imports VBLibrary.VB6Methods

Public Class clseSocialLayoutS2300
    Public Event Notifica(ByVal parStatus As String)

    'requer uso da reference de Layouts.dll (pront5/dll)
    Dim glfOperacoes_S2300 As GARMETIX.eSocial.eSocialFila.Operacoes.S2300.Operacoes_S2300

    ''' <summary>
    ''' Backing field for listaCriticas. The getter turns Nothing into a new empty list, which
    ''' covers a Nothing result from CargaInicial.
    ''' </summary>
    Private listaCriticas_lazy As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

    Public Property listaCriticas As List(Of GARMETIX.eSocial.Layouts.CamposCritica)
        Get
            If listaCriticas_lazy Is Nothing Then
                listaCriticas_lazy = New List(Of GARMETIX.eSocial.Layouts.CamposCritica)
            End If
            Return listaCriticas_lazy
        End Get
        Set(value As List(Of GARMETIX.eSocial.Layouts.CamposCritica))
            listaCriticas_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Creation failures are swallowed, leaving glfOperacoes_S2300 as Nothing.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        Try
            glfOperacoes_S2300 = New GARMETIX.eSocial.eSocialFila.Operacoes.S2300.Operacoes_S2300
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Company code, layout version and inscription come from process-wide values, and the
    ''' inscription number is formatted with a fourteen-zero mask. Only registration and contract
    ''' come from the caller.
    ''' </summary>
    Function ObterChave(parCdMatricula As Integer, parSqContrato As Short) As GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2300

        Dim lChave As New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2300

        lChave.CdEmpresa = glbCdEmpresa
        lChave.VersaoLayout = eSocialFila.ObterVersaoLayoutAtual
        lChave.TpInsc = glbTpInscricao
        lChave.NrInsc = Format6(glbNrInscricao, "00000000000000", 0, 0)
        lChave.CdMatricula = parCdMatricula
        lChave.SqContrato = parSqContrato

        Return lChave

    End Function

    ''' <summary>
    ''' Unlike the other calls, this one does not reset listaCriticas first. When
    ''' GPPreparadoParaGerarEventos returns False, the list left by the previous call is reported
    ''' and returned.
    ''' </summary>
    Public Function CargaInicial() As List(Of CamposCritica)

        Dim lchave As GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2300 = ObterChave(0, 0)

        If GPPreparadoParaGerarEventos() Then
            Me.listaCriticas = glfOperacoes_S2300.CargaInicial(lchave)
        End If

        Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S2300)

        Return listaCriticas

    End Function

    ''' <summary>
    ''' Always sends with IndicacaoRetificacao.Original, because this class has no rectification
    ''' path.
    ''' </summary>
    Function Incluir(parCdMatricula As Integer, parSqContrato As Short) As List(Of CamposCritica)

        Dim lchave As New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2300

        lchave = ObterChave(parCdMatricula, parSqContrato)

        Return enviarEvento(lchave)

    End Function

    ''' <summary>
    ''' Resets the list, sends the original inclusion only when GPPreparadoParaGerarEventos returns
    ''' True, and appends a non-empty result, which Count() signals by converting to Boolean.
    ''' </summary>
    Private Function enviarEvento(parChave As GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2300) As List(Of CamposCritica)

        listaCriticas = New List(Of CamposCritica)

        Dim lListaCriticas As List(Of CamposCritica)

        If GPPreparadoParaGerarEventos() Then
            lListaCriticas = glfOperacoes_S2300.Incluir(parChave, Nothing, Nothing, IndicacaoRetificacao.Original)
        End If

        If lListaCriticas IsNot Nothing AndAlso lListaCriticas.Count() Then
            Me.listaCriticas.AddRange(lListaCriticas)
        End If

        Mensagens_eSocial_FalhaEnvio(Me.listaCriticas, glfOperacoes_S2300)

        Return Me.listaCriticas

    End Function

    ''' <summary>
    ''' The Integer contract is narrowed to Short when passed to ObterChave. Option Strict Off
    ''' allows this, and a value outside the Short range overflows at that call.
    ''' </summary>
    Function Excluir(cdMatricula As Integer, sqContrato As Integer) As List(Of CamposCritica)

        listaCriticas = New List(Of CamposCritica)

        Dim lChave As GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2300 = ObterChave(cdMatricula, sqContrato)

        Dim lListaCriticas As List(Of CamposCritica)

        If GPPreparadoParaGerarEventos() Then
            lListaCriticas = glfOperacoes_S2300.Excluir(lChave)
        End If

        If lListaCriticas IsNot Nothing AndAlso lListaCriticas.Count() Then Me.listaCriticas.AddRange(lListaCriticas)

        Mensagens_eSocial_FalhaEnvio(Me.listaCriticas, glfOperacoes_S2300)

        Return Me.listaCriticas

    End Function

    Function ObtemFuncionarioEntidadeExterna(cdEntidade As Integer) As List(Of CamposCritica)

        Dim rs As New clsContainer
        Dim lsql As String
        Dim lListaCriticas As List(Of CamposCritica)
        Dim lLayoutS2300 As New clseSocialLayoutS2300

        lsql = "SELECT F.cdMatricula, F.sqContrato"

        listaCriticas = New List(Of CamposCritica)

        lsql = lsql & " FROM EntidadeExterna E, FuncionarioEstagio F"

        ' A trainee row matches when either ID_ENT_EXT_AGENTE_INTEGR or ID_ENT_EXT_INST_ENSINO
        ' points at the entity.
        lsql = lsql & "  WHERE (F.ID_ENT_EXT_AGENTE_INTEGR = E.ID Or F.ID_ENT_EXT_INST_ENSINO = ID)"

        ' cdEntidade is an Integer, so it is concatenated as a bare number, for example " AND
        ' E.CdEntidade = 7".
        lsql = lsql & "  AND E.CdEntidade = " & cdEntidade

        rs.LoadFromSQL(lsql, glbDatabaseEmpresaODBC, 0, False)

        rs.MoveFirst()

        Do While Not rs.EOF

            ' Uses the second instance because enviarEvento resets the list of the instance it
            ' runs on. Calling Incluir on Me would clear the list this method returns.
            lLayoutS2300.Incluir(rs("cdMatricula").AsInteger, rs("SqContrato").AsInteger)

            If Not (lListaCriticas Is Nothing) AndAlso lListaCriticas.Count() Then
                Me.listaCriticas.AddRange(lListaCriticas)
            End If

            rs.MoveNext()

        Loop

        Mensagens_eSocial_FalhaEnvio(Me.listaCriticas, glfOperacoes_S2300)

        Return Me.listaCriticas

    End Function

    '------------------------------------------------------------------
    '------------------------AUXILIARES--------------------------------
    '------------------------------------------------------------------


    Public Sub New()

        Class_Initialize_VB6()

    End Sub

End Class
