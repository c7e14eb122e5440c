' Builds S2298 event keys and forwards include, rectify and delete requests for one employee
' contract to an Operacoes_S2298 object created once in the constructor. Each public call starts a
' new listaCriticas and appends any criticism list the operation returns. It then passes that
' list, with the operations object, to Mensagens_eSocial_FalhaEnvio and returns the same list.
' Nothing is sent when the operations object could not be created or GPPreparadoParaGerarEventos
' returns False, and the caller then gets an empty list.
Option Strict Off
Option Explicit On

Imports GARMETIX.eSocial.Layouts
Imports SULibrary
Imports VBLibrary.VB6Methods

Public Class clseSocialLayoutS2298
    Public Event Notifica(ByVal parStatus As String)

    'requer uso da reference de Layouts.dll (pront5/dll)
    Dim glfOperacoes_S2298 As GARMETIX.eSocial.eSocialFila.Operacoes.S2298.Operacoes_S2298

    ''' <summary>
    ''' Backing field for listaCriticas. It stays Nothing until the getter first reads it, so the
    ''' property never returns Nothing, even after being set to Nothing.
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
    ''' Creation failures are swallowed, leaving glfOperacoes_S2298 as Nothing. Incluir and Excluir
    ''' then skip the operation and return an empty list.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        Try
            glfOperacoes_S2298 = New GARMETIX.eSocial.eSocialFila.Operacoes.S2298.Operacoes_S2298
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Company code, layout version, inscription type and inscription number come from process-wide
    ''' values, so only the effective date, registration and contract change per call. The
    ''' inscription number goes through Format6 with a fourteen-zero mask.
    ''' </summary>
    Function ObterChave(pardtEfetRetorno As Date, parCdMatricula As Integer, parSqContrato As Short) As GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2298

        Dim lChave As New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2298

        lChave.CdEmpresa = glbCdEmpresa
        lChave.VersaoLayout = eSocialFila.ObterVersaoLayoutAtual
        lChave.TpInsc = glbTpInscricao
        lChave.NrInsc = Format6(glbNrInscricao, "00000000000000", 0, 0)

        lChave.CdMatricula = parCdMatricula
        lChave.SqContrato = parSqContrato

        lChave.dtEfetRetorno = pardtEfetRetorno

        Return lChave

    End Function

    Function Incluir(pardtEfetRetorno As Date, parCdMatricula As Integer, parSqContrato As Short, Optional parOperacao As enuOperReintegracao = enuOperReintegracao.ORIGINAL) As List(Of CamposCritica)

        Dim lChave As New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2298
        Dim rs As New clsContainer


        listaCriticas = New List(Of CamposCritica)
        lChave = ObterChave(pardtEfetRetorno, parCdMatricula, parSqContrato)

        Dim lListaCriticas As List(Of CamposCritica)

        ' Any parOperacao other than ORIGINAL or RETIFICACAO leaves lListaCriticas as Nothing, so
        ' nothing is appended.
        If glfOperacoes_S2298 IsNot Nothing And GPPreparadoParaGerarEventos() Then

            If parOperacao = enuOperReintegracao.ORIGINAL Then
                lListaCriticas = glfOperacoes_S2298.Incluir(lChave, 0, 0)
            ElseIf parOperacao = enuOperReintegracao.RETIFICACAO Then
                lListaCriticas = glfOperacoes_S2298.Retificar(lChave, 0)
            End If

        End If

        ' Under Option Strict Off, Count() converts to Boolean, so only a non-empty result is
        ' appended.
        If lListaCriticas IsNot Nothing AndAlso lListaCriticas.Count() Then Me.listaCriticas.AddRange(lListaCriticas)

        Mensagens_eSocial_FalhaEnvio(Me.listaCriticas, glfOperacoes_S2298)

        Return Me.listaCriticas

    End Function

    ''' <summary>
    ''' Runs the Incluir path with RETIFICACAO, which calls Retificar on the operations object
    ''' instead of Incluir.
    ''' </summary>
    Function Retificar(pardtEfetRetorno As Date, parCdMatricula As Integer, parSqContrato As Short) As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        Return Incluir(pardtEfetRetorno, parCdMatricula, parSqContrato, enuOperReintegracao.RETIFICACAO)

    End Function

    ''' <summary>
    ''' The Integer contract number is narrowed to Short when passed to ObterChave. Option Strict
    ''' Off allows this, and a value outside the Short range raises an overflow at that call.
    ''' </summary>
    Function Excluir(pardtEfetRetorno As Date, cdMatricula As Integer, sqContrato As Integer) As List(Of CamposCritica)

        Dim rs As New clsContainer

        listaCriticas = New List(Of CamposCritica)

        Dim lChave As GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2298 = ObterChave(pardtEfetRetorno, cdMatricula, sqContrato)

        Dim lListaCriticas As List(Of CamposCritica)

        If glfOperacoes_S2298 IsNot Nothing And GPPreparadoParaGerarEventos() Then

            lListaCriticas = glfOperacoes_S2298.Excluir(lChave)

        End If

        If lListaCriticas IsNot Nothing AndAlso lListaCriticas.Count() Then Me.listaCriticas.AddRange(lListaCriticas)

        Mensagens_eSocial_FalhaEnvio(Me.listaCriticas, glfOperacoes_S2298)

        Return Me.listaCriticas

    End Function

    '------------------------------------------------------------------
    '------------------------AUXILIARES--------------------------------
    '------------------------------------------------------------------


    Public Sub New()

        Class_Initialize_VB6()

    End Sub

End Class
