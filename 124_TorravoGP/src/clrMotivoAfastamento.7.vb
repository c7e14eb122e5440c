' Saves one leave-reason record from the form into MotivoAfastamento, keyed by the numeric code
' typed in mskcdAfastamento. Field checks run first, in a fixed order; each failure shows a
' message, moves focus to the offending field and leaves without writing. After the permission
' check passes, the insert or update, the TCE parameters, the interval rows, the SEFIP flag on
' this month's history, the maternity-flag exclusivity and the optional interval-history rebuild
' all run inside one transaction that is committed at the end. The methods share glbSQL as a
' scratch statement, snpMotivoAfastamento as the existence probe and glbDtRef as the reference
' month. Runtime errors go to LbError, where supVerificaErro's result chooses between retrying and
' resetting the form.
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN

Partial Public Class clrMotivoAfastamento
  Inherits SUControlador

#Region "Membros da interface SUMenu"

    ''' <summary>
    ''' Runs from the button bar's save action. Each successful exit clears the form and raises
    ''' SETFOCO so the screen is ready for the next code.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        ' * Description: Procedimento de gravação dos dados.

        Dim supMotivoAfast As VBLibrary.DAORecordset

        ' Called before the error handler is armed, so an error raised here does not reach
        ' LbError.
        AtualizaIntervalo()

        ' From here on, runtime errors and the explicit GoTo statements below all go to LbError.
        On Error GoTo LbError

        ' * Verifica preenchimento do campo obrigatório.
        If Trim(txtdsAfastamento.Text) = "" Then
            ' supSMsgBox shows the warning and supVoltaCampo puts the focus back on the empty
            ' field, so the user can correct it before saving again.
            supSMsgBox("Este campo tem conteúdo obrigatório.", MB_EXCLAMATION)
            supVoltaCampo(txtdsAfastamento)
            Exit Sub
        End If

        ' A True result blocks the save. The pointer is reset here because the check may leave it
        ' in another state.
        If eSocial_TemFichaFinanceira_FolhaPagamento() Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' * Verifica se um campo ocrigatório da tela foi preenchido.
        If Not supCampoPreenchido(cboinSexo) Then Exit Sub

        ' The numeric value acts as a Boolean: "3" gives 3, so an action is required, while a
        ' blank or "0" gives 0 and skips the check.
        If Val(msknrOcorrencia.Text) Then
            If Not supCampoPreenchido(cboinAcaoOcorrencia) Then Exit Sub
        End If

        ' The first verba code is on the second tab (index 1). That tab is brought forward before
        ' leaving so the user can see the field that needs input.
        If Not supCampoPreenchido(mskcdVerba0) Then TrocaTab(SSTab1, 1) : Exit Sub

        If Not funValidaCampoMskMotivoDoAfastamentoTemporario() Then Exit Sub

        ' When SEFIP participation is ticked, the FGTS code and the return code are both required.
        If ChkInConsideraSEFIP.Value Then
            If Trim(txtcdFGTS.Text) = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", MB_EXCLAMATION)
                supVoltaCampo(txtcdFGTS)
                Exit Sub
            End If

            If Trim(txtcdRetornoSefip.Text) = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", MB_EXCLAMATION)
                supVoltaCampo(txtcdRetornoSefip)
                Exit Sub
            End If

            ' A reincidence code is needed only when the trimmed FGTS code starts with P or O. For
            ' example, "P1" requires it and "Q1" does not.
            If Mid(Trim(txtcdFGTS.Text), 1, 1) = "P" Or Mid(Trim(txtcdFGTS.Text), 1, 1) = "O" Then
                If Trim(mskReincidenciaSefip.Text) = "" Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", MB_EXCLAMATION)
                    supVoltaCampo(mskReincidenciaSefip)
                    Exit Sub
                End If
            End If
        End If

        ' The annual verba and the calculation month must be given together. A verba of 120 with
        ' month 0 fails on the first branch, and a verba of 0 with month 6 fails on the second.
        If Val(mskcdVerba4.Text) > 0 And Val(msknrMesCalculo.Text) = 0 Then
            supFMsgBox("Falta informar o mês do cálculo", MB_EXCLAMATION)
            supVoltaCampo(msknrMesCalculo)
            Exit Sub
        ElseIf Val(mskcdVerba4.Text) = 0 And Val(msknrMesCalculo.Text) > 0 Then
            supFMsgBox("Falta informar o código da verba", MB_EXCLAMATION)
            supVoltaCampo(mskcdVerba4)
            Exit Sub
        End If

        ' The minimum interval in months must be nonzero. Val turns a blank field into 0, so a
        ' blank field is rejected too.
        If Val(mskvlMesesMinimo.Text) = 0 Then
            supFMsgBox("Falta informar o Intervalo", MB_EXCLAMATION)
            supVoltaCampo(mskvlMesesMinimo)
            Exit Sub
        End If

        ' With fewer than two intervals there is no second period to recur into. A blank
        ' reincidence field is therefore set to "0" so it saves as zero, while a value such as "5"
        ' stops the save.
        If glfIntervalosAtuais.Count < 2 Then
            If msknrDiasReincidenciaAfast.Text = "" Then
                msknrDiasReincidenciaAfast.Text = "0"
            Else
                If msknrDiasReincidenciaAfast.Text <> "0" Then
                    supSMsgBox("Quantidade de dias de reincidência deve ser zero, para afastamentos com um único período de dias!", MB_EXCLAMATION)
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If
            End If
        End If

        ' The hourglass stays on through the database work that follows and is reset at each exit
        ' point.
        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' Val turns non-numeric input into 0, so the query always has a numeric key.
        glbSQL = "Select * from MotivoAfastamento where CdAfastamento = " & Val(mskcdAfastamento.Text)

        ' When the recordset cannot be opened, none of the blocks below run and the method goes
        ' straight to the final pointer reset and exit, without saving.
        If supCreateRecordset(glbSQL, TStatic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TForwardOnly, glbPlataforma, snpMotivoAfastamento) Then

            If Val(mskcdVerba4.Text) > 0 And Val(msknrMesCalculo.Text) = 0 Then
                supFMsgBox("Falta informar o mês do cálculo", MB_EXCLAMATION)
                supVoltaCampo(msknrMesCalculo)
                Exit Sub
            ElseIf Val(mskcdVerba4.Text) = 0 And Val(msknrMesCalculo.Text) > 0 Then
                supFMsgBox("Falta informar o código da verba", MB_EXCLAMATION)
                supVoltaCampo(mskcdVerba4)
                Exit Sub
            End If

            ' Runs the TCE validation. A False result stops the save before anything is written.
            If Not locFactoryTriggerTCE.ValidarCampos() Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Period consistency is checked last among the validations, right before the writes.
            If Not CriticaPeriodos() Then Exit Sub

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' The row is queried again right before writing, so the EOF test below sees the table
            ' as it is after all the validations.
            glbSQL = "Select * from MotivoAfastamento where cdAfastamento = " & Val(mskcdAfastamento.Text)

            If supCreateRecordset(glbSQL, TStatic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TForwardOnly, glbPlataforma, snpMotivoAfastamento) Then

                ' Without the "Grava" permission nothing is written and no transaction is opened.
                If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then

                    ' Every statement from here until supCommitTrans belongs to this transaction.
                    ' The TCE failure branch below undoes it with supRollback.
                    supBeginTrans()

                    ' EOF means no row has this code yet, so a new row is inserted. Otherwise the
                    ' existing row is updated in place.
                    If snpMotivoAfastamento.EOF Then

                        ' /-----------------------------------------------------------------------/
                        ' /            Comando que inclui o registro da variável 	             /
                        ' /-----------------------------------------------------------------------/

                        glbSQL = "INSERT INTO MotivoAfastamento ("
                        ' The column names listed here must stay in the same order as the values
                        ' appended after VALUES. Adding a column means adding it in both places.
                        glbSQL = glbSQL & "CdAfastamento, "
                        glbSQL = glbSQL & "DsAfastamento, "
                        glbSQL = glbSQL & "CdTipoMedia, "
                        glbSQL = glbSQL & "inSexo, "
                        glbSQL = glbSQL & "cdVerbaAfastamentoAno,"
                        glbSQL = glbSQL & "nrMesCalculo,"
                        glbSQL = glbSQL & "inBloqueioMvtoAfast,"
                        glbSQL = glbSQL & "inPagaSalFamInicio,"
                        glbSQL = glbSQL & "inAfastMaternidadeFundoPrev,"
                        glbSQL = glbSQL & "inParticipaSefip,"
                        glbSQL = glbSQL & "nrDiasReincidenciaAfast,"
                        glbSQL = glbSQL & "cdSefipReincidencia,"
                        glbSQL = glbSQL & "inMovimentoCedencia,"
                        glbSQL = glbSQL & "nrOcorrencias,"
                        glbSQL = glbSQL & "inAcaoOcorrencias"
                        glbSQL = glbSQL & ", inConsideraCIDAfastamento"
                        glbSQL = glbSQL & ", inAuxilioDoencaINSS"
                        glbSQL = glbSQL & ", codMotAfast_eSocial"
                        glbSQL = glbSQL & ", inProrrogaMaternidade"
                        glbSQL = glbSQL & ", inDesconsideraAfastAnt"
                        glbSQL = glbSQL & ")"
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & Val(mskcdAfastamento.Text)
                        ' Text values are wrapped in double quotes, and each one first goes
                        ' through supDuplicaAspas.
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(txtdsAfastamento.Text) & """"
                        glbSQL = glbSQL & ", " & Val(mskcdTipoMedia.Text)
                        ' The sex combo's positions 0, 1 and 2 are stored as a blank, "M" and "F".
                        If cboinSexo.ListIndex = 0 Then
                            glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
                        ElseIf cboinSexo.ListIndex = 1 Then
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("M") & """"
                        ElseIf cboinSexo.ListIndex = 2 Then
                            glbSQL = glbSQL & ", """ & supDuplicaAspas("F") & """"
                        End If
                        glbSQL = glbSQL & "," & Val(mskcdVerba4.Text)
                        glbSQL = glbSQL & "," & Val(msknrMesCalculo.Text)
                        ' These two flags are stored as the text "S" or "N". The boolean columns
                        ' further down use -1 and 0 instead.
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(IIf(chkinBloqueioAfastamento.Value, "S", "N")) & """"
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(IIf(chkinPagaSalFamInicio.Value, "S", "N")) & """"
                        ' A ticked box (Value 1) counts as True, so it is stored as -1. An
                        ' unticked box (0) is stored as 0.
                        glbSQL = glbSQL & ", " & IIf(chkinAfastMaternidadeFundoPrev.Value, "-1", "0")
                        glbSQL = glbSQL & ", " & IIf(ChkInConsideraSEFIP.Value, "-1", "0")
                        glbSQL = glbSQL & "," & Val(msknrDiasReincidenciaAfast.Text)
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(Trim(mskReincidenciaSefip.Text)) & """"
                        glbSQL = glbSQL & ", " & IIf(chkinMovCedencia.Value, "-1", "0")
                        glbSQL = glbSQL & ", " & Val(msknrOcorrencia.Text)
                        ' The action code is the ItemData of the selected combo entry, but only
                        ' when an occurrence count is set. With a count of 0 the action is always
                        ' stored as 0, whatever the combo shows.
                        Dim inAcaoOcorrencias As Short
                        If Val(msknrOcorrencia.Text) = 0 Then
                            inAcaoOcorrencias = 0
                        Else
                            inAcaoOcorrencias = cboinAcaoOcorrencia.ItemData(cboinAcaoOcorrencia.ListIndex)
                        End If
                        glbSQL = glbSQL & ", " & CStr(inAcaoOcorrencias)
                        glbSQL = glbSQL & ", " & IIf(chkConsiderarCIDMesmoAfastamento.Value = 1, "-1", "0")
                        glbSQL = glbSQL & ", " & IIf(ChkConsideraAuxDoencaINSS.Value = 1, "-1", "0")
                        ' The eSocial column does not store the typed number directly. It stores
                        ' what buscaESocialMotivoAfastamento returns for that numeric value.
                        glbSQL = glbSQL & ", " & CStr(buscaESocialMotivoAfastamento(CStr(Val(mskMotivoDoAfastamentoTemporario.Text)), True))
                        ' This column alone is written as 1 or 0 instead of -1 or 0.
                        glbSQL = glbSQL & ", " & IIf(ChkProrrogaMaternidade.Value = 1, "1", "0")
                        glbSQL = glbSQL & ", " & IIf(chkinDesconsideraAfastAnt.Value = 1, "-1", "0")
                        glbSQL = glbSQL & ")"

                        ' The statement is run through supCreateRecordset in direct mode. A False
                        ' result sends control to LbError.
                        If Not supCreateRecordset(glbSQL, TStatic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TTableDirect, glbPlataforma) Then
                            GoTo LbError
                        End If

                        ' The audit log records an inclusion, together with the code as typed.
                        supLogAtualizacao(sbbButtonBar.Menu, "INCL MOTIVOAFASTAMENTO - cdAfastamento:" & mskcdAfastamento.Text)


                    Else

                        ' /-----------------------------------------------------------------------/
                        ' /          Comando que atualiza o registro da variável                  /
                        ' /-----------------------------------------------------------------------/

                        glbSQL = "UPDATE MotivoAfastamento SET "
                        ' The key column is set to the same value used in the WHERE clause below,
                        ' so the row keeps its code.
                        glbSQL = glbSQL & "CdAfastamento = " & Val(mskcdAfastamento.Text)
                        glbSQL = glbSQL & ", DsAfastamento = """ & supDuplicaAspas(txtdsAfastamento.Text) & """"
                        glbSQL = glbSQL & ", CdTipoMedia = " & Val(mskcdTipoMedia.Text)
                        If cboinSexo.ListIndex = 0 Then
                            glbSQL = glbSQL & ", inSexo = """ & supDuplicaAspas(" ") & """"
                        ElseIf cboinSexo.ListIndex = 1 Then
                            glbSQL = glbSQL & ", inSexo = """ & supDuplicaAspas("M") & """"
                        ElseIf cboinSexo.ListIndex = 2 Then
                            glbSQL = glbSQL & ", inSexo = """ & supDuplicaAspas("F") & """"
                        End If
                        glbSQL = glbSQL & ", cdVerbaAfastamentoAno = " & Val(mskcdVerba4.Text)
                        glbSQL = glbSQL & ", nrMesCalculo = " & Val(msknrMesCalculo.Text)
                        glbSQL = glbSQL & ", inBloqueioMvtoAfast =""" & supDuplicaAspas(IIf(chkinBloqueioAfastamento.Value, "S", "N")) & """"
                        glbSQL = glbSQL & ", inPagaSalFamInicio =""" & supDuplicaAspas(IIf(chkinPagaSalFamInicio.Value, "S", "N")) & """"
                        glbSQL = glbSQL & ", inAfastMaternidadeFundoPrev =" & IIf(chkinAfastMaternidadeFundoPrev.Value, "-1", "0")
                        glbSQL = glbSQL & ", inParticipaSEFIP =" & IIf(ChkInConsideraSEFIP.Value, "-1", "0")
                        glbSQL = glbSQL & ", nrDiasReincidenciaAfast =" & Val(msknrDiasReincidenciaAfast.Text)
                        glbSQL = glbSQL & ", cdSefipReincidencia = """ & supDuplicaAspas(Trim(mskReincidenciaSefip.Text)) & """"
                        glbSQL = glbSQL & ", inMovimentoCedencia = " & IIf(chkinMovCedencia.Value, "-1", "0")
                        glbSQL = glbSQL & ", nrOcorrencias = " & Val(msknrOcorrencia.Text)

                        ' Same rule as the insert path: a zero occurrence count always stores
                        ' action 0.
                        Dim inAcaoOcorrencias As Short
                        If Val(msknrOcorrencia.Text) = 0 Then
                            inAcaoOcorrencias = 0
                        Else
                            inAcaoOcorrencias = cboinAcaoOcorrencia.ItemData(cboinAcaoOcorrencia.ListIndex)
                        End If
                        glbSQL = glbSQL & ", inAcaoOcorrencias = " & CStr(inAcaoOcorrencias)
                        glbSQL = glbSQL & ", inConsideraCIDAfastamento = " & IIf(chkConsiderarCIDMesmoAfastamento.Value = 1, "-1", "0")
                        glbSQL = glbSQL & ", inAuxilioDoencaINSS = " & IIf(ChkConsideraAuxDoencaINSS.Value = 1, "-1", "0")
                        glbSQL = glbSQL & ", inProrrogaMaternidade = " & IIf(ChkProrrogaMaternidade.Value = 1, "1", "0")
                        ' The IIf chooses between two complete fragments, which produce the same
                        ' text as the single-column form used on the insert path.
                        glbSQL = glbSQL & IIf(chkinDesconsideraAfastAnt.Value = 1, ", inDesconsideraAfastAnt = " & "-1", ", inDesconsideraAfastAnt = " & "0")
                        glbSQL = glbSQL & ", codMotAfast_eSocial = " & CStr(buscaESocialMotivoAfastamento(CStr(Val(mskMotivoDoAfastamentoTemporario.Text)), True))
                        glbSQL = glbSQL & " WHERE "
                        glbSQL = glbSQL & "CdAfastamento = " & Val(mskcdAfastamento.Text)

                        If Not supCreateRecordset(glbSQL, TStatic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TTableDirect, glbPlataforma) Then
                            GoTo LbError
                        End If

                        ' The audit log records an alteration, together with the code as typed.
                        supLogAtualizacao(sbbButtonBar.Menu, "ALT MOTIVOAFASTAMENTO - cdAfastamento:" & mskcdAfastamento.Text)
                    End If

                    ' The TCE parameters receive the code on both the insert and the update paths,
                    ' before they are passed to Gravar.
                    locParametrosTCE.FieldByName("CdAfastamento").Value = Val(mskcdAfastamento.Text)

                    ' The TCE record is written only when bTCE_MinasGerais is False. If that write
                    ' fails, the whole transaction is rolled back and the method leaves at once.
                    If Not bTCE_MinasGerais Then
                        If Not locFactoryTriggerTCE.Gravar(False, locParametrosTCE) Then
                            supRollback()
                            Exit Sub
                        End If
                    End If

                    ' The interval rows are saved under the same code. A failure goes to LbError,
                    ' after the main row has already been written in this transaction.
                    If Not GravaIntervalos(Val(mskcdAfastamento.Text)) Then GoTo LbError

                    ' ATUALIZAR TODOS OS AFASTAMENTOS DESTA COMPETENCIA PASSANDO O INDICADOR DE CONSIDERACAO PARA O SEFIP_RGPS
                    glbSQL = "UPDATE HistoricoAfastamento set inParticipaSEFIP = " & IIf(ChkInConsideraSEFIP.Value, "-1", "0")
                    glbSQL = glbSQL & " where CdMotivoAfastamento = " & Val(mskcdAfastamento.Text)
                    glbSQL = glbSQL & " and year(dtInicioAfastamento) = " & Year(glbDtRef)
                    glbSQL = glbSQL & " and month(dtInicioAfastamento) = " & Month(glbDtRef)

                    If Not supCreateRecordset(glbSQL, TStatic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TTableDirect, glbPlataforma) Then
                        GoTo LbError
                    End If

                    ' Alterar afastamentos ja informados para NÃO marcar AfastMaternidadeFundoPrev quando somente um estiver marcado
                    If chkinAfastMaternidadeFundoPrev.Value = 1 Then
                        glbSQL = "Update MotivoAfastamento set inAfastMaternidadeFundoPrev = 0"
                        glbSQL = glbSQL & " WHERE "
                        glbSQL = glbSQL & "CdAfastamento <> " & Val(mskcdAfastamento.Text)

                        If Not supCreateRecordset(glbSQL, TStatic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TTableDirect, glbPlataforma) Then
                            GoTo LbError
                        End If
                    End If
                    AtualizaIndicadorMatrizCalendario(True, True)

                    ' The progress window is created before the possibly long rebuild. DoEvents6
                    ' lets the window paint before the work starts.
                    Call InstanciaProgressoCria("Atualização", 1, False, "Aguarde...", "", "", "", False)
                    DoEvents6()
                    Call InstanciaProgressoAtualiza("Aguarde... atualizando", "", "Histórico Afastamento Intervalos.", "", 0)

                    ' The interval history is rebuilt only when VerificaAlteraparaIntervalos
                    ' reports that the change affects intervals.
                    If VerificaAlteraparaIntervalos() Then

                        ' The query returns one row per contract and reason, so each contract is
                        ' rebuilt once, however many leave records it has.
                        glbSQL = "select distinct HA.cdMatricula,HA.sqContrato, HA.cdMotivoAfastamento" & " from HISTORICOAFASTAMENTO HA inner join Funcionario FF"
                        glbSQL = glbSQL & " on FF.cdMatricula = HA.CdMatricula"
                        glbSQL = glbSQL & " and FF.SqContrato = Ha.SqContrato"
                        ' Contracts still active, or terminated no earlier than one month before
                        ' glbDtRef, are included. The cutoff date is written as mm/dd/yyyy: a
                        ' reference date in month 5 gives a cutoff in month 4.
                        glbSQL = glbSQL & " where (dtRescisao is null or dtRescisao >= " & Format6(DateAdd6("m", -1, glbDtRef), "mm/dd/yyyy", 0, 0) & ")"
                        glbSQL = glbSQL & " and CdMotivoAfastamento = " & Val(mskcdAfastamento.Text)

                        If Not supCreateRecordset(glbSQL, TStatic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TForwardOnly, glbPlataforma, supMotivoAfast) Then
                            GoTo LbError
                        End If

                        ' Runs once before the loop, not once per contract.
                        RefazHistoricoAfastamentoIntervalo_VIGENCIA_DROP()

                        Do While supMotivoAfast.EOF = False
                            ' The progress text shows the matricula and contract, plus the current
                            ' position out of RecordCount.
                            Call InstanciaProgressoAtualiza("Aguarde... atualizando a base de dados.", "", "Histórico Afastamento Intervalos.", supMotivoAfast("cdMatricula").Value & "/" & supMotivoAfast("Sqcontrato").Value & " sequência " & supMotivoAfast.AbsolutePosition & " de " & supMotivoAfast.RecordCount, 0)

                            ' The rebuild variant follows the "disregard previous leave" checkbox.
                            ' If either variant fails, the loop stops and control goes to LbError.
                            If chkinDesconsideraAfastAnt.Value = 1 Then
                                If Not RefazHistoricoAfastamentoIntervaloDesconsideraAnt(supMotivoAfast("cdMatricula").Value, supMotivoAfast("Sqcontrato").Value, supMotivoAfast("cdMotivoAfastamento").Value) Then GoTo LbError
                            Else
                                If Not RefazHistoricoAfastamentoIntervalo(supMotivoAfast("cdMatricula").Value, supMotivoAfast("Sqcontrato").Value, supMotivoAfast("cdMotivoAfastamento").Value) Then GoTo LbError
                            End If
                            supMotivoAfast.MoveNext()

                        Loop

                        supMotivoAfast.Close()

                    End If

                    ' Reloads the reasons for the current period after all the writes above.
                    CarregaMotivoAfastamentoCompetencia()
                    Call InstanciaProgressoDestroi()

                    DeletaFiltroResultadoCod(0, 0, 28)

                    ' The commit covers every write since supBeginTrans.
                    ' subAtualizaFilaeSocial2230 runs after it, outside the transaction.
                    supCommitTrans()
                    snpMotivoAfastamento.Close()
                    subAtualizaFilaeSocial2230()

                    ' The interval field is cleared explicitly before the general form reset.
                    mskvlMesesMinimo.Clear()

                    supLimpaForm(Form)

                    ' * Dispara evento SETFOCO.
                    If InProgressSETFoco = False Then
                        ' SETFOCO is called late-bound by name. The InProgressSETFoco check keeps
                        ' it from being raised while it is already running.
                        CallByName(Me, "SETFOCO", VbMethod)
                    End If
                End If
            End If
        End If
        ' Reached after a successful save, and also when opening a recordset or the permission
        ' check fails.
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

LbError:

        Screen6.MousePointer = MousePointerConstants.vbDefault

        ' A result of 1 retries the statement that failed, and 2 clears the form and raises
        ' SETFOCO. Any other value simply leaves, with the pointer already reset.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                ' * Dispara evento SETFOCO.
                If InProgressSETFoco = False Then
                    CallByName(Me, "SETFOCO", VbMethod)
                End If
        End Select

    End Sub

#End Region
End Class
