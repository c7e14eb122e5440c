' Keeps the MovimentoBloqueado rows, one per unit and month, which hold the month's lock flag and,
' in the month-0 row, the approval states of the budget, disbursement schedule and financial
' programming. cDados is the one editable row: Inicializar binds it to the table, callers fill its
' fields, and Executar writes it. When asked, Executar then copies a lock to the AR rules store
' through CriaConexaoAR and AtualizaBloqueioContabil. That connection is held in glfDataBaseAR
' between the two calls. The bulk helpers fill month numbers and call Executar once per month.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Public Class clsMovimentoBloqueado
    ''' <summary>
    ''' Single-row container shared by every method; its CamposChave and Servico decide how Executar
    ''' writes, and ExcluiTodosMeses changes them for a while.
    ''' </summary>
    Private cDados As New clsContainerDB
    Private glfDataBase As DAODatabase
    Private glfDataBaseODBC As DAODatabase
    Private glfPlataForma As SULibrary.enuPlataforma

    ''' <summary>
    ''' Opened by CriaConexaoAR and left open for AtualizaBloqueioContabil, which closes it after
    ''' calling BloqueiaMovimentacaoAR.
    ''' </summary>
    Private glfDataBaseAR As DAODatabase

    ''' <summary>
    ''' Replaces the ODBC connection the constructor takes from glbDatabaseMvtoODBC; set it before
    ''' Inicializar, since that is where the container reads it.
    ''' </summary>
    Public WriteOnly Property DataBaseODBC() As DAODatabase
        Set(ByVal Value As DAODatabase)
            glfDataBaseODBC = Value
        End Set
    End Property
    Public WriteOnly Property Plataforma() As enuPlataforma
        Set(ByVal Value As enuPlataforma)
            glfPlataForma = Value
        End Set
    End Property
    Public ReadOnly Property Data() As clsContainerDB
        Get
            Data = cDados
        End Get
    End Property

    ''' <summary>
    ''' Binds cDados to MovimentoBloqueado, keyed by unit and month, in update-or-insert mode. Call
    ''' it before Executar and again to undo the delete settings left by ExcluiTodosMeses.
    ''' </summary>
    Public Function Inicializar() As Boolean
        cDados.InicializarDB("MovimentoBloqueado", glfDataBase, glfDataBaseODBC, glfPlataForma)
        cDados.CamposChave = "cdUnidadeGestora,dtMesMovimento"
        cDados.Servico = enumContainerDBServico.enuUpdateInsert
        Inicializar = True
    End Function

    ''' <summary>
    ''' Returns True with parNaoUsaAR set when the AR step must be skipped, and False only when the
    ''' unit query, the AR connection or the version check fails. With parTesteConexao False and a
    ''' valid version, the connection stays open for the caller.
    ''' </summary>
    Private Function CriaConexaoAR(parCdUnidadeGestora As Short, parTesteConexao As Boolean, ByRef parMensagemErro As String, ByRef parNaoUsaAR As Boolean) As Boolean

        Dim MovtoARSRV As New ParametrosARSRV
        Dim rstParams As DAORecordset

        parNaoUsaAR = False

        If Not MovtoARSRV.UtilizaEditorRegras() Then
            parNaoUsaAR = True
            CriaConexaoAR = True
            Exit Function
        End If

        If Not SULibrary.modSUSQL.supConsultaSQL("SELECT idTipoInstituicao, idFormaContabilizacao" & _
                                                 " FROM UnidadeGestora" & _
                                                 " WHERE cdUnidadeGestora = " & parCdUnidadeGestora, _
                                                 enmCursor.enuCursorStatic, glbDatabaseMvtoODBC, rstParams) Then
            CriaConexaoAR = False
            Exit Function
        End If
        ' A unit with idFormaContabilizacao 1 that is not a prefeitura skips AR, but the query is
        ' still closed first.
        If rstParams("idFormaContabilizacao").Value = 1 And rstParams("idTipoInstituicao").Value <> enumTipoInstituicao.enuPrefeitura Then
            rstParams.Close()
            parNaoUsaAR = True
            CriaConexaoAR = True
            Exit Function
        End If

        rstParams.Close()

        If Not MovtoARSRV.CriaConexaoAR(glfDataBaseAR) Then
            CriaConexaoAR = False
        ElseIf Not MovtoARSRV.ValidaVersaoAR(glfDataBaseAR, parMensagemErro) Then
            ' The connection is already open here, so it is closed before the failure is reported.
            glfDataBaseAR.Close()
            CriaConexaoAR = False
        Else
            If parTesteConexao Then
                glfDataBaseAR.Close()
            End If
            CriaConexaoAR = True
        End If

    End Function

    ''' <summary>
    ''' Copies one month's lock to AR as a date range for that month. It returns True without
    ''' touching AR for months 0 and 13, in delete mode, and when CriaConexaoAR reports that AR is
    ''' not used.
    ''' </summary>
    Private Function AtualizaBloqueioContabil(parCdUnidadeGestora As Short, parMes As Short, paridMesBloqueado As Short, ByRef parMensagemErro As String) As Boolean

        Dim DataInicial As Date
        Dim DataFinal As Date
        Dim wMesBloqueio As Short

        If InInt(parMes, "0,13") Then
            AtualizaBloqueioContabil = True
            Exit Function
        End If
        If cDados.Servico = enumContainerDBServico.enuDelete Then
            AtualizaBloqueioContabil = True
            Exit Function
        End If

        Dim parNaoUsaAR As Boolean

        If Not CriaConexaoAR(parCdUnidadeGestora, False, parMensagemErro, parNaoUsaAR) Then
            AtualizaBloqueioContabil = False
            Exit Function
        End If

        If parNaoUsaAR Then
            AtualizaBloqueioContabil = True
            Exit Function
        End If

        ' Months above 12 are clamped first so the range strings stay valid, and then replaced
        ' below by the single last day of the year.
        wMesBloqueio = parMes
        If wMesBloqueio > 12 Then
            wMesBloqueio = 12
        End If

        ' The range is built as day/month/year strings. For month 3 it runs from the 1st of month
        ' 3 to the 1st of month 4 minus one day, the last day of month 3.
        DataInicial = "01/" & wMesBloqueio & "/" & glbExercicio

        DataFinal = "01/" & IIf(wMesBloqueio = 12, 1, wMesBloqueio + 1) & "/" & IIf(wMesBloqueio = 12, glbExercicio + 1, glbExercicio)

        DataFinal = VB6VariantMethods.DateAdd6("d", -1, DataFinal)

        ' Month 12 first gives the 1st of January of the next year minus one day, and this extra
        ' subtraction ends the range one day earlier. Month 14 covers only the 31st of December of
        ' glbExercicio.
        If parMes = 12 Then
            DataFinal = VB6VariantMethods.DateAdd6("d", -1, DataFinal)
        ElseIf parMes > 12 Then
            DataInicial = CDate("31/12/" & glbExercicio)
            DataFinal = CDate("31/12/" & glbExercicio)
        End If

        Dim MovtoARSRV As New ParametrosARSRV
        AtualizaBloqueioContabil = MovtoARSRV.BloqueiaMovimentacaoAR(paridMesBloqueado, DataInicial, DataFinal, glfDataBaseAR)
        glfDataBaseAR.Close()

    End Function

    ''' <summary>
    ''' Replays the stored lock of every unit for months 1 to 14 into AR and stops at the first
    ''' failure. parMensagemErro is ByVal, so the caller never sees the message.
    ''' </summary>
    Public Function ReplicaBloqueioMovimentoParaAR(parMensagemErro As String) As Boolean

        Dim rstPesquisaMovimento As DAORecordset
        Dim sql As String

        sql = "SELECT MB.cdUnidadeGestora, MB.dtMesMovimento, MB.idMesBloqueado"
        sql = sql & "  FROM MovimentoBloqueado MB, UnidadeGestora UG"
        sql = sql & " WHERE MB.cdUnidadeGestora = UG.cdUnidadeGestora"
        sql = sql & "   AND dtMesMovimento >= 1 "
        sql = sql & "   AND dtMesMovimento <= 14"
        ' When glbTipoInstituicao is 1, only units of type 1 with a code below 8000 are replayed.
        If glbTipoInstituicao = 1 Then
            sql = sql & " AND UG.idTipoInstituicao = 1 AND UG.cdUnidadeGestora < 8000"
        End If

        If Not supCreateRecordset(sql, enmCursor.enuCursorNone, Nothing, glbDatabaseMvtoODBC, TipoRecordset.enuRecordSetStaticReadOnly, 2, rstPesquisaMovimento) Then
            Return False
        End If

        ' The Finally block closes the recordset even when the loop leaves early through Exit
        ' Function.
        Try

            While Not rstPesquisaMovimento.EOF
                If Not AtualizaBloqueioContabil(rstPesquisaMovimento("cdUnidadeGestora").Value, rstPesquisaMovimento("dtMesMovimento").Value, rstPesquisaMovimento("idMesBloqueado").Value, parMensagemErro) Then
                    ReplicaBloqueioMovimentoParaAR = False
                    Exit Function
                End If
                rstPesquisaMovimento.MoveNext()
            End While

        Finally
            rstPesquisaMovimento.Close()
        End Try

        ReplicaBloqueioMovimentoParaAR = True

    End Function

    ''' <summary>
    ''' Refuses a lock when funExisteArquivoIntegracaoGPPendente finds a pending file for the unit
    ''' and month. Deletes and unlocked rows always pass.
    ''' </summary>
    Private Function funPodeAtualizar(ByRef parMensagemErro As String) As Boolean

        If cDados.Servico = enumContainerDBServico.enuDelete Then
            funPodeAtualizar = True
            Exit Function
        End If

        If cDados("idMesBloqueado").AsInteger = 1 Then
            If funExisteArquivoIntegracaoGPPendente(cDados("dtMesMovimento").AsInteger, cDados("cdUnidadeGestora").AsInteger, parMensagemErro) Then
                funPodeAtualizar = False
                Exit Function
            End If
        End If

        funPodeAtualizar = True

    End Function

    ''' <summary>
    ''' The order matters: the precheck runs, then the row is written, then AR is updated. A failure
    ''' in the AR step returns False even though the row is already saved.
    ''' </summary>
    Public Function Executar(ByRef parMensagemErro As String, Optional parAtualizaBloqueioContabil As Boolean = True) As Boolean

        If Not funPodeAtualizar(parMensagemErro) Then
            Executar = False
            Exit Function
        End If

        If Not cDados.Executar Then
            Executar = False
            Exit Function
        End If

        If parAtualizaBloqueioContabil Then
            If Not AtualizaBloqueioContabil(cDados("cdUnidadeGestora").AsInteger, cDados("dtMesMovimento").AsInteger, cDados("idMesBloqueado").AsInteger, parMensagemErro) Then
                Executar = False
                Exit Function
            End If
        End If

        Executar = True

    End Function

    ''' <summary>
    ''' Creates unlocked rows for months 0 to 13 without touching AR. It stops at the first failure
    ''' and returns False, the default.
    ''' </summary>
    Public Function InsereTodosMeses(ByRef parMensagemErro As String) As Boolean

        Dim iCont As Short

        For iCont = 0 To 13
            cDados("dtMesMovimento").AsInteger = iCont
            cDados("idMesBloqueado").AsInteger = 0
            If Not Executar(parMensagemErro, False) Then
                Exit Function
            End If
        Next

        InsereTodosMeses = True

    End Function

    ''' <summary>
    ''' Locks months 1 to 12 with idMesBloqueado 1, and each month's write is also sent to AR. With
    ''' parMantemUsuario, the cdUsuario already stored for that month is reloaded before the row is
    ''' overwritten.
    ''' </summary>
    Public Function BloqueiaTodosMeses(ByRef parMensagemErro As String, Optional parMantemUsuario As Boolean = False) As Boolean

        Dim iCont As Short
        Dim objContainer As New clsContainer

        For iCont = 1 To 12
            If parMantemUsuario Then
                CarregaSQL_Mvto("SELECT cdUsuario " &
                              "  FROM MovimentoBloqueado " &
                              " WHERE cdUnidadeGestora = " & cDados("cdUnidadeGestora").AsInteger &
                              "  AND dtMesMovimento = " & iCont, objContainer)

                cDados("cdUsuario").AsInteger = objContainer.FieldByName("cdUsuario").AsInteger
            End If

            cDados("dtMesMovimento").AsInteger = iCont
            cDados("idMesBloqueado").AsInteger = 1
            If Not Executar(parMensagemErro, True) Then
                Exit Function
            End If
        Next

        BloqueiaTodosMeses = True

    End Function

    ''' <summary>
    ''' Keys the container on the unit alone, so the delete reaches every month of the unit.
    ''' Inicializar then restores the normal key and mode. If Executar fails, Inicializar is not
    ''' called and the delete settings stay in place.
    ''' </summary>
    Public Function ExcluiTodosMeses(ByRef parMensagemErro As String) As Boolean

        cDados.CamposChave = "cdUnidadeGestora"
        cDados.Servico = enumContainerDBServico.enuDelete
        If Executar(parMensagemErro, False) Then
            If Inicializar() Then
                ExcluiTodosMeses = True

            End If
        End If

    End Function

    ''' <summary>
    ''' Returns False after showing a message when a feature must be blocked. Schedule and
    ''' programming checks run only when their global switches are on, and any other type passes.
    ''' </summary>
    Public Function VerificaSituacaoOrcamento(parCdUnidadeGestora As Short, parTipo As enumTipoAprovacao, Optional parValidaAprovado As Boolean = False, Optional parValidaContabilizado As Boolean = False) As Boolean

        If parTipo = enumTipoAprovacao.enuTipoAprovacaoCronograma And glbUsaCronograma Then
            If Me.RetornaSituacaoAprovacao(parCdUnidadeGestora, parTipo) <> enumSituacaoAprovacao.enuOrcamentoAprovaContabiliza Then
                supSMsgBox("O cronograma de desembolso não está contabilizado. Não é possível utilizar essa funcionalidade até a contabilização do mesmo.", vbInformation)
                Exit Function
            End If
        ElseIf parTipo = enumTipoAprovacao.enuTipoAprovacaoProgramacaoFinanceira And glbUsaProgramacaoFinanceira Then
            If Me.RetornaSituacaoAprovacao(parCdUnidadeGestora, parTipo) <> enumSituacaoAprovacao.enuOrcamentoAprovaContabiliza Then
                supSMsgBox("A programação financeira não está contabilizada. Não é possível utilizar essa funcionalidade até a contabilização da mesma.", vbInformation)
                Exit Function
            End If
        ElseIf parTipo = enumTipoAprovacao.enuTipoAprovacaoOrcamento Then
            If parValidaAprovado = True And Me.RetornaSituacaoAprovacao(parCdUnidadeGestora, parTipo) = enumSituacaoAprovacao.enuOrcamentoAprovadaLegislativo Then
                supSMsgBox("O orçamento já está aprovado pelo legislativo. Não é possível utilizar essa funcionalidade.", vbInformation)
                Exit Function
            End If

            If parValidaContabilizado = True And Me.RetornaSituacaoAprovacao(parCdUnidadeGestora, parTipo) = enumSituacaoAprovacao.enuOrcamentoAprovaContabiliza Then
                supSMsgBox("O orçamento já está contabilizado. Não é possível utilizar essa funcionalidade.", vbInformation)
                Exit Function
            End If
        End If

        VerificaSituacaoOrcamento = True

    End Function

    ''' <summary>
    ''' Each approval state is a column of the unit's month-0 row. enuOrcamentoPropostaInicial is
    ''' passed as the default and is also returned for any other type.
    ''' </summary>
    Public Function RetornaSituacaoAprovacao(parCdUnidadeGestora As Short, parTipo As enumTipoAprovacao) As enumSituacaoAprovacao

        Select Case parTipo
            Case enumTipoAprovacao.enuTipoAprovacaoOrcamento
                RetornaSituacaoAprovacao = supValorSQL("SELECT idMesBloqueado" &
                                        " FROM MovimentoBloqueado" &
                                        " WHERE dtMesMovimento = 0 AND cdUnidadeGestora = " & parCdUnidadeGestora, enmCursor.enuCursorStatic, glfDataBaseODBC, "idMesBloqueado", enumSituacaoAprovacao.enuOrcamentoPropostaInicial)
            Case enumTipoAprovacao.enuTipoAprovacaoCronograma
                RetornaSituacaoAprovacao = supValorSQL("SELECT idCronogramaDesembolso" &
                                        " FROM MovimentoBloqueado" &
                                        " WHERE dtMesMovimento = 0 AND cdUnidadeGestora = " & parCdUnidadeGestora, enmCursor.enuCursorStatic, glfDataBaseODBC, "idCronogramaDesembolso", enumSituacaoAprovacao.enuOrcamentoPropostaInicial)
            Case enumTipoAprovacao.enuTipoAprovacaoProgramacaoFinanceira
                RetornaSituacaoAprovacao = supValorSQL("SELECT idProgramacaoFinanceira" &
                                       " FROM MovimentoBloqueado" &
                                       " WHERE dtMesMovimento = 0 AND cdUnidadeGestora = " & parCdUnidadeGestora, enmCursor.enuCursorStatic, glfDataBaseODBC, "idProgramacaoFinanceira", enumSituacaoAprovacao.enuOrcamentoPropostaInicial)
            Case Else
                RetornaSituacaoAprovacao = enumSituacaoAprovacao.enuOrcamentoPropostaInicial
        End Select

    End Function

    ''' <summary>
    ''' Writes the new state into the month-0 row's column for the type. Any type other than
    ''' schedule or budget writes idProgramacaoFinanceira. Returns False, the default, when Exec
    ''' fails.
    ''' </summary>
    Public Function AtualizaSituacaoAprovacao(parCdUnidadeGestora As Short, parTipo As enumTipoAprovacao, parNovaSituacao As enumSituacaoAprovacao) As Boolean

        Dim sql As String
        Dim SQL_Campo As String
        Dim rstUpdate As RecordSetFinanceira

        rstUpdate = New RecordSetFinanceira

        sql = "UPDATE MovimentoBloqueado SET "
        Select Case parTipo
            Case enumTipoAprovacao.enuTipoAprovacaoCronograma
                SQL_Campo = "idCronogramaDesembolso = "
            Case enumTipoAprovacao.enuTipoAprovacaoOrcamento
                SQL_Campo = "idMesBloqueado = "
            Case Else
                SQL_Campo = "idProgramacaoFinanceira ="
        End Select
        sql = sql & SQL_Campo & parNovaSituacao
        sql = sql & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora
        sql = sql & "   AND dtMesMovimento = 0"
        rstUpdate.setSQLDB(sql, glfDataBase, glfDataBaseODBC, glfPlataForma)

        If rstUpdate.Exec Then
            AtualizaSituacaoAprovacao = True
        End If

    End Function

    ''' <summary>
    ''' True only when the unit's row for that month has idMesBloqueado 1, the value
    ''' BloqueiaTodosMeses writes.
    ''' </summary>
    Public Function funMesBloqueado(parUG As Integer, parMes As Short) As Boolean


        funMesBloqueado = supExisteSQL("SELECT 1 FROM MovimentoBloqueado " +
                                               " WHERE dtMesMovimento = " & parMes &
                                               "   AND cdUnidadeGestora = " & parUG _
                                               & " AND idMesBloqueado = 1 ", enmCursor.enuCursorStatic, glbDatabaseMvtoODBC)

    End Function

    ''' <summary>
    ''' Defaults to the global movement databases on SQL Server. The setters can override these
    ''' before Inicializar.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        glfDataBase = glbDatabaseMvto
        glfDataBaseODBC = glbDatabaseMvtoODBC
        glfPlataForma = enuPlataforma.SQLServer
    End Sub
End Class
