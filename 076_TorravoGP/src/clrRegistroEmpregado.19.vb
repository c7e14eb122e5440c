' Copies the employee contract shown on the form to a new registration number and contract
' sequence. The copy is plain, or supplementary and tied to the source when glfSuplementar is set.
' After validating the copy fields, it clones the source rows of Funcionario, FuncionarioEstagio
' and HistoricoFuncionarioProcesso into uniquely named work tables, rewrites their keys and dates,
' and inserts them back. It then points the form at the new contract, builds career and salary
' history month by month up to glbDtRef, records vacation, 13th-salary and other data, and
' commits. The database work between supBeginTrans and supCommitTrans shares one transaction, and
' both error labels lead to the same rollback handler.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrRegistroEmpregado
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Handles the copy confirmation: the source contract comes from mskCdMatricula, mskCdDigito
    ''' and mskSqContrato, and the target comes from the matching Copia fields.
    ''' </summary>
    Public Sub cmdOkCopia_Click()

        Dim strWork As String
        Dim strWorkEst As String
        Dim strWorkProHis As String
        Dim dtAdm As String = ""
        Dim dtResc As String = ""
        Dim nivel_cargo As Short
        Dim strInicioHist As String
        Dim strSQL As String
        Dim propriedades As Object

        ' Format6 with "000000" pads the timer value to six digits, so a value of 4512 would give
        ' "Work004512"; the other two names get their suffix the same way.
        strWork = "Work" & Format6(Timer6(), "000000", 0, 0)
        strWorkEst = "WorkEst" & Format6(Timer6(), "000000", 0, 0)
        strWorkProHis = "WorkProHis" & Format6(Timer6(), "000000", 0, 0)

        ' From here a runtime error jumps to the handler at the end, which calls supRollback
        ' before reporting.
        On Error GoTo PreparaCopia_Click_Trata_Erro

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Each required-field check resets the pointer and returns focus to the empty field before
        ' leaving.
        If mskcdMatriculaCopia.Text = "" Then
            supSMsgBox("Informe o código da matrícula.", vbInformation + vbOKOnly)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supVoltaCampo(mskcdMatriculaCopia)
            Exit Sub
        End If

        If mskcdDigitoCopia.Text = "" Then
            supSMsgBox("Informe o dígito da matrícula.", vbInformation + vbOKOnly)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supVoltaCampo(mskcdDigitoCopia)
            Exit Sub
        End If
        If msksqContCopia.Text = "" Then
            supSMsgBox("Informe a sequência de Contrato.", vbInformation + vbOKOnly)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supVoltaCampo(msksqContCopia)

            Exit Sub
        End If

        ' cópia padrao e suplementar não pode existir no grupo de empresas
        If ExisteMatriculaNoGrupoDeEmpresa(CInt(mskcdMatriculaCopia.Text), locMsg, 0, 0, "", glfSuplementar, If(glfSuplementar, msksqContCopia.Text, 0), If(glfSuplementar, 1, Not glfSuplementar)) Then
            ' locMsg, passed to the group check above, supplies the company list shown in this
            ' message.
            supSMsgBox("Matrícula já existe para Empresa(s): " & locMsg, vbExclamation)
            supVoltaCampo(mskcdMatriculaCopia)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If


        ' The copy is refused only when both checks return True, and focus then goes back to the
        ' admission date.
        If VerificaDataMovimentoFolha(mskdtAdmissaoCopia.Text, glbDtRef) Then
            If VerificaCalculoFechado(-1, 9) Then
                supVoltaCampo(mskdtAdmissaoCopia)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
        End If

        ' A blank or zero change reason defaults to 1. This value later feeds cdMotivoCargo,
        ' cdMotivoSalario and the salary-history call.
        If mskCdMotivoAlteracao.Text = "" Or _
            mskCdMotivoAlteracao.Text = "0" Then
            mskCdMotivoAlteracao.Text = "1"
        End If

        ' FormattedText gives the masked date text that IsDate6 and Format6 work on below; the end
        ' date is read only for supplementary contracts.
        dtAdm = mskdtAdmissaoCopia.FormattedText
        If glfSuplementar Then
            dtResc = mskdtFimMovimentoCopia.FormattedText
        End If

        ' glfdtCopiaContrato keeps its previous value when the source record has no copy date.
        If Not IsNull(snpFuncionario!dtCopiaContrato.Value) Then
            glfdtCopiaContrato = snpFuncionario!dtCopiaContrato.Value
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' An invalid admission date stops the copy; the pointer is reset only when
        ' supCampoPreenchido returns False.
        If IsDate6(dtAdm) = False Then
            If Not supCampoPreenchido(mskdtAdmissaoCopia) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If
            Exit Sub
        End If

        If glfSuplementar Then
            If IsDate6(dtResc) = False Then
                If Not supCampoPreenchido(mskdtFimMovimentoCopia) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                End If
                Exit Sub
            End If
            ' For a supplementary contract the end of movement may equal the admission date but
            ' not precede it.
            If CDate6(dtResc) < CDate6(dtAdm) Then
                supSMsgBox("Data de Fim do Movimento menor que a data de Admissão.", vbInformation + vbOKOnly)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' The substitute is compared against the copy registration text without its check
            ' digit.
            If glfCdMatriculaSubsCopia = CStr(mskcdMatriculaCopia.Text) Then
                supSMsgBox("O funcionário não pode substituir ele mesmo.", vbInformation + vbOKOnly)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
        End If

        ' The target key is the registration text with the digit appended, so "1234" and "5" give
        ' cdMatricula 12345; any row on that key and sequence means the target already exists.
        strSQL = "SELECT * " & vbNewLine & _
                 " FROM Funcionario " & vbNewLine & _
                 "WHERE cdMatricula = " & mskcdMatriculaCopia.Text & mskcdDigitoCopia.Text & " " & vbNewLine & _
                 "  AND sqContrato  = " & msksqContCopia.Text

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.GetRS, glbPlataforma, snpWork) Then Exit Sub

        If Not snpWork.EOF Then
            supSMsgBox("Matrícula já cadastrada.", vbInformation + vbOKOnly)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supVoltaCampo(mskcdMatriculaCopia)
            Exit Sub
        Else
            snpWork.Close()
        End If

        ' Everything up to supCommitTrans runs in one transaction, so work tables, inserts,
        ' histories and drops are undone together by supRollback.
        supBeginTrans()

        ' cria funcionario
        strSQL = "SELECT * into " & strWork & " " & vbNewLine & _
                 " FROM Funcionario " & vbNewLine & _
                 "WHERE cdMatricula = " & mskCdMatricula.Text & mskCdDigito.Text & " " & vbNewLine & _
                 "  AND sqContrato  = " & mskSqContrato.Text

        ' SELECT INTO creates the work table from the source contract's rows, and it must run
        ' before the UPDATE and INSERT that use strWork.
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecSQL, glbPlataforma) Then
        End If

        ' cria FuncionarioEstagio
        strSQL = "SELECT * into " & strWorkEst & " " & vbNewLine & _
                   " FROM FuncionarioEstagio " & vbNewLine & _
                  "WHERE cdMatricula = " & mskCdMatricula.Text & mskCdDigito.Text & " " & vbNewLine & _
                    "  AND sqContrato  = " & mskSqContrato.Text
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecSQL, glbPlataforma) Then
        End If

        ' cria HistoricoFuncionarioProcesso
        strSQL = "SELECT * into " & strWorkProHis & " " & vbNewLine & _
                   " FROM HistoricoFuncionarioProcesso " & vbNewLine & _
                  "WHERE cd_Matricula = " & mskCdMatricula.Text & mskCdDigito.Text & " " & vbNewLine & _
                    "  AND sq_Contrato  = " & mskSqContrato.Text
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecSQL, glbPlataforma) Then
        End If

        ' With the 13th-salary flag checked, an admission in an earlier year starts the period on
        ' "01/01/" plus the reference year. Otherwise the period starts on the admission date
        ' itself.
        If chkIn13Sal.Value = 1 Then
            If Year(CDate(mskdtAdmissaoCopia.Text)) < Year(CDate(glbDtRef)) Then
                ocxdtInicioPeriodo13s.Text = "01/01/" & Year(CDate(glbDtRef))
            Else
                ocxdtInicioPeriodo13s.Text = mskdtAdmissaoCopia.Text
            End If

        End If


        ' Moves the cloned row to the target key and restarts its dates. Admission, FGTS option,
        ' vacation base and last vacation take the admission date. Cargo, level and band starts
        ' take the first of the admission month, so an admission on the 15th of March is written
        ' as 03/01 of that year. Termination fields are cleared, inclusion and copy dates take
        ' glbDtRef, and all dates go out as mm/dd/yyyy inside # delimiters.
        strSQL = "UPDATE " & strWork & _
                 "   SET cdMatricula           =  " & mskcdMatriculaCopia.Text & mskcdDigitoCopia.Text & _
                 "      ,SqContrato           =  " & msksqContCopia.Text & _
                 "      ,cd_matricula_esocial = '" & RecuperarMatriculaEsocial() & "'" & _
                 "      ,dtAdmissao           = #" & Format6(dtAdm, "mm/dd/yyyy", 0, 0) & "# " & _
                 "      ,DtOpcaoFgts          = #" & Format6(dtAdm, "mm/dd/yyyy", 0, 0) & "# " & _
                 "      ,DtBaseAqFerias       = #" & Format6(dtAdm, "mm/dd/yyyy", 0, 0) & "# " & _
                 "      ,DtUltPerFerGoz       = #" & Format6(dtAdm, "mm/dd/yyyy", 0, 0) & "# " & _
                 "      ,DtInicioPeriodo13s   = #" & Format6(ocxdtInicioPeriodo13s.Text, "mm/dd/yyyy", 0, 0) & "# " & _
                 "      ,dtInicioCargo        = #" & Format6("01/" & Format6(dtAdm, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#" & _
                 "      ,dtInicioNivel        = #" & Format6("01/" & Format6(dtAdm, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#" & _
                 "      ,dtInicioFaixa        = #" & Format6("01/" & Format6(dtAdm, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#" & _
                 "      ,dtRescisao           = NULL" & _
                 "      ,dtCalcRescisao       = NULL" & _
                 "      ,dtReintegracao       = NULL" & _
                 "      ,dtAltFer13s          = NULL" & _
                 "      ,dtInclusao           = #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#" & _
                 "      ,dtCopiaContrato      = #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        ' A supplementary contract also stores the source key, the end of movement and the
        ' substituted employee's key.
        If glfSuplementar Then
            strSQL = strSQL & _
                     " ,cdMatriculaSupl =  " & mskCdMatricula.Text & mskCdDigito.Text & _
                     " ,sqContratoSupl  =  " & mskSqContrato.Text & _
                     " ,dtFimMovtoSupl  = #" & Format6(dtResc, "mm/dd/yyyy", 0, 0) & "#" & _
                     " ,cdMatriculaSub  =  " & glfCdMatriculaSubsCopia & _
                     " ,sqContratoSub   =  " & glfSqContratoSubsCopia
        End If
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecSQL, glbPlataforma) Then
        End If

        ' The stage and process-history clones only need their key columns changed before
        ' insertion.
        strSQL = "UPDATE " & strWorkEst & _
                   " SET cdMatricula = " & mskcdMatriculaCopia.Text & mskcdDigitoCopia.Text & _
                   ",SqContrato = " & msksqContCopia.Text
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecSQL, glbPlataforma) Then
        End If

        strSQL = "UPDATE " & strWorkProHis & _
                  " SET cd_Matricula = " & mskcdMatriculaCopia.Text & mskcdDigitoCopia.Text & _
                       ",Sq_Contrato = " & msksqContCopia.Text
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecSQL, glbPlataforma) Then
        End If

        ' The rewritten work-table rows create the new contract while the source rows stay as they
        ' were.
        strSQL = "INSERT INTO Funcionario " & vbNewLine & _
                       "SELECT * FROM " & strWork
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecSQL, glbPlataforma) Then
        End If


        strSQL = "INSERT INTO FuncionarioEstagio " & vbNewLine & _
                          "SELECT * FROM " & strWorkEst
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecSQL, glbPlataforma) Then
        End If

        ' Unlike the two inserts above, this one names seven columns, so other columns of the
        ' process-history table are not carried over.
        strSQL = "INSERT INTO HistoricoFuncionarioProcesso " & vbNewLine & _
                        "(CD_MATRICULA, SQ_CONTRATO, DT_INICIO, DT_TERMINO, ID_PROCESSO_INSS, ID_PROCESSO_IRRF, ID_PROCESSO_FGTS) " & vbNewLine & _
                 "SELECT CD_MATRICULA, SQ_CONTRATO, DT_INICIO, DT_TERMINO, ID_PROCESSO_INSS, ID_PROCESSO_IRRF, ID_PROCESSO_FGTS FROM " & strWorkProHis
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecSQL, glbPlataforma) Then
        End If

        ' From here the form shows the new contract, and the history steps below take their key
        ' from glfcdMatricula and mskSqContrato.
        mskDtRescisao.Clear()
        mskDtUltPerFerGoz.Text = Format6(dtAdm, "dd/mm/yyyy", 0, 0)
        mskDtAdmissao.Text = Format6(dtAdm, "dd/mm/yyyy", 0, 0)

        ' The key is built the same way as in the SQL above: registration text followed by the
        ' digit.
        glfcdMatricula = CInt(mskcdMatriculaCopia.Text & mskcdDigitoCopia.Text)
        mskSqContrato.Text = msksqContCopia.Text

        ' gera historico a partir do mes da admissao ate o mes positulado
        strInicioHist = "01/" & Format6(dtAdm, "mm/yyyy", 0, 0)

        ' One history object is keyed once to the new contract and reused for every month; only
        ' DataInicioHistorico changes on each pass.
        glfHistorico = New clsHistorico
        glfHistorico.matricula = CInt(glfcdMatricula)
        glfHistorico.Seq_Contrato = CShort(mskSqContrato.Text)

        propriedades = Nothing
        ' Both sides are six-digit yyyymm strings, so text comparison orders them correctly. The
        ' walk is inclusive: admission in November with a January reference month in the next year
        ' gives three passes.
        While Format6(strInicioHist, "yyyymm", 0, 0) <= Format6(glbDtRef, "yyyymm", 0, 0)

            glfHistorico.DataInicioHistorico = strInicioHist

            ' The first call of each month sends a pipe-separated request with the history type, a
            ' fixed code, the new registration and the contract sequence, and no property set.
            If Not glfHistorico.Servico(CStr(enuTipoHistorico.TipoHistoricoCarreira) & "|" & CStr(12) & "|" & CStr(glfcdMatricula) & "|" & msksqContCopia.Text, Nothing) Then ' TipoHistoricoCarreira
                supSMsgBox("Ocorreram erros durante a criação dos históricos. Cópia cancelada.", vbInformation + vbOKOnly)
                ' CopiaErro falls into the same handler as runtime errors, so a failed history
                ' rolls back the whole copy.
                GoTo CopiaErro
            End If

            propriedades = Nothing

            ' A fresh dictionary is built for each month; CompareMode 1 makes its key lookups
            ' case-insensitive.
            propriedades = CreateObject6("Scripting.Dictionary", "")
            propriedades.CompareMode = 1

            locString = "propriedades"

            ' Cargo, location and salary-structure values come from the form's current fields, so
            ' every month receives the same career data.
            propriedades("nrServico") = enuTipoHistorico.TipoHistoricoCarreira ' 21
            propriedades("Acao") = enuH_ServicoClasseHistorico.HC_cdCargo '3
            propriedades("tpRegistro") = 0

            propriedades("cdCargo") = mskCdCargo.Text
            propriedades("cdFuncaoCargo") = Trim(txtcdFuncaoCargo.Text)
            propriedades("nrNivelCargo") = msknrNivelCargo.Text
            propriedades("cdMotivoCargo") = Val(mskCdMotivoAlteracao.Text)
            propriedades("cdFilial") = mskCdFilial.Text

            propriedades("cdLocalTrabalho") = mskCdLocal.Text
            propriedades("cdLocalContracheque") = mskcdLocalCCheque.Text

            propriedades("cdEstruturaSalarial") = Val(mskcdEstruturaSalarial.Text)
            propriedades("cdGrupoFaixaSalarial") = Val(mskcdGrupoFaixaSalarial.Text)
            propriedades("nrSequenciaFaixa") = Val(mskCdFaixaSal.Text)
            ' Combo indexes 0 to 3 map to M, D, H and T, while no selection (-1) or any other
            ' index sends a blank.
            If cboTpPagamento.ListIndex = 0 Then
                propriedades("tpPagamento") = "M"
            ElseIf cboTpPagamento.ListIndex = 1 Then
                propriedades("tpPagamento") = "D"
            ElseIf cboTpPagamento.ListIndex = 2 Then
                propriedades("tpPagamento") = "H"
            ElseIf cboTpPagamento.ListIndex = 3 Then
                propriedades("tpPagamento") = "T"
            Else
                propriedades("tpPagamento") = " "
            End If

            ' Salary amounts and their dates are sent as -1 and as the text "NULL" instead of
            ' being read from the form.
            propriedades("vlSalarioFaixa") = -1
            propriedades("vlCotacaoIndicadorFaixa") = -1
            propriedades("dtInicioFaixa") = "NULL"
            propriedades("dtFinalFaixa") = "NULL"

            propriedades("vlSalarioFixo") = -1
            propriedades("vlCotacaoIndicadorFixo") = -1
            propriedades("dtInicioFixo") = "NULL"
            propriedades("dtFinalFixo") = "NULL"

            propriedades("cdMotivoSalario") = mskCdMotivoAlteracao.Text
            propriedades("cdVinculoEmpregaticio") = mskCdVinculoEmpregaticio.Text
            propriedades("cdGrupoFuncional") = mskcdGrupoFuncional.Text
            ' The bank, agency, account, digit and account type come from slots 4 to 8 of
            ' glfBancos.
            propriedades("nrBancoCC") = glfBancos(4).campo2
            propriedades("nrAgenciaCC") = glfBancos(5).campo2
            propriedades("nrContaCC") = glfBancos(6).campo2
            propriedades("dgContaCC") = glfBancos(7).campo2
            propriedades("tpContaCC") = glfBancos(8).campo2

            propriedades("cdAgenteNocivo") = Val(mskcdAgenteNocivo.Text)
            propriedades("Origem") = Me.Form.Name

            ' The second call names the service type, the cargo action and locString, and passes
            ' the filled dictionary.
            If Not glfHistorico.Servico(CStr(enuTipoHistorico.TipoHistoricoCarreira) & "|" & CStr(enuH_ServicoClasseHistorico.HC_cdCargo) & "|" & locString, propriedades) Then ' TipoHistoricoCarreira, HC_cdCargo
                supSMsgBox("Ocorreram erros durante a criação dos históricos. Cópia cancelada.", vbInformation + vbOKOnly)
                GoTo CopiaErro
            End If

            propriedades = Nothing

            ' This advances one month. The day is always 01, so adding a month never runs past a
            ' month end.
            strInicioHist = CStr(VB6VariantMethods.DateAdd6("M", 1, Format6(strInicioHist, "dd/mm/yyyy", 0, 0)))

        End While

        ' gera historico de ferias
        If chkInFerias.Value <> 0 Then
            ' Vacation history is written only when the vacation checkbox is set, while the
            ' 13th-salary and other-data steps always run.
            VerificaPeriodoFerias(glfRetorno)
        End If
        ' gera historico do 13 salario
        Grava13Salario(glfRetorno)

        ' gera historico dos bancos
        glfLogOperacao = 0
        ' GravaOutrosDados runs right after glfLogOperacao is set to 0.
        GravaOutrosDados(glfRetorno)

        strInicioHist = Format6(dtAdm, "dd/mm/yyyy", 0, 0)

        ' A blank level becomes 0; otherwise the text is converted to Short on assignment.
        If msknrNivelCargo.Text = "" Then
            nivel_cargo = 0
        Else
            nivel_cargo = msknrNivelCargo.Text
        End If
        ' glfFormOrigem holds the form name only while salary histories are generated, and it is
        ' cleared on both the success and failure paths.
        glfFormOrigem = Me.Form.Name

        Dim dat_fim_carreira As String

        dat_fim_carreira = ""

        dat_fim_carreira = "01/" & Format6(dtAdm, "mm/yyyy", 0, 0)
        ' This repeats the inclusive month walk of the career loop, starting again from the first
        ' of the admission month.
        While Format6(dat_fim_carreira, "yyyymm", 0, 0) <= Format6(glbDtRef, "yyyymm", 0, 0)

            glfHistorico.DataInicioHistorico = dat_fim_carreira

            ' Each pass passes the full admission date as dd/mm/yyyy, alongside the month start in
            ' dat_fim_carreira.
            strInicioHist = Format6(dtAdm, "dd/mm/yyyy", 0, 0)

            ' The payment type sent here is the first character of the combo's text, not the index
            ' mapping used in the career loop.
            If Not GeraHistoricoSalarial(glfcdMatricula, mskSqContrato.Text, dat_fim_carreira, mskCdCargo.Text, nivel_cargo, txtcdFuncaoCargo.Text, Val(mskCdMotivoAlteracao.Text), _
                                     glfCdMotivoAnt, Val(mskCdFaixaSal.Text), Val(mskcdGrupoFaixaSalarial.Text), Val(mskcdEstruturaSalarial.Text), strInicioHist, "", False, Mid(cboTpPagamento.Text, 1, 1), 0, 1, False, 0, False) Then
                glfFormOrigem = ""
                Exit Sub
            End If

            dat_fim_carreira = CStr(VB6VariantMethods.DateAdd6("M", 1, Format6(dat_fim_carreira, "dd/mm/yyyy", 0, 0)))
        End While

        glfFormOrigem = ""

        InicializaLogCadastro("Funcionario", "cdMatricula = 0 and sqContrato = 0") '0 é sempre igual a 0
        ' The log entry is keyed on the new contract and described by its registration and
        ' sequence separated by a space.
        GravaLogCadastro("Funcionario", "cdMatricula = " & glfcdMatricula & " and sqContrato = " & mskSqContrato.Text, glfcdMatricula & " " & mskSqContrato.Text)

        ' The work tables are dropped inside the transaction once their rows have been inserted.
        strSQL = "DROP TABLE " & strWork
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecSQL, glbPlataforma) Then
        End If

        strSQL = "DROP TABLE " & strWorkEst
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecSQL, glbPlataforma) Then
        End If

        strSQL = "DROP TABLE " & strWorkProHis
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecSQL, glbPlataforma) Then
        End If

        ' Preparation runs for the new contract and then for the source contract, and a failure in
        ' either rolls back the whole copy.
        If Not funPreparaAtualizacaoFFHC(CInt(mskcdMatriculaCopia.Text & mskcdDigitoCopia.Text), CShort(msksqContCopia.Text)) Then
            GoTo CopiaErro
        End If
        If Not funPreparaAtualizacaoFFHC(CInt(mskCdMatricula.Text & mskCdDigito.Text), CShort(mskSqContrato.Text)) Then
            GoTo CopiaErro
        End If

        ' The commit happens before eSocial queueing, so the queued events refer to rows that are
        ' already saved.
        supCommitTrans()

        ' Each eSocial event is queued only when the module is enabled and the initial-load check
        ' for that event returns True.
        If funHabilitaeSocial("Empregado", False) Then
            If eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2200, 0) Then
                Call EnviarParaFilaEsocial(CInt(mskcdMatriculaCopia.Text & mskcdDigitoCopia.Text), CInt(msksqContCopia.Text))
            End If
        End If

        If funHabilitaeSocial("Empregado", False) Then
            If eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2400, 0) Then
                Call EnviarParaFilaEsocial2400(CInt(mskcdMatriculaCopia.Text & mskcdDigitoCopia.Text), CInt(msksqContCopia.Text))
            End If
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' The final steps restore the buttons, show a message matching copy or supplementary mode,
        ' disable deletion and reset the form for new entry.
        CopiaHabilitabotoes()
        If glfSuplementar Then
            supSMsgBox("Fim da criação do Contrato Suplementar.", vbInformation + vbOKOnly)
        Else
            supSMsgBox("Fim da Cópia.", vbInformation + vbOKOnly)
        End If
        sbbButtonBar.Buttons.Item("Exclui").Enabled = False
        If Val(mskCdMatricula.Text) = 999999 Then
            mskSqContrato.Clear()
        End If
        Limpa_form()
        ' Focus moves to the first tab and registration field only when the name field is disabled
        ' after Limpa_form.
        If TxtNmFuncionario.Enabled = True Then
        Else
            TrocaTab(SSTab1, 0)
            supVoltaCampo(Me.mskCdMatricula)
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
        '-----------------------------------------------------------
CopiaErro:
' Both labels share this handler. It rolls back first; then a result of 1 from supVerificaErro
' retries the failing statement with Resume, and 2 clears the form.
PreparaCopia_Click_Trata_Erro:
        supRollback()
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
        End Select
    End Sub

End Class
