' Deletes all function movement entries of one employee contract and removes the selected row of
' the sequence grid. ExcluiIndividual asks for confirmation and checks authorization, then opens
' one transaction. Inside it, each earlier entry in ArrayAnterior is logged, checked against a
' closed payroll calculation, and used to reset vacation acquisition periods. It then deletes the
' dependent legal acts, the filter results, the calculation, the history and the fixed movement,
' commits, and may queue eSocial. Both routines share form state: LoccdMatricula, the contract in
' mskSqContrato, the SQL buffer glbSQL, and module arrays filled elsewhere in the class.
Imports GP.DAO
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports GP.Comum
Imports SULibrary
Imports SUControls
Imports GP.GlobalTorravoGP
Imports SPD.GPLIB
Imports GARMETIX.GP.Utils

Partial Public Class clrMovimentoFuncao
    Inherits SUControlador

    ''' <summary>
    ''' Button bar whose Menu is passed to the authorization check and to each update-log call.
    ''' </summary>
    Public WithEvents sbbButtonBar As ISUButtonBar
    ''' <summary>
    ''' Contract sequence field; Val of its text is the contract number used in every query and call
    ''' below.
    ''' </summary>
    Public WithEvents mskSqContrato As ISUMask
    ''' <summary>
    ''' Grid whose RowIndex and Rows drive ExcluiLinhaSeq and must stay aligned with
    ''' LocMovimentoSeq.
    ''' </summary>
    Public WithEvents trgMovimentoSeleciona As ISUGrid

    ''' <summary>
    ''' Despite its name, deletes every entry of the contract; parButtonName is only used for the
    ''' authorization check.
    ''' </summary>
    Private Sub ExcluiIndividual(ByVal parButtonName As String)
        ' Stays 0 unless an entry overlaps the payroll movement period; assigning True stores -1,
        ' which later compares equal to True.
        Dim blnTemCalc As Short

        ' When the first loaded row has neither campo1 nor campo16, there is nothing to delete, so
        ' the form is just cleared.
        If UBound6(LocMovimento, 1) > 0 Then
            If LocMovimento(1).campo1 = "" And LocMovimento(1).campo16 = "" Then
                supLimpaForm((Me.Form))
                Exit Sub
            End If
        End If

        ' Answering No cancels everything; the Shift+Del path mentioned in the text is not handled
        ' here.
        If MsgBox6("Excluir todos os lançamentos?" & Chr(13) & "Para excluir individualmente, utilize as teclas Shift+Del.", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Mensagem") = MsgBoxResult.No Then
            Exit Sub
        End If

        ' The handler is armed only after confirmation, so earlier steps are outside it.
        On Error GoTo Err_ExcluiIndividual

        ' Authorization is checked before the transaction opens, so a denial leaves no transaction
        ' pending.
        If supVerificaAutorizacao(sbbButtonBar.Menu, parButtonName) = False Then
            Exit Sub
        End If

        ' Every write up to supCommitTrans belongs to this transaction; only the
        ' closed-calculation path rolls back explicitly.
        supBeginTrans()

        ' Starts at index 1, and rows with an empty campo1 are skipped entirely.
        For locContador = 1 To UBound6(ArrayAnterior, 1)
            If ArrayAnterior(locContador).campo1 <> "" Then

                ' Builds one log line per entry from its fields, in the order shown rather than by
                ' field number.
                locDescricaoLog = "EXC MOVIMENTO FUNÇÃO- Matrícula:" & LoccdMatricula
                locDescricaoLog = locDescricaoLog & " ;Contrato:" & Val(mskSqContrato.Text)
                locDescricaoLog = locDescricaoLog & " ;Função:" & ArrayAnterior(locContador).campo1 & " - " & ArrayAnterior(locContador).campo2
                locDescricaoLog = locDescricaoLog & " ;Tipo Pagto:" & ArrayAnterior(locContador).campo3
                locDescricaoLog = locDescricaoLog & " ;Motivo:" & ArrayAnterior(locContador).campo4
                locDescricaoLog = locDescricaoLog & " ;Plano Salarial:" & ArrayAnterior(locContador).campo5
                locDescricaoLog = locDescricaoLog & " ;Padrão Salarial:" & ArrayAnterior(locContador).campo6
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

                supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog)

                ' If the entry's dates fall in the payroll movement period, the later calculation
                ' delete is enabled; a nonzero result from VerificaCalculoFechado aborts the whole
                ' deletion with a rollback.
                If VerificaDataMovimentoFolha(ArrayAnterior(locContador).campo8, ArrayAnterior(locContador).campo9) = True Then
                    blnTemCalc = True
                    If VerificaCalculoFechado(True, TipoCalculo.FolhaMensal) <> 0 Then
                        Screen6.MousePointer = 0
                        supRollback()
                        Exit Sub
                    End If
                End If

                ' Cleared for each entry so a period found for an earlier entry is never reused.
                LocDtFimPeriodo = ""

                ' Finds acquisition periods ending between the entry's start and end dates, with
                ' the granted vacation plus bonus days summed per period; dates are written as
                ' #mm/dd/yyyy# literals.
                glbSQL = "SELECT PeriodoAquisicao.DtInicioPeriodo,dtFimPeriodo,nrDiasFeriasDireito,"
                glbSQL = glbSQL & " sum(nrDiasFeriasConcedidas + nrDiasAbonoConcedidas) As TotalDias"
                glbSQL = glbSQL & " From PeriodoAquisicao"
                glbSQL = glbSQL & " LEFT JOIN PeriodoConcessao"
                glbSQL = glbSQL & " ON PeriodoAquisicao.DtInicioPeriodo = PeriodoConcessao.DtInicioPeriodo"
                glbSQL = glbSQL & " AND PeriodoAquisicao.NrPeriodo = PeriodoConcessao.NrPeriodo"
                glbSQL = glbSQL & " AND (PeriodoAquisicao.cdMatricula = PeriodoConcessao.cdMatricula"
                glbSQL = glbSQL & " AND PeriodoAquisicao.sqContrato = PeriodoConcessao.sqContrato)"
                glbSQL = glbSQL & " Where (PeriodoAquisicao.cdMatricula  =" & LoccdMatricula
                glbSQL = glbSQL & " AND PeriodoAquisicao.sqContrato  =" & Val(mskSqContrato.Text)
                glbSQL = glbSQL & " and (PeriodoAquisicao.dtFimPeriodo Between #" &
                    Format6(ArrayAnterior(locContador).campo8, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(ArrayAnterior(locContador).campo9, "mm/dd/yyyy", 0, 0) & "#))"
                glbSQL = glbSQL & " group by PeriodoAquisicao.DtInicioPeriodo,dtFimPeriodo,nrDiasFeriasDireito"

                ' Only the first returned period is examined, because there is no loop over
                ' snpWork.
                If supCreateRecordset(glbSQL, prpRecordsAffectedFalse, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, prpTypeForwardOnly, glbPlataforma, snpWork) = 0 Then
                    If snpWork.EOF = False Then
                        ' Reads the employee's current vacation type, which is used both for the
                        ' limit lookup and for the update below.
                        glbParametro = BuscaInformacaoFuncionario(LoccdMatricula, Val(mskSqContrato.Text), "cdTipoFerias")

                        ' Gets the day limit of absence sequence 1 for that vacation type; the
                        ' result lands in glbSnapShot because no recordset is passed.
                        glbSQL = "Select qtDiasFerias from InstalacaoFerias,InstalacaoAusenciaFerias"
                        glbSQL = glbSQL & " where InstalacaoFerias.cdTipoFerias = " & Val(glbParametro)
                        glbSQL = glbSQL & " and InstalacaoAusenciaFerias.cdTipoFerias = Instalacaoferias.cdTipoFerias"
                        glbSQL = glbSQL & " and InstalacaoAusenciaFerias.SqAusencia = 1"

                        If supCreateRecordset(glbSQL, prpRecordsAffectedFalse, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, prpTypeForwardOnly, glbPlataforma) = 0 Then
                            If glbSnapShot.EOF = False Then
                                'Caso não tenha usado ainda o período acrescenta o período numa tabela temporária
                                If Not (IsNull(snpWork("TotalDias").Value)) Then
                                    'Caso os dias usado sejam maiores ou iguais ao período leg
                                    If snpWork("TotalDias").Value >= glbSnapShot("QtDiasFerias").Value Then
                                        ' Example: TotalDias 30 with QtDiasFerias 30 selects the
                                        ' period, while 20 leaves it empty and no update happens.
                                        LocDtFimPeriodo = snpWork("dtFimPeriodo").Value
                                    End If
                                Else
                                    LocDtFimPeriodo = snpWork("dtFimPeriodo").Value
                                End If
                            End If
                            glbSnapShot.Close()
                        End If
                    End If
                End If
                snpWork.Close()

                ' True only when a period was selected above.
                If IsDate6(LocDtFimPeriodo) Then
                    ' Numeric comparison, so "03" and "3" count as the same type and cause no
                    ' update.
                    If Val(ArrayAnterior(locContador).campo26) <> Val(glbParametro) Then
                        glbSQL = "Update PeriodoAquisicao set cdTipoFerias =" & Val(glbParametro)
                        glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula
                        glbSQL = glbSQL & "   and sqContrato =" & Val(mskSqContrato.Text)
                        glbSQL = glbSQL & " and PeriodoAquisicao.dtFimPeriodo = #" & Format6(LocDtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#"
                        ' The UPDATE runs through supCreateRecordset; a nonzero return jumps to
                        ' the handler.
                        If supCreateRecordset(glbSQL, prpRecordsAffectedFalse, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, prpTypeSnapShot, glbPlataforma) <> 0 Then
                            GoTo Err_ExcluiIndividual
                        End If

                        glbSQL = "Select * from Funcionario"
                        glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula
                        glbSQL = glbSQL & "   and sqContrato =" & Val(mskSqContrato.Text)
                        ' sncFuncionario is opened before AtualizaPeriodoFerias and closed right
                        ' after it.
                        If supCreateRecordset(glbSQL, prpRecordsAffectedFalse, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, prpTypeForwardOnly, glbPlataforma, sncFuncionario) <> 0 Then
                            GoTo Err_ExcluiIndividual
                        End If

                        ' yyyy/mm strings compare in calendar order. For example, a period ending
                        ' in month 05 against a reference in month 08 of the same year gives day
                        ' 01 of month 05; otherwise the reference date is used.
                        If Format6(LocDtFimPeriodo, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                            glcDataCalculo = "01/" & Format6(LocDtFimPeriodo, "mm/yyyy", 0, 0)
                        Else
                            glcDataCalculo = glbDtRef
                        End If

                        ' Recomputes the vacation periods using the glcDataCalculo just set.
                        Call AtualizaPeriodoFerias(CInt(LoccdMatricula), CShort(Val(mskSqContrato.Text)))
                        sncFuncionario.Close()
                    End If
                End If

            End If
        Next

        'Grava Atualização
        glbSQL = "Select * "
        glbSQL = glbSQL & " FROM MovimentoFuncao "
        glbSQL = glbSQL & "WHERE MovimentoFuncao.CdMatricula = " & LoccdMatricula & " and MovimentoFuncao.SqContrato = " & Val(mskSqContrato.Text)
        ' Each function movement row of the contract drives one delete of its matching legal act.
        If supCreateRecordset(glbSQL, prpRecordsAffectedFalse, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, prpTypeForwardOnly, glbPlataforma, snpAto) <> 0 Then
            GoTo Err_ExcluiIndividual
        Else
            Do While snpAto.EOF = False
                'Exclui Ato Legal
                glbSQL = "DELETE FROM MovimentoAtoLegal "
                glbSQL = glbSQL & " WHERE (CdMatricula = " & snpAto!cdMatricula.Value
                glbSQL = glbSQL & " AND SqContrato = " & snpAto!Sqcontrato.Value & ")"
                glbSQL = glbSQL & " AND DtInicioValidade = #" & Format6(snpAto!dtInicio.Value, "mm/dd/yyyy", 0, 0) & "#"
                ' The reference key is cdFuncao and cdFuncaoCargo joined by "@", with nulls passed
                ' through TrataNulo and quotes doubled.
                glbSQL = glbSQL & " AND cdReferencia = """ & supDuplicaAspas(TrataNulo(snpAto!cdFuncao.Value, "S") & "@" & TrataNulo(snpAto!cdFuncaoCargo.Value, "S")) & """"
                ' Limits the delete to acts of movement type 3.
                glbSQL = glbSQL & " and cdTipoMovimentoAto = 3"

                If supCreateRecordset(glbSQL, prpRecordsAffectedFalse, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, prpTypeSnapShot, glbPlataforma) <> 0 Then
                    GoTo Err_ExcluiIndividual
                End If
                snpAto.MoveNext()
            Loop

        End If
        snpAto.Close()

        'Grava Atualização
        DeletaFiltroResultado(Me.LoccdMatricula, Val(mskSqContrato.Text), "MovimentoFixo", 0)

        'Grava Atualização
        If blnTemCalc = True Then
            ' Runs only when some entry overlapped the payroll period; it drops the monthly
            ' payroll calculation at glbDtRef.
            DeletaCalculoMatricula(glbCdPessoa, LoccdMatricula, Val(mskSqContrato.Text), glbDtRef, TipoCalculo.FolhaMensal, 1, False, False, False, 0, True, 0)
        End If

        ' The history object is bound to this employee and contract. Its Servico commands are
        ' pipe-separated as type|service|argument, and a False return ends the routine at that
        ' point.
        glfHistorico = New clsHistorico
        glfHistorico.matricula = LoccdMatricula
        glfHistorico.Seq_Contrato = Val(mskSqContrato.Text)

        If glfHistorico.Servico(CStr(enuTipoHistorico.H_Cargo) & "|" & enuH_ServicoClasseHistorico.Servico_Exclui & "|" & "EXCLUI", Nothing) = False Then
            glfHistorico = Nothing
            Exit Sub
        End If

        'Grava Log de Alteração
        glbSQL = " WHERE HistoricoSalarial.CdMatricula = " & LoccdMatricula & " and HistoricoSalarial.SqContrato = " & Val(mskSqContrato.Text)
        ' Only the WHERE clause is built here; it picks salary history rows flagged with
        ' inMovtoFuncao = -1 and is passed to the log routine with code 7.
        glbSQL = glbSQL & " AND inMovtoFuncao = -1 "

        Call GeraHistoricoSalarialLOG((glbSQL), 7)

        locString = ""

        ' Argument of the salary history delete command.
        locString = "NULO|-1|-1"

        If glfHistorico.Servico(CStr(enuTipoHistorico.H_Salario) & "|" & enuH_ServicoClasseHistorico.Servico_Exclui & "|" & locString, Nothing) = False Then
            glfHistorico = Nothing
            Exit Sub
        End If

        ' Released so the global does not keep this contract's history object.
        glfHistorico = Nothing

        'Exclui Movimento Fixo

        glbSQL = "DELETE * "
        glbSQL = glbSQL & " FROM MovimentoFixo "
        glbSQL = glbSQL & " WHERE MovimentoFixo.CdMatricula = " & LoccdMatricula & " and MovimentoFixo.SqContrato = " & Val(mskSqContrato.Text)
        ' Only the fixed entry with CdVerba 1280 is removed for this contract.
        glbSQL = glbSQL & " AND CdVerba = 1280"
        If supCreateRecordset(glbSQL, prpRecordsAffectedFalse, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, prpTypeSnapShot, glbPlataforma) <> 0 Then
            GoTo Err_ExcluiIndividual
        End If

        ' Reached only when every step above succeeded.
        supCommitTrans()

        ' eSocial is sent after the commit, and only once the initial load of event S2200 or S2300
        ' has been sent.
        If eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2200, 0) _
            Or eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2300, 0) Then
            EnviaeSocial(CInt(LoccdMatricula), CInt(Val(Me.mskSqContrato.Text)))
        End If

        ' Cleared after success so the deleted entries are no longer shown.
        supLimpaForm(Me.Form)
        Exit Sub


' Restores the mouse pointer. A supVerificaErro result of 1 retries the failing statement, 2
' clears the form, and any other value just leaves the routine.
Err_ExcluiIndividual:

    Screen6.MousePointer = vbDefault

    Select Case supVerificaErro(Err)

        Case 1
            Resume

        Case 2
            supLimpaForm(Me.Form)

    End Select

    End Sub
    ''' <summary>
    ''' Removes the selected grid row from LocMovimentoSeq, assuming element N matches grid row N
    ''' (1-based).
    ''' </summary>
    Private Sub ExcluiLinhaSeq()

        ' A RowIndex of 0 or less does nothing.
        If trgMovimentoSeleciona.RowIndex > 0 Then

            ' Shifts the later rows down by one. Example: with 3 rows and row 2 selected, element
            ' 3 moves to 2, and the ReDim then cuts the upper bound from 3 to 2.
            For locContador = trgMovimentoSeleciona.RowIndex + 1 To trgMovimentoSeleciona.Rows
                LocMovimentoSeq(locContador - 1) = LocMovimentoSeq(locContador)
            Next

            ' Preserve keeps the remaining elements, including index 0.
            ReDim Preserve LocMovimentoSeq(UBound6(LocMovimentoSeq, 1) - 1)
        Else
            Exit Sub
        End If

        ' When no rows are left, a blank row is added instead of showing an empty grid.
        If UBound6(LocMovimentoSeq, 1) = 0 Then
            Call IncluiNovaLinhaSeq()
        Else
            ' The grid row count is synced to the new upper bound before redrawing.
            trgMovimentoSeleciona.Rows = UBound6(LocMovimentoSeq, 1)
            trgMovimentoSeleciona.Refresh(0)
        End If

    End Sub

End Class
