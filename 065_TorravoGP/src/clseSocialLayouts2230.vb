' Turns a leave record into S2230 queue operations: insert, rectification, return, removal of a
' return and deletion. Incluir is the single path for the first four, and Retificar, Retornar and
' ExcluiRetorno only choose the operation. Incluir and Excluir translate the local leave reason
' into the eSocial reason code through two table lookups, while ExcluirByCodAfastamentoESocial and
' tratarRecisaoEmFerias use that code as given. Every operation call except tratarRecisaoEmFerias
' is gated by GPPreparadoParaGerarEventos. Results are gathered into listaCriticas, which each
' call replaces, before Mensagens_eSocial_FalhaEnvio receives them.
Imports Torravo.GP.modComum
Imports SULibrary
Imports VB6 = VBLibrary.VB6Methods

Imports GARMETIX.GP.Utils
Imports GARMETIX.eSocial.Model.S2200.Nomes

Public Class clseSocialLayoutS2230

    Public Event Notifica(ByVal parStatus As String)

    Private listaCriticas_lazy As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

    ''' <summary>
    ''' The getter never returns Nothing: an unset list, or one set to Nothing, is replaced by a new
    ''' empty list when read.
    ''' </summary>
    Public Property listaCriticas As List(Of GARMETIX.eSocial.Layouts.CamposCritica)
        Get
            If listaCriticas_lazy Is Nothing Then
                listaCriticas_lazy = New List(Of GARMETIX.eSocial.Layouts.CamposCritica)
            End If
            Return listaCriticas_lazy
        End Get
        Set(ByVal value As List(Of GARMETIX.eSocial.Layouts.CamposCritica))
            listaCriticas_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Created by the constructor; if construction throws, the exception is swallowed and this
    ''' stays Nothing.
    ''' </summary>
    Private glfOperacoes_S2230 As GARMETIX.eSocial.eSocialFila.Operacoes.S2230.Operacoes_S2230
    Private Sub Class_Initialize_VB6()

        Try
            glfOperacoes_S2230 = New GARMETIX.eSocial.eSocialFila.Operacoes.S2230.Operacoes_S2230
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Besides the contract, the key carries the leave start date and the eSocial reason code, so
    ''' two leaves of one contract get different keys when either value differs.
    ''' </summary>
    Public Function ObterChave(ByVal parCdMatricula As Integer, ByVal parSqContrato As Int16, ByVal pardtIniAfastamento As String, ByVal parCodigoMotivoAfastamento As Int16) As GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2230

        Dim _chave As New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2230
        _chave.CdEmpresa = glbCdEmpresa
        _chave.VersaoLayout = eSocialFila.ObterVersaoLayoutAtual
        _chave.TpInsc = glbTpInscricao
        ' The inscription number is zero-padded to 14 digits, e.g. "42" becomes "00000000000042".
        _chave.NrInsc = VB6.Format6(glbNrInscricao, "00000000000000", 0, 0)
        _chave.CdMatricula = parCdMatricula
        _chave.SqContrato = parSqContrato
        _chave.dtInicioAfastamento = pardtIniAfastamento
        _chave.CodigoMotivoAfastamento = parCodigoMotivoAfastamento
        Return _chave

    End Function

    ''' <summary>
    ''' partpLancamento decides where the reason code comes from and is also passed to each
    ''' operation. codMotivoAfastamento is a local code used only for the lookup.
    ''' </summary>
    Public Function Incluir(ByVal parCdMatricula As Integer,
                            ByVal parSqContrato As Int16,
                            ByVal pardtIniAfastamento As String,
                            ByVal codMotivoAfastamento As Integer,
                            ByVal partpLancamento As GARMETIX.GP.Utils.TipoGeracaoAfastTemporario,
                            Optional ByVal parOperacao As enuOperAfast = enuOperAfast.Original) As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        Dim _chave As New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2230

        Dim _result As List(Of GARMETIX.eSocial.Layouts.CamposCritica) = Nothing
        Dim codMotivoAfastamentoeSocial As Integer
        Dim sqlMotivoAfastamentoeSocial As String = ""

        Dim container As New clsContainer

        ' Replaced on every call, so critiques from an earlier call do not carry over into this
        ' result.
        listaCriticas = New List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        ' verificar se é tabela de afastamento ou ferias

        If partpLancamento = TipoGeracaoAfastTemporario.Licenca_Maternidade Then
            ' For maternity leave the code is a fixed constant, and no database is read.
            codMotivoAfastamentoeSocial = TipoLicenca.TIPO_LICENCA_MATERNIDADE
        ElseIf partpLancamento = TipoGeracaoAfastTemporario.tpAfastTemp Then
            ' Step one reads the company database, mapping the local reason to the key of a row in
            ' the eSocial reason table. For example, cdAfastamento 5 might give
            ' codMotAfast_eSocial 12.
            sqlMotivoAfastamentoeSocial = "SELECT codMotAfast_eSocial FROM MotivoAfastamento " &
                                    "WHERE cdAfastamento = " & codMotivoAfastamento

            container.LoadFromSQL(sqlMotivoAfastamentoeSocial, glbDatabaseEmpresaODBC, 0, False)

            If Not container.EOF Then
                ' Step two reads the main database: the CD_MOTIVO_AFASTAMENTO of row 12 becomes
                ' the code. If either query finds no row, the code keeps its default of 0, the
                ' same as the Else branch.
                sqlMotivoAfastamentoeSocial = "SELECT CD_MOTIVO_AFASTAMENTO FROM eSocial_Motivo_Afastamento " &
                                        "WHERE PKID = " & container.Fields("codMotAfast_eSocial").AsInteger

                ' Both rows and field definitions are cleared so the same container can load the
                ' second query, which has a different column.
                container.DeleteAll()
                container.DeleteFields()

                container.LoadFromSQL(sqlMotivoAfastamentoeSocial, glbDataBaseODBC, 0, False)

                If Not container.EOF Then
                    codMotivoAfastamentoeSocial = container.Fields("CD_MOTIVO_AFASTAMENTO").AsInteger
                End If
            End If
        Else
            ' Any other launch type puts reason code 0 in the key.
            codMotivoAfastamentoeSocial = 0
        End If

        _chave = ObterChave(parCdMatricula, parSqContrato, pardtIniAfastamento, codMotivoAfastamentoeSocial)

        ' When GP is not ready, no operation runs and _result stays Nothing, so no queue critiques
        ' are added.
        If GPPreparadoParaGerarEventos() Then
            ' An enuOperAfast value outside these four branches also leaves _result as Nothing.
            If parOperacao = enuOperAfast.Original Then
                _result = glfOperacoes_S2230.Incluir(_chave, partpLancamento, 0, False, GARMETIX.GP.Utils.IndicacaoRetificacao.Original, False, Nothing)
            ElseIf parOperacao = enuOperAfast.Retificacao Then
                _result = glfOperacoes_S2230.Retificar(_chave, 0, partpLancamento, False, Nothing)
            ElseIf parOperacao = enuOperAfast.retorno Then
                _result = glfOperacoes_S2230.RetornoAfastamento(_chave, partpLancamento)
            ElseIf parOperacao = enuOperAfast.ExcluirRetorno Then
                _result = glfOperacoes_S2230.ExcluirRetorno(_chave, partpLancamento)
            End If
        End If

        If Not _result Is Nothing AndAlso _result.Count <> 0 Then
            listaCriticas.AddRange(_result)
        End If

        Mensagens_eSocial_FalhaEnvio(Me.listaCriticas, glfOperacoes_S2230)

        Return listaCriticas

    End Function

    ''' <summary>
    ''' Uses the reason code exactly as passed, without the two-table translation. It is not gated
    ''' by GPPreparadoParaGerarEventos and does not touch listaCriticas.
    ''' </summary>
    Public Function tratarRecisaoEmFerias(ByVal parCdMatricula As Integer, ByVal parSqContrato As Int16, ByVal pardtIniAfastamento As String, ByVal codMotivoAfastamento As Integer, ByVal dataDesligamento As Date)
        Dim _chave As New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2230
        _chave = ObterChave(parCdMatricula, parSqContrato, pardtIniAfastamento, codMotivoAfastamento)
        glfOperacoes_S2230.TratarRecisaoEmFerias(_chave, dataDesligamento)
    End Function

    ''' <summary>
    ''' Re-enters Incluir with the same arguments, so the reason lookup and the readiness check run
    ''' just as they do for an insert.
    ''' </summary>
    Public Function Retificar(ByVal parCdMatricula As Integer,
                              ByVal parSqContrato As Int16,
                              ByVal pardtIniAfastamento As String,
                              ByVal codMotivoAfastamento As Integer,
                              ByVal partpLancamento As Integer) As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        Return Incluir(parCdMatricula, parSqContrato, pardtIniAfastamento, codMotivoAfastamento, partpLancamento, enuOperAfast.Retificacao)

    End Function

    ''' <summary>
    ''' Also delegates to Incluir, which selects RetornoAfastamento for this operation.
    ''' </summary>
    Public Function Retornar(ByVal parCdMatricula As Integer,
                              ByVal parSqContrato As Int16,
                             ByVal pardtIniAfastamento As String,
                             ByVal codMotivoAfastamento As Integer,
                              ByVal partpLancamento As Integer) As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        Return Incluir(parCdMatricula, parSqContrato, pardtIniAfastamento, codMotivoAfastamento, partpLancamento, enuOperAfast.retorno)


    End Function


    ''' <summary>
    ''' Delegates to Incluir, which selects ExcluirRetorno for this operation.
    ''' </summary>
    Public Function ExcluiRetorno(ByVal parCdMatricula As Integer,
                              ByVal parSqContrato As Int16,
                              ByVal pardtIniAfastamento As String,
                              ByVal codMotivoAfastamento As Integer,
                              ByVal partpLancamento As Integer) As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        Return Incluir(parCdMatricula, parSqContrato, pardtIniAfastamento, codMotivoAfastamento, partpLancamento, enuOperAfast.ExcluirRetorno)

    End Function
    ''' <summary>
    ''' Expects the reason already in eSocial form, so it skips the lookup that Excluir performs.
    ''' </summary>
    Public Function ExcluirByCodAfastamentoESocial(ByVal cdMatricula As Integer, ByVal sqContrato As Integer, ByVal dataInicio As String, ByVal codAfastamentoEsocial As Integer) As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        Dim _result As List(Of GARMETIX.eSocial.Layouts.CamposCritica) = Nothing

        listaCriticas = New List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        ' The contract sequence is narrowed to Int16; a value above 32767 raises an
        ' OverflowException before the delete.
        Dim _chave As GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2230 = ObterChave(cdMatricula, CType(sqContrato, Int16), dataInicio, codAfastamentoEsocial)

        If GPPreparadoParaGerarEventos() Then
            _result = glfOperacoes_S2230.Excluir(_chave)
        End If

        If Not _result Is Nothing AndAlso _result.Count <> 0 Then
            listaCriticas.AddRange(_result)
        End If

        Mensagens_eSocial_FalhaEnvio(Me.listaCriticas, glfOperacoes_S2230)

        Return listaCriticas

    End Function


    ''' <summary>
    ''' parCdMotivoAfastamento defaults to 0. For tpAfastTemp this looks up cdAfastamento 0, and
    ''' when no row matches, the key gets reason 0.
    ''' </summary>
    Public Function Excluir(ByVal cdMatricula As Integer, ByVal sqContrato As Integer, ByVal dataInicio As String, ByVal partpLancamento As GARMETIX.GP.Utils.TipoGeracaoAfastTemporario, Optional ByVal parCdMotivoAfastamento As Integer = 0) As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        Dim container As New clsContainer

        Dim sqlMotivoAfastamentoeSocial As String = ""
        Dim codMotivoAfastamentoeSocial As Integer

        listaCriticas = New List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        ' verificar se é tabela de afastamento ou ferias

        If partpLancamento = TipoGeracaoAfastTemporario.Licenca_Maternidade Then
            codMotivoAfastamentoeSocial = TipoLicenca.TIPO_LICENCA_MATERNIDADE
        ElseIf partpLancamento = TipoGeracaoAfastTemporario.tpAfastTemp Then
            sqlMotivoAfastamentoeSocial = "SELECT codMotAfast_eSocial FROM MotivoAfastamento " &
                                    "WHERE cdAfastamento = " & parCdMotivoAfastamento

            container.LoadFromSQL(sqlMotivoAfastamentoeSocial, glbDatabaseEmpresaODBC, 0, False)

            If Not container.EOF Then
                sqlMotivoAfastamentoeSocial = "SELECT CD_MOTIVO_AFASTAMENTO FROM eSocial_Motivo_Afastamento " &
                                        "WHERE PKID = " & container.Fields("codMotAfast_eSocial").AsInteger

                container.DeleteAll()
                container.DeleteFields()

                container.LoadFromSQL(sqlMotivoAfastamentoeSocial, glbDataBaseODBC, 0, False)

                If Not container.EOF Then
                    codMotivoAfastamentoeSocial = container.Fields("CD_MOTIVO_AFASTAMENTO").AsInteger
                End If
            End If
        Else
            codMotivoAfastamentoeSocial = 0
        End If

        Dim _chave As GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2230 = ObterChave(cdMatricula, CType(sqContrato, Int16), dataInicio, codMotivoAfastamentoeSocial)

        Dim _result As List(Of GARMETIX.eSocial.Layouts.CamposCritica) = Nothing

        If GPPreparadoParaGerarEventos() Then
            ' This is the same queue call as in ExcluirByCodAfastamentoESocial; the two differ
            ' only in how the reason code in the key was obtained.
            _result = glfOperacoes_S2230.Excluir(_chave)
        End If

        If Not _result Is Nothing AndAlso _result.Count <> 0 Then
            listaCriticas.AddRange(_result)
        End If

        Mensagens_eSocial_FalhaEnvio(Me.listaCriticas, glfOperacoes_S2230)

        Return listaCriticas

    End Function

    Public Sub New()
        Class_Initialize_VB6()
    End Sub

End Class
