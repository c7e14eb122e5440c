' Deletes every function (role) movement for the employees loaded on the form, inside a single
' database transaction. The routine first walks ArrayAnterior, the rows as they were loaded, to
' log each one, check the payroll period and realign the vacation type of a still-open acquisition
' period. It then walks LocMovimentoSeq to remove the linked legal acts, history entries and
' MovimentoFixo rows. After the commit it may send eSocial events. ArrayAnterior and
' LocMovimentoSeq are read with the same index, so the two arrays must stay aligned row for row.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports GARMETIX.eSocial.Layouts

Partial Public Class clrMovimentoFuncao
    Inherits SUControlador
#Region "Variáveis Locais"
#End Region
#Region " ExcluiSeleciona - Rotina de exclusão dos movimentos selecionados"
    ''' <summary>
    ''' parButtonName is the toolbar button used for the authorization check. Any error jumps to L3,
    ''' where supVerificaErro decides whether the failing statement is retried or the form is
    ''' cleared.
    ''' </summary>
    Private Sub ExcluiSeleciona(ByVal parButtonName As String)
        ' Stays 0 unless some row's dates fall in the payroll competence; any nonzero value later
        ' triggers removal of the calculated payroll.
        Dim locOperacao As Short

        ' An empty grid leaves nothing to delete, so the routine returns before asking the user
        ' anything.
        If trgMovimentoSeleciona.Rows = 0 Then Exit Sub
        If UBound6(LocMovimentoSeq, 1) > 0 Then
            ' A first sequence entry with neither a registration (campo1) nor a salary structure
            ' (campo16) means nothing was actually loaded, so the form is only reset.
            If LocMovimentoSeq(1).campo1 = "" And LocMovimentoSeq(1).campo16 = "" Then
                supLimpaForm(Me.Form)
                Exit Sub
            End If
        End If
        Dim intIndice As Integer = 0
        ' Answering No aborts before the transaction starts, so nothing has to be rolled back.
        If MsgBox6("Excluir todos os lançamentos? " + vbCr + "Para excluir individualmente, utilize as teclas shift+del", vbQuestion + vbYesNo, "Mensagem") = vbNo Then Exit Sub
        On Error GoTo L3
        If supVerificaAutorizacao(sbbButtonBar.Menu, parButtonName) = False Then
            Exit Sub
        End If
        ' Everything up to supCommitTrans is one transaction; the closed-calculation check below
        ' calls supRollback on that same transaction.
        supBeginTrans()
        For locContador = 1 To UBound6(ArrayAnterior, 1)
            '
            'processa movimento de exclusão
            '
            If Trim(ArrayAnterior(locContador).campo1) <> "" Then
                ' A row is processed only when it is non-blank in both ArrayAnterior and
                ' LocMovimentoSeq at the same index.
                If LocMovimentoSeq(locContador).campo1 <> "" Then
                    ' The audit text is built from the loaded values, before any deletion, and
                    ' written through supLogAtualizacao under the menu of the button bar.
                    locDescricaoLog = "EXC MOVIMENTO FUNÇÃO- " & "Matrícula:" & ArrayAnterior(locContador).campo1
                    locDescricaoLog = locDescricaoLog & " ;Contrato:" & ArrayAnterior(locContador).campo2
                    locDescricaoLog = locDescricaoLog & " ;Situação:" & ArrayAnterior(locContador).campo3
                    locDescricaoLog = locDescricaoLog & " ;Matrícula Títular:" & ArrayAnterior(locContador).campo4
                    locDescricaoLog = locDescricaoLog & " ;Seq. Cont. Títular:" & ArrayAnterior(locContador).campo5
                    locDescricaoLog = locDescricaoLog & " ;Nome Títular:" & ArrayAnterior(locContador).campo6
                    locDescricaoLog = locDescricaoLog & " ;Função:" & ArrayAnterior(locContador).campo7
                    locDescricaoLog = locDescricaoLog & " ;Desc. Função:" & ArrayAnterior(locContador).campo8
                    locDescricaoLog = locDescricaoLog & " ;Nível:" & ArrayAnterior(locContador).campo9
                    locDescricaoLog = locDescricaoLog & " ;Função Cargo:" & ArrayAnterior(locContador).campo10
                    locDescricaoLog = locDescricaoLog & " ;Local:" & ArrayAnterior(locContador).campo11
                    locDescricaoLog = locDescricaoLog & " ;Local CCheque:" & ArrayAnterior(locContador).campo12
                    locDescricaoLog = locDescricaoLog & " ;Motivo:" & ArrayAnterior(locContador).campo15
                    locDescricaoLog = locDescricaoLog & " ;Est. Salarial:" & ArrayAnterior(locContador).campo16
                    locDescricaoLog = locDescricaoLog & " ;Grupo Fx. Salarial:" & ArrayAnterior(locContador).campo17
                    locDescricaoLog = locDescricaoLog & " ;Seq. Fx. Salarial:" & ArrayAnterior(locContador).campo18
                    locDescricaoLog = locDescricaoLog & " ;Seq. Fx. Sal. Limite:" & ArrayAnterior(locContador).campo19
                    locDescricaoLog = locDescricaoLog & " ;Data Início:" & ArrayAnterior(locContador).campo8
                    locDescricaoLog = locDescricaoLog & " ;Data Fim:" & ArrayAnterior(locContador).campo9
                    locDescricaoLog = locDescricaoLog & " ;Local:" & ArrayAnterior(locContador).campo12
                    locDescricaoLog = locDescricaoLog & " ;Sequência Vaga:" & ArrayAnterior(locContador).campo13
                    locDescricaoLog = locDescricaoLog & " ;Sit. CT:" & ArrayAnterior(locContador).campo7
                    locDescricaoLog = locDescricaoLog & " ;Mat. Titular:" & ArrayAnterior(locContador).campo15
                    locDescricaoLog = locDescricaoLog & " ;Seq. Titular:" & ArrayAnterior(locContador).campo16
                    locDescricaoLog = locDescricaoLog & " ;Avaliação:" & ArrayAnterior(locContador).campo23
                    locDescricaoLog = locDescricaoLog & " ;Somente Base:" & ArrayAnterior(locContador).campo24
                    locDescricaoLog = locDescricaoLog & " ;Tipo Férias:" & ArrayAnterior(locContador).campo26
                    locDescricaoLog = locDescricaoLog & " ;Vínculo:" & ArrayAnterior(locContador).campo27
                    locDescricaoLog = locDescricaoLog & " ;Fundo:" & ArrayAnterior(locContador).campo28
                    locDescricaoLog = locDescricaoLog & " ;Inscrição:" & ArrayAnterior(locContador).campo29
                    locDescricaoLog = locDescricaoLog & " ;Início Fundo:" & ArrayAnterior(locContador).campo30
                    locDescricaoLog = locDescricaoLog & " ;Fim Fundo:" & ArrayAnterior(locContador).campo31
                    Call supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog)
                    '
                    ' verificação da data de competência do movimento
                    '
                    If VerificaDataMovimentoFolha(ArrayAnterior(locContador).campo20, ArrayAnterior(locContador).campo21) Then
                        locOperacao = -1
                        '
                        ' verifica se o cálculo está fechado
                        '
                        If VerificaCalculoFechado(-1, 9) <> 0 Then
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Call supRollback()
                            Exit Sub
                        End If
                    End If

                    ' Reset on every row so that an acquisition period found for an earlier row is
                    ' never applied to this one.
                    LocDtFimPeriodo = ""
                    ' Totals the vacation and bonus days already granted for each acquisition
                    ' period that ends between the movement's start and end dates. The LEFT JOIN
                    ' leaves TotalDias null when no concession exists.
                    glbSQL = "SELECT PeriodoAquisicao.DtInicioPeriodo,dtFimPeriodo,nrDiasFeriasDireito,"
                    glbSQL = glbSQL + " sum(nrDiasFeriasConcedidas + nrDiasAbonoConcedidas) As TotalDias"
                    glbSQL = glbSQL + " From PeriodoAquisicao"
                    glbSQL = glbSQL + " LEFT JOIN PeriodoConcessao"
                    glbSQL = glbSQL + " ON PeriodoAquisicao.DtInicioPeriodo = PeriodoConcessao.DtInicioPeriodo"
                    glbSQL = glbSQL + " AND PeriodoAquisicao.NrPeriodo = PeriodoConcessao.NrPeriodo"
                    glbSQL = glbSQL + " AND (PeriodoAquisicao.cdMatricula = PeriodoConcessao.cdMatricula"
                    glbSQL = glbSQL + " AND PeriodoAquisicao.sqContrato = PeriodoConcessao.sqContrato)"
                    glbSQL = glbSQL + " Where (PeriodoAquisicao.cdMatricula  =" & Val(ArrayAnterior(locContador).campo1)
                    glbSQL = glbSQL + " AND PeriodoAquisicao.sqContrato  =" & Val(ArrayAnterior(locContador).campo2)
                    glbSQL = glbSQL + " and (PeriodoAquisicao.dtFimPeriodo Between #" & _
                             Format6(ArrayAnterior(locContador).campo20, "mm/dd/yyyy", 0, 0) & "# and #" & _
                             Format6(ArrayAnterior(locContador).campo21, "mm/dd/yyyy", 0, 0) & "#))"
                    glbSQL = glbSQL + " group by PeriodoAquisicao.DtInicioPeriodo,dtFimPeriodo,nrDiasFeriasDireito"
                    ' The period rows are read into snpWork, so the vacation-type lookup below can
                    ' use the default glbSnapShot without replacing them.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpHelp, glbPlataforma, snpWork) Then GoTo L3
                    If Not snpWork.EOF Then
                        'verificar férias coletivas
                        glbParametro = BuscaInformacaoFuncionario _
                         (ArrayAnterior(locContador).campo1, _
                          ArrayAnterior(locContador).campo2, "cdTipoFerias")
                        glbSQL = "Select qtDiasFerias from InstalacaoFerias,InstalacaoAusenciaFerias"
                        glbSQL = glbSQL & " where InstalacaoFerias.cdTipoFerias = " & Val(glbParametro)
                        glbSQL = glbSQL & " and InstalacaoAusenciaFerias.cdTipoFerias = Instalacaoferias.cdTipoFerias"
                        glbSQL = glbSQL & " and InstalacaoAusenciaFerias.SqAusencia = 1"
                        ' No target recordset is passed here, so the result is read through
                        ' glbSnapShot.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpHelp, glbPlataforma) Then
                            GoTo L3
                        End If
                        If Not glbSnapShot.EOF Then
                            ' Only the first period row is examined. It is chosen when nothing was
                            ' granted (null total) or when fewer days were granted than the type
                            ' allows. For example, 20 days granted against a 30-day allowance
                            ' selects that period's end date.
                            If IsNull(snpWork("TotalDias").Value) Then
                                LocDtFimPeriodo = snpWork("dtFimPeriodo").Value
                            Else
                                If snpWork("TotalDias").Value < glbSnapShot("QtDiasFerias").Value Then
                                    LocDtFimPeriodo = snpWork("dtFimPeriodo").Value
                                End If
                            End If
                        End If
                        glbSnapShot.Close()
                    End If
                    snpWork.Close()
                    ' Only a period that is still open is touched, and only when the vacation type
                    ' stored on the movement (campo26) differs from the employee's current one.
                    If IsDate6(LocDtFimPeriodo) Then
                        If Val(ArrayAnterior(locContador).campo26) <> Val(glbParametro) Then
                            glbSQL = "Update PeriodoAquisicao set cdTipoFerias =" & Val(glbParametro)
                            glbSQL = glbSQL & " where cdMatricula =" & Val(ArrayAnterior(locContador).campo1)
                            glbSQL = glbSQL & " and sqContrato =" & Val(ArrayAnterior(locContador).campo2)
                            glbSQL = glbSQL & " and PeriodoAquisicao.dtFimPeriodo = #" & Format6(LocDtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdUpdate, glbPlataforma) Then
                                GoTo L3
                            End If
                            glbSQL = "Select * from Funcionario"
                            glbSQL = glbSQL & " where cdMatricula =" & Val(ArrayAnterior(locContador).campo1)
                            glbSQL = glbSQL & "   and sqContrato =" & Val(ArrayAnterior(locContador).campo2)
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpHelp, glbPlataforma, sncFuncionario) Then
                                GoTo L3
                            End If
                            ' The dates are compared as zero-padded yyyy/mm strings, so text order
                            ' matches date order. A period ending 15/03/2023 with a reference of
                            ' 05/2023 sets glcDataCalculo to "01/03/2023"; otherwise the reference
                            ' date itself is used.
                            If Format6(LocDtFimPeriodo, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                                glcDataCalculo = "01/" & Format6(LocDtFimPeriodo, "mm/yyyy", 0, 0)
                            Else
                                glcDataCalculo = glbDtRef
                            End If
                            ' sncFuncionario is opened just before this call and closed right
                            ' after it, so the employee record is available while the vacation
                            ' periods are recalculated.
                            Call AtualizaPeriodoFerias(ArrayAnterior(locContador).campo1, ArrayAnterior(locContador).campo2)
                            sncFuncionario.Close()
                        End If
                    End If
                End If
            End If
        Next
        InstanciaProgressoCria("Processando", 1, True, " ", " ", " ", " ", False)
        ' locContador is set to 0 here, so the filter and calculation deletions below read element
        ' 0 of LocMovimentoSeq.
        locContador = 0
        intIndice = 0
        DeletaFiltroResultado(Val(LocMovimentoSeq(locContador).campo1), Val(LocMovimentoSeq(locContador).campo2), "MovimentoFixo", 0)
        '
        ' exclui dados calculados
        '
        If locOperacao Then
            DeletaCalculoMatricula(glbCdPessoa, Val(LocMovimentoSeq(locContador).campo1), Val(LocMovimentoSeq(locContador).campo2), glbDtRef, 9, 1, False, False, False, 0, True, 0)
        End If
        ' A single history object serves every row; it is released after the loop and also on the
        ' error path.
        glfHistorico = New clsHistorico
        For locContador = 1 To UBound6(LocMovimentoSeq, 1)
            intIndice = intIndice + 1
            InstanciaProgressoAtualiza("", intIndice, " de " & UBound6(LocMovimentoSeq, 1), "", 0)
            ' The sequence array is treated as packed: the first entry with an empty registration
            ' ends the loop.
            If LocMovimentoSeq(locContador).campo1 = "" Then
                Exit For
            End If

            glbSQL = "Select * "
            glbSQL = glbSQL & " FROM MovimentoFuncao "
            glbSQL = glbSQL & "WHERE MovimentoFuncao.CdMatricula = " & Val(LocMovimentoSeq(locContador).campo1) & " and MovimentoFuncao.SqContrato = " & Val(LocMovimentoSeq(locContador).campo2)
            ' Each function row read into snpAto contributes its cdFuncaoCargo to the reference
            ' key of the legal act to delete.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpHelp, glbPlataforma, snpAto) Then
                GoTo L3
            End If
            '
            'exclui o ato legal se existir
            '
            Do Until snpAto.EOF
                glbSQL = "DELETE FROM MovimentoAtoLegal "
                glbSQL = glbSQL & " WHERE (CdMatricula = " & Val(LocMovimentoSeq(locContador).campo1)
                glbSQL = glbSQL & " AND SqContrato = " & Val(LocMovimentoSeq(locContador).campo2) & ")"
                glbSQL = glbSQL & " AND DtInicioValidade = #" & Format6(LocMovimentoSeq(locContador).campo20, "mm/dd/yyyy", 0, 0) & "#"
                ' The reference key is the movement's campo10 joined to the row's cdFuncaoCargo
                ' with "@". supDuplicaAspas doubles any embedded quotes so the key stays inside
                ' the SQL string literal.
                glbSQL = glbSQL & " AND cdReferencia = """ & supDuplicaAspas(TrataNulo(LocMovimentoSeq(locContador).campo10, "S") & "@" & TrataNulo(snpAto("cdFuncaoCargo").Value, "S")) & """"
                glbSQL = glbSQL & " and cdTipoMovimentoAto = 3"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdUpdate, glbPlataforma) Then
                    GoTo L3
                End If
                snpAto.MoveNext()
            Loop
            snpAto.Close()

            glfHistorico.matricula = Val(LocMovimentoSeq(locContador).campo1)
            glfHistorico.Seq_Contrato = Val(LocMovimentoSeq(locContador).campo2)
            ' Removes the history entry identified by this movement's Uid; a False result is sent
            ' to the error handler.
            If Not glfHistorico.Servico("24|2|EXCLUI|" & LocMovimentoSeq(locContador).Uid.ToString, Nothing) Then
                GoTo L3
            End If

            ' Only the WHERE clause is built here; GeraHistoricoSalarialLOG receives it with code
            ' 7 to log the salary-history rows flagged as coming from a function movement.
            glbSQL = " WHERE HistoricoSalarial.CdMatricula = " & Val(LocMovimentoSeq(locContador).campo1) & " and HistoricoSalarial.SqContrato = " & Val(LocMovimentoSeq(locContador).campo2)
            glbSQL = glbSQL + " AND inMovtoFuncao = -1 "
            Call GeraHistoricoSalarialLOG(glbSQL, 7)

            locString = ""
            locString = "NULO|-1|-1"

            ' locString is fixed, so this same "3|2|NULO|-1|-1" request is sent for every row.
            If Not glfHistorico.Servico("3|2|" & locString, Nothing) Then
                GoTo L3
            End If

            ' Removes only the fixed-movement entries for verba 1280 of this registration and
            ' contract.
            glbSQL = "DELETE * "
            glbSQL = glbSQL & " FROM MovimentoFixo "
            glbSQL = glbSQL & " WHERE MovimentoFixo.CdMatricula = " & Val(LocMovimentoSeq(locContador).campo1) & " and MovimentoFixo.SqContrato = " & Val(LocMovimentoSeq(locContador).campo2)
            glbSQL = glbSQL & " AND CdVerba = 1280"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdUpdate, glbPlataforma) Then
                GoTo L3
            End If
        Next
        glfHistorico = Nothing
        ' The commit comes before the eSocial loop, so event generation does not run inside the
        ' transaction.
        supCommitTrans()
        ' Events are generated only after the initial load of S2200 or S2300 has been sent.
        If eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S2200, 0) _
            Or eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S2300, 0) Then
            '
            ' gerar eventos do eSocial
            '
            For locContador = 1 To UBound6(LocMovimentoSeq, 1)
                Call EnviaeSocial(Val(LocMovimentoSeq(locContador).campo1), Val(LocMovimentoSeq(locContador).campo2))
            Next
        End If
        supLimpaForm(Me.Form)
        InstanciaProgressoDestroi()
        Exit Sub
L3:
        glfHistorico = Nothing
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' A result of 1 resumes at the statement that failed; a result of 2 clears the form and
        ' leaves the routine.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
                Exit Sub
        End Select
    End Sub
#End Region
End Class
