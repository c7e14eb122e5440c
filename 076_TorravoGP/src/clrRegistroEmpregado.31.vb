' Fills the employee registration form from the current row of snpFuncionarioPadrao and remembers
' several load-time values in glf-prefixed fields for later comparison. The form is cleared first.
' Each column is then copied into its control, and coded columns get their descriptions from
' lookup helpers such as BuscaDescricao, LeituraBanco and LeituraAgencia. Single-letter codes
' become combo list indexes or check box states. The banking, concurso and functional-indicator
' grids are then rebuilt and refreshed. Internship data comes last, from a separate business
' object.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Class clrRegistroEmpregado
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Loads every field of the default-employee record into the screen. The recordset
	''' snpFuncionarioPadrao must already be positioned on a row, because every column is read
	''' without an EOF check.
	''' </summary>
	Private Sub MostraDadosFuncionarioPadrao()
		' Created up front but only used at the end, to load internship data.
		Dim objEstagio As clsFuncionarioEstagioBLL = New clsFuncionarioEstagioBLL()
		
		
		' Runs before any control is filled. Many steps below only write a field when the stored
		' value is a valid date or a non-null code, so a skipped field keeps whatever this call
		' leaves in it.
		LimpaDadosFuncionario()
		
		' Delete is enabled only when the form permits deletion and the matricula field evaluates
		' to exactly 999999. Any other number, or empty text (Val gives 0), disables it.
		sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form) And Val(mskCdMatricula.Text) = 999999
		
		' The admission date is copied into glfDtAdmissao from the mask's text, not from the raw
		' column, so the global holds the value as the mask formatted it.
		If IsDate6(snpFuncionarioPadrao("dtAdmissao").Value) Then
			mskDtAdmissao.Text = snpFuncionarioPadrao("dtAdmissao").Value
			glfDtAdmissao = mskDtAdmissao.Text
		End If
		
		chkPossuiBenSegDes.Value = IIf(snpFuncionarioPadrao("inPossuiSeguroDesemprego").Value = TRUE_ORACLE, 1, 0)
		chkPossuiAcaoFiscal.Value = IIf(snpFuncionarioPadrao("inPossuiAcaoFiscal").Value = TRUE_ORACLE, 1, 0)
		' The stored code is converted to Integer and resolved through RetornaCampoItemCD with
		' item 148000. The box is checked only when that lookup returns "S".
		chkinClauAssec.Value = IIf(OBJeSocialValida.RetornaCampoItemCD(148000, CType(snpFuncionarioPadrao("inClauAssec").Value, Integer)) = "S", 1, 0)
		
		If IsDate6(snpFuncionarioPadrao("dtFimContrato").Value) Then
			mskdtFimContrato.Text = snpFuncionarioPadrao("dtFimContrato").Value
		End If
		
		If Not IsNull(snpFuncionarioPadrao("cdAdmissao").Value) Then
			mskCdAdmissao.Text = snpFuncionarioPadrao("cdAdmissao").Value
			mskCdAdmissao.Description = BuscaDescricao("TipoAdmissao", mskCdAdmissao.Text, "cdAdmissao", "DsAdmissao")
		End If
		
		' A null employment-link code defaults to 1 in both the field and glfcdVinculoAux, so the
		' description lookup below always receives a value.
		If IsNull(snpFuncionarioPadrao("cdVinculoEmpregaticio").Value) Then
			mskCdVinculoEmpregaticio.Text = CStr(1)
			glfcdVinculoAux = 1
		Else
			mskCdVinculoEmpregaticio.Text = CStr(snpFuncionarioPadrao("cdVinculoEmpregaticio").Value)
			glfcdVinculoAux = CShort(snpFuncionarioPadrao("cdVinculoEmpregaticio").Value)
		End If
		
		mskCdVinculoEmpregaticio.Description = ProcuraVinculoEmpregaticio(mskCdVinculoEmpregaticio.Text)
		
		If IsDate6(snpFuncionarioPadrao("DtOpcaoFgts").Value) Then
			mskDtOpcaoFgts.Text = snpFuncionarioPadrao("DtOpcaoFgts").Value
		End If
		
		' A valid termination date marks the employee as dismissed. If dtcalcrescisao is null, the
		' calculation date falls back to the termination date itself. Otherwise the
		' termination-related fields are emptied and the flag is set to FALSE_ORACLE.
		If IsDate6(snpFuncionarioPadrao("dtRescisao").Value) Then
			mskDtRescisao.Text = snpFuncionarioPadrao("dtRescisao").Value
			If IsNull(snpFuncionarioPadrao("dtcalcrescisao").Value) Then
				mskdtCalcRescisao.Text = snpFuncionarioPadrao("dtRescisao").Value
			Else
				mskdtCalcRescisao.Text = snpFuncionarioPadrao("dtcalcrescisao").Value
			End If
			mskCdTipoDesligamento.Text = snpFuncionarioPadrao("cdDesligamento").Value
			mskCdTipoDesligamento.Description = LeituraTipoDesligamento(mskCdTipoDesligamento.Text)
			
			glfFuncionarioDemitido = TRUE_ORACLE
		Else
			mskDtRescisao.Clear()
			mskdtCalcRescisao.Clear()
			mskCdTipoDesligamento.Clear()
			mskCdTipoDesligamento.Description = ""
			
			glfFuncionarioDemitido = FALSE_ORACLE
		End If
		
		' Only the exact code "N" leaves the box unchecked; every other stored value checks it.
		If snpFuncionarioPadrao("inPagaDiaDesligamento").Value = "N" Then
			chkPagaDiaDesligamento.Value = 0
		Else
			chkPagaDiaDesligamento.Value = 1
		End If

        ' Rehabilitation type maps to the combo as: null or "N" gives 0, "B" gives 1, and any
        ' other value gives 2. For example, a stored "X" selects index 2.
        If IsNull(snpFuncionarioPadrao("TpReabilitacao").Value) Then
            cboTipoReabilitacao.ListIndex = 0
        ElseIf snpFuncionarioPadrao("TpReabilitacao").Value = "N" Then
            cboTipoReabilitacao.ListIndex = 0
        ElseIf snpFuncionarioPadrao("TpReabilitacao").Value = "B" Then
            cboTipoReabilitacao.ListIndex = 1
        Else
            cboTipoReabilitacao.ListIndex = 2
        End If

        If IsDate6(snpFuncionarioPadrao("dtReintegracao").Value) Then
            glfDtReintegracao = snpFuncionarioPadrao("dtReintegracao").Value
        End If
        
        If IsDate6(snpFuncionarioPadrao("DtUltimoExame").Value) Then
            MskDtUltimoExame.Text = snpFuncionarioPadrao("DtUltimoExame").Value
        End If
        
        If IsDate6(snpFuncionarioPadrao("DtProximoExame").Value) Then
            mskDtProximoExame.Text = snpFuncionarioPadrao("DtProximoExame").Value
        End If
        
        ' Percentages are shown with two decimals through Format6. For example, a stored 3 becomes
        ' "3.00".
        mskcdAgenteNocivo.Text = snpFuncionarioPadrao("cdAgenteNocivo").Value
        TxtPcSat.Text = Format6(snpFuncionarioPadrao("pcSAT").Value, "0.00")
        TxtPcPericulosidade.Text = Format6(snpFuncionarioPadrao("PcPericulosidade").Value, "0.00")
        TxtPcInsalubridade.Text = Format6(snpFuncionarioPadrao("PcInsalubridade").Value, "0.00")
        
        If snpFuncionarioPadrao("InConcurso").Value = "S" Then
            chkConcursado.Value = 1
        Else
            chkConcursado.Value = 0
        End If
        
        If IsDate6(snpFuncionarioPadrao("DtConcurso").Value) Then
            mskDtConcurso.Text = snpFuncionarioPadrao("DtConcurso").Value
        End If
        
        If IsDate6(snpFuncionarioPadrao("dtAposentadoria").Value) Then
            mskDtAposentadoria.Text = snpFuncionarioPadrao("dtAposentadoria").Value
        End If
        
        mskcdTipoAposentadoria.Text = snpFuncionarioPadrao("cdTipoAposentadoria").Value
        mskcdTipoAposentadoria.Description = BuscaDescricao("TipoAposentadoria", mskcdTipoAposentadoria.Text, "cdTipoAposentadoria", "dsAbreviada")

        ' The stored column is used directly as the list index, so its values must line up with
        ' the combo's item order.
        cboSituacaoFuncional.ListIndex = snpFuncionarioPadrao("inSituacaoFuncional").Value

        mskcdGrupoFuncional.Text = snpFuncionarioPadrao("cdGrupoFuncional").Value
        mskcdGrupoFuncional.Description = BuscaDescricao("GrupoFuncional", mskcdGrupoFuncional.Text, "cdGrupoFuncional", "dsGrupoFuncional")
        mskcdEntidade.Text = snpFuncionarioPadrao("cdEntidade").Value
        mskcdEntidade.Description = BuscaDescricao("EntidadeExterna", mskcdEntidade.Text, "cdEntidade", "NmEntidade")

        ' When the external entity code evaluates to 0, the description is replaced by the name of
        ' the company in glbCdEmpresa.
        If Val(mskcdEntidade.Text) = 0 Then
            mskcdEntidade.Description = BuscaDescricao("Empresa", CStr(glbCdEmpresa), "cdEmpresa", "nmEmpresa")
        End If

        mskcdMatriculaTit.Text = snpFuncionarioPadrao("cdMatriculaTitular").Value
        msksqContratoTit.Text = snpFuncionarioPadrao("sqContratoTitular").Value
        mskcdVerbaSalario.Text = snpFuncionarioPadrao("cdVerbaSalario").Value
        mskcdVerbaSalario.Description = Procuraverba(mskcdVerbaSalario.Text)
        msksqContratoTit.Description = ProcuraFuncionario(mskcdMatriculaTit.Text, msksqContratoTit.Text)
        
        ' Origin cargo and retirement notes are always emptied here rather than loaded from the
        ' record.
        mskcdCargoOrigem.Clear()
        mskcdCargoOrigem.Description = ""
        txtObsAposent.Clear()
        
        ' glfInFerias keeps -1 or 0 mirroring the check box. Vacation type and last enjoyed period
        ' are read only when the vacation flag is "S".
        chkInFerias.Value = IIf(snpFuncionarioPadrao("inFerias").Value = "S", 1, 0)
        glfInFerias = IIf(chkInFerias.Value <> 0, -1, 0)
        If chkInFerias.Value <> 0 Then
            mskCdTipoFerias.Text = snpFuncionarioPadrao("cdTipoFerias").Value
            mskCdTipoFerias.Description = ProcuraTipoFerias(CStr(Val(mskCdTipoFerias.Text)))

            If IsDate6(snpFuncionarioPadrao("DtUltPerFerGoz").Value) Then
                glfDtUltPerFerGoz = snpFuncionarioPadrao("DtUltPerFerGoz").Value
                mskDtUltPerFerGoz.Text = glfDtUltPerFerGoz
            End If
        End If
        
        If snpFuncionarioPadrao("In13Sal").Value = "S" Then
            chkIn13Sal.Value = 1
        Else
            chkIn13Sal.Value = 0
        End If
        
        chkinConcedeAdtoSalario.Value = IIf(CBool(snpFuncionarioPadrao("inConcedeAdtoSalario").Value), 1, 0)
        txtPcAdiantSalario.Text = Format6(snpFuncionarioPadrao("PcAdiantSalario").Value, "0.00")
        chkin14Sal.Value = IIf(TrataNulo(snpFuncionarioPadrao("In14sal").Value, "V") = TRUE_ORACLE, 1, 0)
        
        mskcdTipoCargoEmprego.Text = snpFuncionarioPadrao("cdTipoCargoEmprego").Value
        mskcdTipoCargoEmprego.Description = BuscaDescricao("TipoCargo", mskcdTipoCargoEmprego.Text, "cdTipoCargo", "dsTipoCargo")
        
        ' Selects the combo item whose ItemData matches the stored quota code. When nothing
        ' matches (ListIndex -1), index 1 is forced so the combo never stays blank.
        OBJeSocialValida.DefinirComboBoxIndexPorItemData(cboinfoCota, snpFuncionarioPadrao("infoCota").Value)
        If cboinfoCota.ListIndex = -1 Then cboinfoCota.ListIndex = 1
        
        mskcdSituacaoContrato.Text = snpFuncionarioPadrao("cdSituacaoContrato").Value
        mskcdSituacaoContrato.Description = BuscaDescricao("SituacaoContrato", mskcdSituacaoContrato.Text, "cdSituacaoContrato", "dsSituacaoContrato")
        
        mskCdSindicato.Text = TrataNulo(snpFuncionarioPadrao("cdSindicato").Value, "V")
        LeituraSindicato()
        
        If IsNull(snpFuncionarioPadrao("dsConselhoRegional").Value) Then
            txtDsConselhoRegional.Clear()
        ElseIf snpFuncionarioPadrao("dsConselhoRegional").Value = "" Then
            txtDsConselhoRegional.Clear()
        Else
            txtDsConselhoRegional.Text = snpFuncionarioPadrao("dsConselhoRegional").Value
        End If
        
        ' Union contribution maps "N" to 0, "S" to 1 and "X" to 2. Any other value leaves the
        ' combo with no selection (-1).
        If snpFuncionarioPadrao("InContribuicaoSindical").Value = "N" Then
            cboContrSindical.ListIndex = 0
        ElseIf snpFuncionarioPadrao("InContribuicaoSindical").Value = "S" Then 
            cboContrSindical.ListIndex = 1
        ElseIf snpFuncionarioPadrao("InContribuicaoSindical").Value = "X" Then
            cboContrSindical.ListIndex = 2
        Else
            cboContrSindical.ListIndex = (-1)
        End If
        
        mskNrCI.Text = snpFuncionarioPadrao("cdCI").Value
        
        ' Payment type maps "M" to 0, "D" to 1 and "H" to 2, with everything else going to 3. The
        ' chosen index is then kept in glfTpPagamento.
        If snpFuncionarioPadrao("tpPagamento").Value = "M" Then
            cboTpPagamento.ListIndex = 0
        ElseIf snpFuncionarioPadrao("tpPagamento").Value = "D" Then
            cboTpPagamento.ListIndex = 1
        ElseIf snpFuncionarioPadrao("tpPagamento").Value = "H" Then
            cboTpPagamento.ListIndex = 2
        Else
            cboTpPagamento.ListIndex = 3
        End If
        
        glfTpPagamento = cboTpPagamento.ListIndex
        
        If snpFuncionarioPadrao("inIR").Value = "S" Then
            chkInIR.Value = 1
        Else
            chkInIR.Value = 0
        End If
            
        mskcdTabelaIRRF.Text = snpFuncionarioPadrao("cdTabelaIR").Value
        
        chkInRais.Value = IIf(snpFuncionarioPadrao("InRais").Value = "S", 1, 0)
            
        If snpFuncionarioPadrao("InParticipaCipa").Value = "S" Then
            ChkParticipaCIPA.Value = 1
        Else
            ChkParticipaCIPA.Value = 0
        End If
        
        If IsNull(snpFuncionarioPadrao("DsCargoCipa").Value) Then
            TxtDsCargoCipa.Clear()
        ElseIf snpFuncionarioPadrao("DsCargoCipa").Value = "" Then 
            TxtDsCargoCipa.Clear()
        Else
            TxtDsCargoCipa.Text = snpFuncionarioPadrao("DsCargoCipa").Value
        End If
        
        If IsDate6(snpFuncionarioPadrao("dtInicioCipa").Value) Then 
            mskdtInicioCipa.Text = snpFuncionarioPadrao("dtInicioCipa").Value 
        End If 
         
        If IsDate6(snpFuncionarioPadrao("dtFimCipa").Value) Then 
            mskdtFimCipa.Text = snpFuncionarioPadrao("dtFimCipa").Value 
        End If 
         
        If snpFuncionarioPadrao("InCartaoPonto").Value = "S" Then 
            chkInCartaoPonto.Value = 1 
        Else 
            chkInCartaoPonto.Value = 0 
        End If 
         
        chkInFolhaPonto.Value = IIf(snpFuncionarioPadrao("inFolhaPonto").Value = TRUE_ORACLE, 1, 0) 
         
        txtSqCartaoPonto.Text = snpFuncionarioPadrao("SqCartaoPonto").Value 
         
        ' Record-sheet generation starts off. The sheet number box is set to a single space and
        ' disabled, whatever the record holds.
        glfInGeraFichaRegistro = 0 
         
        txtNrFichaRegistro.Text = " " 
        txtNrFichaRegistro.Enabled = FALSE_ORACLE 
         
        If Not IsNull(snpFuncionarioPadrao("dtInicioPeriodo13s").Value) Then 
            ocxdtInicioPeriodo13s.Text = snpFuncionarioPadrao("dtInicioPeriodo13s").Value 
        End If 
         
        ' Load-time snapshots of local and harmful-agent codes, passed through TrataNulo before
        ' the Short conversion.
        glfcdLocalAux = CShort(TrataNulo(snpFuncionarioPadrao("cdlocal").Value, "V")) 
         
        glfCdAgenteNocivoAnt = CShort(TrataNulo(snpFuncionarioPadrao("cdAgenteNocivo").Value, "V")) 
         
        ' With a local code, LeituraLotacaoLocal fills the related details. Without one, the local
        ' field, the cession label and the cession start and end dates are all cleared together.
        If Not IsNullOrEmpty(snpFuncionarioPadrao("cdlocal").Value) Then
            mskCdLocal.Text = snpFuncionarioPadrao("cdlocal").Value 
            LeituraLotacaoLocal(mskCdLocal.Text) 
        Else 
            mskCdLocal.Clear() 
            mskCdLocal.Description = "" 
            lbldsCedencia.Caption = "" 
            mskDataInicioCedido.Clear() 
            mskDataFimCedido.Clear() 
        End If 
         
        mskcdLocalCCheque.Text = snpFuncionarioPadrao("cdLocalCCheque").Value 
         
        ' A filial code also sets glfCdFilial and fetches that branch's record-sheet number into
        ' glfNrFichaRegistroFilial. An empty code resets glfCdFilial to 0.
        If Not IsNullOrEmpty(snpFuncionarioPadrao("cdFilial").Value) Then 
            mskCdFilial.Text = snpFuncionarioPadrao("cdFilial").Value 
            mskCdFilial.Description = LeFilial() 
             
            glfCdFilial = CShort(snpFuncionarioPadrao("cdFilial").Value) 
             
            glfNrFichaRegistroFilial = Val(TrazNrFichaFilial(Val(mskCdFilial.Text))) 
        Else 
            mskCdFilial.Clear() 
            mskCdFilial.Description = "" 
             
            glfCdFilial = 0 
        End If 
         
        glfCdMotivoAnt = 0 
         
        glfCdCargoAux = CShort(TrataNulo(snpFuncionarioPadrao("cdCargo").Value, "V")) 
        glfcdTpCarogoAux = snpFuncionarioPadrao("cdTipoCargoEmprego").Value 
         
        glfNrNivelCargoAnt = CShort(snpFuncionarioPadrao("nrNivelCargo").Value) 
         
        ' The current and load-time salary band globals both start from the same stored
        ' nrSequenciaFaixa.
        glfCdFxaCargo = CShort(snpFuncionarioPadrao("nrSequenciaFaixa").Value) 
         
        glfCdFxaCargoAnt = CShort(snpFuncionarioPadrao("nrSequenciaFaixa").Value) 
        glfCdFaixaLimiteAnt = CShort(snpFuncionarioPadrao("nrSequenciaFaixaLimite").Value) 
         
        mskCdCargo.Text = snpFuncionarioPadrao("cdCargo").Value 
        msknrNivelCargo.Text = snpFuncionarioPadrao("nrNivelCargo").Value 
         
        mskCdFaixaSal.Text = snpFuncionarioPadrao("nrSequenciaFaixa").Value 
        mskCdFaixaSalLimite.Text = snpFuncionarioPadrao("nrSequenciaFaixaLimite").Value 
         
        mskcdGrupoFaixaSalarial.Text = snpFuncionarioPadrao("cdGrupoFaixaSalarial").Value 
        mskcdEstruturaSalarial.Text = snpFuncionarioPadrao("cdEstruturaSalarial").Value 
         
        glfcdEstruturaFSant = snpFuncionarioPadrao("cdEstruturaSalarial").Value 
        glfcdGrupoFSant = snpFuncionarioPadrao("cdGrupoFaixaSalarial").Value 
         
        ' Band descriptions and the band salary are only looked up for band numbers above 0. Each
        ' lookup needs structure, group and band together.
        If Val(mskCdFaixaSal.Text) > 0 Then 
            mskCdFaixaSal.Description = MontaFaixa(mskcdEstruturaSalarial.Text, mskcdGrupoFaixaSalarial.Text, mskCdFaixaSal.Text) 
            lblVlrFaixaSalarial.Caption = ProcuraSalario(mskcdEstruturaSalarial.Text, mskcdGrupoFaixaSalarial.Text, mskCdFaixaSal.Text) 
        End If 
         
        If Val(mskCdFaixaSalLimite.Text) > 0 Then 
            mskCdFaixaSalLimite.Description = MontaFaixa(mskcdEstruturaSalarial.Text, mskcdGrupoFaixaSalarial.Text, mskCdFaixaSalLimite.Text) 
        End If 
         
        mskcdEstruturaSalarial.Description = BuscaDescricao("SalarioEstrutura", snpFuncionarioPadrao("cdEstruturaSalarial").Value, "cdEstruturaSalarial", "dsEstruturaSalarial") 
         
        txtcdFuncaoCargo.Text = snpFuncionarioPadrao("cdFuncaoCargo").Value 
         
        ' Called once cargo, level, band, structure, group and function fields hold this record's
        ' values.
        LeituraCargo1(TRUE_ORACLE) 
        
        If IsDate6(snpFuncionarioPadrao("dtPosseCargo").Value) Then 
            mskdtPosseCargo.Text = snpFuncionarioPadrao("dtPosseCargo").Value 
        End If 
         
        txtnrConcurso.Text = snpFuncionarioPadrao("nrConcurso").Value
        If IsNull(snpFuncionarioPadrao("nrInscricaoConcurso").Value) Then
            txtnrInscricaoConcurso.Clear()
        ElseIf snpFuncionarioPadrao("nrInscricaoConcurso").Value = "" Then
            txtnrInscricaoConcurso.Clear()
        Else
            txtnrInscricaoConcurso.Text = snpFuncionarioPadrao("nrInscricaoConcurso").Value
        End If
         
        ' A null vacancy sequence is shown as 0.
        msksqVaga.Text = IIf(IsNull(snpFuncionarioPadrao("sqVaga").Value) = TRUE_ORACLE, 0, snpFuncionarioPadrao("sqVaga").Value) 
         
        chkSuspendeCargo.Value = IIf(snpFuncionarioPadrao("inSuspendeCargo").Value = TRUE_ORACLE, 1, 0) 
        chkSuspendeFaixa.Value = IIf(snpFuncionarioPadrao("inSuspendeFaixa").Value = TRUE_ORACLE, 1, 0) 
         
        mskcdHorario.Text = snpFuncionarioPadrao("cdHorario").Value 
        mskcdHorario.Description = BuscaDescricao("Horario", mskcdHorario.Text, "cdHorario", "dsHorario") 
         
        ' The shift code is not stored on the employee. It is read from the cdTurno column of the
        ' Horario row chosen above, and its own description comes from Turno. For example, horario
        ' 5 yields whatever cdTurno that row holds.
        mskcdTurno.Text = BuscaDescricao("Horario", mskcdHorario.Text, "cdHorario", "cdTurno") 
        mskcdTurno.Description = BuscaDescricao("Turno", mskcdTurno.Text, "cdTurno", "dsTurno") 
         
        mskCdEscalaTrabalho.Text = snpFuncionarioPadrao("cdEscalaTrabalho").Value 
        ' glfX tells LeituraEscala which scale to process, so it must be set before each call:
        ' "Trabalho" for the work scale, then "Repouso" for the rest scale.
        glfX = "Trabalho" 
        LeituraEscala() 
         
        MskCdEscalaRepouso.Text = snpFuncionarioPadrao("cdEscalaRepouso").Value 
        glfX = "Repouso" 
        LeituraEscala() 
         
        If IsNull(snpFuncionarioPadrao("DsDescansoRemunerado").Value) Then 
            TxtDsDescansoRemunerado.Clear() 
        ElseIf snpFuncionarioPadrao("DsDescansoRemunerado").Value = "" Then 
            TxtDsDescansoRemunerado.Clear() 
        Else 
            TxtDsDescansoRemunerado.Text = snpFuncionarioPadrao("DsDescansoRemunerado").Value 
        End If 
         
         
        ' Slot 1 of glfBancos holds the net-payment code in campo2. Its campo3 is a fixed legend
        ' of the accepted letters rather than a looked-up description.
        glfBancos(1).campo3 = "B = Crédito Bancário, C = Cheque Pagamento, D = Dinheiro" 
        glfBancos(1).campo2 = CStr(snpFuncionarioPadrao("InPagamentoLiquido").Value) 
         
        ' In each glfBancos slot, campo2 holds the stored code and campo3 its description. Agency
        ' lookups take the bank number from the slot just before them: slot 3 uses 2, 5 uses 4, 10
        ' uses 9 and 16 uses 15.
        glfBancos(2).campo2 = CStr(snpFuncionarioPadrao("nrBancoCheque").Value) 
        glfBancos(2).campo3 = LeituraBanco(glfBancos(2).campo2) 
         
        glfBancos(3).campo2 = CStr(snpFuncionarioPadrao("nrAgenciaCheque").Value) 
        glfBancos(3).campo3 = LeituraAgencia(glfBancos(2).campo2, glfBancos(3).campo2) 
         
        glfBancos(4).campo2 = CStr(snpFuncionarioPadrao("nrBancoContaCorrente").Value) 
        glfBancos(4).campo3 = LeituraBanco(glfBancos(4).campo2) 
         
        glfBancos(5).campo2 = CStr(snpFuncionarioPadrao("nrAgenciaContaCorrente").Value) 
        glfBancos(5).campo3 = LeituraAgencia(glfBancos(4).campo2, glfBancos(5).campo2) 
         
        glfBancos(6).campo2 = CStr(snpFuncionarioPadrao("NrContaCorrente").Value) 
        ' A null check digit is shown as a single space instead of being converted.
        glfBancos(7).campo2 = IIf(IsNull(snpFuncionarioPadrao("dgContaCorrente").Value), " ", snpFuncionarioPadrao("dgContaCorrente").Value) 
         
        glfBancos(8).campo2 = CStr(snpFuncionarioPadrao("cdTipoContaCorrente").Value) 
        glfBancos(8).campo3 = LeituraTipoContaCorrente(glfBancos(8).campo2) 
         
        glfBancos(9).campo2 = CStr(snpFuncionarioPadrao("nrBancoContaFgts").Value) 
        glfBancos(9).campo3 = LeituraBanco(glfBancos(9).campo2) 
         
        glfBancos(10).campo2 = CStr(snpFuncionarioPadrao("nrAgenciaContaFgts").Value) 
        glfBancos(10).campo3 = LeituraAgencia(glfBancos(9).campo2, glfBancos(10).campo2) 
         
        glfBancos(11).campo2 = CStr(snpFuncionarioPadrao("NrContaFGTS").Value) 
        glfBancos(12).campo2 = CStr(snpFuncionarioPadrao("NrGrupoPagamento").Value) 
         
        ' From slot 13 on, values pass through TrataNulo before CStr.
        glfBancos(13).campo2 = CStr(TrataNulo(snpFuncionarioPadrao("cdTipoContaDOCOP").Value, "V")) 
        glfBancos(13).campo3 = LeituraTipoContaCorrente(glfBancos(13).campo2) 
         
        glfBancos(14).campo2 = CStr(TrataNulo(snpFuncionarioPadrao("cdTipoContaSalario").Value, "V")) 
        glfBancos(14).campo3 = LeituraTipoContaCorrente(glfBancos(14).campo2) 
         
        glfBancos(15).campo2 = CStr(TrataNulo(snpFuncionarioPadrao("nrBancoContaCorrenteBanco2").Value, "V")) 
        glfBancos(15).campo3 = LeituraBanco(glfBancos(15).campo2) 
         
        glfBancos(16).campo2 = CStr(TrataNulo(snpFuncionarioPadrao("nrAgenciaContaCorrentebanco2").Value, "V")) 
        glfBancos(16).campo3 = LeituraAgencia(glfBancos(15).campo2, glfBancos(16).campo2) 
         
        glfBancos(17).campo2 = CStr(TrataNulo(snpFuncionarioPadrao("NrContaCorrentebanco2").Value, "V")) 
        glfBancos(18).campo2 = IIf(IsNull(snpFuncionarioPadrao("DgContaCorrentebanco2").Value), " ", snpFuncionarioPadrao("DgContaCorrentebanco2").Value) 
         
        glfBancos(19).campo2 = CStr(TrataNulo(snpFuncionarioPadrao("cdTipoContaCorrenteBanco2").Value, "V")) 
        glfBancos(19).campo3 = LeituraTipoContaCorrente(glfBancos(19).campo2) 
         
        ' The banks grid is redrawn only after all nineteen slots are filled.
        trgBancos.Refresh(Acao.Normal) 
         
        ' The concurso array is cut back to index 0 and the grid emptied. After
        ' IncluiNovaLinhaConcurso runs, the grid's row count is taken from the array's upper
        ' bound, so it follows whatever that call left in the array.
        ReDim locArrayConcurso(0) 
        trgConcurso.Clear() 
        IncluiNovaLinhaConcurso() 
        trgConcurso.Rows = UBound(locArrayConcurso) 
        trgConcurso.Refresh(Acao.Normal) 
         
        OBJeSocialValida.DefinirComboBoxIndexPorItemData(cboindAdmissao, snpFuncionarioPadrao("indAdmissao").Value) 
        OBJeSocialValida.DefinirComboBoxIndexPorItemData(cbotpContr, snpFuncionarioPadrao("tpContrato").Value) 
        mskObjDetContr.Text = snpFuncionarioPadrao("ObjDetContr").Value 
                 
        ' The field shows the process number looked up by ID in ProcessoAdmJud. Tag keeps the raw
        ' ID from the record.
        mskNrProcessoAdmissaoContrato.Text = BuscaDescricaoGPG("ProcessoAdmJud", CStr(snpFuncionarioPadrao("nrProcJudAdmissao").Value), "ID", "nrProcesso") 
        mskNrProcessoAdmissaoContrato.Tag = snpFuncionarioPadrao("nrProcJudAdmissao").Value 
         
        
        OBJeSocialValida.DefinirComboBoxIndexPorItemData(cbocdNaturezaAtividade, snpFuncionarioPadrao("cdNaturezaAtividade").Value)   
        ' Runs after the nature-of-activity combo is set, so it acts on the loaded selection.
        subHabilitaNaturezaAtividade() 

        If IsDate6(snpFuncionarioPadrao("dtNomeacao").Value) Then   
            mskdtNomeacao.Text = snpFuncionarioPadrao("dtNomeacao").Value
        End If   
    
        mskdsSalarioVariavel.Text = snpFuncionarioPadrao("dsSalarioVariavel").Value
            
        Dim i As Int16
        ' Matricula and contract are concatenated with "" before Val, so a null column yields 0
        ' instead of failing. Rows come ordered by indicator and sequence.
        If supCreateRecordset(String.Format("SELECT indicadorfuncionalfuncionario.*, IndicadorFuncionalSequencia.dsSequencia, indicadorfuncionalgrupo.cdgrupoIndicador" & vbNewLine & _
                                    "                     FROM indicadorfuncionalfuncionario, IndicadorFuncionalSequencia, indicadorfuncionalgrupo, indicadorfuncional" & vbNewLine & _
                                    "                    WHERE (" & vbNewLine & _
                                    "                             indicadorfuncionalfuncionario.cdIndicador     = IndicadorFuncionalSequencia.cdIndicador" & vbNewLine & _
                                    "                             AND indicadorfuncionalfuncionario.nrsequencia = IndicadorFuncionalSequencia.nrsequencia" & vbNewLine & _
                                    "                          )" & vbNewLine & _
                                    "                      AND indicadorfuncionalfuncionario.cdIndicador = indicadorfuncional.cdIndicador" & vbNewLine & _
                                    "                      AND indicadorfuncional.cdgrupoindicador       = indicadorfuncionalgrupo.cdgrupoIndicador" & vbNewLine & _
                                    "                      AND indicadorfuncionalfuncionario.cdmatricula = {0}" & vbNewLine & _
                                    "                      AND indicadorfuncionalfuncionario.sqcontrato  = {1}" & vbNewLine & _
                                    "                 ORDER BY indicadorfuncionalfuncionario.cdIndicador, indicadorfuncionalfuncionario.nrsequencia", Val(snpFuncionarioPadrao("cdMatricula").Value & ""), Val(snpFuncionarioPadrao("sqContrato").Value & "")), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.sbrOpenForwardOnly, glbPlataforma, snpWork) <> SULibrary.RetornoBanco.Falha Then
            ' Each row is matched against locArrayIndicadorFuncional from index 1 by group and
            ' indicator, and only the first match is updated. Rows matching no entry are ignored.
            ' Since rows are ordered by sequence, a later row for the same indicator overwrites an
            ' earlier one.
            Do While snpWork.EOF = False
                For i = 1 To UBound(locArrayIndicadorFuncional)
                    If locArrayIndicadorFuncional(i).Grupo = snpWork("cdgrupoindicador").Value And locArrayIndicadorFuncional(i).Indicador = snpWork("cdIndicador").Value Then
                        Me.locArrayIndicadorFuncional(i).Sequencia = IIf(IsNull(snpWork("nrSequencia").Value), "", snpWork("nrSequencia").Value)
                        Me.locArrayIndicadorFuncional(i).dsSequencia = IIf(IsNull(snpWork("dsSequencia").Value), "", snpWork("dsSequencia").Value)
                        ' ArrayAnterior receives the same values, so current and load-time
                        ' indicator data start equal.
                        ArrayAnterior(i).Sequencia = locArrayIndicadorFuncional(i).Sequencia
                        ArrayAnterior(i).dsSequencia = locArrayIndicadorFuncional(i).dsSequencia
                        Exit For
                    End If
                Next
                snpWork.MoveNext()
            Loop
            ' The work recordset is closed only on the path where the query did not fail.
            snpWork.Close()
        End If
        ' Refreshed whether or not the query succeeded, so the grid shows whatever
        ' locArrayIndicadorFuncional now holds.
        trgIndicadorFuncional.Refresh()

        ' Internship data is requested with the fixed arguments 9999990 and 1, not with this
        ' record's matricula.
        objEstagio.Obtem(9999990, 1)


        ' NOME is shared by the three lookups below. Each assigns it to a Description right after
        ' its call.
        Dim NOME As String
        NOME = ""

        If objEstagio.ExisteRegistro Then
            OBJeSocialValida.DefinirComboBoxIndexPorItemData(cbonatEstagio, objEstagio.cdNatEstagio.ToString)
            OBJeSocialValida.DefinirComboBoxIndexPorItemData(cbonivEstagio, objEstagio.cdnivEstagio.ToString)
            mskareaEstagio.Text = objEstagio.dsAreaEstagio
            mksnrApoliceSeguroEstagio.Text = objEstagio.nrApoliceSeguroEstagio
            mskvlBolsaEstagio.Text = objEstagio.vlBolsaEstagio

            If IsDate6(objEstagio.dtPrevistaTerminoEstagio) Then
                mskdtPrevistaTerminoEstagio.Text = objEstagio.dtPrevistaTerminoEstagio
            End If

            ' Institution, agent and supervisor are filled only for IDs above 0. Institution and
            ' agent also keep their ID in Tag.
            If objEstagio.ID_ENT_EXT_INST_ENSINO > 0 Then
                mskInstEnsino.Text = ObtemEntidadeExterna(objEstagio.ID_ENT_EXT_INST_ENSINO, NOME)
                mskInstEnsino.Description = NOME
                mskInstEnsino.Tag = objEstagio.ID_ENT_EXT_INST_ENSINO
            End If
            If objEstagio.ID_ENT_EXT_AGENTE_INTEGR > 0 Then
                mskAgenteIntegracao.Text = ObtemEntidadeExterna(objEstagio.ID_ENT_EXT_AGENTE_INTEGR, NOME)
                mskAgenteIntegracao.Description = NOME
                mskAgenteIntegracao.Tag = objEstagio.ID_ENT_EXT_AGENTE_INTEGR
            End If

            If objEstagio.cdPessoaSupervisorEstagio > 0 Then
                mskSupervisorEstagio.Text = ObtemPessoa(objEstagio.cdPessoaSupervisorEstagio, NOME)
                mskSupervisorEstagio.Description = NOME
            End If
        End If

    End Sub
    
End Class
