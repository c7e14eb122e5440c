' Fills the employee registration form with the selected contract's data, reading mostly from the
' snpFuncionario and snpPessoa recordsets. It also runs extra queries for dismissal history, the
' company's record-sheet setting, pension funds, job and salary history, public exams, judicial
' processes and functional indicators. The values go into masked edits, combo boxes, checkboxes,
' the bank, fund, exam, process and indicator grids, and a set of form-level fields. Many of those
' fields keep a second copy of what was loaded, apart from the editable control. Whether frames
' and buttons are enabled depends on write and delete permission, whether the payroll calculation
' is closed, the dismissal date and the contract type. If a required recordset cannot be created,
' control jumps straight to the end label and the rest of the form is left as it was.
Imports GP.DAO
Imports GP.Dominio
Imports SULibrary
Imports VBLibrary
Imports SUControls
Imports System.ComponentModel
Imports GP.Comum
Imports System.Data.SqlClient
Imports SULibrary.clsInterface
Imports SULibrary.Constantes
Imports GP.Dominio.servicosCOMML_V1_02_00
Imports LayoutsESocial.ESO_S_2200_v_S_01_01_rc7

Partial Class clrRegistroEmpregado
    Inherits SUControlador


    ''' <summary>
    ''' Loads the current contract into the form. The optional flag is forwarded only to the second
    ''' closed-calculation check, the one that can lock the frames; the earlier check that decides
    ''' the Delete button always passes 0. Nothing is loaded unless the user has access and
    ''' mskSqContrato holds a nonzero contract sequence.
    ''' </summary>
    Private Sub MostraDadosFuncionario(Optional ByVal exibirMsgCalculoFechado As Boolean = False)
        ' Shared recordset variable, reused for the company setting, pension-fund history, job
        ' history, public exams, judicial processes and indicators. Each query overwrites what the
        ' previous one left in it.
        Dim rstFeriasRequisicao As VBLibrary.DAORecordset
        ' Second recordset, opened only for the salary history while the job history in the first
        ' one is still being read.
        Dim rstFeriasRequisicao1 As VBLibrary.DAORecordset

        Dim intI As Short
        Dim strX As String
        ' Container that receives the educational-entity lookup; its fields are read only when
        ' LoadFromSQL returns True.
        Dim locObjContainerEntidade As New clsContainer
        Dim clsFuncionarioEstagio As New clsFuncionarioEstagioBLL
        ' Passed to ObtemEntidadeExterna and ObtemPessoa and read back after each call as the
        ' description to show, so it acts as an output buffer reused three times.
        Dim currentFocus As String
        Dim objValidaeSocial As New clseSocialValida
        Dim iRet As Integer
        Dim strSql As String = ""
        ' Record-sheet filling mode read from the Empresa table; later decides whether the
        ' record-sheet number can be edited.
        Dim cdPreenchimentoFicha As Short
        ' These two form-level dates are emptied before any check, so they are blank even when the
        ' method returns early without loading anything.
        glfDtInicioPeriodo13s = ""
        glfDtUltPerFerGoz = ""
        If glfPossuiAcesso Then
            If Val(mskSqContrato.Text) <> vbNullValue Then
                With snpFuncionario 'ATENCAO nao e absoluto no with
                    ' Copy is enabled whenever a contract is shown, as far as the form's write
                    ' permission allows.
                    sbbButtonBar.Buttons("Copia").Enabled = supPermiteGravacao(Me.Form)

                    ' A positive supplementary matricula lets the supplementary end date be
                    ' edited; without one, the Suplementar button is offered instead, again
                    ' subject to write permission.
                    If snpFuncionario.Field("cdMatriculaSupl").Value > 0 Then
                        mskdtFimSuplementar.Enabled = True
                    Else
                        sbbButtonBar.Buttons("Suplementar").Enabled = supPermiteGravacao(Me.Form)
                    End If


                    ' The period checked runs from glbDtRef to one day before the same day of the
                    ' next month. For a reference date on the 1st, that covers the whole reference
                    ' month.
                    If VerificaDataMovimentoFolha(glbDtRef, DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef))) Then
                        ' Delete is enabled only when this check returns vbNullValue. The first
                        ' argument is 0 here, whereas the locking check below passes the caller's
                        ' flag.
                        If VerificaCalculoFechado(0, 9) = vbNullValue Then
                            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form)
                        End If
                    End If

                    ' The form is cleared only after the buttons have been set and before any
                    ' field is filled, so fields the record leaves empty show blank instead of the
                    ' previous employee's values.
                    LimpaDadosFuncionario()

                    SelecaoFuncionario.MostrarSituacao("", "", 242, 68)

                    ' Both sides are formatted as year/month text, so the string comparison
                    ' follows calendar order: month 11 of one year sorts before month 02 of the
                    ' next, because the year digits come first. The lock applies only to contracts
                    ' admitted in or before the reference month.
                    If Format6(.Field("dtAdmissao").Value, "yyyy/mm") <= Format6(glbDtRef, "yyyy/mm") Then
                        If VerificaDataMovimentoFolha(glbDtRef, DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef))) Then
                            ' When the calculation for the period is closed, the frames and the
                            ' bank grid become read-only. Frame8 can be re-enabled further down
                            ' for retired employees.
                            If VerificaCalculoFechado(exibirMsgCalculoFechado, 9) Then
                                Frame2.Enabled = False
                                Frame3.Enabled = False
                                Frame4.Enabled = False
                                Frame5.Enabled = False
                                Frame6.Enabled = False
                                trgBancos.Editable = False
                                Frame8.Enabled = False
                            End If
                        End If
                    End If

                    ' Only a dismissal in a month before the reference month locks these frames.
                    ' The null test keeps contracts that have no dismissal editable.
                    If Format6(.Field("dtRescisao").Value, "yyyy/mm") < Format6(glbDtRef, "yyyy/mm") And Not IsNull(.Field("dtRescisao").Value) Then
                        Frame3.Enabled = False
                        Frame4.Enabled = False
                        Frame5.Enabled = False
                        Frame6.Enabled = False
                        Frame8.Enabled = False

                    End If

                    ' Kept in a form-level field only when the contract has been copied; otherwise
                    ' the field keeps whatever it held before.
                    If Not IsNull(.Field("dtCopiaContrato").Value) Then
                        glfdtCopiaContrato = .Field("dtCopiaContrato").Value
                    End If

                    ' The transfer service flag is read only together with a transfer date, so the
                    ' two local values are set as a pair.
                    If Not IsNull(.Field("dtTransfDestino").Value) Then
                        locdtTransfDestino = (.Field("dtTransfDestino").Value)
                        locinServicoDestino = .Field("inServicoDestino").Value
                    End If

                    mskDtAdmissao.Text = .Field("dtAdmissao").Value
                    mskDtInclusao.Text = Format6(.Field("dtInclusao").Value, "mm/yyyy")
                    ' The eSocial registration label appears only when that column has a value;
                    ' otherwise both the label and its caption are hidden or cleared.
                    If Not IsNullOrEmpty(snpFuncionario.Field("CD_MATRICULA_ESOCIAL").Value) Then
                        lblMatriculaEsocial.Visible = True
                        lblMatriculaEsocialBanco.Caption = .Field("CD_MATRICULA_ESOCIAL").Value
                    Else
                        lblMatriculaEsocial.Visible = False
                        lblMatriculaEsocialBanco.Caption = ""
                    End If
                    ' Yes/no columns stored as -1 (True) or 0 become checkbox values 1 or 0. Any
                    ' value other than -1 leaves the box unchecked.
                    chkPossuiBenSegDes.Value = IIf(.Field("inPossuiSeguroDesemprego").Value = -1, 1, 0)
                    chkPossuiAcaoFiscal.Value = IIf(.Field("inPossuiAcaoFiscal").Value = -1, 1, 0)

                    ' The loaded admission date is copied into four separate fields, one of them
                    ' local, all taken from the same control text.
                    glfDtAdmissao = mskDtAdmissao.Text
                    LocDtAdmissaoAnterior = mskDtAdmissao.Text
                    glfdtAdmissaoAnterior = mskDtAdmissao.Text
                    glfdtAdmissaoAnteriorLeitura = mskDtAdmissao.Text
                    mskCdAdmissao.Text = .Field("cdAdmissao").Value
                    ' IsDate6 guards every optional date, so a null or invalid value leaves the
                    ' control as LimpaDadosFuncionario left it.
                    If IsDate6(.Field("dtFimContrato").Value) Then
                        mskdtFimContrato.Text = .Field("dtFimContrato").Value
                    End If
                    mskCdAdmissao.Description = BuscaDescricaoGPG("TipoAdmissao", mskCdAdmissao.Text, "cdAdmissao", "DsAdmissao")
                    If IsNullOrEmpty(.Field("DtOpcaoFgts").Value) = False Then
                        mskDtOpcaoFgts.Text = .Field("DtOpcaoFgts").Value
                    End If
                    If IsDate6(.Field("DtUltimoExame").Value) Then
                        MskDtUltimoExame.Text = .Field("DtUltimoExame").Value
                    End If

                    If IsDate6(.Field("DtProximoExame").Value) Then
                        mskDtProximoExame.Text = .Field("DtProximoExame").Value
                    End If

                    If IsDate6(.Field("dtFimMovtoSupl").Value) Then
                        mskdtFimSuplementar.Text = .Field("dtFimMovtoSupl").Value
                    End If
                    ' A valid dismissal date fills the dismissal fields and sets
                    ' glfFuncionarioDemitido to -1. Without one, those fields are cleared and the
                    ' flag is 0.
                    If IsDate6(.Field("dtRescisao").Value) Then
                        mskDtRescisao.Text = .Field("dtRescisao").Value
                        ' The calculation date falls back to the dismissal date when no separate
                        ' calculation date is stored.
                        If IsNull(.Field("dtcalcrescisao").Value) Then
                            mskdtCalcRescisao.Text = .Field("dtRescisao").Value
                        Else
                            mskdtCalcRescisao.Text = .Field("dtcalcrescisao").Value
                        End If
                        mskCdTipoDesligamento.Text = .Field("cdDesligamento").Value
                        mskCdTipoDesligamento.Description = LeituraTipoDesligamento(mskCdTipoDesligamento.Text)
                        glfFuncionarioDemitido = -1
                    Else
                        mskDtRescisao.Clear()
                        mskdtCalcRescisao.Clear()
                        mskCdTipoDesligamento.Clear()
                        mskCdTipoDesligamento.Description = ""
                        glfFuncionarioDemitido = 0
                    End If

                    ' The stored value is translated through OBJeSocialValida for the numeric
                    ' group shown. Only an "S" result checks the box, and the contract-type logic
                    ' further down may uncheck it again.
                    If OBJeSocialValida.RetornaCampoItemCD(148000, .Field("inClauAssec").Value) = "S" Then
                        chkinClauAssec.Value = 1
                    Else
                        chkinClauAssec.Value = 0
                    End If
                    ' Only "N" unchecks the box; every other value checks it.
                    If .Field("inPagaDiaDesligamento").Value = "N" Then
                        chkPagaDiaDesligamento.Value = 0
                    Else
                        chkPagaDiaDesligamento.Value = 1
                    End If

                    ' Looks up the contract's dismissal history using the form-level matricula and
                    ' the contract sequence typed in the form.
                    strSql = String.Format("SELECT DtRescisao, CdDesligamento 
                     FROM HistoricoRescisao 
                    WHERE CdMatricula = {0} 
                      AND SqContrato  = {1}", glfcdMatricula, Val(mskSqContrato.Text))

                    ' If this recordset cannot be created, everything below is skipped through the
                    ' saida label, leaving the form only partly loaded.
                    If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpObjetoRecordset, glbPlataforma) Then GoTo saida
                        If .Field("InConcurso").Value = "S" Then
                            chkConcursado.Value = 1
                        Else
                            chkConcursado.Value = 0
                        End If

                        If IsDate6(.Field("DtConcurso").Value) Then
                            mskDtConcurso.Text = .Field("DtConcurso").Value
                        End If
                        If IsDate6(.Field("dtAposentadoria").Value) Then
                            mskDtAposentadoria.Text = .Field("dtAposentadoria").Value
                            mskcdTipoAposentadoria.Text = .Field("cdTipoAposentadoria").Value
                            mskcdTipoAposentadoria.Description = BuscaDescricao("TipoAposentadoria", mskcdTipoAposentadoria.Text, "cdTipoAposentadoria", "dsAbreviada")
                        Else
                            mskDtAposentadoria.Clear()
                            mskcdTipoAposentadoria.Clear()
                            mskcdTipoAposentadoria.Description = ""
                        End If

                        ' The stored situation code is used directly as the combo position, so the
                        ' values in the table must match the order of the combo items.
                        cboSituacaoFuncional.ListIndex = .Field("inSituacaoFuncional").Value

                        ' The situation index also goes into the TCE parameter container that
                        ' glfFactoryTriggerTCE.Ler reads near the end of the method.
                        locParametrosTCE.FieldByName("inSituacaoFuncional").AsInteger = Val(cboSituacaoFuncional.ListIndex)

                        ' For situation index 2 with a retirement date, the retirement fields, the
                        ' illness grid and Frame8 are made editable again. This runs after the
                        ' closed-calculation and dismissal locks, so it overrides them for Frame8.
                        If cboSituacaoFuncional.ListIndex = 2 And IsDate6(.Field("dtAposentadoria").Value) Then
                            mskDtAposentadoria.Enabled = True
                            mskcdTipoAposentadoria.Enabled = True
                            trgMolestia.Editable = True
                            Frame8.Enabled = True
                        End If

                        mskcdGrupoFuncional.Text = .Field("cdGrupoFuncional").Value
                        mskcdGrupoFuncional.Description = BuscaDescricao("GrupoFuncional", mskcdGrupoFuncional.Text, "cdGrupoFuncional", "dsGrupoFuncional")

                        mskcdEntidade.Text = .Field("cdEntidade").Value
                        mskcdEntidade.Description = BuscaDescricao("EntidadeExterna", mskcdEntidade.Text, "cdEntidade", "NmEntidade")


                        'se o funcionario for servidor publico e estiver cedido para outro orgao, verifica se possui cdEntidade. Caso não tenha cadastrada,  buscar no cadastro da Empresa.
                        If Val(mskcdEntidade.Text) = vbNullValue And .Field("inSituacaoFuncional").Value = 3 Then
                            mskcdEntidade.Description = BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "nmEmpresa")
                        End If


                        mskcdMatriculaTit.Text = .Field("cdMatriculaTitular").Value
                        msksqContratoTit.Text = .Field("sqContratoTitular").Value

                        mskcdVerbaSalario.Text = .Field("cdVerbaSalario").Value
                        mskcdVerbaSalario.Description = Procuraverba(mskcdVerbaSalario.Text, "")
                        ' The titular contract's description is looked up from both the titular
                        ' matricula and the titular sequence set just above.
                        msksqContratoTit.Description = ProcuraFuncionario(mskcdMatriculaTit.Text, msksqContratoTit.Text)

                        ' Cleared first so that a record without an origin job does not show the
                        ' one loaded for a previous employee.
                        mskcdCargoOrigem.Clear()
                        mskcdCargoOrigem.Description = ""

                        If Not IsNull(.Field("cdCargoOrigem").Value) Then
                            mskcdCargoOrigem.Text = .Field("cdCargoOrigem").Value
                            If Not IsNull(.Field("dsCargoOrigem").Value) Then
                                mskcdCargoOrigem.Description = .Field("dsCargoOrigem").Value
                            End If
                        End If

                        txtObsAposent.Text = .Field("OBS_Aposentadoria").Value
                        glfcdMatriculaTit = .Field("cdMatriculaTitular").Value

                        mskcdAgenteNocivo.Text = .Field("cdAgenteNocivo").Value
                        ' The description is looked up from the raw column value, while the
                        ' retirement-years lookup below uses the control text that was just
                        ' filled.
                        mskcdAgenteNocivo.Description = BuscaDescricao("AgenteNocivo", .Field("cdAgenteNocivo").Value, "cdAgenteNocivo", "dsAgenteNocivo")
                        ' Baseline copies of the harmful agent and functional group are kept in
                        ' form-level fields apart from the controls.
                        glfCdAgenteNocivoAnt = .Field("cdAgenteNocivo").Value
                        glfCdGrupoFuncionalAnt = .Field("cdGrupoFuncional").Value
                        ' Percentages are shown with two decimals through Format6.
                        TxtPcSat.Text = Format6(.Field("pcSAT").Value, "0.00")
                        TxtPcPericulosidade.Text = Format6(.Field("PcPericulosidade").Value, "0.00")
                        TxtPcInsalubridade.Text = Format6(.Field("PcInsalubridade").Value, "0.00")

                        ' "M" selects the men's retirement-years column of AgenteNocivo; any other
                        ' sex code uses the women's column.
                        If snpPessoa.Field("tpSexo").Value = "M" Then
                            txtAnosAposent.Text = BuscaDescricao("AgenteNocivo", mskcdAgenteNocivo.Text, "cdAgenteNocivo", "nrAnosAposentadoriaHomem")
                        Else
                            txtAnosAposent.Text = BuscaDescricao("AgenteNocivo", mskcdAgenteNocivo.Text, "cdAgenteNocivo", "nrAnosAposentadoriaMulher")
                        End If
                        If .Field("In13Sal").Value = "S" Then
                            chkIn13Sal.Value = 1
                        Else
                            chkIn13Sal.Value = 0
                        End If

                        ' glfInFerias mirrors the checkbox value and glfcdTipoFerias is always
                        ' set. The vacation type field and the last vacation period are filled
                        ' only when the vacation flag is on.
                        chkInFerias.Value = IIf(.Field("inFerias").Value = "S", 1, 0)
                        glfInFerias = chkInFerias.Value
                        glfcdTipoFerias = .Field("cdTipoFerias").Value
                        If chkInFerias.Value <> 0 Then
                            mskCdTipoFerias.Text = .Field("cdTipoFerias").Value
                            mskCdTipoFerias.Description = ProcuraTipoFerias(Val(mskCdTipoFerias.Text))
                            ' glfDtUltPerFerGoz was emptied at the start, so it stays blank unless
                            ' a valid last vacation date is present here.
                            If IsDate6(.Field("DtUltPerFerGoz").Value) = True Then
                                glfDtUltPerFerGoz = .Field("DtUltPerFerGoz").Value
                                mskDtUltPerFerGoz.Text = glfDtUltPerFerGoz
                            End If
                        End If

                        chkinConcedeAdtoSalario.Value = IIf(.Field("inConcedeAdtoSalario").Value = -1, 1, 0)
                        txtPcAdiantSalario.Text = Format6(.Field("PcAdiantSalario").Value, "0.00")
                        ' TrataNulo handles a null In14sal before the comparison with -1.
                        chkin14Sal.Value = IIf(TrataNulo(.Field("In14sal").Value, "V") = -1, 1, 0)
                        mskcdTipoCargoEmprego.Text = .Field("cdTipoCargoEmprego").Value
                        mskcdTipoCargoEmprego.Description = BuscaDescricao("TipoCargo", mskcdTipoCargoEmprego.Text, "cdTipoCargo", "dsTipoCargo")

                        With OBJeSocialValida
                            ' The combo item is chosen by matching ItemData against the stored
                            ' quota value. When nothing matches, the combo is left at -1 and then
                            ' forced to position 1.
                            .DefinirComboBoxIndexPorItemData(Me.cboinfoCota, Me.snpFuncionario.Field("infoCota").Value)
                            If Me.cboinfoCota.ListIndex = -1 Then Me.cboinfoCota.ListIndex = 1
                        End With

                        ' The quota combo is locked when the person's disability code is 2 and
                        ' editable for any other code.
                        If Me.snpPessoa.Field("CdDeficiente").Value = 2 Then
                            Me.cboinfoCota.Enabled = False
                        Else
                            Me.cboinfoCota.Enabled = True
                        End If

                        If IsNull(.Field("cdSituacaoContrato").Value) Then
                            mskcdSituacaoContrato.Clear()
                        Else
                            mskcdSituacaoContrato.Text = .Field("cdSituacaoContrato").Value
                        End If
                        ' The description lookup runs even when the field was just cleared, in
                        ' which case it is done with an empty code.
                        mskcdSituacaoContrato.Description = BuscaDescricao("SituacaoContrato", mskcdSituacaoContrato.Text, "cdSituacaoContrato", "dsSituacaoContrato")

                        mskEntEducativa.Clear()
                        mskEntEducativa.Description = ""
                        mskEntEducativa.Tag = ""
                        ' Text shows the entity code, Description shows its name, and Tag keeps
                        ' the branch ID for later use. If the query returns nothing, all three
                        ' stay cleared.
                        If Not IsNull(.Field("ID_FILIAL_ENTIDADEEDUCATIVA").Value) Then
                            'faz pesquisa para exibicao do cdEntidade e nmEntidade e passa o ID para a propriedade Tag
                            strSql = " SELECT EE.cdEntidade, 
                              EE.nmEntidade
                         From FILIAL_ENTIDADEEDUCATIVA FEE INNER JOIN ENTIDADEEXTERNA EE 
                                                                   ON EE.ID = FEE.ID_ENTIDADE_EXTERNA 
                        WHERE FEE.ID = " & .Field("ID_FILIAL_ENTIDADEEDUCATIVA").Value
                            If locObjContainerEntidade.LoadFromSQL(strSql, glbDatabaseEmpresaODBC) Then
                                mskEntEducativa.Text = locObjContainerEntidade.Fields("cdEntidade").AsString
                                mskEntEducativa.Description = locObjContainerEntidade.Fields("nmEntidade").AsString
                                mskEntEducativa.Tag = .Field("ID_FILIAL_ENTIDADEEDUCATIVA").Value
                            End If

                        End If


                        'mostra Indicção de admissão/ingresso
                        With OBJeSocialValida
                            ' Chosen by ItemData rather than by position. The admission-indicator
                            ' combo decides further down whether the judicial admission process
                            ' field is enabled.
                            .DefinirComboBoxIndexPorItemData(Me.cboindAdmissao, Me.snpFuncionario.Field("indAdmissao").Value)
                        End With

                        'mostra abono de permanecia

                        cmbAbonoPermancencia.ListIndex = .Field("indAbonoPerm").Value

                        If cmbAbonoPermancencia.ListIndex = 0 Then
                            dtaInicioAbonoPermancencia.Enabled = False
                        Else
                            dtaInicioAbonoPermancencia.Enabled = True
                        End If

                        ' The start date is shown in dd/mm/yyyy form when valid and emptied
                        ' otherwise, so a previous employee's date never remains.
                        If IsDate6(.Field("dtIniAbono").Value) = True Then
                            dtaInicioAbonoPermancencia.Text = Format6(.Field("dtIniAbono").Value, "dd/mm/yyyy")
                        Else
                            dtaInicioAbonoPermancencia.Text = String.Empty
                        End If


                        'mostra se possui incapacidade
                        If ExisteColuna(snpFuncionario, "incFisMen") Then
                            If Integer.TryParse(.Field("incFisMen").Value, iRet) Then
                                cmbPossuiIncapacidade.ListIndex = iRet
                            Else
                                cmbPossuiIncapacidade.ListIndex = 0
                            End If
                        Else
                            cmbPossuiIncapacidade.ListIndex = 0
                        End If

                        ' The recognition date can be edited only when an incapacity option other
                        ' than the first is selected. The text is emptied first and then refilled
                        ' only from a valid date.
                        If cmbPossuiIncapacidade.ListIndex = 0 Then
                            mskDtRecIncapacidade.Enabled = False
                        Else
                            mskDtRecIncapacidade.Enabled = True
                        End If

                        mskDtRecIncapacidade.Text = String.Empty
                        If ExisteColuna(snpFuncionario, "dtincFisMen") Then
                            If IsDate6(.Field("dtIncFisMen").Value) Then
                                mskDtRecIncapacidade.Text = Format6(.Field("dtIncFisMen").Value, "dd/mm/yyyy")
                            End If
                        End If

                        'mostra tipo de contrato
                        With OBJeSocialValida
                            ' Contract type is picked by ItemData, while the enabling logic
                            ' further down tests the resulting ListIndex.
                            .DefinirComboBoxIndexPorItemData(Me.cbotpContr, Me.snpFuncionario.Field("tpContrato").Value)
                        End With

                        'mostra objeto de contrato
                        With OBJeSocialValida
                            Me.mskObjDetContr.Text = Me.snpFuncionario.Field("ObjDetContr").Value
                        End With

                        'mostra o Processo Judicial de Admissao
                        With OBJeSocialValida
                            ' Text shows the process number found by ID in ProcessoAdmJud, while
                            ' Tag keeps the raw ID for saving.
                            mskNrProcessoAdmissaoContrato.Text = BuscaDescricaoGPG("ProcessoAdmJud", snpFuncionario.Field("nrProcJudAdmissao").Value, "ID", "nrProcesso", "")
                            mskNrProcessoAdmissaoContrato.Tag = snpFuncionario.Field("nrProcJudAdmissao").Value
                        End With
                        ' ItemData is read at the selected index, or at index 0 when nothing or
                        ' the first item is selected. When the translated code is not "3", the
                        ' process field is disabled, emptied and its Tag reset to "0".
                        If OBJeSocialValida.RetornaCampoItemCodigo(cboindAdmissao.ItemData(IIf(cboindAdmissao.ListIndex > 0, cboindAdmissao.ListIndex, 0))) <> "3" Then 'Distinta de admissão/ingresso de estagiário
                            mskNrProcessoAdmissaoContrato.Enabled = False
                            mskNrProcessoAdmissaoContrato.Clear()
                            mskNrProcessoAdmissaoContrato.Tag = "0"
                        ElseIf OBJeSocialValida.RetornaCampoItemCodigo(cboindAdmissao.ItemData(IIf(cboindAdmissao.ListIndex > 0, cboindAdmissao.ListIndex, 0))) = "3" Then ' admissão/ingresso de estagiário
                            mskNrProcessoAdmissaoContrato.Enabled = True
                        End If

                        ' Position 1 allows an end date and the clause flag; position 0 disables
                        ' both and unchecks the clause, overriding the value loaded earlier;
                        ' position 2 enables only the contract object field and leaves the others
                        ' as they were.
                        If cbotpContr.ListIndex = 1 Then
                            'primeira opção
                            mskdtFimContrato.Enabled = True
                            chkinClauAssec.Enabled = True
                            mskObjDetContr.Enabled = False
                        ElseIf cbotpContr.ListIndex = 0 Then
                            'segunda
                            mskdtFimContrato.Enabled = False
                            chkinClauAssec.Enabled = False
                            chkinClauAssec.Value = 0
                            mskObjDetContr.Enabled = False
                        ElseIf cbotpContr.ListIndex = 2 Then
                            'terceira = OUTROS
                            mskObjDetContr.Enabled = True
                        End If

                        ' The union code is placed in the field before LeituraSindicato runs, and
                        ' that routine takes no argument.
                        mskCdSindicato.Text = .Field("cdSindicato").Value
                        LeituraSindicato()

                        ' Null and empty text both clear the field, so no stray blank is left in
                        ' it.
                        If IsNull(.Field("dsConselhoRegional").Value) Then
                            txtDsConselhoRegional.Clear()
                        ElseIf .Field("dsConselhoRegional").Value = "" Then
                            txtDsConselhoRegional.Clear()
                        Else
                            txtDsConselhoRegional.Text = .Field("dsConselhoRegional").Value
                        End If

                        ' The union contribution codes N, S and X become positions 0, 1 and 2; any
                        ' other value leaves the combo with no selection (-1).
                        If .Field("InContribuicaoSindical").Value = "N" Then
                            cboContrSindical.ListIndex = 0
                        ElseIf .Field("InContribuicaoSindical").Value = "S" Then
                            cboContrSindical.ListIndex = 1
                        ElseIf .Field("InContribuicaoSindical").Value = "X" Then
                            cboContrSindical.ListIndex = 2
                        Else
                            cboContrSindical.ListIndex = -1
                        End If
                        ' A null or zero ID number clears the field instead of showing 0.
                        If IsNullOrZero(.Field("cdCI").Value) Then
                            mskNrCI.Clear()
                        Else
                            mskNrCI.Text = .Field("cdCI").Value
                        End If

                        ' Pay-type codes M, D and H become positions 0 to 2; any other value,
                        ' including null, falls to position 3. The resulting position is then
                        ' copied to glfTpPagamento.
                        If .Field("tpPagamento").Value = "M" Then
                            cboTpPagamento.ListIndex = 0
                        ElseIf .Field("tpPagamento").Value = "D" Then
                            cboTpPagamento.ListIndex = 1
                        ElseIf .Field("tpPagamento").Value = "H" Then
                            cboTpPagamento.ListIndex = 2
                        Else
                            cboTpPagamento.ListIndex = 3
                        End If

                        '13 Mai 2002
                        glfTpPagamento = cboTpPagamento.ListIndex

                        If .Field("inIR").Value = "S" Then
                            chkInIR.Value = 1
                        Else
                            chkInIR.Value = 0
                        End If

                        mskcdTabelaIRRF.Text = .Field("cdTabelaIR").Value

                        ' Only "S" counts as yes for RAIS, CIPA and the time card; any other value
                        ' leaves the box unchecked.
                        chkInRais.Value = IIf(.Field("InRais").Value = "S", 1, 0)

                        If .Field("InParticipaCipa").Value = "S" Then
                            ChkParticipaCIPA.Value = 1
                        Else
                            ChkParticipaCIPA.Value = 0
                        End If

                        If IsNull(.Field("DsCargoCipa").Value) Then
                            TxtDsCargoCipa.Clear()
                        ElseIf .Field("DsCargoCipa").Value = "" Then
                            TxtDsCargoCipa.Clear()
                        Else
                            TxtDsCargoCipa.Text = .Field("DsCargoCipa").Value
                        End If

                        If IsDate6(.Field("dtInicioCipa").Value) Then
                            mskdtInicioCipa.Text = .Field("dtInicioCipa").Value
                        End If
                        If IsDate6(.Field("dtFimCipa").Value) Then
                            mskdtFimCipa.Text = .Field("dtFimCipa").Value
                        End If

                        ' Carrega Cartao de Ponto e Ficha de Ponto
                        ' 02/02/2005 - 1128/05
                        If .Field("InCartaoPonto").Value = "S" Then
                            chkInCartaoPonto.Value = 1
                        Else
                            chkInCartaoPonto.Value = 0
                        End If
                        ' The time-sheet flag uses the -1/0 convention, unlike the "S"/"N"
                        ' time-card flag just above.
                        chkInFolhaPonto.Value = IIf(.Field("inFolhaPonto").Value = -1, 1, 0)
                        txtSqCartaoPonto.Text = .Field("SqCartaoPonto").Value

                        ' Carrega tipo de preenchimento da ficha de registro (29/09/2005)
                        strSql = "Select inFichaRegistroPreenchimento from empresa"

                        ' A failure here also skips the rest of the load through saida.
                        If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpObjetoRecordset, glbPlataforma, rstFeriasRequisicao) Then GoTo saida
                            If Not rstFeriasRequisicao.EOF Then
                                'por default iremos considerar preenchimento automatico
                                cdPreenchimentoFicha = rstFeriasRequisicao.Field("inFichaRegistroPreenchimento").Value
                            Else
                                ' Without this company setting, a warning is shown and the method
                                ' returns at once, leaving every control that follows unfilled.
                                supSMsgBox("Forma de preenchimento da Ficha de Registro não parametrizada.", vbExclamation)
                                Exit Sub
                            End If
                            rstFeriasRequisicao.Close()


                        'mostra Nr Ficha Registro sugerido
                        glfInGeraFichaRegistro = .Field("inGeraNrFichaRegistro").Value

                        ' Any nonzero generate flag checks the box and shows the stored number.
                        ' The number can be edited only when the company filling mode is 1: mode 1
                        ' enables it, any other mode keeps it read-only.
                        If Not .Field("inGeraNrFichaRegistro").Value = vbNullValue Then
                            chkGeraNrFichaRegistro.Value = 1
                            txtNrFichaRegistro.Text = .Field("NrFichaRegistro").Value
                            If cdPreenchimentoFicha = 1 Then
                                txtNrFichaRegistro.Enabled = True
                            Else
                                txtNrFichaRegistro.Enabled = False
                            End If
                        Else
                            chkGeraNrFichaRegistro.Value = 0
                            ' With generation off, the number box gets a single space and stays
                            ' disabled.
                            txtNrFichaRegistro.Text = " "
                            txtNrFichaRegistro.Enabled = False
                        End If

                        ' A null start date leaves the control untouched, and the form-level copy
                        ' is then taken from whatever text the control holds.
                        If Not IsNull(.Field("dtInicioPeriodo13s").Value) Then
                            ocxdtInicioPeriodo13s.Text = .Field("dtInicioPeriodo13s").Value
                        End If

                        glfDtInicioPeriodo13s = ocxdtInicioPeriodo13s.Text


                        ' Carrega locais nos campos
                        glfcdLocalAux = .Field("cdlocal").Value
                        glfCdFilialAux = .Field("cdFilial").Value

                        If Not IsNullOrEmpty(.Field("cdlocal").Value) Then
                            mskCdLocal.Text = .Field("cdlocal").Value
                            mskCdLocal.Description = LeLocal(mskCdLocal.Text)

                            ' Reads the location's allocation only when a location is present.
                            ' Otherwise the location fields and the secondment caption and dates
                            ' are cleared.
                            LeituraLotacaoLocal(mskCdLocal.Text)
                        Else
                            mskCdLocal.Clear()
                            mskCdLocal.Description = ""
                            lbldsCedencia.Caption = ""
                            mskDataInicioCedido.Clear()
                            mskDataFimCedido.Clear()
                        End If


                        ' A null pay-slip location is turned into 0 before the lookup. The text
                        ' shown is also kept in locArmazenaContraCheque.
                        mskcdLocalCCheque.Text = IIf(IsNull(.Field("cdLocalCCheque").Value), 0, .Field("cdLocalCCheque").Value)
                        mskcdLocalCCheque.Description = LeLocal(mskcdLocalCCheque.Text)
                        locArmazenaContraCheque = mskcdLocalCCheque.Text

                        If IsNullOrEmpty(.Field("cdFilial").Value) = False Then
                            mskCdFilial.Text = .Field("cdFilial").Value
                            ' The branch description is limited to its first 30 characters.
                            mskCdFilial.Description = Mid(LeFilial(), 1, 30)
                            glfCdFilial = .Field("cdFilial").Value
                            ' The branch's record-sheet number is fetched from the branch code and
                            ' stored as a number through Val.
                            glfNrFichaRegistroFilial = Val(TrazNrFichaFilial(Val(mskCdFilial.Text)))
                        Else
                            mskCdFilial.Clear()
                            mskCdFilial.Description = ""
                            ' Without a branch, glfCdFilial is set to vbNullValue and
                            ' glfNrFichaRegistroFilial is left unchanged.
                            glfCdFilial = vbNullValue
                        End If

                        mskcdHorario.Text = .Field("cdHorario").Value

                        mskcdHorario.Description = BuscaDescricao("Horario", mskcdHorario.Text, "cdHorario", "dsHorario")
                        ' The shift is not stored on the contract: it comes from the schedule's
                        ' cdTurno column, so the schedule code must be set first and the shift
                        ' description looked up last.
                        mskcdTurno.Text = BuscaDescricao("Horario", mskcdHorario.Text, "cdHorario", "cdTurno")
                        mskcdTurno.Description = BuscaDescricao("Turno", mskcdTurno.Text, "cdTurno", "dsTurno")

                        mskCdEscalaTrabalho.Text = .Field("cdEscalaTrabalho").Value
                        ' LeituraEscala takes no argument; glfX is set just before each call to
                        ' tell it whether the work or the rest scale is being read.
                        glfX = "Trabalho"
                        LeituraEscala()

                        MskCdEscalaRepouso.Text = .Field("cdEscalaRepouso").Value
                        glfX = "Repouso"
                        LeituraEscala()

                        If IsNull(.Field("DsDescansoRemunerado").Value) Then
                            TxtDsDescansoRemunerado.Clear()
                        ElseIf .Field("DsDescansoRemunerado").Value = "" Then
                            TxtDsDescansoRemunerado.Clear()
                        Else
                            TxtDsDescansoRemunerado.Text = .Field("DsDescansoRemunerado").Value
                        End If

                        mskCdVinculoEmpregaticio.Text = .Field("cdVinculoEmpregaticio").Value
                        glfcdVinculoAux = .Field("cdVinculoEmpregaticio").Value

                        mskCdVinculoEmpregaticio.Description = ProcuraVinculoEmpregaticio(mskCdVinculoEmpregaticio.Text)

                        ' The Cedência button is disabled first and re-enabled only for the
                        ' category code matched below, so it never stays on from a previous
                        ' contract.
                        sbbButtonBar.Buttons("Cedência").Enabled = False
                        ' glbRetorno receives the bond type's eSocial worker category, which is
                        ' then converted to a category code for the Select Case.
                        glbRetorno = BuscaDescricao("VinculoEmpregaticio", Val(mskCdVinculoEmpregaticio.Text), "cdVinculoEmpregaticio", "cdCategoriaTrabalhador_eSocial")

                        Select Case objValidaeSocial.RetornaCodigoCategoriaTrabalhador(Val(glbRetorno))
                            Case 410 'Trabalhador sem vínculo de emprego/estatutário cedido
                                sbbButtonBar.Buttons("Cedência").Enabled = True
                        End Select

                        ' If the bond-type read fails, the FGTS option date loaded earlier is
                        ' cleared.
                        If Not LeituraVinculoEmpregaticio(.Field("cdVinculoEmpregaticio").Value) Then mskDtOpcaoFgts.Clear()

                        ' CBool turns the stored INSS and pension-fund flags into checkbox values
                        ' 1 or 0, and copies of them are kept in form-level fields.
                        chkinContribuiINSS.Value = IIf(CBool(.Field("inContribuiINSS").Value), 1, 0)
                        chkinContribuiFundoPrev.Value = IIf(CBool(.Field("inContribuiFundoPrev").Value), 1, 0)

                        glfInContribuiINSS = chkinContribuiINSS.Value
                        glfinContribuiFundoPrev = chkinContribuiFundoPrev.Value

                        ' Null or "N" gives position 0, "B" gives position 1, and any other code
                        ' gives position 2.
                        If IsNull(.Field("TpReabilitacao").Value) Then
                            cboTipoReabilitacao.ListIndex = 0
                        ElseIf .Field("TpReabilitacao").Value = "N" Then
                            cboTipoReabilitacao.ListIndex = 0
                        ElseIf .Field("TpReabilitacao").Value = "B" Then
                            cboTipoReabilitacao.ListIndex = 1
                        Else
                            cboTipoReabilitacao.ListIndex = 2
                        End If

                        ' The INSS type from VinculoEmpregaticio is kept in glbParametro and
                        ' copied to both the current and the previous INSS-type fields.
                        ' glbParametro then drives the fund grid and the INSS caption below.
                        glbParametro = BuscaDescricao("VinculoEmpregaticio", mskCdVinculoEmpregaticio.Text, "cdVinculoEmpregaticio", "TpINSS", "")
                        glfTpInss.Value = glbParametro
                        glfTpINSSAnt.Value = glbParametro


                        ' OP 1427/07
                        strX = ""
                        ' The bond type's regime is looked up only for situation positions above
                        ' 1; otherwise strX stays empty.
                        If Val(cboSituacaoFuncional.ListIndex) > 1 Then
                            strX = BuscaDescricao("VinculoEmpregaticio", mskCdVinculoEmpregaticio.Text, "cdVinculoEmpregaticio", "TpRegimeContrato", "")
                        End If


                        'mostra o tipo de INSS
                        trgFundoPrevidencia.Enabled = (glbParametro = "E" Or glbParametro = "T" Or glbParametro = "2" Or (glbParametro = "N" And strX = "E" And Val(cboSituacaoFuncional.ListIndex) > 1))

                        trgFundoPrevidencia.Visible = True

                        ' Pension-fund history for this contract. The date literals use #
                        ' delimiters and month/day/year order.
                        strSql = "SELECT * 
                    FROM HistoricoFundoPrevidencia  
                   WHERE cdMatricula =" & glfcdMatricula
                        strSql = strSql & " and sqContrato =" & Val(mskSqContrato.Text)

                        ' With the full-history box unchecked, only funds still open, ending on or
                        ' after the reference date, or ending exactly one month before it are
                        ' kept. Example: for a reference date on the 1st, a fund ending on the 1st
                        ' of the previous month is kept, one ending on the 15th of that month is
                        ' not.
                        If chkExibeHistFundos.Value = 0 Then
                            strSql = strSql & " and (dtFim is null"
                            strSql = strSql & "  or dtFim >=#" & Format6(glbDtRef, "mm/dd/yyyy") & "#"
                            strSql = strSql & "  or dtFim =#" & Format6(DateAdd6("m", -1, glbDtRef), "mm/dd/yyyy") & "#)"
                        End If

                        ' When the employee does not contribute to a fund, funds starting after
                        ' the reference date are excluded as well.
                        If chkinContribuiFundoPrev.Value = 0 Then
                            strSql = strSql & " and (dtInicio <= #" & Format6(glbDtRef, "mm/dd/yyyy") & "#)"
                        End If

                        strSql = strSql & " order by CdFundoPrevidencia, DtInicio"

                        If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpObjetoRecordset, glbPlataforma, rstFeriasRequisicao) Then GoTo saida
                            ' Both arrays start with only the unused slot 0 and grow by one for
                            ' each row, so rows occupy indexes 1 to UBound. Example: three funds
                            ' give UBound 3 and a grid of 3 rows.
                            ReDim glfFundoPrevidencia(0)
                            ReDim glfFundoPrevidenciaAnt(0)
                            Do While Not rstFeriasRequisicao.EOF
                                ReDim Preserve glfFundoPrevidencia(UBound(glfFundoPrevidencia) + 1)
                                glfFundoPrevidencia(UBound(glfFundoPrevidencia)).campo1 = rstFeriasRequisicao.Field("cdFundoPrevidencia").Value
                                glfFundoPrevidencia(UBound(glfFundoPrevidencia)).campo2 = BuscaDescricao("TipoFundoPrevidencia", rstFeriasRequisicao.Field("cdFundoPrevidencia").Value, "cdFundoPrevidencia", "dsFundoPrevidencia")
                                glfFundoPrevidencia(UBound(glfFundoPrevidencia)).campo3 = rstFeriasRequisicao.Field("nrInscricaoFundoPrev").Value
                                glfFundoPrevidencia(UBound(glfFundoPrevidencia)).campo4 = Format6(rstFeriasRequisicao.Field("dtInicio").Value, "mm/yyyy")
                                glfFundoPrevidencia(UBound(glfFundoPrevidencia)).campo5 = IIf(IsDate6(rstFeriasRequisicao.Field("dtFim").Value), Format6(rstFeriasRequisicao.Field("dtFim").Value, "mm/yyyy"), " ")

                                ' The Ant array receives the same values as the current array, row
                                ' by row, reusing the description already looked up so the lookup
                                ' is not done twice.
                                ReDim Preserve glfFundoPrevidenciaAnt(UBound(glfFundoPrevidenciaAnt) + 1)
                                glfFundoPrevidenciaAnt(UBound(glfFundoPrevidenciaAnt)).campo1 = rstFeriasRequisicao.Field("cdFundoPrevidencia").Value
                                glfFundoPrevidenciaAnt(UBound(glfFundoPrevidenciaAnt)).campo2 = glfFundoPrevidencia(UBound(glfFundoPrevidencia)).campo2
                                glfFundoPrevidenciaAnt(UBound(glfFundoPrevidenciaAnt)).campo3 = rstFeriasRequisicao.Field("nrInscricaoFundoPrev").Value
                                glfFundoPrevidenciaAnt(UBound(glfFundoPrevidenciaAnt)).campo4 = Format6(rstFeriasRequisicao.Field("dtInicio").Value, "mm/yyyy")
                                glfFundoPrevidenciaAnt(UBound(glfFundoPrevidenciaAnt)).campo5 = IIf(IsDate6(rstFeriasRequisicao.Field("dtFim").Value), Format6(rstFeriasRequisicao.Field("dtFim").Value, "mm/yyyy"), " ")
                                rstFeriasRequisicao.MoveNext()
                            Loop

                            rstFeriasRequisicao.Close()

                            trgFundoPrevidencia.Rows = UBound(glfFundoPrevidencia)
                            trgFundoPrevidencia.Refresh

                            ' Runs after the grid size has been set from the fund rows.
                            IncluiNovaLinha()

                        ' strSql is reused here as a plain variable for the regime code: "E" shows
                        ' the statutory caption, and any other value shows the CLT caption.
                        strSql = BuscaDescricao("VinculoEmpregaticio", mskCdVinculoEmpregaticio.Text, "cdVinculoEmpregaticio", "tpRegimeContrato", "")
                        If strSql = "E" Then
                            lbltpRegimeContrato.Caption = "Estatutário"
                        Else
                            lbltpRegimeContrato.Caption = "Celetista"
                        End If

                        ' An INSS type not listed here leaves lbltpINSS with its previous caption.
                        If glbParametro = "C" Then
                            lbltpINSS.Caption = "INSS Normal"
                        ElseIf glbParametro = "1" Then
                            lbltpINSS.Caption = "INSS Empresa"
                        ElseIf glbParametro = "E" Then
                            lbltpINSS.Caption = "Fundo de Previdência"
                        ElseIf glbParametro = "T" Then
                            lbltpINSS.Caption = "Fundo de Previdência + INSS Normal"
                        ElseIf glbParametro = "2" Then
                            lbltpINSS.Caption = "Fundo de Previdência + INSS Empresa"
                        ElseIf glbParametro = "N" Then
                            lbltpINSS.Caption = "Não Desconta"
                        End If

                        'mostra Processo de Admissão Judicial
                        msknrProcessoJudicialAdmissao.Text = BuscaDescricaoGPG("ProcessoAdmJud", .Field("nrProcessoJudicialAdmissao").Value, "ID", "nrProcesso", "")
                        msknrProcessoJudicialAdmissao.Tag = .Field("nrProcessoJudicialAdmissao").Value

                        funValidaProcessoJudicialVinculo()


                        ' The job, job type, level and salary-band values loaded here are each
                        ' also kept in a separate form-level field.
                        glfCdCargoAux = .Field("cdCargo").Value

                        'Utizado para verificar no momento da alteração se foi trocado o tipo de cargo.
                        glfcdTpCarogoAux = .Field("cdTipoCargoEmprego").Value

                        'Utilizado para preencher a descrição do nível
                        glfNrNivelCargoAnt = .Field("nrNivelCargo").Value

                        locCdCargoAnterior = .Field("cdCargo").Value
                        glfCdFxaCargo = .Field("nrSequenciaFaixa").Value
                        glfCdFxaCargoAnt = .Field("nrSequenciaFaixa").Value
                        glfCdFaixaLimiteAnt = .Field("nrSequenciaFaixaLimite").Value
                        mskCdCargo.Text = .Field("cdCargo").Value
                        msknrNivelCargo.Text = .Field("nrNivelCargo").Value
                        msknrNivelCargo.Description = ProcuraNivelSalarial(.Field("cdCargo").Value, .Field("nrNivelCargo").Value)

                        ' When the contract has no job type, it is taken from the job's tpCargo
                        ' and its description is looked up again.
                        If Val(mskcdTipoCargoEmprego.Text) = 0 Then
                            mskcdTipoCargoEmprego.Text = BuscaDescricao("Cargo", CStr(Val(mskCdCargo.Text)), "cdCargo", "tpCargo")
                            mskcdTipoCargoEmprego.Description = BuscaDescricao("TipoCargo", CStr(Val(mskcdTipoCargoEmprego.Text)), "cdTipoCargo", "dsTipoCargo")
                        End If
                        glfCargoLeitura = .Field("cdCargo").Value

                        mskCdFaixaSal.Text = .Field("nrSequenciaFaixa").Value

                        ' glfCdFaixaSalAtual is updated only for a nonempty band other than "0";
                        ' otherwise it keeps whatever it held.
                        If IsNullOrEmpty(mskCdFaixaSal.Text) = False Then
                            If Not mskCdFaixaSal.Text = "0" Then
                                glfCdFaixaSalAtual = CInt(mskCdFaixaSal.Text)
                            End If
                        End If
                        mskCdFaixaSalLimite.Text = .Field("nrSequenciaFaixaLimite").Value

                        mskcdEstruturaSalarial.Text = .Field("cdEstruturaSalarial").Value
                        mskcdGrupoFaixaSalarial.Text = .Field("cdGrupoFaixaSalarial").Value
                        glfcdEstruturaFSant = .Field("cdEstruturaSalarial").Value
                        glfcdGrupoFSant = .Field("cdGrupoFaixaSalarial").Value
                        mskcdEstruturaSalarial.Description = BuscaDescricao("SalarioEstrutura", .Field("cdEstruturaSalarial").Value, "cdEstruturaSalarial", "dsEstruturaSalarial")

                        ' Band descriptions and values are built only for a positive band.
                        ' MontaFaixa's text is cut at the first "@", so "A1 - Junior@1500" is
                        ' shown as "A1 - Junior".
                        If Val(mskCdFaixaSal.Text) > 0 Then
                            mskCdFaixaSal.Description = MontaFaixa(mskcdEstruturaSalarial.Text, mskcdGrupoFaixaSalarial.Text, mskCdFaixaSal.Text)
                            If InStr(mskCdFaixaSal.Description, "@") > 0 Then
                                mskCdFaixaSal.Description = Mid(mskCdFaixaSal.Description, 1, InStr(mskCdFaixaSal.Description, "@") - 1)
                            End If
                            mskCdFaixaSalLimite.Description = MontaFaixa(mskcdEstruturaSalarial.Text, mskcdGrupoFaixaSalarial.Text, mskCdFaixaSalLimite.Text)
                            If InStr(mskCdFaixaSalLimite.Description, "@") > 0 Then
                                mskCdFaixaSalLimite.Description = Mid(mskCdFaixaSalLimite.Description, 1, InStr(mskCdFaixaSalLimite.Description, "@") - 1)
                            End If
                            lblVlrFaixaSalarial.Caption = ProcuraSalario(mskcdEstruturaSalarial.Text, mskcdGrupoFaixaSalarial.Text, mskCdFaixaSal.Text)
                            lblSiglaFaixaSalarial.Caption = ProcuraSigla(mskcdEstruturaSalarial.Text, mskcdGrupoFaixaSalarial.Text, mskCdFaixaSal.Text)
                            lblSiglaFaixaSalarialLimite.Caption = ProcuraSigla(mskcdEstruturaSalarial.Text, mskcdGrupoFaixaSalarial.Text, mskCdFaixaSalLimite.Text)
                        End If

                        txtcdFuncaoCargo.Text = .Field("cdFuncaoCargo").Value
                        glfCdFuncaoCargo = .Field("cdFuncaoCargo").Value
                        txtcdFuncaoCargo.Description = LeituraCargoFuncao(.Field("cdCargo").Value, .Field("cdFuncaoCargo").Value)

                        If IsDate6(.Field("dtPosseCargo").Value) Then
                            mskdtPosseCargo.Text = .Field("dtPosseCargo").Value
                        End If

                        txtnrConcurso.Text = .Field("nrConcurso").Value
                        If IsNull(.Field("nrInscricaoConcurso").Value) Then
                            txtnrInscricaoConcurso.Clear()
                        ElseIf .Field("nrInscricaoConcurso").Value = "" Then
                            txtnrInscricaoConcurso.Clear()
                        Else
                            txtnrInscricaoConcurso.Text = .Field("nrInscricaoConcurso").Value
                        End If
                        ' Reads job details once the job, level, band and function fields have all
                        ' been set.
                        LeituraCargo1(True)
                        lblCCusto.Caption = LeituraCCustoContabil()

                        'Carrega Historico de Cargo
                        strSql = String.Format("SELECT * 
                     FROM HistoricoCargo 
                    WHERE cdMatricula = {0}
                      AND sqContrato  = {1}
                      AND cdCargo     = {2}
                 ORDER BY cdMatricula, sqContrato, dtHistorico DESC", glfcdMatricula, Val(mskSqContrato.Text), Val(mskCdCargo.Text))
                        ' A failure here skips the rest of the load, including the banks, public
                        ' exams and indicators, through saida.
                        If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpObjetoRecordset, glbPlataforma, rstFeriasRequisicao) Then GoTo saida
                            ' Salary history is consulted only when the job has some history, and
                            ' simulated entries are excluded.
                            If Not rstFeriasRequisicao.EOF Then
                                'Carrega Historico Salarial
                                strSql = String.Format("SELECT * 
                         FROM HistoricoSalarial
                        WHERE cdMatricula = {0}
                          AND sqContrato  = {1}
                          AND cdCargo     = {2}
                          AND inSimulado  = 0 
                     ORDER BY cdMatricula, sqContrato, dtHistorico DESC , dtGravacao DESC", glfcdMatricula, Val(mskSqContrato.Text), Val(mskCdCargo.Text))
                                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpObjetoRecordset, glbPlataforma, rstFeriasRequisicao1) Then GoTo saida
                                If Not rstFeriasRequisicao1.EOF Then
                                    ' Only the first row of each history is compared, and both
                                    ' dates must be present. A later salary validity takes the
                                    ' reason from the salary history; otherwise the reason comes
                                    ' from the job history.
                                    If Not IsNullOrEmpty(rstFeriasRequisicao1.Field("dtValidade").Value) And Not IsNullOrEmpty(rstFeriasRequisicao.Field("dtHistorico").Value) Then
                                        If CDate6(rstFeriasRequisicao1.Field("dtValidade").Value) > CDate6(rstFeriasRequisicao.Field("dtHistorico").Value) Then
                                            mskCdMotivoAlteracao.Text = rstFeriasRequisicao1.Field("CdMotivo").Value
                                            glfCdMotivoAnt = rstFeriasRequisicao1.Field("CdMotivo").Value
                                            mskCdMotivoAlteracao.Description = ProcuraMotivo(mskCdMotivoAlteracao.Text, True)

                                            ' In both branches the date shown is the salary
                                            ' validity date; only the reason and its description
                                            ' differ.
                                            mskDataHistorico.Text = Format6(rstFeriasRequisicao1.Field("dtValidade").Value, "dd/mm/yyyy")
                                        Else
                                            mskCdMotivoAlteracao.Text = rstFeriasRequisicao.Field("CdMotivo").Value
                                            glfCdMotivoAnt = rstFeriasRequisicao.Field("CdMotivo").Value
                                            mskCdMotivoAlteracao.Description = ProcuraMotivo(mskCdMotivoAlteracao.Text, True)

                                            mskDataHistorico.Text = Format6(rstFeriasRequisicao1.Field("dtValidade").Value, "dd/mm/yyyy")
                                        End If
                                        glfDataHistoricoAux = mskDataHistorico.Text
                                    End If
                                End If
                                rstFeriasRequisicao1.Close()
                            End If
                            rstFeriasRequisicao.Close()

                    ' Outside the If above, so the job start date is filled even when the history
                    ' queries find no rows.
                    If Not IsNull(.Field("dtInicioCargo").Value) Then
                        mskInicioHistoricoCargo.Text = .Field("dtInicioCargo").Value
                    Else
                        mskInicioHistoricoCargo.Clear()
                    End If

                    glfDataHistoricoCargoAux = mskInicioHistoricoCargo.Text

                    mskInicioHistoricoNivel.Clear()
                    ' Level and band start dates are shown only when the job-and-salary module is
                    ' in use ("S"); otherwise they stay cleared and their form-level copies are
                    ' empty.
                    If glfInUsoCargosSalarios.Value = "S" Then
                        If Not IsNull(.Field("dtInicioNivel").Value) Then
                            mskInicioHistoricoNivel.Text = .Field("dtInicioNivel").Value
                        Else
                            mskInicioHistoricoNivel.Clear()
                        End If
                    End If
                    glfDataHistoricoNivelAux = mskInicioHistoricoNivel.Text

                    mskInicioHistoricoFaixa.Clear()
                    If glfInUsoCargosSalarios.Value = "S" Then
                        If Not IsNull(.Field("dtInicioFaixa").Value) Then
                            mskInicioHistoricoFaixa.Text = .Field("dtInicioFaixa").Value
                        Else
                            mskInicioHistoricoFaixa.Clear()
                        End If
                    End If
                    glfDataHistoricoFaixaAux = mskInicioHistoricoFaixa.Text

                    mskSqVaga.Text = .Field("sqVaga").Value
                    glfSqVaga = .Field("sqVaga").Value

                    chkSuspendeCargo.Value = IIf(.Field("inSuspendeCargo").Value = -1, 1, 0)

                    chkSuspendeFaixa.Value = IIf(.Field("inSuspendeFaixa").Value = -1, 1, 0)

                    With OBJeSocialValida
                        ' The nature of activity is chosen by ItemData, and
                        ' subHabilitaNaturezaAtividade then adjusts the related controls.
                        .DefinirComboBoxIndexPorItemData(Me.cbocdNaturezaAtividade, Me.snpFuncionario.Field("cdNaturezaAtividade").Value)

                        subHabilitaNaturezaAtividade()
                    End With


                    If IsDate6(.Field("dtNomeacao").Value) Then
                        mskdtNomeacao.Text = .Field("dtNomeacao").Value
                    End If

                    mskdsSalarioVariavel.Text = .Field("dsSalarioVariavel").Value


                    ' The bank array is rebuilt with indexes 1 to 19, index 0 unused. campo1 holds
                    ' each row's label, campo4 an A or N code and campo5 a number set per row.
                    ReDim glfBancos(0)
                    trgBancos.Clear()

                    ReDim glfBancos(19)
                    glfBancos(1).campo1 = "Modalidade de Pagamento:"
                    glfBancos(1).campo4 = "A"
                    glfBancos(1).campo5 = "1"
                    glfBancos(1).campo3 = "B = Crédito Bancário, C = Cheque Pagamento, D = Dinheiro"
                    glfBancos(2).campo1 = "Banco Cheque:"
                    glfBancos(2).campo4 = "N"
                    glfBancos(2).campo5 = "3"
                    ' A campo6 of "-1" appears exactly on the rows whose campo3 is filled later by
                    ' a bank, branch or account-type lookup.
                    glfBancos(2).campo6 = "-1"
                    glfBancos(3).campo1 = "Agência Cheque:"
                    glfBancos(3).campo4 = "N"
                    glfBancos(3).campo5 = "5"
                    glfBancos(3).campo6 = "-1"
                    glfBancos(4).campo1 = "Banco Conta Corr.:"
                    glfBancos(4).campo4 = "N"
                    glfBancos(4).campo5 = "3"
                    glfBancos(4).campo6 = "-1"
                    glfBancos(5).campo1 = "Agência Conta Corr.:"
                    glfBancos(5).campo4 = "N"
                    glfBancos(5).campo5 = "5"
                    glfBancos(5).campo6 = "-1"
                    glfBancos(6).campo1 = "Número Conta Corr.:"
                    glfBancos(6).campo4 = "N"
                    glfBancos(6).campo5 = "12"
                    glfBancos(7).campo1 = "Dígito Conta Corr.:"
                    glfBancos(7).campo4 = "A"
                    glfBancos(7).campo5 = "2"
                    glfBancos(8).campo1 = "Tipo de Conta Corr.:"
                    glfBancos(8).campo4 = "N"
                    glfBancos(8).campo5 = "4"
                    glfBancos(8).campo6 = "-1"
                    glfBancos(9).campo1 = "Banco FGTS:"
                    glfBancos(9).campo4 = "N"
                    glfBancos(9).campo5 = "3"
                    glfBancos(9).campo6 = "-1"
                    glfBancos(10).campo1 = "Agência FGTS:"
                    glfBancos(10).campo4 = "N"
                    glfBancos(10).campo5 = "5"
                    glfBancos(10).campo6 = "-1"
                    glfBancos(11).campo1 = "Número Conta FGTS:"
                    glfBancos(11).campo4 = "N"
                    glfBancos(11).campo5 = "12"
                    glfBancos(12).campo1 = "Grupo de Pagamento:"
                    glfBancos(12).campo4 = "N"
                    glfBancos(12).campo5 = "2"
                    glfBancos(13).campo1 = "Tipo Conta DOC/OP:"
                    glfBancos(13).campo4 = "N"
                    glfBancos(13).campo5 = "4"
                    glfBancos(13).campo6 = "-1"
                    glfBancos(14).campo1 = "Tipo Conta Salário:"
                    glfBancos(14).campo4 = "N"
                    glfBancos(14).campo5 = "3"
                    glfBancos(14).campo6 = "-1"
                    glfBancos(15).campo1 = "Banco Cred. Adiant.:"
                    glfBancos(15).campo4 = "N"
                    glfBancos(15).campo5 = "3"
                    glfBancos(15).campo6 = "-1"
                    glfBancos(16).campo1 = "Agência Cred. Adiant.:"
                    glfBancos(16).campo4 = "N"
                    glfBancos(16).campo5 = "5"
                    glfBancos(16).campo6 = "-1"
                    glfBancos(17).campo1 = "Número Conta Cred. Adiant.:"
                    glfBancos(17).campo4 = "N"
                    glfBancos(17).campo5 = "12"
                    glfBancos(18).campo1 = "Dígito Conta Cred. Adiant.:"
                    glfBancos(18).campo4 = "A"
                    glfBancos(18).campo5 = "2"
                    glfBancos(19).campo1 = "Tipo Conta Cred. Adiant.:"
                    glfBancos(19).campo4 = "N"
                    glfBancos(19).campo5 = "3"
                    glfBancos(19).campo6 = "-1"

                    ' The grid is sized to the 19 rows, put on column 2 and moved to its last line
                    ' before the values are filled in below.
                    trgBancos.Rows = 19
                    trgBancos.ColumnIndex = 2
                    supTGPosicionaUltimaLinha(trgBancos)
                    trgBancos.Refresh

                    ' Row 1 holds the payment mode; its campo3 keeps the help text set above
                    ' rather than a lookup.
                    glfBancos(1).campo2 = .Field("InPagamentoLiquido").Value

                    glfBancos(2).campo2 = .Field("nrBancoCheque").Value
                    glfBancos(2).campo3 = LeituraBanco(glfBancos(2).campo2)
                    ' A zero bank blanks both code and description. The branch lookup on the next
                    ' row then gets Val("") = 0 as its bank.
                    If .Field("nrBancoCheque").Value = 0 Then
                        glfBancos(2).campo2 = ""
                        glfBancos(2).campo3 = ""
                    End If
                    glfBancos(3).campo2 = .Field("nrAgenciaCheque").Value
                    ' Each branch description needs the bank from the row above, so every bank row
                    ' must be filled before its branch row.
                    glfBancos(3).campo3 = LeituraAgencia(Val(glfBancos(2).campo2), glfBancos(3).campo2)
                    If .Field("nrAgenciaCheque").Value = 0 Then
                        glfBancos(3).campo2 = ""
                        glfBancos(3).campo3 = ""
                    End If
                    glfBancos(4).campo2 = .Field("nrBancoContaCorrente").Value
                    glfBancos(4).campo3 = LeituraBanco(glfBancos(4).campo2)
                    If .Field("nrBancoContaCorrente").Value = 0 Then glfBancos(4).campo2 = ""
                    glfBancos(5).campo2 = .Field("nrAgenciaContaCorrente").Value
                    glfBancos(5).campo3 = LeituraAgencia(Val(glfBancos(4).campo2), glfBancos(5).campo2)
                    If .Field("nrAgenciaContaCorrente").Value = 0 Then glfBancos(5).campo2 = ""
                    glfBancos(6).campo2 = .Field("NrContaCorrente").Value
                    ' A null check digit is shown as a single space.
                    glfBancos(7).campo2 = IIf(IsNull(.Field("dgContaCorrente").Value), " ", .Field("dgContaCorrente").Value)
                    glfBancos(8).campo2 = .Field("cdTipoContaCorrente").Value
                    glfBancos(8).campo3 = LeituraTipoContaCorrente(glfBancos(8).campo2)
                    If .Field("cdTipoContaCorrente").Value = 0 Then glfBancos(8).campo2 = ""
                    glfBancos(9).campo2 = .Field("nrBancoContaFgts").Value
                    glfBancos(9).campo3 = LeituraBanco(glfBancos(9).campo2)
                    If .Field("nrBancoContaFgts").Value = 0 Then
                        glfBancos(9).campo2 = ""
                        glfBancos(9).campo3 = ""
                    End If
                    glfBancos(10).campo2 = .Field("nrAgenciaContaFgts").Value
                    glfBancos(10).campo3 = LeituraAgencia(Val(glfBancos(9).campo2), glfBancos(10).campo2)
                    If .Field("nrAgenciaContaFgts").Value = 0 Then
                        glfBancos(10).campo2 = ""
                        glfBancos(10).campo3 = ""
                    End If
                    If .Field("NrContaFGTS").Value = 0 Then
                        glfBancos(11).campo2 = ""
                    Else
                        glfBancos(11).campo2 = .Field("NrContaFGTS").Value
                    End If

                    If .Field("NrGrupoPagamento").Value = 0 Then
                        glfBancos(12).campo2 = ""
                    Else
                        glfBancos(12).campo2 = .Field("NrGrupoPagamento").Value
                    End If
                    ' For these rows a null or zero code becomes blank, and the account-type
                    ' description is then looked up from that possibly blank text.
                    If IsNullOrZero(.Field("cdTipoContaDOCOP").Value) Then
                        glfBancos(13).campo2 = ""
                    Else
                        glfBancos(13).campo2 = .Field("cdTipoContaDOCOP").Value
                    End If
                    glfBancos(13).campo3 = LeituraTipoContaCorrente(glfBancos(13).campo2)

                    If IsNullOrZero(.Field("cdTipoContaSalario").Value) Then
                        glfBancos(14).campo2 = ""
                    Else
                        glfBancos(14).campo2 = .Field("cdTipoContaSalario").Value
                    End If
                    glfBancos(14).campo3 = LeituraTipoContaCorrente(glfBancos(14).campo2)
                    ' Dados da segunda conta
                    If IsNullOrZero(.Field("nrBancoContaCorrenteBanco2").Value) Then
                        glfBancos(15).campo2 = ""
                    Else
                        glfBancos(15).campo2 = .Field("nrBancoContaCorrenteBanco2").Value
                    End If

                    ' Second-account lookups convert the code with Val, and a description of "0"
                    ' is blanked.
                    glfBancos(15).campo3 = LeituraBanco(Val(glfBancos(15).campo2))
                    If glfBancos(15).campo3 = "0" Then glfBancos(15).campo3 = ""

                    If IsNullOrZero(.Field("nrAgenciaContaCorrentebanco2").Value) Then
                        glfBancos(16).campo2 = ""
                    Else
                        glfBancos(16).campo2 = .Field("nrAgenciaContaCorrentebanco2").Value
                    End If

                    glfBancos(16).campo3 = LeituraAgencia(Val(glfBancos(15).campo2), Val(glfBancos(16).campo2))
                    If glfBancos(16).campo3 = "0" Then glfBancos(16).campo3 = ""

                    If IsNullOrZero(.Field("NrContaCorrentebanco2").Value) Then
                        glfBancos(17).campo2 = ""
                    Else
                        glfBancos(17).campo2 = .Field("NrContaCorrentebanco2").Value
                    End If

                    If IsNullOrZero(.Field("DgContaCorrentebanco2").Value) Then
                        glfBancos(18).campo2 = ""
                    Else
                        glfBancos(18).campo2 = .Field("DgContaCorrentebanco2").Value
                    End If
                    If IsNullOrZero(.Field("cdTipoContaCorrenteBanco2").Value) Then
                        glfBancos(19).campo2 = ""
                    Else
                        glfBancos(19).campo2 = .Field("cdTipoContaCorrenteBanco2").Value
                    End If
                    glfBancos(19).campo3 = LeituraTipoContaCorrente(Val(glfBancos(19).campo2))

                    trgBancos.Refresh

                    ' The public-exam array is reset to only slot 0 and the grid is cleared before
                    ' the exams are reloaded.
                    ReDim locArrayConcurso(0)
                    trgConcurso.Clear()

                    strSql = String.Format("SELECT CF.cdTipoConcurso, 
                         CF.cdNroAno, 
                         CF.cdCargo, 
                         C.dsCargo, 
                         CF.ID_CargoFuncao, 
                         CaF.cdFuncao, 
                         CaF.dsFuncao, 
                         CF.cdInscricao, 
                         CF.dtInclusao 
                    FROM CONC_ConcursoFuncionario CF  
                        INNER JOIN Cargo C        ON C.cdCargo = CF.cdCargo 
                        LEFT JOIN CargoFuncao CaF ON CaF.ID = CF.ID_CARGOFUNCAO 
                  WHERE CF.cdMatricula = {0}
                    AND CF.sqContrato  = {1}
               ORDER BY CF.ID ASC  ", .Field("cdMatricula").Value, .Field("sqContrato").Value)

                    ' When the query fails this block is skipped without leaving the method, and
                    ' the grid shows only what IncluiNovaLinhaConcurso adds.
                    If supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpObjetoRecordset, glbPlataforma, rstFeriasRequisicao) Then
                        Do While Not rstFeriasRequisicao.EOF
                            ReDim Preserve locArrayConcurso(UBound(locArrayConcurso) + 1)
                            locArrayConcurso(UBound(locArrayConcurso)).cdTipoConcurso = rstFeriasRequisicao.Field("cdTipoConcurso").Value
                            locArrayConcurso(UBound(locArrayConcurso)).cdNroAno = rstFeriasRequisicao.Field("cdNroAno").Value
                            locArrayConcurso(UBound(locArrayConcurso)).cdCargo = rstFeriasRequisicao.Field("cdCargo").Value
                            locArrayConcurso(UBound(locArrayConcurso)).dsCargo = rstFeriasRequisicao.Field("dsCargo").Value
                            ' Null function IDs and codes become 0, and null descriptions and
                            ' dates become empty text.
                            locArrayConcurso(UBound(locArrayConcurso)).idCargoFuncao = IIf(IsNull(rstFeriasRequisicao.Field("ID_CARGOFUNCAO").Value), 0, rstFeriasRequisicao.Field("ID_CARGOFUNCAO").Value)
                            locArrayConcurso(UBound(locArrayConcurso)).cdFuncao = IIf(IsNull(rstFeriasRequisicao.Field("cdFuncao").Value), 0, rstFeriasRequisicao.Field("cdFuncao").Value)
                            locArrayConcurso(UBound(locArrayConcurso)).dsFuncao = IIf(IsNull(rstFeriasRequisicao.Field("dsFuncao").Value), "", rstFeriasRequisicao.Field("dsFuncao").Value)
                            locArrayConcurso(UBound(locArrayConcurso)).cdInscricao = rstFeriasRequisicao.Field("cdInscricao").Value
                            locArrayConcurso(UBound(locArrayConcurso)).dtInclusao = IIf(IsNull(rstFeriasRequisicao.Field("dtInclusao").Value), "", rstFeriasRequisicao.Field("dtInclusao").Value)
                            rstFeriasRequisicao.MoveNext()
                        Loop
                        rstFeriasRequisicao.Close()
                    End If
                    IncluiNovaLinhaConcurso()

                    ' The row count is read after IncluiNovaLinhaConcurso, so it includes anything
                    ' that call adds to the array.
                    trgConcurso.Rows = UBound(locArrayConcurso)
                    trgConcurso.Refresh

                    ' Both the judicial-process container and its clone are emptied before the
                    ' reload, and the grid is cleared with them.
                    glfProcessoJudicial.DeleteAll()
                    glfProJudClone.DeleteAll()
                    trgProcessoJudicial.Clear()
                    'monta a lista de processos judiciais
                    strSql = " SELECT DT_INICIO, DT_TERMINO, ID_PROCESSO_INSS, ID_PROCESSO_IRRF,ID_PROCESSO_FGTS, 
                          B.NRPROCESSO AS NR_PROCESSO_INSS, C.NRPROCESSO AS NR_PROCESSO_IRRF, D.NRPROCESSO AS NR_PROCESSO_FGTS
                     FROM HISTORICOFUNCIONARIOPROCESSO A"
                    ' The process tables are joined from the database named in the DATABASE
                    ' parameter of glbDataBaseODBC's connection string, while the query itself
                    ' runs on the company connection.
                    strSql = strSql & " LEFT JOIN " & supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE") & ".dbo.PROCESSOADMJUD B ON (B.ID = A.ID_PROCESSO_INSS)"
                    strSql = strSql & " LEFT JOIN " & supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE") & ".dbo.PROCESSOADMJUD C ON (C.ID = A.ID_PROCESSO_IRRF)"
                    strSql = strSql & " LEFT JOIN " & supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE") & ".dbo.PROCESSOADMJUD D ON (D.ID = A.ID_PROCESSO_FGTS)"
                    strSql = strSql & " WHERE A.CD_MATRICULA = " & .Field("cdMatricula").Value
                    strSql = strSql & " AND A.SQ_CONTRATO = " & .Field("sqContrato").Value

                    If supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpObjetoRecordset, glbPlataforma, rstFeriasRequisicao) Then
                        Do While Not rstFeriasRequisicao.EOF
                            glfProcessoJudicial.Insert()
                            glfProcessoJudicial.FieldByName("DT_INICIO").Value = rstFeriasRequisicao.Field("DT_INICIO").Value
                            glfProcessoJudicial.FieldByName("DT_TERMINO").Value = rstFeriasRequisicao.Field("DT_TERMINO").Value
                            glfProcessoJudicial.FieldByName("ID_PROCESSO_INSS").Value = rstFeriasRequisicao.Field("ID_PROCESSO_INSS").Value
                            glfProcessoJudicial.FieldByName("ID_PROCESSO_IRRF").Value = rstFeriasRequisicao.Field("ID_PROCESSO_IRRF").Value
                            glfProcessoJudicial.FieldByName("ID_PROCESSO_FGTS").Value = rstFeriasRequisicao.Field("ID_PROCESSO_FGTS").Value
                            ' Null process numbers are stored as empty strings so the grid shows a
                            ' blank cell.
                            glfProcessoJudicial.FieldByName("NR_PROCESSO_INSS").AsString = IIf(IsNull(rstFeriasRequisicao.Field("NR_PROCESSO_INSS").Value), "", rstFeriasRequisicao.Field("NR_PROCESSO_INSS").Value)
                            glfProcessoJudicial.FieldByName("NR_PROCESSO_IRRF").AsString = IIf(IsNull(rstFeriasRequisicao.Field("NR_PROCESSO_IRRF").Value), "", rstFeriasRequisicao.Field("NR_PROCESSO_IRRF").Value)
                            glfProcessoJudicial.FieldByName("NR_PROCESSO_FGTS").AsString = IIf(IsNull(rstFeriasRequisicao.Field("NR_PROCESSO_FGTS").Value), "", rstFeriasRequisicao.Field("NR_PROCESSO_FGTS").Value)
                            rstFeriasRequisicao.MoveNext()
                        Loop
                    End If

                    ' The clone is refilled from the freshly loaded container, giving a second
                    ' copy of the processes as loaded.
                    glfProJudClone.LoadFromContainer(glfProcessoJudicial)
                    trgProcessoJudicial.Rows = glfProcessoJudicial.Count
                    trgProcessoJudicial.Refresh()

                    'Carrega Indicadores Funcionais
                    strSql = String.Format("SELECT indicadorfuncionalfuncionario.*, IndicadorFuncionalSequencia.dsSequencia, indicadorfuncionalgrupo.cdgrupoIndicador
                     FROM indicadorfuncionalfuncionario, IndicadorFuncionalSequencia, indicadorfuncionalgrupo, indicadorfuncional
                    WHERE (
                             indicadorfuncionalfuncionario.cdIndicador     = IndicadorFuncionalSequencia.cdIndicador
                             AND indicadorfuncionalfuncionario.nrsequencia = IndicadorFuncionalSequencia.nrsequencia
                          )
                      AND indicadorfuncionalfuncionario.cdIndicador = indicadorfuncional.cdIndicador
                      AND indicadorfuncional.cdgrupoindicador       = indicadorfuncionalgrupo.cdgrupoIndicador
                      AND indicadorfuncionalfuncionario.cdmatricula = {0}
                      AND indicadorfuncionalfuncionario.sqcontrato  = {1}
                 ORDER BY indicadorfuncionalfuncionario.cdIndicador, indicadorfuncionalfuncionario.nrsequencia", .Field("cdMatricula").Value, .Field("sqContrato").Value)
                    ' Each indicator row is matched by group and indicator against the entries
                    ' already in locArrayIndicadorFuncional. The first match gets the sequence and
                    ' its description, and ArrayAnterior at the same index gets a copy. Unmatched
                    ' rows are ignored, and no entries are added.
                    If supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpObjetoRecordset, glbPlataforma, rstFeriasRequisicao) Then
                        Do While Not rstFeriasRequisicao.EOF
                            For intI = 1 To UBound(locArrayIndicadorFuncional)
                                If locArrayIndicadorFuncional(intI).Grupo = rstFeriasRequisicao.Field("cdgrupoindicador").Value And locArrayIndicadorFuncional(intI).Indicador = rstFeriasRequisicao.Field("cdIndicador").Value Then
                                    locArrayIndicadorFuncional(intI).Sequencia = IIf(IsNull(rstFeriasRequisicao.Field("nrSequencia").Value), "", rstFeriasRequisicao.Field("nrSequencia").Value)
                                    locArrayIndicadorFuncional(intI).dsSequencia = IIf(IsNull(rstFeriasRequisicao.Field("dsSequencia").Value), "", rstFeriasRequisicao.Field("dsSequencia").Value)
                                    ArrayAnterior(intI).Sequencia = locArrayIndicadorFuncional(intI).Sequencia
                                    ArrayAnterior(intI).dsSequencia = locArrayIndicadorFuncional(intI).dsSequencia
                                    Exit For
                                End If
                            Next
                            rstFeriasRequisicao.MoveNext()
                        Loop
                        rstFeriasRequisicao.Close()
                    End If

                    trgIndicadorFuncional.Refresh()

                    ' A valid reintegration date is stored; otherwise the field is set to an empty
                    ' string.
                    If IsDate6(.Field("dtReintegracao").Value) Then
                        glfDtReintegracao = .Field("dtReintegracao").Value
                    Else
                        glfDtReintegracao = ""
                    End If
                End With
                ' Internship controls are first set with the default argument, then set again
                ' below according to the nature of the internship when an internship record
                ' exists.
                subHabilitaDesabilitaEstagio()

                clsFuncionarioEstagio.Obtem(glfcdMatricula, Val(mskSqContrato.Text))
                currentFocus = ""
                If clsFuncionarioEstagio.ExisteRegistro Then
                    'natureza do estágio
                    OBJeSocialValida.DefinirComboBoxIndexPorItemData(cbonatEstagio, clsFuncionarioEstagio.cdNatEstagio.ToString)

                    'nível do estágio
                    OBJeSocialValida.DefinirComboBoxIndexPorItemData(cbonivEstagio, clsFuncionarioEstagio.cdnivEstagio.ToString)

                    mskareaEstagio.Text = clsFuncionarioEstagio.dsAreaEstagio
                    mksnrApoliceSeguroEstagio.Text = clsFuncionarioEstagio.nrApoliceSeguroEstagio
                    mskvlBolsaEstagio.Text = clsFuncionarioEstagio.vlBolsaEstagio
                    ' A date that formats as 30/12/1899, the zero date value, is treated as no
                    ' date and is not shown.
                    If IsDate6(clsFuncionarioEstagio.dtPrevistaTerminoEstagio) And Format6(clsFuncionarioEstagio.dtPrevistaTerminoEstagio, "DD/MM/YYYY") <> "30/12/1899" Then
                        mskdtPrevistaTerminoEstagio.Text = clsFuncionarioEstagio.dtPrevistaTerminoEstagio
                    End If
                    ' Education institution, integration agent and supervisor are filled only for
                    ' IDs above vbNullValue. Text holds the code returned, and currentFocus holds
                    ' the name.
                    If clsFuncionarioEstagio.ID_ENT_EXT_INST_ENSINO > vbNullValue Then
                        mskInstEnsino.Text = ObtemEntidadeExterna(clsFuncionarioEstagio.ID_ENT_EXT_INST_ENSINO, currentFocus)
                        mskInstEnsino.Description = currentFocus
                        mskInstEnsino.Tag = clsFuncionarioEstagio.ID_ENT_EXT_INST_ENSINO
                    End If
                    If clsFuncionarioEstagio.ID_ENT_EXT_AGENTE_INTEGR > vbNullValue Then
                        mskAgenteIntegracao.Text = ObtemEntidadeExterna(clsFuncionarioEstagio.ID_ENT_EXT_AGENTE_INTEGR, currentFocus)
                        mskAgenteIntegracao.Description = currentFocus
                        mskAgenteIntegracao.Tag = clsFuncionarioEstagio.ID_ENT_EXT_AGENTE_INTEGR

                    End If

                    If clsFuncionarioEstagio.cdPessoaSupervisorEstagio > vbNullValue Then
                        mskSupervisorEstagio.Text = ObtemPessoa(clsFuncionarioEstagio.cdPessoaSupervisorEstagio, currentFocus)
                        mskSupervisorEstagio.Description = currentFocus

                    End If

                    ' A nature position above 0 passes -1 to the enabling routine; no selection or
                    ' position 0 passes 0.
                    subHabilitaDesabilitaEstagio(IIf(cbonatEstagio.ListIndex > 0, -1, 0))

                End If

                ' The TCE parameters receive the matricula, contract and job and are then read by
                ' the TCE factory.
                locParametrosTCE.FieldByName("CdMatricula").Value = glfcdMatricula
                locParametrosTCE.FieldByName("SqContrato").Value = Val(mskSqContrato.Text)
                locParametrosTCE.FieldByName("CdCargo").Value = Val(mskCdCargo.Text)
                glfFactoryTriggerTCE.Ler(locParametrosTCE)

                ' The custom factory gets contract and person identifiers, taken from snpPessoa,
                ' before its Ler call.
                locParametrosCustomAD.FieldByName("CdMatricula").Value = glfcdMatricula
                locParametrosCustomAD.FieldByName("SqContrato").Value = mskSqContrato.Text
                locParametrosCustomAD.FieldByName("cdPessoa").Value = snpPessoa.Field("cdPessoa").Value
                locParametrosCustomAD.FieldByName("nrCPF").Value = snpPessoa.Field("nrCPF").Value
                locParametrosCustomAD.FieldByName("nmPessoa").Value = snpPessoa.Field("NmPessoa").Value
                locParametrosCustomAD.FieldByName("dtNascimento").Value = snpPessoa.Field("DtNascimento").Value
                locParametrosCustomAD.FieldByName("nmMae").Value = snpPessoa.Field("nmMae").Value
                locFactoryCustomAD.Ler(locParametrosCustomAD)

                lstTabela.Clear()
                intI = 0
                ' The visual-registry array is sized to the number of registry types, but it is
                ' filled contiguously from slot 0 using intI. List position i therefore matches
                ' array slot i: for types A with fields, B without fields and C with fields, the
                ' list shows A and C in slots 0 and 1.
                ReDim objCadastrosVariavelVisual(objTipoTab.Count)
                objTipoTab.MoveFirst()
                Do Until objTipoTab.EOF
                    ' Declared with New inside the loop, so each registry type gets its own
                    ' object. Setting the variable to Nothing at the end of the pass does not
                    ' affect the reference already stored in the array.
                    Dim objCad As New clsCadastroVariavelFuncVisual
                    objCad.MontarGrid(objTipoTab.FieldByName("cdTipoCadastro").AsInteger,
                                        glbCdUsuario,
                                        glfcdMatricula,
                                        Val(mskSqContrato.Text))
                    If objCad.CadastroVariavel.Campos.Count > 0 Then
                        ' The abbreviated name is preferred, and the full name is used when the
                        ' abbreviation is blank.
                        If Trim(objTipoTab.FieldByName("dsTipoCadastroAbreviado").AsString) = "" Then
                            lstTabela.AddItem(objTipoTab.FieldByName("dsTipoCadastro").AsString)
                        Else
                            lstTabela.AddItem(objTipoTab.FieldByName("dsTipoCadastroAbreviado").AsString)
                        End If
                        objCadastrosVariavelVisual(intI) = objCad
                        intI = intI + 1
                    End If
                    objCad = Nothing
                    objTipoTab.MoveNext()
                Loop

                ' Selects the first registry table when at least one type has fields.
                If lstTabela.ListCount > 0 Then
                    lstTabela.ListIndex = 0
                End If

                CarregaMolestiaGrave()

                'faz leitura da suspensão de progressão salarial
                VerificaSuspensaoProgressaoFaixaSalarial()

                'Faz as habilitacoes para alteracao do tipo de trabalhador quando estagiario
                HabilitaComboCategoriaTrabalhadorPorVinculo()

            End If

        End If
' Target of every failed recordset creation above. The method ends here with no message, leaving
' whatever was loaded up to that point.
saida:
    End Sub

End Class
