' Saves the employee template record from the registration form and refreshes its internship data.
' GravaDadosFuncionarioPadrao builds an UPDATE statement for table FuncionarioPadrao from the form
' controls, the glfBancos bank array and the glf* values held on the controller. It runs that
' statement through supCreateRecordset and then calls GravaIndicadorFuncional. Finally it replaces
' the internship record through clsFuncionarioEstagioBLL. Success or failure is reported through
' glfGravouFuncionario and glfRetorno, so callers read those fields after the call.
Option Strict Off
Option Explicit On
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports LayoutsESocial
Imports GP.DAO
Imports GP.Dominio
Imports GP.Comum

Partial Public Class clrRegistroEmpregado
	Inherits SUControlador


    ''' <summary>
    ''' Date values are written as #mm/dd/yyyy# literals whatever display format the mask uses.
    ''' Yes/no flags are written either as -1/0 numbers or as quoted "S"/"N" letters, depending on
    ''' the column. Any runtime error, including a failed CShort or CDbl conversion of form text,
    ''' jumps to TrataErro. The UPDATE is built only while snpFuncionarioPadrao has a current row.
    ''' </summary>
    Private Sub GravaDadosFuncionarioPadrao()
        ' Created up front so the internship section after the UPDATE can delete and then rewrite
        ' the record for the current matricula and contract.
        Dim o As New clsFuncionarioEstagioBLL

        On Error GoTo TrataErro

        ' Starts as success (-1); only the error handler sets it back to 0.
        glfGravouFuncionario = -1
        If snpFuncionarioPadrao.EOF = False Then
            glfLogOperacao = -1
            locSql = "UPDATE FuncionarioPadrao SET "

            ' An empty mask becomes SQL null instead of a formatted date.
            If mskDtAdmissao.Text = "" Then
                locSql = locSql & " dtadmissao = null"
            Else
                locSql = locSql & " dtadmissao = #" & Format6(mskDtAdmissao.Text, "mm/dd/yyyy") & "#"
            End If

            If mskdtFimContrato.Text = "" Then
                locSql = locSql & ", dtFimContrato = null"
            Else
                locSql = locSql & ", dtFimContrato = #" & Format6(mskdtFimContrato.Text, "mm/dd/yyyy") & "#"
            End If

            ' The checkbox is turned into "S" or "N", and RetornaCampoItemID maps that letter to
            ' the stored value for item 148000. The result is appended unquoted.
            locSql = locSql & ", inClauAssec = " & OBJeSocialValida.RetornaCampoItemID(148000, If(chkinClauAssec.Value = 1, "S", "N"))

            locSql = locSql & ", cdAdmissao = " & TrataNulo(mskCdAdmissao.Text, "V")

            If mskDtOpcaoFgts.Text = "" Then
                locSql = locSql & ", DtOpcaoFgts = null"
            Else
                locSql = locSql & ", DtOpcaoFgts = #" & Format6(mskDtOpcaoFgts.Text, "mm/dd/yyyy") & "#"
            End If

            ' Without a valid rescission date, the notice date, the rescission date and the
            ' rescission calculation date are all cleared together. This keeps a half-filled
            ' termination from being stored.
            If IsDate6(mskDtRescisao.Text) = False Then
                locSql = locSql & ", DtAvisoPrevio  = NULL" & vbNewLine _
                               & "                           , dtRescisao     = NULL" & vbNewLine _
                               & "                           , dtCalcRescisao = NULL"
            Else
                locSql = locSql & ", dtRescisao = #" & Format6(mskDtRescisao.Text, "mm/dd/yyyy") & "#"
                ' If the calculation date is blank or invalid, it defaults to the rescission date
                ' itself. For example, a valid rescission date with an empty calculation mask
                ' writes the same date to both columns.
                If IsDate6(mskdtCalcRescisao.Text) = False Then
                    locSql = locSql & ", dtCalcRescisao = #" & Format6(mskDtRescisao.Text, "mm/dd/yyyy") & "#"
                Else
                    locSql = locSql & ", dtCalcRescisao = #" & Format6(mskdtCalcRescisao.Text, "mm/dd/yyyy") & "#"
                End If
            End If
            locSql = locSql & ", CdDesligamento = " & TrataNulo(mskCdTipoDesligamento.Text, "V")

            If MskDtUltimoExame.Text = "" Then
                locSql = locSql & ", DtUltimoExame = null"
            Else
                locSql = locSql & ", DtUltimoExame = #" & Format6(MskDtUltimoExame.Text, "mm/dd/yyyy") & "#"
            End If

            If mskDtProximoExame.Text = "" Then
                locSql = locSql & ", DtProximoExame = null"
            Else
                locSql = locSql & ", DtProximoExame = #" & Format6(mskDtProximoExame.Text, "mm/dd/yyyy") & "#"
            End If
            ' Val yields 0 for empty or non-numeric text, so this column and the other Val-based
            ' columns get 0, never null.
            locSql = locSql & ",cdVinculoEmpregaticio=" & Val(mskCdVinculoEmpregaticio.Text)
            ' Checked (Value 1) is stored as -1 and anything else as 0, matching the -1/0 boolean
            ' convention used for these columns.
            locSql = locSql & ",inContribuiINSS=" & If(chkinContribuiINSS.Value = 1, -1, 0)
            locSql = locSql & ",inContribuiFundoPrev=" & If(chkinContribuiFundoPrev.Value = 1, -1, 0)

            ' Index 0 maps to "N" and index 1 to "B". Every other index, including -1 when nothing
            ' is selected, falls to "P".
            If cboTipoReabilitacao.ListIndex = 0 Then
                locSql = locSql & ", tpReabilitacao = " & """" & supDuplicaAspas("N") & """"
            ElseIf cboTipoReabilitacao.ListIndex = 1 Then
                locSql = locSql & ", tpReabilitacao = " & """" & supDuplicaAspas("B") & """"
            Else
                locSql = locSql & ", tpReabilitacao = " & """" & supDuplicaAspas("P") & """"
            End If

            locSql = locSql & ", cdAgenteNocivo = " & Val(mskcdAgenteNocivo.Text)
            ' CDbl converts the TrataNulo result before formatting. Text that cannot be read as a
            ' number raises an error here and the save goes to TrataErro.
            locSql = locSql & ", PcSat = " & supConverteNumeroFormatoAmericano(CDbl(TrataNulo(TxtPcSat.Text, "V")))
            locSql = locSql & ", PcPericulosidade = " & supConverteNumeroFormatoAmericano(CDbl(TrataNulo(TxtPcPericulosidade.Text, "V")))
            locSql = locSql & ", PcInsalubridade = " & supConverteNumeroFormatoAmericano(CDbl(TrataNulo(TxtPcInsalubridade.Text, "V")))

            If chkConcursado.Value = 1 Then
                locSql = locSql & ", InConcurso = " & """" & supDuplicaAspas("S") & """"
            Else
                locSql = locSql & ", InConcurso = " & """" & supDuplicaAspas("N") & """"
            End If

            If mskDtConcurso.Text = "" Then
                locSql = locSql & ", DtConcurso = null"
            Else
                locSql = locSql & ", DtConcurso = #" & Format6(mskDtConcurso.Text, "mm/dd/yyyy") & "#"
            End If

            If mskdtPosseCargo.Text = "" Then
                locSql = locSql & ", DtPosseCargo = null"
            Else
                locSql = locSql & ", DtPosseCargo = #" & Format6(mskdtPosseCargo.Text, "mm/dd/yyyy") & "#"
            End If

            ' The retired flag follows whether the retirement date parses as a date. The date
            ' column itself, below, is written whenever the mask text is non-empty.
            If IsDate6(mskDtAposentadoria.Text) Then
                locSql = locSql & ", InAposentado = " & """" & supDuplicaAspas("S") & """"
            Else
                locSql = locSql & ", InAposentado = " & """" & supDuplicaAspas("N") & """"
            End If

            If mskDtAposentadoria.Text <> "" Then
                locSql = locSql & ", DtAposentadoria = #" & Format6(mskDtAposentadoria.Text, "mm/dd/yyyy") & "#"
            Else
                locSql = locSql & ", DtAposentadoria = null"
            End If
            ' Five numeric columns are filled in one String.Format call. Each value goes through
            ' Val, so blank masks become 0.
            locSql = locSql & String.Format(", cdTipoAposentadoria = {0}" & vbNewLine _
                                          & "                        , cdEntidade          = {1}" & vbNewLine _
                                          & "                        , cdMatriculaTitular  = {2}" & vbNewLine _
                                          & "                        , sqContratoTitular   = {3}" & vbNewLine _
                                          & "                        , cdVerbaSalario      = {4}", Val(mskcdTipoAposentadoria.Text), Val(mskcdEntidade.Text), _
                                  Val(mskcdMatriculaTit.Text), Val(msksqContratoTit.Text), Val(mskcdVerbaSalario.Text))
            ' An empty origin-job mask stores 0. Otherwise the code typed in the mask is
            ' translated to the job's ID by RetornaIDCargo.
            If mskcdCargoOrigem.Text = "" Then
                locSql = locSql & ",ID_Cargo_Origem = 0"
            Else
                locSql = locSql & ",ID_Cargo_Origem = " & RetornaIDCargo(mskcdCargoOrigem.Text)
            End If

            locSql = locSql & ",OBS_Aposentadoria = " & """" & supDuplicaAspas(txtObsAposent.Text) & """"

            If chkInFerias.Value = 1 Then
                locSql = locSql & ", InFerias = " & """" & supDuplicaAspas("S") & """"
            Else
                locSql = locSql & ", InFerias = " & """" & supDuplicaAspas("N") & """"
            End If
            locSql = locSql & ", CdTipoFerias = " & TrataNulo(mskCdTipoFerias.Text, "V")

            ' The acquisition base date and the last vacation period date are set together, or are
            ' both cleared when the period date is not valid.
            If IsDate6(mskDtUltPerFerGoz.Text) Then
                'TM00005 -> Data base      de aquisição de férias, passou a utilizar o ano da Data Inicial do Período Aquisitivo na base de férias
                locSql = locSql & ", DtBaseAqFerias = #" & Format6(Year(mskDtUltPerFerGoz.Text), "mm/dd/yyyy") & "#"
                locSql = locSql & ", DtUltPerFerGoz = #" & Format6(mskDtUltPerFerGoz.Text, "mm/dd/yyyy") & "#"
            Else
                locSql = locSql & ", DtBaseAqFerias = NULL " & vbNewLine & _
                           "                           , DtUltPerFerGoz = NULL"
            End If

            If chkIn13Sal.Value = 1 Then
                locSql = locSql & ", In13Sal = " & """" & supDuplicaAspas("S") & """"
            Else
                locSql = locSql & ", In13Sal = " & """" & supDuplicaAspas("N") & """"
            End If

            locSql = locSql & ", inConcedeAdtoSalario = " & If(chkinConcedeAdtoSalario.Value = 1, -1, 0)

            ' The advance percentage is sent through supConverteNumeroFormatoAmericano without the
            ' CDbl step used for the other percentages above.
            locSql = locSql & ", PcAdiantSalario      = " & supConverteNumeroFormatoAmericano(txtPcAdiantSalario.Text)

            If chkin14Sal.Value = 1 Then
                locSql = locSql & ", In14Sal = -1"
            Else
                locSql = locSql & ", In14Sal = 0"
            End If
            locSql = locSql & ", cdTipoCargoEmprego = " & Val(mskcdTipoCargoEmprego.Text)


            ' ListIndex -1 (no selection) stores 0. Otherwise the ItemData of the selected entry
            ' is stored, not its position in the list.
            If cboinfoCota.ListIndex = -1 Then
                locSql = locSql & ",infoCota = 0"

            Else
                locSql = locSql & ",infoCota =" & cboinfoCota.ItemData(cboinfoCota.ListIndex)
            End If

            locSql = locSql & ", cdSituacaoContrato = " & Val(mskcdSituacaoContrato.Text)

            locSql = locSql & ", inPossuiSeguroDesemprego = " & If(chkPossuiBenSegDes.Value = 1, -1, 0)

            locSql = locSql & ", inPossuiAcaoFiscal = " & If(chkPossuiAcaoFiscal.Value = 1, -1, 0)
            locSql = locSql & ", cdSindicato = " & TrataNulo(mskCdSindicato.Text, "V")
            locSql = locSql & ", dsConselhoRegional = " & """" & supDuplicaAspas(CStr(TrataNulo(txtDsConselhoRegional.Text, "S"))) & """"

            ' Only indices 0, 1 and 2 add this column. With no selection, InContribuicaoSindical
            ' is left out of the UPDATE and keeps its stored value.
            If cboContrSindical.ListIndex = 0 Then
                locSql = locSql & ", InContribuicaoSindical = " & """" & supDuplicaAspas("N") & """"
            ElseIf cboContrSindical.ListIndex = 1 Then
                locSql = locSql & ", InContribuicaoSindical = " & """" & supDuplicaAspas("S") & """"
            ElseIf cboContrSindical.ListIndex = 2 Then
                locSql = locSql & ", InContribuicaoSindical = " & """" & supDuplicaAspas("X") & """"
            End If

            locSql = locSql & ", cdCI = " & supConverteNumeroFormatoAmericano(TrataNulo(mskNrCI.FormattedText, "V"))

            ' The payroll type is always written as "F" here, whatever the form shows.
            locSql = locSql & ", tpFolha = " & """" & supDuplicaAspas("F") & """"

            ' Positions 0–3 map to "M", "D", "H" and "T". Any other index, including no selection,
            ' stores a single space.
            If cboTpPagamento.ListIndex = 0 Then
                locSql = locSql & ", TpPagamento = " & """" & supDuplicaAspas("M") & """"
            ElseIf cboTpPagamento.ListIndex = 1 Then
                locSql = locSql & ", TpPagamento = " & """" & supDuplicaAspas("D") & """"
            ElseIf cboTpPagamento.ListIndex = 2 Then
                locSql = locSql & ", TpPagamento = " & """" & supDuplicaAspas("H") & """"
            ElseIf cboTpPagamento.ListIndex = 3 Then
                locSql = locSql & ", TpPagamento = " & """" & supDuplicaAspas("T") & """"
            Else
                locSql = locSql & ", TpPagamento = " & """" & supDuplicaAspas(" ") & """"
            End If

            ' The payment form is fixed to "M" for every save.
            locSql = locSql & ", InFormaPagamento = " & """" & supDuplicaAspas("M") & """"

            If chkInIR.Value = 1 Then
                locSql = locSql & ", InIr = " & """" & supDuplicaAspas("S") & """"
            Else
                locSql = locSql & ", InIr = " & """" & supDuplicaAspas("N") & """"
            End If
            locSql = locSql & ", cdTabelaIR = " & Val(mskcdTabelaIRRF.Text)

            If chkInRais.Value = 1 Then
                locSql = locSql & ", InRais = " & """" & supDuplicaAspas("S") & """"
            Else
                locSql = locSql & ", InRais = " & """" & supDuplicaAspas("N") & """"
            End If

            If ChkParticipaCIPA.Value = 1 Then
                locSql = locSql & ", InParticipaCipa = " _
                                & """" & supDuplicaAspas("S") & """"
            Else
                locSql = locSql & ", InParticipaCipa = " _
                                & """" & supDuplicaAspas("N") & """"
            End If

            locSql = locSql & ", DsCargoCipa = " _
                            & """" & supDuplicaAspas(CStr(TrataNulo(TxtDsCargoCipa.Text, "S"))) & """"

            If IsDate6(mskdtInicioCipa.Text) Then
                locSql = locSql & ",dtInicioCipa = #" & Format6(mskdtInicioCipa.Text, "mm/dd/yyyy") & "#"
            Else
                locSql = locSql & ",dtInicioCipa = null"
            End If

            If IsDate6(mskdtFimCipa.Text) Then
                locSql = locSql & ", dtFimCipa = #" & Format6(mskdtFimCipa.Text, "mm/dd/yyyy") & "#"
            Else
                locSql = locSql & ",dtFimCipa = null"
            End If

            If chkInCartaoPonto.Value = 1 Then
                locSql = locSql & ", InCartaoPonto = " _
                                & """" & supDuplicaAspas("S") & """"
            Else
                locSql = locSql & ", InCartaoPonto = " _
                                & """" & supDuplicaAspas("N") & """"
            End If
            locSql = locSql & ", SqCartaoPonto = " _
                            & """" & supDuplicaAspas(CStr(TrataNulo(txtSqCartaoPonto.Text, "S"))) & """"

            ' The checkbox Value is used directly as the condition, so any non-zero state (checked
            ' 1 or grayed 2) stores -1 and only unchecked stores 0.
            locSql = locSql & ", InFolhaPonto = " & If(chkInFolhaPonto.Value, -1, 0)

            ' This also changes the form: when automatic numbering is off, the text box is reset
            ' to "0" before its value is written.
            If chkGeraNrFichaRegistro.Value = System.Windows.Forms.CheckState.Unchecked Then
                txtNrFichaRegistro.Text = "0"
            End If
            locSql = locSql & ", NrFichaRegistro = " & Val(txtNrFichaRegistro.Text)
            ' The branch comes from the controller field glfCdFilial, not from a control on the
            ' form.
            locSql = locSql & ", CdFilial = " & glfCdFilial

            locSql = locSql & ", CdLocal = " & TrataNulo(mskCdLocal.Text, "V")
            locSql = locSql & ", CdLocalCCheque = " & TrataNulo(mskcdLocalCCheque.Text, "V")
            ' The form's job, level, salary structure, group, band and band limit are compared
            ' with the values saved in the glf*Ant fields. If any one differs, the form's job,
            ' level and band codes are written. CShort on the job or band mask raises a conversion
            ' error when the text is empty or non-numeric.
            If (CShort(mskCdCargo.Text) <> glfCdCargoAux) Or (Val(msknrNivelCargo.Text) <> glfNrNivelCargoAnt) _
              Or (Val(mskcdEstruturaSalarial.Text) <> glfcdEstruturaFSant) Or (Val(mskcdGrupoFaixaSalarial.Text) <> glfcdGrupoFSant) _
              Or (CShort(mskCdFaixaSal.Text) <> glfCdFxaCargoAnt) Or (Val(mskCdFaixaSalLimite.Text) <> glfCdFaixaLimiteAnt) Then
                locSql = locSql & ", CdCargo                = " & TrataNulo(mskCdCargo.Text, "V")
                locSql = locSql & ", nrNivelCargo           = " & TrataNulo(msknrNivelCargo.Text, "V")
                locSql = locSql & ", nrSequenciaFaixa       = " & TrataNulo(mskCdFaixaSal.Text, "V")
                locSql = locSql & ", nrSequenciaFaixaLimite = " & TrataNulo(mskCdFaixaSalLimite.Text, "V")
            Else
                ' If nothing changed, the previously held values are written back. When no
                ' previous job is held (glfCdCargoAux = 0), all four columns are reset to 0.
                If glfCdCargoAux <> 0 Then
                    locSql = locSql & ", CdCargo                = " & glfCdCargoAux
                    locSql = locSql & ", nrNivelCargo           = " & glfNrNivelCargoAnt
                    locSql = locSql & ", nrSequenciaFaixa       = " & glfCdFxaCargoAnt
                    locSql = locSql & ", nrSequenciaFaixaLimite = " & glfCdFaixaLimiteAnt
                Else
                    locSql = locSql & ", CdCargo                = " & 0
                    locSql = locSql & ", nrNivelCargo           = " & 0
                    locSql = locSql & ", nrSequenciaFaixa       = " & 0
                    locSql = locSql & ", nrSequenciaFaixaLimite = " & 0
                End If
            End If
            locSql = locSql & ", cdFuncaoCargo        = " & """" & supDuplicaAspas(CStr(TrataNulo(txtcdFuncaoCargo.Text, "S"))) & """"
            locSql = locSql & ", cdGrupoFaixaSalarial =" & Val(mskcdGrupoFaixaSalarial.Text)
            locSql = locSql & ", cdEstruturaSalarial  =" & Val(mskcdEstruturaSalarial.Text)
            ' The vacancy sequence is always reset to 0 on this save.
            locSql = locSql & ", sqVaga = 0"
            locSql = locSql & ", nrConcurso           = " & Val(txtnrConcurso.Text)
            locSql = locSql & ", nrInscricaoConcurso  = " & """" & supDuplicaAspas(CStr(TrataNulo(txtnrInscricaoConcurso.Text, "S"))) & """"
            locSql = locSql & ", inSuspendeCargo      = " & If(chkSuspendeCargo.Value = 1, -1, 0)
            locSql = locSql & ", inSuspendeFaixa      = " & If(chkSuspendeFaixa.Value = 1, -1, 0)
            locSql = locSql & ", cdTurno              = " & TrataNulo(mskcdTurno.Text, "V")
            locSql = locSql & ", cdHorario            = " & TrataNulo(mskcdHorario.Text, "V")
            locSql = locSql & ", CdEscalaTrabalho     = " & TrataNulo(mskCdEscalaTrabalho.Text, "V")
            locSql = locSql & ", CdEscalaRepouso      = " & TrataNulo(MskCdEscalaRepouso.Text, "V")
            locSql = locSql & ", DsDescansoRemunerado = " & """" & supDuplicaAspas(CStr(TrataNulo(TxtDsDescansoRemunerado.Text, "S"))) & """"
            ' glfBancos is read by fixed position. Slot 1 is the net-payment flag. Slots 2–3 are
            ' the cheque bank and branch. Slots 4–8 are the main current account: bank, branch,
            ' number, check digit and type.
            locSql = locSql & ", InPagamentoLiquido     = " & """" & supDuplicaAspas(glfBancos(1).campo2) & """"
            locSql = locSql & ", nrBancoCheque          = " & TrataNulo(glfBancos(2).campo2, "V")
            locSql = locSql & ", NrAgenciaCheque        = " & TrataNulo(glfBancos(3).campo2, "V")
            locSql = locSql & ", NrBancoContaCorrente   = " & TrataNulo(glfBancos(4).campo2, "V")
            locSql = locSql & ", NrAgenciaContaCorrente = " & TrataNulo(glfBancos(5).campo2, "V")
            locSql = locSql & ", NrContaCorrente        = " & """" & supDuplicaAspas(CStr(TrataNulo(glfBancos(6).campo2, "S"))) & """"
            locSql = locSql & ", DgContaCorrente        = " & """" & supDuplicaAspas(CStr(TrataNulo(glfBancos(7).campo2, "S"))) & """"
            locSql = locSql & ", CdTipoContaCorrente    = " & Val(glfBancos(8).campo2)
            ' When a salary-account type is set (slot 14), no second bank is filled (slot 15 = 0),
            ' and the salary type differs from the main account type (slot 8), the main account in
            ' slots 4–8 is copied into the second-bank slots 15–19. For example, slot 14 = 2, slot
            ' 15 = 0 and slot 8 = 1 copies the account, so the second-bank columns below get the
            ' main account's data. The copy changes glfBancos itself.
            If Val(glfBancos(14).campo2) > 0 Then
                If Val(glfBancos(15).campo2) = 0 Then
                    If Val(glfBancos(14).campo2) <> Val(glfBancos(8).campo2) Then
                        glfBancos(15).campo2 = glfBancos(4).campo2
                        glfBancos(15).campo3 = glfBancos(4).campo3

                        glfBancos(16).campo2 = glfBancos(5).campo2
                        glfBancos(16).campo3 = glfBancos(5).campo3

                        glfBancos(17).campo2 = glfBancos(6).campo2
                        glfBancos(17).campo3 = glfBancos(6).campo3

                        glfBancos(18).campo2 = glfBancos(7).campo2
                        glfBancos(18).campo3 = glfBancos(7).campo3

                        ' Slot 19 receives only campo2. Its campo3 is not copied, unlike slots
                        ' 15–18.
                        glfBancos(19).campo2 = glfBancos(8).campo2
                    End If
                End If
            End If

            'TM00005 - Matricula e Formato para leiaute CNAB240 FEBRABAN - Dados Próximo e Principal Titular
            locSql = locSql & ", NrBancoContaCorrenteBanco2   = " & TrataNulo(glfBancos(15).campo2, "V")

            locSql = locSql & ", NrAgenciaContaCorrenteBanco2 = " & TrataNulo(glfBancos(16).campo2, "V")

            locSql = locSql & ", NrContaCorrenteBanco2        = " & """" & supDuplicaAspas(CStr(TrataNulo(glfBancos(17).campo2, "S"))) & """"

            locSql = locSql & ", DgContaCorrenteBanco2        = " & """" & supDuplicaAspas(CStr(TrataNulo(glfBancos(18).campo2, "S"))) & """"
            locSql = locSql & ", CdTipoContaCorrentebanco2    = " & Val(glfBancos(19).campo2)
            ' Slot 14 holds the salary-account type, slot 13 the DOC/OP account type, slots 9–11
            ' the FGTS bank, branch and account, and slot 12 the payment group.
            locSql = locSql & ", CdTipoContaSalario           = " & Val(glfBancos(14).campo2)
            locSql = locSql & ", CdTipoContaDOCOP             = " & Val(glfBancos(13).campo2)
            locSql = locSql & ", NrBancoContaFgts             = " & TrataNulo(glfBancos(9).campo2, "V")
            locSql = locSql & ", NrAgenciaContaFgts           = " & TrataNulo(glfBancos(10).campo2, "V")
            locSql = locSql & ", NrContaFGTS                  = " & supConverteNumeroFormatoAmericano(TrataNulo(glfBancos(11).campo2, "V"))
            locSql = locSql & ", NrGrupoPagamento             = " & Val(glfBancos(12).campo2)
            ' The position in the list is stored, not ItemData, so the order of the combo entries
            ' decides the stored value.
            locSql = locSql & ", inSituacaoFuncional          = " & cboSituacaoFuncional.ListIndex
            locSql = locSql & ", cdGrupoFuncional             = " & Val(mskcdGrupoFuncional.Text)
            ' The vacation period number is flagged as -1 when the last vacation period date no
            ' longer matches glfDtUltPerFerGoz, or when the mask is empty or starts with a
            ' non-digit (Val = 0). Otherwise nrPeriodo is left out and keeps its stored value.
            If (Format6(mskDtUltPerFerGoz.Text, "mm/dd/yyyy") <> Format6(glfDtUltPerFerGoz, "mm/dd/yyyy")) Or _
               (Val(mskDtUltPerFerGoz.Text) = 0) Then
                locSql = locSql & ", nrPeriodo = -1"
            End If

            If IsDate6(mskInicioHistoricoCargo.Text) Then
                locSql = locSql & ", dtInicioCargo = #" & Format6(mskInicioHistoricoCargo.Text, "mm/dd/yyyy") & "#"
            Else
                locSql = locSql & ", dtInicioCargo = null"
            End If

            If IsDate6(mskInicioHistoricoNivel.Text) Then
                locSql = locSql & ", dtInicioNivel = #" & Format6(mskInicioHistoricoNivel.Text, "mm/dd/yyyy") & "#"
            Else
                locSql = locSql & ", dtInicioNivel = null"
            End If

            If IsDate6(mskInicioHistoricoFaixa.Text) Then
                locSql = locSql & ", dtInicioFaixa = #" & Format6(mskInicioHistoricoFaixa.Text, "mm/dd/yyyy") & "#"
            Else
                locSql = locSql & ", dtInicioFaixa = null"
            End If

            If IsDate6(ocxdtInicioPeriodo13s.Text) Then
                locSql = locSql & ", dtInicioPeriodo13s =#" & Format6(ocxdtInicioPeriodo13s.Text, "mm/dd/yyyy") & "#"
            Else
                locSql = locSql & ", dtInicioPeriodo13s = null"
            End If


            ' Changing the start of the 13th-salary period away from the value held in
            ' glfDtInicioPeriodo13s clears dtAltFer13s.
            If ocxdtInicioPeriodo13s.Text <> glfDtInicioPeriodo13s Then
                locSql = locSql & ", dtAltFer13s = null"
            End If

            locSql = locSql & ", inGeraNrFichaRegistro = " & If(chkGeraNrFichaRegistro.Value = 1, -1, 0)
            'DM00180 - Remunera dia do desligamento
            locSql = locSql & ", inPagaDiaDesligamento = " & If(chkPagaDiaDesligamento.Value = 1, "'" & "S" & "'", "'" & "N" & "'")

            ' Admission indicator and contract type follow the same rule as infoCota: no selection
            ' stores 0, otherwise the entry's ItemData is stored.
            If cboindAdmissao.ListIndex = -1 Then
                locSql = locSql & ",indAdmissao =0"
            Else
                locSql = locSql & ", indAdmissao =" & cboindAdmissao.ItemData(cboindAdmissao.ListIndex)
            End If
            If cbotpContr.ListIndex = -1 Then
                locSql = locSql & ",tpContrato =0"
            Else
                locSql = locSql & ", tpContrato =" & cbotpContr.ItemData(cbotpContr.ListIndex)
            End If

            locSql = locSql & ", ObjDetContr = """ & supDuplicaAspas(mskObjDetContr.Text) & """"
            ' The process number comes from the mask's Tag, not its Text, and is appended without
            ' TrataNulo or quoting.
            locSql = locSql & ", nrProcessoJudicialAdmissao = " & msknrProcessoJudicialAdmissao.Tag
            ' Any selected entry, including index 0, stores its ItemData. Only no selection stores
            ' 0.
            If cbocdNaturezaAtividade.ListIndex >= 0 Then
                locSql = locSql & ", cdNaturezaAtividade =" & cbocdNaturezaAtividade.ItemData(cbocdNaturezaAtividade.ListIndex)
            Else
                locSql = locSql & ", cdNaturezaAtividade = 0"
            End If
            If IsDate6(mskdtNomeacao.Text) Then
                locSql = locSql & ", dtNomeacao =#" & Format6(mskdtNomeacao.Text, "mm/dd/yyyy") & "#"
            Else
                locSql = locSql & ", dtNomeacao = null"
            End If

            locSql = locSql & ", dsSalarioVariavel =" & """" & supDuplicaAspas(CStr(TrataNulo(mskdsSalarioVariavel.Text, "S"))) & """"
            ' Like the admission process above, the contract's process number comes from the
            ' control's Tag.
            locSql = locSql & ",nrProcJudAdmissao =" & TrataNulo(mskNrProcessoAdmissaoContrato.Tag, "V")
            'PJ_59234 - Vínculo Empregadores
            If Val(mskEntEducativa.Text) = 0 Then
                locSql = locSql & ",ID_FILIAL_ENTIDADEEDUCATIVA = Null"
            Else
                locSql = locSql & ",ID_FILIAL_ENTIDADEEDUCATIVA =" & TrataNulo(mskEntEducativa.Tag, "V")
            End If

            ' The UPDATE targets only the fixed template row, matricula 9999990 with contract
            ' sequence 1.
            locSql = locSql & " WHERE CdMatricula = 9999990 " & vbNewLine _
                            & "                          AND SqContrato  = 1"
        End If

        ' Runs the built statement against the company database. A False return ends the method
        ' before the functional indicator and the internship record are touched.
        If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Sub
        ' A failed indicator save is reported through glfRetorno = 0 only. Execution carries on to
        ' the internship record.
        If GravaIndicadorFuncional(-1) = False Then glfRetorno = 0

        'PJ_40172 - Vinculo  empregatícios de Estágios
        o.cdMatricula = glfcdMatricula
        o.sqContrato = Val(mskSqContrato.Text)
        ' Any existing internship record for this matricula and contract is deleted first. A form
        ' with no internship nature selected therefore ends with no record, and a selected one is
        ' written fresh. If the delete fails, nothing further is saved.
        If o.Exclui = False Then Exit Sub

        ' Index 0 counts as "no internship" together with no selection. Only a later entry causes
        ' a new record to be written.
        If cbonatEstagio.ListIndex > 0 Then

            ' The flag is set to False just after the delete above, before the fields are filled
            ' and Grava is called.
            o.ExisteRegistro = False
            o.cdMatricula = glfcdMatricula
            o.sqContrato = Val(mskSqContrato.Text)
            o.cdNatEstagio = cbonatEstagio.ItemData(cbonatEstagio.ListIndex)
            o.cdnivEstagio = cbonivEstagio.ItemData(cbonivEstagio.ListIndex)
            o.dsAreaEstagio = TrataNulo(mskareaEstagio.Text, "S")
            o.nrApoliceSeguroEstagio = TrataNulo(mksnrApoliceSeguroEstagio.Text, "S")
            o.vlBolsaEstagio = TrataNulo(mskvlBolsaEstagio.Text, "V")
            o.dtPrevistaTerminoEstagio = TrataNulo(mskdtPrevistaTerminoEstagio.Text, "D")
            ' The teaching institution and the integration agent are taken from the masks' Tag,
            ' while the supervisor comes from the mask's Text.
            o.ID_ENT_EXT_INST_ENSINO = Val(mskInstEnsino.Tag)
            o.ID_ENT_EXT_AGENTE_INTEGR = Val(mskAgenteIntegracao.Tag)
            o.cdPessoaSupervisorEstagio = Val(mskSupervisorEstagio.Text)

            If o.Grava = False Then Exit Sub

        End If

        ' The normal path leaves here so that it does not fall into the error handler.
        Exit Sub

TrataErro:

        ' Error 3022 is reported as a change by another user, and errors 3167 and 3197 as a
        ' deletion by another user. Each marks the save as failed without retrying.
        If Err.Number = 3022 Then
            supSMsgBox("Este registro foi modificado por outro usuário.", 48)
            glfGravouFuncionario = 0
        ElseIf (Err.Number = 3167) Or (Err.Number = 3197) Then
            supSMsgBox("Este registro foi excluído por outro usuário.", 48)
            glfGravouFuncionario = 0
        Else
            ' supVerificaErro decides the rest. A result of 1 resumes at the statement that raised
            ' the error and retries it. A result of 2 marks the save as failed. Any other result
            ' returns at once and leaves glfGravouFuncionario as it was.
            Select Case supVerificaErro(Err)
                Case 1 ' Não houve erro.
                    Resume
                Case 2 ' Erro não está programado.

                Case Else
                    Exit Sub
            End Select
            glfGravouFuncionario = 0
        End If
    End Sub


End Class
