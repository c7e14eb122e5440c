' Sends S2299 events for one employee contract, or for every contract found in HistoricoRescisao,
' through an Operacoes_S2299 object created in the constructor. Before Incluir,
' IncluirViaTranferenciaEmpresa, Retificar and Excluir send anything, they call
' ehTrabalhadorSemVinculo. When it returns True, the request goes to the matching method of a new
' clseSocialLayoutS2399, and that class's list becomes the result. Every public call except
' Retificar resets listaCriticas, fills it, passes it to Mensagens_eSocial_FalhaEnvio and returns
' it. Incluir, IncluirViaTranferenciaEmpresa, Excluir and ObtemFuncionarioComRescisao send nothing
' while GPPreparadoParaGerarEventos returns False.
Option Strict Off
Option Explicit On

Imports GARMETIX.eSocial.Layouts
Imports GARMETIX.eSocial.eSocialFila.Operacoes
Imports SULibrary
Imports VBLibrary.VB6Methods

Public Class clseSocialLayoutS2299

    Public Event Notifica(ByVal parStatus As String)

    'requer uso da reference de Layouts.dll (pront5/dll)
    Dim glfOperacoes_S2299 As GARMETIX.eSocial.eSocialFila.Operacoes.S2299.Operacoes_S2299

    ''' <summary>
    ''' Backing field for listaCriticas. The getter replaces Nothing with a new empty list, so a
    ''' Nothing assigned from the S2399 class still reads as empty.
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
    ''' Creation failures are swallowed, leaving glfOperacoes_S2299 as Nothing.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        Try
            glfOperacoes_S2299 = New GARMETIX.eSocial.eSocialFila.Operacoes.S2299.Operacoes_S2299
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same key shape as the S2298 key, but without an effective date. ObtemFuncionarioComRescisao
    ''' calls it with zeros and fills registration and contract for each row.
    ''' </summary>
    Function ObterChave(parCdMatricula As Integer, parSqContrato As Short) As GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2299

        Dim lChave As New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2299

        lChave.CdEmpresa = glbCdEmpresa
        lChave.VersaoLayout = eSocialFila.ObterVersaoLayoutAtual
        lChave.TpInsc = glbTpInscricao
        lChave.NrInsc = Format6(glbNrInscricao, "00000000000000", 0, 0)
        lChave.CdMatricula = parCdMatricula
        lChave.SqContrato = parSqContrato

        Return lChave

    End Function

    ''' <summary>
    ''' The readiness check comes first. If neither branch runs, the empty list created at the top
    ''' is still reported and returned.
    ''' </summary>
    Function Incluir(parCdMatricula As Integer, parSqContrato As Short, Optional parOperacao As enuOperDesligamento = enuOperDesligamento.ORIGINAL) As List(Of CamposCritica)

        listaCriticas = New List(Of CamposCritica)

        Dim lChave As New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2299
        Dim rs As New clsContainer
        Dim lListaCriticas As List(Of CamposCritica)

        Dim lLayoutS2399 As New clseSocialLayoutS2399

        If GPPreparadoParaGerarEventos() Then

            ' Contracts for which ehTrabalhadorSemVinculo returns True go to clseSocialLayoutS2399
            ' instead of this event.
            If Not ehTrabalhadorSemVinculo(parCdMatricula, parSqContrato) Then

                lChave = ObterChave(parCdMatricula, parSqContrato)

                If parOperacao = enuOperDesligamento.ORIGINAL Then
                    ' Both the original and the rectifying calls pass EnumEvento.S2200 as the
                    ' event argument.
                    lListaCriticas = glfOperacoes_S2299.Incluir(lChave, Nothing, Nothing, GARMETIX.eSocial.Layouts.EnumEvento.S2200, False)
                ElseIf parOperacao = enuOperDesligamento.RETIFICACAO Then
                    lListaCriticas = glfOperacoes_S2299.Retificar(lChave, Nothing, GARMETIX.eSocial.Layouts.EnumEvento.S2200)
                End If

                If Not (lListaCriticas Is Nothing) AndAlso lListaCriticas.Count() Then Me.listaCriticas.AddRange(lListaCriticas)

            Else

                ' The S2399 result replaces this instance's list instead of being appended to it.
                Me.listaCriticas = lLayoutS2399.Incluir(parCdMatricula, parSqContrato, enuOperDesligamentoSV.ORIGINAL)

            End If

        End If

        Mensagens_eSocial_FalhaEnvio(Me.listaCriticas, glfOperacoes_S2299)

        Return Me.listaCriticas

    End Function

    ''' <summary>
    ''' Follows the same branching as Incluir but calls IncluirViaTranferenciaEmpresa on both the
    ''' operations object and the S2399 class. There is no choice between original and rectification
    ''' here.
    ''' </summary>
    Function IncluirViaTranferenciaEmpresa(parCdMatricula As Integer, parSqContrato As Short) As List(Of CamposCritica)

        listaCriticas = New List(Of CamposCritica)

        Dim lChave As New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2299
        Dim lListaCriticas As List(Of CamposCritica)

        Dim lLayoutS2399 As New clseSocialLayoutS2399

        If GPPreparadoParaGerarEventos() Then

            If Not ehTrabalhadorSemVinculo(parCdMatricula, parSqContrato) Then

                lChave = ObterChave(parCdMatricula, parSqContrato)

                lListaCriticas = glfOperacoes_S2299.IncluirViaTranferenciaEmpresa(lChave)

                If lListaCriticas IsNot Nothing AndAlso lListaCriticas.Count() Then Me.listaCriticas.AddRange(lListaCriticas)

            Else

                Me.listaCriticas = lLayoutS2399.IncluirViaTranferenciaEmpresa(parCdMatricula, parSqContrato)

            End If

        End If

        Mensagens_eSocial_FalhaEnvio(Me.listaCriticas, glfOperacoes_S2299)

        Return Me.listaCriticas

    End Function

    ''' <summary>
    ''' Branches on ehTrabalhadorSemVinculo itself. The S2399 rectification is therefore called
    ''' directly, without the GPPreparadoParaGerarEventos check, while the other branch repeats both
    ''' checks inside Incluir.
    ''' </summary>
    Function Retificar(parCdMatricula As Integer, parSqContrato As Short) As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        Dim lLayoutS2399 As New clseSocialLayoutS2399

        If Not ehTrabalhadorSemVinculo(parCdMatricula, parSqContrato) Then
            Return Incluir(parCdMatricula, parSqContrato, enuOperDesligamento.RETIFICACAO)
        Else
            Return lLayoutS2399.Incluir(parCdMatricula, parSqContrato, enuOperDesligamentoSV.RETIFICACAO)
        End If

    End Function

    Function Excluir(cdMatricula As Integer, sqContrato As Integer) As List(Of CamposCritica)

        listaCriticas = New List(Of CamposCritica)

        Dim rs As New clsContainer

        Dim lLayoutS2399 As New clseSocialLayoutS2399

        If GPPreparadoParaGerarEventos() Then

            If Not ehTrabalhadorSemVinculo(cdMatricula, sqContrato) Then

                Dim lChave As GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2299 = ObterChave(cdMatricula, sqContrato)
                ' This local variable shadows the listaCriticas property within the block, so
                ' Me.listaCriticas on the next line still refers to the property.
                Dim listaCriticas As List(Of CamposCritica) = glfOperacoes_S2299.Excluir(lChave, GARMETIX.eSocial.Layouts.EnumEvento.S2200)

                If listaCriticas IsNot Nothing AndAlso listaCriticas.Count() Then Me.listaCriticas.AddRange(listaCriticas)

            Else

                Me.listaCriticas = lLayoutS2399.Excluir(cdMatricula, sqContrato)

            End If

        End If

        Mensagens_eSocial_FalhaEnvio(Me.listaCriticas, glfOperacoes_S2299)

        Return Me.listaCriticas

    End Function

    ''' <summary>
    ''' Sends an original S2299 inclusion for each contract that has a HistoricoRescisao row
    ''' matching the filter, and gathers every returned criticism into one list.
    ''' </summary>
    Function ObtemFuncionarioComRescisao(parNmCampoPesquisa As String, parValorCampo As Integer, Optional sqlWhereMatricula As String = "") As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        Dim rs As New clsContainer
        Dim lChave As New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2299
        Dim lListaCriticas As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        Dim lSQL As String = " SELECT FUNCIONARIO.cdMatricula, FUNCIONARIO.sqContrato"

        listaCriticas = New List(Of CamposCritica)

        ' One key object is built once and reused for every row. Only CdMatricula and SqContrato
        ' are rewritten inside the loop.
        lChave = ObterChave(0, 0)

        lSQL &= " From HistoricoRescisao" &
                " INNER Join FUNCIONARIO  (nolock) ON FUNCIONARIO.CDMATRICULA = HistoricoRescisao.CDMATRICULA And FUNCIONARIO.SQCONTRATO = HistoricoRescisao.SQCONTRATO" &
                " INNER Join PESSOA On PESSOA.cdPessoa = funcionario.cdPessoa"

        ' A non-empty sqlWhereMatricula is used verbatim as the whole WHERE condition, and the
        ' other two arguments are ignored. Otherwise the condition is the field name, an equals
        ' sign and the integer, for example parNmCampoPesquisa "FUNCIONARIO.cdMatricula" with 15
        ' gives "FUNCIONARIO.cdMatricula = 15".
        If sqlWhereMatricula <> "" Then
            lSQL &= " Where " & sqlWhereMatricula
        Else
            lSQL &= " Where " & parNmCampoPesquisa & " = " & parValorCampo
        End If

        rs.LoadFromSQL(lSQL, glbDatabaseEmpresaODBC, 0, False)

        rs.MoveFirst()

        Do While Not rs.EOF

            lChave.CdMatricula = rs("cdMatricula").AsInteger
            lChave.SqContrato = rs("SqContrato").AsInteger

            ' Readiness is checked again for each row, so a change during the loop stops later
            ' sends.
            If GPPreparadoParaGerarEventos() Then
                lListaCriticas = glfOperacoes_S2299.Incluir(lChave, Nothing, Nothing, GARMETIX.eSocial.Layouts.EnumEvento.S2200, False)
            End If

            If lListaCriticas IsNot Nothing AndAlso lListaCriticas.Count() Then
                Me.listaCriticas.AddRange(lListaCriticas)
            End If

            rs.MoveNext()

        Loop

        Mensagens_eSocial_FalhaEnvio(Me.listaCriticas, glfOperacoes_S2299)

        Return Me.listaCriticas

    End Function

    '------------------------------------------------------------------
    '------------------------AUXILIARES--------------------------------
    '------------------------------------------------------------------


    Public Sub New()

        Class_Initialize_VB6()

    End Sub

End Class
