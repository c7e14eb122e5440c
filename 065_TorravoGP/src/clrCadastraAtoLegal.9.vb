' Prepares the "Ato Legal" entry screen when it opens. It reads the caller's parameters from
' global variables and from the packed glbItemSelect string, then shows or enables frames and
' fields according to the process code kept in glfInProcesso. It then loads any existing act into
' the controls, from a work table named by glfNmTabelaAux, from MovimentoAtoLegalTabela for table
' acts, or from MovimentoAtoLegal for individual acts. The values arrive in a fixed order, so the
' sequence of supRetiraRetorno calls must match what the calling screen packed. While loading, it
' may also renumber sequences, seed lookup rows for tables 5, 6 and 10, and create the work table.
Option Strict Off
Option Explicit On

Imports SUControls
Imports VBLibrary
Imports SULibrary


Partial Public Class clrCadastraAtoLegal
	Inherits SUControlador
	
	
	
	
	''' <summary>
	''' Whenever supCreateRecordset reports failure, the method returns at that point and skips
	''' every step after it, the pointer reset included. Any exception is routed to supTrataErro.
	''' </summary>
	Public Sub Form_Load() 
		Try
			' ******************************************************************************
			'       IDENTIFICACAO DO CONTROLADOR
			'       Form        : frmCadastraAtoLegal
			'       TELA        : TL180
			'       Chamado por : Tl458, TL001, TL002, frmCargo
			' ******************************************************************************
			Dim snpAL As DAORecordset
			Dim snpAux As DAORecordset
			Dim lSQL As String
			Dim lCdCargo As Integer
			Dim intI As Short

			' Clears this field before anything else is read. glfID_MovAtoLegal is zeroed
			' separately further down, just before the caller's values are unpacked.
			filed_IDMovAtoLegal = 0
			
			' Wires the employee lookup to the name, matrícula and contract controls before any of
			' them is filled. The code below writes these same three controls when the caller
			' passes an employee.
			SelecaoFuncionario = New clsSelecionarFuncionario(MyBase.Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

			' Lets pending window messages run before the open-form collection is scanned, so
			' forms that are still loading are part of the scan.
			VB6Methods.DoEvents6()

			' When glbFrmMovimentoLegalIndividual is set, every open form whose name is in the
			' list is disabled while this screen is in use, and its name is stored in
			' glfFormChamador. If several listed forms are open, the one found last in Forms6
			' order is the one kept.
			If glbFrmMovimentoLegalIndividual Then
				For intI = 0 To VB6Methods.Forms6.Count - 1
					If (VB6Methods.Forms6(intI).Name = "frmReciboConcessao") Or (VB6Methods.Forms6(intI).Name = "frmRegistroEmpregado") Or (VB6Methods.Forms6(intI).Name = "frmCargo") Or (VB6Methods.Forms6(intI).Name = "frmVagasCargoLotacao") Or (VB6Methods.Forms6(intI).Name = "frmRescisao") Or (VB6Methods.Forms6(intI).Name = "frmMovimentoAfastamento") Or (VB6Methods.Forms6(intI).Name = "frmMovimentoCedencia") Or (VB6Methods.Forms6(intI).Name = "frmMovimentoFixo") Or (VB6Methods.Forms6(intI).Name = "frmMovimentoFuncao") Or (VB6Methods.Forms6(intI).Name = "frmMovimentoVariavel") Or (VB6Methods.Forms6(intI).Name = "frmMovimentoAtoLegal") Or (VB6Methods.Forms6(intI).Name = "frmSiprevOrgaoLotacao") Then
						VB6Methods.Forms6(intI).Enabled = False
						glfFormChamador = VB6Methods.Forms6(intI).Name
					End If
				Next 
			End If
			
			ajustaPropriedadesPadrao(MyBase.Form)
			' Flags the shared glbDocumentoLegal object as being used modally for as long as this
			' screen is open.
			glbDocumentoLegal.inModal = True
			
			' The hourglass stays on until one of the main branches below sets the default pointer
			' again.
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			
			' The document-legal button is hidden only when the calling module code is "AL". Every
			' other module code shows it.
			If glbDocumentoLegal.InModulo = "AL" Then
                cmdDocumentoLegal.Visible = False
            Else
                cmdDocumentoLegal.Visible = True
            End If
			
			glfNmTabelaAux = "" ' VARIAVEL UTILIZADA PARA GUARDAR O NOME DA TABELA TEMPORÁRIO
			glfLeituraMov = 0 'Realiza leitura apenas uma vez
			

			'Verificando se o cliente usará mascara no campo Lotação
			
			If Not supCreateRecordset("InstalacaoAtoLegal", ecTipoRecordset.snpForward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, snpAL) Then Exit Sub
            ' The Finally closes the installation recordset even if reading the mask throws.
            Try
                ' glfUsaMascara becomes -1 (VB True) only when dsMascara is not null and contains
                ' a period. A null mask, or one with no period, leaves it at 0. With -1 or 0, the
                ' later "Not glfUsaMascara" tests behave as Boolean tests.
                If Not snpAL.EOF Then
                    If IsNull(snpAL("dsMascara").Value) Then
                        glfUsaMascara = 0
                    Else
                        If InStr(snpAL("dsMascara").Value, ".") = 0 Then
                            glfUsaMascara = 0
                        Else
                            glfUsaMascara = -1
                            glfDsMascara.Value = snpAL("dsMascara").Value
                            ' ContaMascara fills glfMascaraLotacao from the stored mask. The
                            ' length of that result caps how many characters the lotação box
                            ' accepts.
                            ContaMascara()
                            glfTamanho = VB6Methods.Len6(glfMascaraLotacao)
                            txtcdLotacao.MaxLength = glfTamanho
                        End If
                    End If
                End If
            Finally
                snpAL.Close()
            End Try
			
			' Prefills the document key from glbDocumentoLegal only when cdReferencia is "1" and
			' ChamaMovimento is set. An empty Numero is turned into "0" before the mask is
			' stripped.
			If (glbDocumentoLegal.cdReferencia = "1") And (glbDocumentoLegal.ChamaMovimento = True) Then
                mskcdTipoDoctoLegal.Text = glbDocumentoLegal.TipoDocumento
                lblDsTipoDocumentoLegal.Caption = BuscaDescricao("TipoDocumentoLegal", mskcdTipoDoctoLegal.Text, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
                mskDtAnoDoctoLegal.Text = glbDocumentoLegal.Ano
                If glbDocumentoLegal.Numero = "" Then
                    glfNrDocto = "0"
                Else
                    glfNrDocto = glbDocumentoLegal.Numero
                End If
                ' Both branches split the stored number with TiraMascaraAto. The number part goes
                ' into txtNrDocto, and the code then reads glfRetorno as the lotação part. With
                ' the mask active, that part is padded with "0" up to the mask's shape and its
                ' name is looked up in the main organogram.
                If Not glfUsaMascara Then
                    txtNrDocto.Text = TiraMascaraAto(glfNrDocto, glfRetorno)
                Else
                    txtNrDocto.Text = TiraMascaraAto(glfNrDocto, glfRetorno)
                    txtcdLotacao.Text = glfRetorno
                    txtcdLotacao.Text = supCompletaMascara(txtcdLotacao.Text, glfMascaraLotacao, "0")
                    lblnmLotacao.Caption = LeituraLotacao(txtcdLotacao.Text, CStr(glbcdOrganogramaPrincipal))
                End If
            End If

            ' Loads the employee and person row for the matrícula and contract held in the
            ' globals. Both values are joined into the SQL as plain numbers.
            If glbDocumentoLegal.ChamaMovimento = 1 Then
                lSQL = "SELECT *" & vbCrLf _
                                     & "FROM Funcionario, Pessoa" & vbCrLf _
                                     & "WHERE cdMatricula = " & GlbCdMatriculaAtoL & vbCrLf _
                                     & vbTab & "AND sqContrato = " & GlbSqContratoAtoL & vbCrLf _
                                     & vbTab & "AND Pessoa.cdPessoa = Funcionario.cdPessoa"
                If Not supCreateRecordset(lSQL, ecTipoRecordset.snpForward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, snpAL) Then Exit Sub
                Try
                    If Not snpAL.EOF And glbDocumentoLegal.ChamaMovimento = 1 Then
                        ' PermitePessoaSemCadastro is relaxed only while the employee controls are
                        ' filled, and the Finally puts it back to False even after an error. The
                        ' cargo code is kept in lCdCargo for the "MC" process further down. The
                        ' format "######-#" shows 1234567 as "123456-7".
                        SelecaoFuncionario.PermitePessoaSemCadastro = True
                        lCdCargo = snpAL.Fields("cdCargo").Value
                        txtNmFuncionario.Text = snpAL.Fields("nmFuncionario").Value
                        txtCdMatricula.Text = VB6Methods.Format6(GlbCdMatriculaAtoL, "######-#", 0, 0)
                        mskSqContrato.Text = GlbSqContratoAtoL
                    End If
                Finally
                    SelecaoFuncionario.PermitePessoaSemCadastro = False
                    snpAL.Close()
                End Try
            End If
			
			' The lotação code box and its name label are shown only when the installation defines
			' a mask with a period.
			If glfUsaMascara Then
				txtcdLotacao.Visible = True
				lblnmLotacao.Visible = True
			Else
				txtcdLotacao.Visible = False
				lblnmLotacao.Visible = False
			End If
			
			' Starts with empty validity dates, an empty duration label and no movement ID, so the
			' values from the caller or the database below are the only ones shown.
			mskDtInicioValidade.Clear()
			mskDtFinalValidade.Clear()
			lblApuracao.Caption = ""
			glfID_MovAtoLegal = 0
			'LEITURA DOS DADOS PASSADOS PELO CHAMADOR
			If (glbDocumentoLegal.ChamaMovimento And GlbcdTipoMovimentoAto = 0) Then 'ALTERAÇÃO NESTA LINHA, POR CAUSA DO MÓDULO DE CONCESSÃO APOSENTADORIA SIPREV
                glfInProcesso = supRetiraRetorno()
                glfCdReferencia = " "
            Else
                ' Each supRetiraRetorno call takes the next packed item, and whatever is left
                ' stays in glbItemSelect. The process code and the auxiliary table name are always
                ' the first two items on this path.
                glfInProcesso = supRetiraRetorno()
                glfNmTabelaAux = supRetiraRetorno() 'USADO PARA RESCISÃO QUE UTILIZA UMA TABELA AUXILIAR DURANTE O PROCESSAMENTO
                ' For type 23, the next items are read in this order: the key, the movement ID,
                ' and one more item. glbItemSelect is then rebuilt as "ID@item", so the packed
                ' string now holds that pair.
                If GlbcdTipoMovimentoAto = 23 Then
                    glbChaveAtoL = Val(supRetiraRetorno()) 'NÃO RETIRAR DESTA LINHA POR CAUSA DE FUNÇÃO GRATIFICADA, PARA LER A CHAVE ANTES DO ID_MOVATOLEGAL
                    glfID_MovAtoLegal = Val(supRetiraRetorno())
                    glbItemSelect = glfID_MovAtoLegal & "@" & supRetiraRetorno()
                Else
                    ' For every other type, the start date comes next. Types 27 through 31 read
                    ' two more items and then empty glbItemSelect. That empty string makes the "@"
                    ' test below fail, so the end date becomes "" and the reference becomes " ".
                    mskDtInicioValidade.Text = supRetiraRetorno()
                    glfDtInicio = mskDtInicioValidade.Text
                    If ((GlbcdTipoMovimentoAto >= 27) And (GlbcdTipoMovimentoAto <= 31)) Then
                        glfCdFaixaTempoServ = supRetiraRetorno()
                        glfCdInicioPeriodoTempoConc = supRetiraRetorno()
                        glbItemSelect = ""
                    End If
                    ' If the remainder still contains "@", the next item is the end date and the
                    ' whole remaining string is kept as the reference. Otherwise the remainder
                    ' itself is the end date and the reference is a blank space.
                    If InStr(glbItemSelect, "@") > 0 Then
                        mskDtFinalValidade.Text = supRetiraRetorno()
                        glfCdReferencia = glbItemSelect
                    Else
                        mskDtFinalValidade.Text = glbItemSelect
                        glfCdReferencia = " "
                    End If
                    ' Type 26 reads its extra item only after the end date and reference are
                    ' taken, so the caller must pack it last.
                    If GlbcdTipoMovimentoAto = 26 Then
                        glfCdFaixaTempoServ = supRetiraRetorno()
                    End If
                    ' For type 2, the start date is overwritten with the end date just read, so
                    ' both fields show the same day.
                    If GlbcdTipoMovimentoAto = 2 Then
                        mskDtInicioValidade.Text = mskDtFinalValidade.Text
                        glfDtInicio = mskDtFinalValidade.Text
                    End If
                    ' Only the "MC" process carries the cargo read from the employee query into
                    ' locCdCargo, which is shown later in mskcdCargo.
                    If (glfInProcesso = "MC") Then
                        locCdCargo = lCdCargo
                    End If
                End If
            End If
			
			' The "TB" process opened from module "AL" clears the button bar before the layout is
			' built.
			If (glfInProcesso = "TB" And glbDocumentoLegal.InModulo = "AL") Then
				Call sbbButtonBar_Limpa()
			End If
			
			' The "TB" layout shows the table frame. On desktop the frame is placed at 490/95.
			If glfInProcesso = "TB" Then
				MyBase.Form.Text = "Ato Legal de Tabela"
				If supAmbienteDesktop() Then
					fraTabela.Top = 490
					fraTabela.Left = 95
				End If
				fraTabela.Visible = True
				' Verba, percent and value are hidden when module is "VE" or the table code
				' exceeds 4. mskcdTabela is filled only further down in the TB branch, so this
				' test sees whatever the control holds at this point.
				If (Val(mskcdTabela.Text) > 4 Or glbDocumentoLegal.InModulo = "VE") Then
					mskCdVerba.Visible = False
					txtPercent.Visible = False
					txtValor.Visible = False
				Else
					mskCdVerba.Visible = True
					txtPercent.Visible = True
					txtValor.Visible = True
				End If
				
				' Shrinks both table arrays back to a single element so rows from an earlier use
				' are not kept.
				ReDim glfTabela(0)
				ReDim glfDadosTabela(0)
				'SEMPRE TEM HELP DE ORGANOGRAMA, INDEPENDENTE DE SER 98/GP/RHE
				tgrTabela.Column(2).HelpButton = True
				' Table acts do not use the days field. On desktop the end date moves into the
				' space it leaves.
				msknrDias.Visible = False
				If supAmbienteDesktop() Then
					mskDtFinalValidade.Left = msknrDias.Left
				End If
				chkPadraoINSS.Visible = False
				mskcdCargo.Visible = False
			Else
				' Every process other than "TB" uses the person frame. Verba, percent and value
				' stay hidden. Module "ATO1" titles the form as collective and locks the person
				' frame, and any other module titles it as individual.
				If supAmbienteDesktop() Then
					fraPessoa.Top = 490
					fraPessoa.Left = 95
				End If
				fraPessoa.Visible = True
				fraPessoa.Enabled = True
				mskCdVerba.Visible = False
				txtPercent.Visible = False
				txtValor.Visible = False
				If glbNmModulo = "ATO1" Then
					MyBase.Form.Text = "Ato Legal Coletivo"
					fraPessoa.Enabled = False
				Else
					MyBase.Form.Text = "Ato Legal Individual"
				End If
				msknrDias.Visible = True
				chkPadraoINSS.Visible = True
			End If
			
			' When the caller fixed a movement type or passed an auxiliary table, the person and
			' table key frames are locked. subHabilitaCampos and HabilitaCamposLancamentoColetivo
			' then decide which fields can still be edited.
			If (GlbcdTipoMovimentoAto > 0) Or (glfNmTabelaAux <> "") Then
				fraPessoa.Enabled = False
				fraTabela.Enabled = False
				Call subHabilitaCampos()
				Call HabilitaCamposLancamentoColetivo()
			End If
			
			' Reformats whatever start date was unpacked as dd/mm/yyyy before the movement type is
			' copied from the global.
			mskDtInicioValidade.Text = VB6Methods.Format6(mskDtInicioValidade.Text, "dd/mm/yyyy", 0, 0)
			mskcdTipoMovimentoAto.Text = GlbcdTipoMovimentoAto
			msknrOcor.Visible = True
			mskDtFinalValidade.Visible = True
			lblDataFim.Visible = True
			' When opened from a movement with types 1, 16, 2, 17 or 4, the occurrence count, end
			' date and its label are hidden. These are the only types with that rule.
			If (glbDocumentoLegal.ChamaMovimento = 1) Then
                If (Val(mskcdTipoMovimentoAto.Text) = 1 Or Val(mskcdTipoMovimentoAto.Text) = 16 Or Val(mskcdTipoMovimentoAto.Text) = 2 Or Val(mskcdTipoMovimentoAto.Text) = 17 Or Val(mskcdTipoMovimentoAto.Text) = 4) Then
                    msknrOcor.Visible = False
                    mskDtFinalValidade.Visible = False
                    lblDataFim.Visible = False
                End If
            End If
			'VERIFICA SE FUNÇÃO DE DOCUMENTO E MOVIMENTO LEGAL ESTÁ CADASTRADO
			If (glbcdTipoDocumento > 0) Then
                ' Only a positive document type from the caller is copied in, and its description
                ' is looked up at once so the label matches.
                mskcdTipoDoctoLegal.Text = glbcdTipoDocumento
                lblDsTipoDocumentoLegal.Caption = BuscaDescricao("TipoDocumentoLegal", mskcdTipoDoctoLegal.Text, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
            End If
			
			
			If (glbcdAtoLegal > 0) Then
                mskcdAtoPessoal.Text = glbcdAtoLegal
                mskcdAtoPessoal.Description = BuscaDescricao("AtoPessoal", mskcdAtoPessoal.Text, "cdAtoPessoal", "DsAtoPessoal", "")
            End If
				
			' If no efetividade was passed but a movement type was, BuscaEfetividade gets the type
			' with "0" appended as a string. For example, type 6 sends "60". The result also goes
			' into glfTpEfetividade.
			mskcdTipoEfetividade.Text = GlbcdTipoEfetividade
			If (GlbcdTipoEfetividade = 0) And (GlbcdTipoMovimentoAto > 0) Then
				mskcdTipoEfetividade.Text = BuscaEfetividade(GlbcdTipoMovimentoAto & "0", 0)
				glfTpEfetividade = Val(mskcdTipoEfetividade.Text)
			End If
            ' Outside "ATO1", the movement type can be edited only when none was passed. With a
            ' type fixed, the consult button stays usable only in module "SIPREV".
            If glbNmModulo <> "ATO1" Then
                If (Val(mskcdTipoMovimentoAto.Text) = 0) Then
                    mskcdTipoMovimentoAto.Enabled = True
                    cmdConsultaTipoMovEspec.Enabled = True
                Else
                    mskcdTipoMovimentoAto.Enabled = False
                    If glbNmModulo = "SIPREV" Then
                        cmdConsultaTipoMovEspec.Enabled = True
                    Else
                        cmdConsultaTipoMovEspec.Enabled = False
                    End If
                End If
            End If
			
			' The four process flags start at 0 on every load and are set to True only by the
			' checks below.
			glfInAdmissao = 0
			glfInRescisao = 0
			glfInMolestia = 0
			glfInLicencaPremio = 0
			' For "RE" or "RR" with a type or matrícula given, the flag depends on the type text.
			' "1" and "2" set the admission and rescission flags and reopen the type field. "23"
			' sets glfInMolestia and leaves the field locked with only the consult button enabled.
			' The test compares text, so "01" matches none of them.
			If (((glfInProcesso = "RE") Or (glfInProcesso = "RR")) And (GlbcdTipoMovimentoAto > 0 Or GlbCdMatriculaAtoL > 0)) Then 'INICIALIZA VARIÁVEL PARA INDICAR QUE É UM AL POR ADMISSÃO.
						
				'PARA VERIFICAR SE O MOVIMENTO QUE ESTA POR TRÁS DO AL, É UMA ADMISSÃO.
				If mskcdTipoMovimentoAto.Text = "1" Then
					glfInAdmissao = True
					mskcdTipoMovimentoAto.Enabled = True
					cmdConsultaTipoMovEspec.Enabled = True
                ElseIf mskcdTipoMovimentoAto.Text = "2" Then
					glfInRescisao = True
					mskcdTipoMovimentoAto.Enabled = True
					cmdConsultaTipoMovEspec.Enabled = True
                ElseIf mskcdTipoMovimentoAto.Text = "23" Then
                    glfInMolestia = True
                    mskcdTipoMovimentoAto.Enabled = False
                    cmdConsultaTipoMovEspec.Enabled = True
				End If
			End If
			' For "FT", types 26 through 31 set glfInLicencaPremio and lock both the type field
			' and its consult button.
			If (glfInProcesso = "FT") Then
                If ((Val(mskcdTipoMovimentoAto.Text) >= 26) And (Val(mskcdTipoMovimentoAto.Text) <= 31)) Then
                    glfInLicencaPremio = True
                    mskcdTipoMovimentoAto.Enabled = False
                    cmdConsultaTipoMovEspec.Enabled = False
                End If
            End If
			
			
			' The "MF" and "MV" processes work without efetividade or the INSS choice, so those
			' controls are cleared, disabled or hidden.
			If (glfInProcesso = "MF") Or (glfInProcesso = "MV") Then
				mskcdTipoEfetividade.Clear()
				mskcdTipoEfetividade.Enabled = False
				chkPadraoINSS.Visible = False
			End If
			
			'ATRIBUIDO A MASCARA DO REFERENCIA, PARA SEQÜÊNCIA DO ÂS.
			If (GlbcdTipoMovimentoAto = 6 Or GlbcdTipoMovimentoAto = 15) Then
				' For types 6 and 15, the reference worked out above (often a single space)
				' becomes the sequence text.
				msknrSequencia.Text = glfCdReferencia
			End If
			
			' Module "INTFER" builds its own person layout, loads the employee from the globals,
			' and starts the sequence at "1". This branch does not return, so the process-specific
			' loading below still runs afterwards.
			If (glbDocumentoLegal.InModulo = "INTFER") Then
				FraChave.Enabled = True
				Call subHabilitaCampos()
				mskcdTipoMovimentoAto.Enabled = False
				cmdConsultaTipoMovEspec.Enabled = False
				txtdsTipoAtoLegal.Enabled = False
				If supAmbienteDesktop() Then
					fraPessoa.Top = 490
					fraPessoa.Left = 95
				End If
				fraPessoa.Visible = True
				fraPessoa.Enabled = False
				txtcdLotacao.Enabled = True
				mskCdVerba.Visible = False
				txtPercent.Visible = False
				txtValor.Visible = False
				txtdsTipoAtoLegal.Text = Trim(BuscaDescricao("AtoTipoMovimento", mskcdTipoMovimentoAto.Text, "CdTipoMovimentoAto", "dsTipoMovimentoAto", ""))
				
				Call CarregarFuncionario(GlbCdMatriculaAtoL, GlbSqContratoAtoL)
				
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				
				msknrSequencia.Text = "1"
				
				' Any non-zero ID_MovAtoLegal counts as an existing record. Its data is loaded
				' through ObterDadosMovtoAtoLegal and SetarCampos, and save and delete are
				' enabled. With no ID, the start date comes from DtInicioMvtAto and delete stays
				' off.
				If ID_MovAtoLegal Then
                    FraChave.Enabled = False
                    Call subHabilitaCampos()
                    Dim campos As clsContainer = ObterDadosMovtoAtoLegal(ID_MovAtoLegal)
                    SetarCampos(campos)
                    sbbButtonBar.Buttons("Grava").Enabled = True
                    sbbButtonBar.Buttons("Exclui").Enabled = True
                Else
                    mskDtInicioValidade.Text = VB6Methods.Format6(DtInicioMvtAto, "dd/mm/yyyy", 0, 0)
                    sbbButtonBar.Buttons("Exclui").Enabled = False
                End If
			End If
			'FIM INTERFERENCIA
			
			If (glfInProcesso = "RE" And glfID_MovAtoLegal = 0) Then
				Dim snp As DAORecordset
				Dim ponteiro As Short
				lSQL = "SELECT *" & vbCrLf _
					  & "FROM MovimentoAtoLegal" & vbCrLf _
					  & "WHERE cdMatricula = " & GlbCdMatriculaAtoL & vbCrLf _
					  & vbTab & "AND sqContrato = " & GlbSqContratoAtoL & vbCrLf _
					  & vbTab & "AND cdTipoMovimentoAto = " & GlbcdTipoMovimentoAto
				If Not supCreateRecordset(lSQL, ecTipoRecordset.snpForward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, snpWork) Then Exit Sub
                Try
                    If Not snpWork.EOF Then
                        'MUDA A SEQUÊNCIA
                        While Not snpWork.EOF
                            ponteiro = snpWork("cdTipoDocumentoLegal").Value
                            Do While True
                                lSQL = "SELECT *" & vbCrLf _
                                     & "FROM MovimentoAtoLegal" & vbCrLf _
                                     & "WHERE cdMatricula = " & GlbCdMatriculaAtoL & vbCrLf _
                                     & vbTab & "AND sqContrato = " & GlbSqContratoAtoL & vbCrLf _
                                     & vbTab & "AND DtInicioValidade = '" & VB6Methods.Format6(snpWork("dtInicioValidade").Value, "mm/dd/yyyy", 0, 0) & "'" & vbCrLf _
                                     & vbTab & "AND cdTipoMovimentoAto = " & GlbcdTipoMovimentoAto & vbCrLf _
                                     & vbTab & "AND SqMovimento = " & ponteiro
                                If Not supCreateRecordset(lSQL, ecTipoRecordset.snpForward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, snp) Then Exit Sub
                                ' Continue Do and Exit Do both leave this Try, so the Finally
                                ' closes the probe recordset before the next probe or after the
                                ' update.
                                Try
                                    If snp.EOF Then
                                        lSQL = "UPDATE MovimentoAtoLegal"
                                        lSQL = lSQL & " SET SqMovimento =" & ponteiro
                                        lSQL = lSQL & " WHERE cdMatricula =" & GlbCdMatriculaAtoL
                                        lSQL = lSQL & " AND sqContrato =" & GlbSqContratoAtoL
                                        ' The start date is written as a quoted mm/dd/yyyy literal
                                        ' and the old sqMovimento is part of the filter, so only
                                        ' the row being walked is renumbered.
                                        lSQL = lSQL & " AND DtInicioValidade = '" & VB6Methods.Format6(snpWork("dtInicioValidade").Value, "mm/dd/yyyy", 0, 0) & "'"
                                        lSQL = lSQL & " AND cdTipoMovimentoAto = " & GlbcdTipoMovimentoAto
                                        lSQL = lSQL & " AND SqMovimento =" & snpWork("sqMovimento").Value
                                        If Not supCreateRecordset(lSQL, ecTipoRecordset.snpForward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then Exit Sub
                                    Else
                                        ponteiro = ponteiro + 1
                                        Continue Do
                                    End If
                                    Exit Do
                                Finally
                                    snp.Close()
                                End Try
                            Loop
                            snpWork.MoveNext()
                        End While
                    End If
                Finally
                    snpWork.Close()
                End Try
			End If
			' Any process code outside this list sends Ctrl+F4 instead of loading data. Of the
			' accepted codes, "AL", "MF" and "MV" take the work-table branch, "TB" takes the table
			' branch, and "RE", "RR", "MA", "MC" and "FT" take the last branch.
			If (glfInProcesso <> "AL" And glfInProcesso <> "MF" And glfInProcesso <> "MC" And glfInProcesso <> "TB" And glfInProcesso <> "RE" And glfInProcesso <> "RR" And glfInProcesso <> "MA" And glfInProcesso <> "MV" And glfInProcesso <> "FT") Then
				Call modRotinas.SendKeys("^{F4}", False)
			Else
				' "MF" and "MV" force movement types 6 and 15 before the description lookup.
				If glfInProcesso = "MF" Then mskcdTipoMovimentoAto.Text = "6"
				If glfInProcesso = "MV" Then mskcdTipoMovimentoAto.Text = "15"
				' In "SIPREV", type 66 reads its description straight from AtoTipoMovimento and
				' locks the type field. Every other case only fetches the description.
				If glbNmModulo = "SIPREV" And mskcdTipoMovimentoAto.Text = "66" Then
					lSQL = "SELECT *" & vbCrLf _
                            & "FROM AtoTipoMovimento" & vbCrLf _
                            & "WHERE cdTipoMovimentoAto = " & Val(mskcdTipoMovimentoAto.Text)
                    If Not supCreateRecordset(lSQL, ecTipoRecordset.snpForward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, snpAL) Then Exit Sub
                    Try
                        If Not snpAL.EOF Then
                            txtdsTipoAtoLegal.Text = snpAL("dsTipoMovimentoAto").Value
                            mskcdTipoMovimentoAto.Enabled = False
                        End If
                    Finally
                        snpAL.Close()
                    End Try
                Else
                    txtdsTipoAtoLegal.Text = BuscaDescricao("AtoTipoMovimento", mskcdTipoMovimentoAto.Text, "CdTipoMovimentoAto", "dsTipoMovimentoAto", "")
                End If
                ' Each load checks whether MovimentoAtoLegalTipoTabela has codes 5, 6 and 10. Any
                ' code that has no rows gets a header row and one field row with cdCampo 1, so
                ' each insert runs at most once per database.
                Dim criarTipoTabelaVerbas As Boolean = False
                lSQL = "SELECT *" & vbCrLf _
                        & "FROM MovimentoAtoLegalTipoTabela" & vbCrLf _
                        & "WHERE cdTabela = 5"
                If Not supCreateRecordset(lSQL, ecTipoRecordset.snpForward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, snpWork) Then Exit Sub
                Try
                    criarTipoTabelaVerbas = snpWork.RecordCount = 0
                Finally
                    snpWork.Close()
                End Try
                ' Code 5 points at table Verba with columns cdVerba and dsVerba. This is the same
                ' trio BuscaDescricao uses when the verba description is shown.
                If criarTipoTabelaVerbas Then
                    lSQL = "INSERT INTO MovimentoAtoLegalTipoTabela " & vbCrLf _
                        & "(" & vbCrLf _
                        & vbTab & "cdTabela" & vbCrLf _
                        & vbTab & ",dsTabela" & vbCrLf _
                        & ")" & vbCrLf _
                        & "VALUES " & vbCrLf _
                        & "(" & vbCrLf _
                        & vbTab & "5" & vbCrLf _
                        & vbTab & ",'Verbas'" & vbCrLf _
                        & ")"
                    If Not supCreateRecordset(lSQL, ecTipoRecordset.snpAtualizacao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then Exit Sub
                    lSQL = "INSERT INTO MovimentoAtoLegalTipoTabCampo " & vbCrLf _
                    & "(" & vbCrLf _
                    & vbTab & "cdTabela" & vbCrLf _
                    & vbTab & ",cdCampo" & vbCrLf _
                    & vbTab & ",dsCampo" & vbCrLf _
                    & vbTab & ",nmCampo" & vbCrLf _
                    & vbTab & ",nmDescricaoCampo" & vbCrLf _
                    & vbTab & ",nmTabelaOrigem" & vbCrLf _
                    & vbTab & ",tpCampo" & vbCrLf _
                    & ")" & vbCrLf _
                    & "VALUES " & vbCrLf _
                    & "(" & vbCrLf _
                    & vbTab & "5" & vbCrLf _
                    & vbTab & ",1" & vbCrLf _
                    & vbTab & ",'Verba'" & vbCrLf _
                    & vbTab & ",'cdVerba'" & vbCrLf _
                    & vbTab & ",'dsVerba'" & vbCrLf _
                    & vbTab & ",'Verba'" & vbCrLf _
                    & vbTab & ",'N'" & vbCrLf _
                    & ")"
                    If Not supCreateRecordset(lSQL, ecTipoRecordset.snpAtualizacao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then Exit Sub
                End If
                Dim criarTipoTabelaContratos As Boolean = False
                lSQL = "SELECT *" & vbCrLf _
                       & "FROM MovimentoAtoLegalTipoTabela" & vbCrLf _
                       & "WHERE cdTabela = 6"
                If Not supCreateRecordset(lSQL, ecTipoRecordset.snpForward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, snpWork) Then Exit Sub
                Try
                    criarTipoTabelaContratos = snpWork.RecordCount = 0
                Finally
                    snpWork.Close()
                End Try
                ' Code 6 points at EntidadeExternaContrato, using nrContrato as the code column
                ' and dsServicos as the description, with field type 'N'.
                If criarTipoTabelaContratos Then
                    lSQL = "INSERT INTO MovimentoAtoLegalTipoTabela " & vbCrLf _
                        & "(" & vbCrLf _
                        & vbTab & "cdTabela" & vbCrLf _
                        & vbTab & ",dsTabela" & vbCrLf _
                        & ")" & vbCrLf _
                        & "VALUES " & vbCrLf _
                        & "(" & vbCrLf _
                        & vbTab & "6" & vbCrLf _
                        & vbTab & ",'Contrato de Entidade Externa'" & vbCrLf _
                        & ")"
                    If Not supCreateRecordset(lSQL, ecTipoRecordset.snpAtualizacao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then Exit Sub
                    lSQL = "INSERT INTO MovimentoAtoLegalTipoTabCampo " & vbCrLf _
                    & "(" & vbCrLf _
                    & vbTab & "cdTabela" & vbCrLf _
                    & vbTab & ",cdCampo" & vbCrLf _
                    & vbTab & ",dsCampo" & vbCrLf _
                    & vbTab & ",nmCampo" & vbCrLf _
                    & vbTab & ",nmDescricaoCampo" & vbCrLf _
                    & vbTab & ",nmTabelaOrigem" & vbCrLf _
                    & vbTab & ",tpCampo" & vbCrLf _
                    & ")" & vbCrLf _
                    & "VALUES " & vbCrLf _
                    & "(" & vbCrLf _
                    & vbTab & "6" & vbCrLf _
                    & vbTab & ",1" & vbCrLf _
                    & vbTab & ",'Contrato'" & vbCrLf _
                    & vbTab & ",'nrContrato'" & vbCrLf _
                    & vbTab & ",'dsServicos'" & vbCrLf _
                    & vbTab & ",'EntidadeExternaContrato'" & vbCrLf _
                    & vbTab & ",'N'" & vbCrLf _
                    & ")"
                    If Not supCreateRecordset(lSQL, ecTipoRecordset.snpAtualizacao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then Exit Sub
                End If
                Dim criarTipoTabelaTipoSalario As Boolean = False
                lSQL = "SELECT *" & vbCrLf _
                       & "FROM MovimentoAtoLegalTipoTabela" & vbCrLf _
                       & "WHERE cdTabela = 10"
                If Not supCreateRecordset(lSQL, ecTipoRecordset.snpForward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, snpWork) Then Exit Sub
                Try
                    criarTipoTabelaTipoSalario = snpWork.RecordCount = 0
                Finally
                    snpWork.Close()
                End Try
                ' Code 10 points at TipoSalario, using cdSalario and dsSalario. The tail of this
                ' method hides the verba, percent and value fields whenever the table code is
                ' "10".
                If criarTipoTabelaTipoSalario Then
                    lSQL = "INSERT INTO MovimentoAtoLegalTipoTabela" & vbCrLf _
                        & "(" & vbCrLf _
                        & vbTab & "cdTabela" & vbCrLf _
                        & vbTab & ",dsTabela" & vbCrLf _
                        & ")" & vbCrLf _
                        & "VALUES " & vbCrLf _
                        & "(" & vbCrLf _
                        & vbTab & "10" & vbCrLf _
                        & vbTab & ",'Tipo de Salário'" & vbCrLf _
                        & ")"
                    If Not supCreateRecordset(lSQL, ecTipoRecordset.snpAtualizacao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then Exit Sub
                    lSQL = "INSERT INTO MovimentoAtoLegalTipoTabCampo " & vbCrLf _
                    & "(" & vbCrLf _
                    & vbTab & "cdTabela" & vbCrLf _
                    & vbTab & ",cdCampo" & vbCrLf _
                    & vbTab & ",dsCampo" & vbCrLf _
                    & vbTab & ",nmCampo" & vbCrLf _
                    & vbTab & ",nmDescricaoCampo" & vbCrLf _
                    & vbTab & ",nmTabelaOrigem" & vbCrLf _
                    & vbTab & ",tpCampo" & vbCrLf _
                    & ")" & vbCrLf _
                    & "VALUES " & vbCrLf _
                    & "(" & vbCrLf _
                    & vbTab & "10" & vbCrLf _
                    & vbTab & ",1" & vbCrLf _
                    & vbTab & ",'Tipo de Salário'" & vbCrLf _
                    & vbTab & ",'cdSalario'" & vbCrLf _
                    & vbTab & ",'dsSalario'" & vbCrLf _
                    & vbTab & ",'TipoSalario'" & vbCrLf _
                    & vbTab & ",'N'" & vbCrLf _
                    & ")"
                    If Not supCreateRecordset(lSQL, ecTipoRecordset.snpAtualizacao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then Exit Sub
                End If

                ' The efetividade description is built as the upper-cased sgTipoEfetividade, then
                ' " / ", then dsTipoEfetividade. That takes two lookups on the same code.
                If Val(mskcdTipoEfetividade.Text) > 0 Then
                    mskcdTipoEfetividade.Description = UCase(BuscaDescricao("TipoEfetividade", mskcdTipoEfetividade.Text, "CdTipoEfetividade", "sgTipoEfetividade", "")) & " / " & BuscaDescricao("TipoEfetividade", mskcdTipoEfetividade.Text, "CdTipoEfetividade", "dsTipoEfetividade", "")
                End If

                If Not (glfInProcesso = "RE" Or glfInProcesso = "RR" Or glfInProcesso = "MA" Or glfInProcesso = "MC" Or glfInProcesso = "TB" Or glfInProcesso = "FT") Then
					' When AuditaBaseDados returns False, the work table named by glfNmTabelaAux
					' is created in the work database. The primary key is then added on matrícula,
					' contract, movement type and efetividade, so there is one row per
					' combination. The results of these two calls are not checked.
					If Not AuditaBaseDados("GP", glfNmTabelaAux, " ", " ", 0) Then
						lSQL = "CREATE TABLE " & glfNmTabelaAux & "("
						lSQL = lSQL & "cdMatricula int NOT NULL ,"
						lSQL = lSQL & "sqContrato smallint NOT NULL ,"
						lSQL = lSQL & "CdTipoMovimentoAto SMALLINT,"
						lSQL = lSQL & "CdTipoEfetividade SMALLINT,"
						lSQL = lSQL & "cdAtoPessoal SMALLINT,"
						lSQL = lSQL & "dtInicioValidade datetime, "
						lSQL = lSQL & "dtFinalValidade datetime, "
						lSQL = lSQL & "NrOcorrencia smallint, "
						lSQL = lSQL & "CdTipoDocumentoLegal SMALLINT,"
						lSQL = lSQL & "DtAnoDocumentoLegal SMALLINT,"
						lSQL = lSQL & "NrDocumentoLegal Varchar(20))"
						Call supCreateRecordset(lSQL, ecTipoRecordset.snpAtualizacao, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Atualizacao, glbPlataforma)
						lSQL = "ALTER TABLE " & glfNmTabelaAux & " WITH NOCHECK ADD"
						lSQL = lSQL & " CONSTRAINT PK_" & glfNmTabelaAux & " PRIMARY KEY CLUSTERED"
						lSQL = lSQL & "(cdMatricula,sqContrato,CdTipoMovimentoAto, CdTipoEfetividade)"
						lSQL = lSQL & " ON [PRIMARY]"
						Call supCreateRecordset(lSQL, ecTipoRecordset.snpLockOptimistic, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Atualizacao, glbPlataforma)
					End If
                    ' Takes only the first work-table row for this employee, contract and type,
                    ' ordered by document type, year and number. Efetividade is filtered only when
                    ' it is positive.
                    lSQL = "SELECT TOP 1 *" & vbCrLf _
                           & "FROM " & glfNmTabelaAux & vbCrLf _
                           & "WHERE cdMatricula = " & GlbCdMatriculaAtoL & vbCrLf _
                           & vbTab & "AND sqContrato = " & GlbSqContratoAtoL & vbCrLf _
                           & vbTab & "AND cdTipoMovimentoAto = " & Val(mskcdTipoMovimentoAto.Text)
                    If (Val(mskcdTipoEfetividade.Text) > 0) Then
                        lSQL = lSQL & " AND cdTipoEfetividade = " & Val(mskcdTipoEfetividade.Text)
                    End If
                    lSQL = lSQL & " ORDER BY CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal"
                    If Not supCreateRecordset(lSQL, ecTipoRecordset.snpForward, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Leitura, glbPlataforma, snpAux) Then Exit Sub
                    Try
                        If snpAux.EOF Then 'se a tabela não tiver registro, criar registro temporariamente, para buscar tpDocumentoLegal
                            ' The fallback reopens snpAux on the Cargo row whose cdCargo equals
                            ' GlbCdMatriculaAtoL. It adds an empty dtInicioValidade column so the
                            ' field reads below still find that name.
                            lSQL = "SELECT " & vbCrLf _
                                & "Cargo.*, " & vbCrLf _
                                & "'' as dtInicioValidade " & vbCrLf _
                                & "FROM Cargo " & vbCrLf _
                                & "WHERE cdCargo = " & GlbCdMatriculaAtoL
                            If Not supCreateRecordset(lSQL, ecTipoRecordset.snpForward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, snpAux) Then Exit Sub
                        End If
                        If Not snpAux.EOF Then
                            ' glfTpDocto and glfTpEfetividade are taken from the screen before the
                            ' document type field is overwritten from the row, so they keep the
                            ' values that were on screen. A null start date becomes "".
                            glfTpDocto = Val(mskcdTipoDoctoLegal.Text)
                            glfTpEfetividade = Val(mskcdTipoEfetividade.Text)
                            glfDtInicio = If(IsNull(snpAux.Fields("dtInicioValidade").Value), "", snpAux.Fields("dtInicioValidade").Value)
                            mskcdTipoDoctoLegal.Text = snpAux("cdTipoDocumentoLegal").Value
                            lblDsTipoDocumentoLegal.Caption = BuscaDescricao("TipoDocumentoLegal", mskcdTipoDoctoLegal.Text, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
                            mskDtAnoDoctoLegal.Text = snpAux("dtAnoDocumentoLegal").Value
                            glfNrDocto = snpAux("nrDocumentoLegal").Value
                            mskcdAtoPessoal.Text = snpAux("cdAtoPessoal").Value
                            mskcdAtoPessoal.Description = BuscaDescricao("AtoPessoal", mskcdAtoPessoal.Text, "cdAtoPessoal", "DsAtoPessoal", "")
                            If Not glfUsaMascara Then
                                txtNrDocto.Text = TiraMascaraAto(glfNrDocto, glfRetorno)
                            Else
                                txtNrDocto.Text = TiraMascaraAto(glfNrDocto, glfRetorno)
                                txtcdLotacao.Text = glfRetorno
                                txtcdLotacao.Text = supCompletaMascara(txtcdLotacao.Text, glfMascaraLotacao, "0")
                                lblnmLotacao.Caption = LeituraLotacao(txtcdLotacao.Text, CStr(glbcdOrganogramaPrincipal))
                            End If
                            lblDsTipoDocumentoLegal.Caption = BuscaDescricao("TipoDocumentoLegal", mskcdTipoDoctoLegal.Text, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
                        End If
                    Finally
                        snpAux.Close()
                    End Try
					
					'HABILITANDO OU NÃO O BOTÃO CONFORME PROCESSO
					If (glfInProcesso = "TB") Then
						sbbButtonBar.Buttons("Exclui").Enabled = False
						sbbButtonBar.Buttons("Exclui").Visible = False
					Else
						sbbButtonBar.Buttons("Exclui").Enabled = True
					End If
					
					' This branch restores the pointer and returns here, so it skips the closing
					' steps that reset glbCdAtivo and adjust fields for table 10 and SIPREV.
					VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
					Exit Sub
				
					' Tabela
				ElseIf (glfInProcesso = "TB") Then
					' A positive sequence from the caller is shown first. A single matching row
					' below overwrites it with the stored sqMovimento.
					If (GlbsqMovimentoAtoL > 0) Then
						msknrSequencia.Text = GlbsqMovimentoAtoL
					End If
					' In the table processes, GlbCdMatriculaAtoL holds the table code. It fills
					' mskcdTabela, drives the description lookup, and loads the grid through
					' LeituraTabela before the record query runs.
					If (glbDocumentoLegal.InModulo = "CSQ") Then
						mskcdTabela.Text = GlbCdMatriculaAtoL
						lbldsTabela.Caption = BuscaDescricao("MovimentoAtoLegalTipoTabela", GlbCdMatriculaAtoL, "cdTabela", "dsTabela", "")
						Call LeituraTabela(GlbCdMatriculaAtoL)
						tgrTabela.Refresh(0)
                        ' Text values go in double quotes with supDuplicaAspas applied, and dates
                        ' go in #mm/dd/yyyy# literals. The start date, document type and number
                        ' filters are added only when the caller supplied usable values.
                        lSQL = "Select * from MovimentoAtoLegalTabela"
                        lSQL = lSQL & " where cdTabela =" & GlbCdMatriculaAtoL
                        lSQL = lSQL & " and cdChave = """ & supDuplicaAspas(glbChaveAtoL) & """"
                        If VB6Methods.IsDate6(glbDocumentoLegal.dtInicioValidade) Then
                            lSQL = lSQL & " and dtInicioValidade =#" & VB6Methods.Format6(glbDocumentoLegal.dtInicioValidade, "mm/dd/yyyy", 0, 0) & "#"
                        End If
                        lSQL = lSQL & " and cdTipoMovimentoAto =" & glbDocumentoLegal.TipoMovimento
                        If glbDocumentoLegal.TipoDocumento > 0 Then
                            lSQL = lSQL & " and   CdTipoDocumentoLegal =" & glbDocumentoLegal.TipoDocumento
                        End If
                        If Val(glbDocumentoLegal.Numero) > 0 Then
                            lSQL = lSQL & " and NrDocumentoLegal like """ & supDuplicaAspas(glbDocumentoLegal.Numero) & """"
                        End If
                        lSQL = lSQL & " and DtAnoDocumentoLegal =" & glbDocumentoLegal.Ano
                        lSQL = lSQL & " and sqMovimento =" & glbDocumentoLegal.sqMovimento
                        If Not supCreateRecordset(lSQL, ecTipoRecordset.snpForward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, snpAux) Then Exit Sub
                        sbbButtonBar.Buttons("Grava").Enabled = True
                    Else
                        mskcdTabela.Text = GlbCdMatriculaAtoL
                        lbldsTabela.Caption = BuscaDescricao("MovimentoAtoLegalTipoTabela", GlbCdMatriculaAtoL, "cdTabela", "dsTabela", "")
                        Call LeituraTabela(GlbCdMatriculaAtoL)
                        tgrTabela.Refresh(0)
                        ' The filters depend on the calling form. "frmCargo" uses the stored
                        ' sequence and number. The vacancy and quota callers also filter by the
                        ' start date from glbDocumentoLegal. Any other caller filters by the
                        ' screen's start date, type and GlbsqMovimentoAtoL.
                        If (glbDocumentoLegal.frmChamador = "frmCargo") Then
                            lSQL = "Select * from MovimentoAtoLegalTabela"
                            lSQL = lSQL & " where cdTabela =" & GlbCdMatriculaAtoL
                            lSQL = lSQL & " and cdChave = """ & supDuplicaAspas(glbChaveAtoL) & """"
                            lSQL = lSQL & " and cdTipoMovimentoAto = " & GlbcdTipoMovimentoAto
                            If glbDocumentoLegal.sqMovimentoAto > 0 Then
                                lSQL = lSQL & " and sqMovimento = " & glbDocumentoLegal.sqMovimentoAto
                            End If
                            If glbDocumentoLegal.nrDocumentoLegal <> "" Then
                                lSQL = lSQL & " and NrDocumentoLegal like """ & supDuplicaAspas(glbDocumentoLegal.nrDocumentoLegal) & """"
                            End If
                            lSQL = lSQL & " and   DtAnoDocumentoLegal =" & glbDocumentoLegal.dtAnoDocumentoLegal
                        ElseIf (glbDocumentoLegal.frmChamador = "frmVagasLotacaoCargo") Or (glbDocumentoLegal.frmChamador = "frmDigitacaoQuadroLotacao") Then
                            lSQL = "Select * from MovimentoAtoLegalTabela"
                            lSQL = lSQL & " where cdTabela =" & GlbCdMatriculaAtoL
                            lSQL = lSQL & " and cdChave =""" & supDuplicaAspas(glbChaveAtoL) & """"
                            If VB6Methods.IsDate6(glbDocumentoLegal.dtInicioValidade) Then
                                lSQL = lSQL & " and dtInicioValidade =#" & VB6Methods.Format6(glbDocumentoLegal.dtInicioValidade, "mm/dd/yyyy", 0, 0) & "#"
                            End If
                            lSQL = lSQL & " and cdTipoMovimentoAto =" & GlbcdTipoMovimentoAto
                            If glbDocumentoLegal.sqMovimentoAto > 0 Then
                                lSQL = lSQL & " and sqMovimento = " & glbDocumentoLegal.sqMovimentoAto
                            End If
                            If glbDocumentoLegal.nrDocumentoLegal <> "" Then
                                lSQL = lSQL & " and NrDocumentoLegal like """ & supDuplicaAspas(glbDocumentoLegal.nrDocumentoLegal) & """"
                            End If
                            lSQL = lSQL & " and DtAnoDocumentoLegal =" & glbDocumentoLegal.dtAnoDocumentoLegal
                        Else
                            lSQL = "Select * from MovimentoAtoLegalTabela"
                            lSQL = lSQL & " where cdTabela =" & GlbCdMatriculaAtoL
                            lSQL = lSQL & " and  cdChave =""" & supDuplicaAspas(glbChaveAtoL) & """"
                            If VB6Methods.IsDate6(mskDtInicioValidade.Text) Then
                                lSQL = lSQL & " and dtInicioValidade =#" & VB6Methods.Format6(mskDtInicioValidade.Text, "mm/dd/yyyy", 0, 0) & "#"
                            End If


                            If Val(mskcdTipoMovimentoAto.Text) > 0 Then
                                lSQL = lSQL & " and cdTipoMovimentoAto =" & Val(mskcdTipoMovimentoAto.Text)
                            End If

                            If GlbsqMovimentoAtoL > 0 Then
                                lSQL = lSQL & " and sqMovimento = " & GlbsqMovimentoAtoL
                            End If
                        End If

                        If Not supCreateRecordset(lSQL, ecTipoRecordset.snpForward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, snpAux) Then Exit Sub
                    End If
					Try
						' Exactly one row fills the form. The label is also reached from the
						' multi-row case when a sequence was requested, after MoveLast, so in that
						' case the last row returned is the one shown.
						If (snpAux.RecordCount = 1) Then
Tabela_Normal:
                            glfID_AtoLegal = snpAux("ID").Value
                            ' The movement type is taken from the row only when the screen has
                            ' none, and its description is refreshed to match.
                            If Val(mskcdTipoMovimentoAto.Text) = 0 Then
                                mskcdTipoMovimentoAto.Text = snpAux.Fields("cdTipoMovimentoAto").Value
                                txtdsTipoAtoLegal.Text = Trim(BuscaDescricao("AtoTipoMovimento", mskcdTipoMovimentoAto.Text, "CdTipoMovimentoAto", "dsTipoMovimentoAto", ""))
                            End If
                            mskcdTipoEfetividade.Text = snpAux("cdtipoEfetividade").Value
                            glfTpEfetividade = Val(mskcdTipoEfetividade.Text)
                            glfDtInicio = snpAux("dtInicioValidade").Value

                            mskDtInicioValidade.Text = VB6Methods.Format6(glfDtInicio, "dd/mm/yyyy", 0, 0)
                            If VB6Methods.IsDate6(snpAux("DtFinalValidade").Value) Then
                                mskDtFinalValidade.Text = snpAux("DtFinalValidade").Value
                                glfDtFimAnt = mskDtFinalValidade.Text
                            End If
                            lblApuracao.Caption = ""
                            ' A stored occurrence count of 0 is shown as "999". glfNrOcor keeps
                            ' the displayed number, so 0 in the database becomes 999 here.
                            If snpAux("nrOcorrencia").Value = 0 Then
                                msknrOcor.Text = "999"
                            Else
                                msknrOcor.Text = snpAux("nrOcorrencia").Value
                            End If
                            glfNrOcor = Val(msknrOcor.Text)
                            If Val(mskcdTipoEfetividade.Text) > 0 Then
                                mskcdTipoEfetividade.Description = UCase(BuscaDescricao("TipoEfetividade", mskcdTipoEfetividade.Text, "CdTipoEfetividade", "sgTipoEfetividade", "")) & " / " & BuscaDescricao("TipoEfetividade", mskcdTipoEfetividade.Text, "CdTipoEfetividade", "dsTipoEfetividade", "")
                            End If
                            mskcdTipoDoctoLegal.Text = snpAux("cdTipoDocumentoLegal").Value
                            lblDsTipoDocumentoLegal.Caption = BuscaDescricao("TipoDocumentoLegal", mskcdTipoDoctoLegal.Text, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
                            msknrSequencia.Text = snpAux("sqMovimento").Value
                            glfTpDocto = mskcdTipoDoctoLegal.Text
                            mskDtAnoDoctoLegal.Text = snpAux("dtAnoDocumentoLegal").Value
                            mskcdAtoPessoal.Text = snpAux("cdAtoPessoal").Value
                            If Val(mskcdAtoPessoal.Text) > 0 Then
                                mskcdAtoPessoal.Description = snpAux.Fields("cdAtoPessoal").Value & "-" & BuscaDescricao("AtoPessoal", snpAux("cdAtoPessoal").Value, "CdAtoPessoal", "DsAtoPessoal", "")
                                mskcdAtoPessoal.Description = BuscaDescricao("AtoPessoal", mskcdAtoPessoal.Text, "cdAtoPessoal", "DsAtoPessoal", "")
                            End If
                            glfNrDocto = snpAux("nrDocumentoLegal").Value
                            If Not glfUsaMascara Then
                                txtNrDocto.Text = TiraMascaraAto(glfNrDocto, glfRetorno)
                            Else
                                txtNrDocto.Text = TiraMascaraAto(glfNrDocto, glfRetorno)
                                txtcdLotacao.Text = glfRetorno
                                txtcdLotacao.Text = supCompletaMascara(txtcdLotacao.Text, glfMascaraLotacao, "0")
                                lblnmLotacao.Caption = LeituraLotacao(txtcdLotacao.Text, CStr(glbcdOrganogramaPrincipal))
                            End If
                            glfDsMovimentoAtoLegal = snpAux("dsMovimentoAtoLegal").Value
                            ' With a fundamentação code, its description is compared with the
                            ' stored movement text. The matching text, or else the stored text,
                            ' goes into txtDsDocumento, while glfDsDocumento receives the
                            ' fundamentação description in both cases. With no code, the field
                            ' shows "0" and the stored text.
                            If snpAux.Fields("CdFundamentacaoLegal").Value > 0 Then
                                mskCdFundamentacao.Text = snpAux.Fields("CdFundamentacaoLegal").Value
                                glfDsFundamentacaoLegal = BuscaDescricao("FundamentacaoLegal", snpAux.Fields("CdFundamentacaoLegal").Value, "cdFundamentacaoLegal", "dsFundamentacaoLegal", "")
                                If glfDsFundamentacaoLegal = glfDsMovimentoAtoLegal Then
                                    txtDsDocumento.Text = glfDsFundamentacaoLegal
                                    glfDsDocumento = glfDsFundamentacaoLegal
                                Else
                                    txtDsDocumento.Text = glfDsMovimentoAtoLegal
                                    glfDsDocumento = glfDsFundamentacaoLegal
                                End If
                            Else
                                mskCdFundamentacao.Text = "0"
                                txtDsDocumento.Text = glfDsMovimentoAtoLegal
                            End If

                            ' Only modules "CONPUB", "CSQ", "CS" and "VE" load verba, percent and
                            ' value. The vacancy and quota callers get save and delete disabled,
                            ' and all other callers get both enabled.
                            If (glbDocumentoLegal.InModulo = "CONPUB") Or (glbDocumentoLegal.InModulo = "CSQ") Or (glbDocumentoLegal.InModulo = "CS") Or (glbDocumentoLegal.InModulo = "VE") Then
                                mskCdVerba.Text = snpAux.Fields("cdVerbaVantagem").Value
                                If Val(mskCdVerba.Text) > 0 Then
                                    mskCdVerba.Description = BuscaDescricao("Verba", Val(mskCdVerba.Text), "cdVerba", "dsVerba", "")
                                End If
                                txtPercent.Text = snpAux.Fields("pcSubsidio").Value
                                txtValor.Text = snpAux.Fields("vlSubsidio").Value
                                If (glbDocumentoLegal.frmChamador = "frmVagasLotacaoCargo") Or (glbDocumentoLegal.frmChamador = "frmDigitacaoQuadroLotacao") Then
                                    sbbButtonBar.Buttons("Grava").Enabled = False
                                    sbbButtonBar.Buttons("Exclui").Enabled = False
                                Else
                                    sbbButtonBar.Buttons("Grava").Enabled = True
                                    sbbButtonBar.Buttons("Exclui").Enabled = True
                                End If
                            End If

                        ElseIf (snpAux.RecordCount > 1) Then
                            ' With several matches and a requested sequence, the last row is
                            ' shown. Without one, glfTemMovto is set and the key frame is opened
                            ' so the user can choose. No match opens the key frame for a new
                            ' entry.
                            If GlbsqMovimentoAtoL > 0 Then
                                snpAux.MoveLast(0)
                                GoTo Tabela_Normal
                            End If
                            glfTemMovto = True
                            FraChave.Enabled = True
                            Call subHabilitaCampos()
                        ElseIf snpAux.RecordCount = 0 Then
                            FraChave.Enabled = True
                            Call subHabilitaCampos()
                        End If
                    Finally
                        snpAux.Close()
                    End Try
                    'MOVIMENTO DE PREVIDENCIA DOS ORGÃOS
                ElseIf glfInProcesso = "SP" Then
                    ' In "SIPREV" the query follows the same pattern as the "CSQ" table case, and
                    ' save and delete are enabled before any row is read.
                    If glbNmModulo = "SIPREV" Then
                        mskcdTabela.Text = GlbCdMatriculaAtoL
                        lbldsTabela.Caption = BuscaDescricao("MovimentoAtoLegalTipoTabela", GlbCdMatriculaAtoL, "cdTabela", "dsTabela", "")
                        Call LeituraTabela(GlbCdMatriculaAtoL)
                        tgrTabela.Refresh(0)
                        lSQL = "Select * from MovimentoAtoLegalTabela"
                        lSQL = lSQL & " where cdTabela =" & GlbCdMatriculaAtoL
                        lSQL = lSQL & " and cdChave =""" & supDuplicaAspas(glbChaveAtoL) & """"
                        If VB6Methods.IsDate6(glbDocumentoLegal.dtInicioValidade) Then
                            lSQL = lSQL & " and dtInicioValidade =#" & VB6Methods.Format6(glbDocumentoLegal.dtInicioValidade, "mm/dd/yyyy", 0, 0) & "#"
                        End If

                        lSQL = lSQL & " and cdTipoMovimentoAto =" & glbDocumentoLegal.TipoMovimento
                        If glbDocumentoLegal.TipoDocumento > 0 Then
                            lSQL = lSQL & " and CdTipoDocumentoLegal =" & glbDocumentoLegal.TipoDocumento
                        End If
                        If Val(glbDocumentoLegal.Numero) > 0 Then
                            lSQL = lSQL & " and NrDocumentoLegal like """ & supDuplicaAspas(glbDocumentoLegal.Numero) & """"
                        End If
                        lSQL = lSQL & " and DtAnoDocumentoLegal =" & glbDocumentoLegal.Ano
                        lSQL = lSQL & " and sqMovimento =" & glbDocumentoLegal.sqMovimento
                        If Not supCreateRecordset(lSQL, ecTipoRecordset.snpForward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, snpAux) Then Exit Sub
                        sbbButtonBar.Buttons("Grava").Enabled = True
                        sbbButtonBar.Buttons("Exclui").Enabled = True
                    End If
                    Try
                        ' This fills the same fields as the table case, but without the label
                        ' jump. Verba data is loaded only for modules "CSQ" and "CS".
                        If snpAux.RecordCount = 1 Then
                            mskcdTipoEfetividade.Text = snpAux("cdtipoEfetividade").Value
                            glfTpEfetividade = Val(mskcdTipoEfetividade.Text)
                            glfDtInicio = snpAux("dtInicioValidade").Value
                            mskDtInicioValidade.Text = VB6Methods.Format6(glfDtInicio, "dd/mm/yyyy", 0, 0)
                            If VB6Methods.IsDate6(snpAux("DtFinalValidade").Value) Then
                                mskDtFinalValidade.Text = snpAux("DtFinalValidade").Value
                                glfDtFimAnt = mskDtFinalValidade.Text
                            End If
                            lblApuracao.Caption = ""
                            If snpAux("nrOcorrencia").Value = 0 Then
                                msknrOcor.Text = "999"
                            Else
                                msknrOcor.Text = snpAux("nrOcorrencia").Value
                            End If
                            glfNrOcor = Val(msknrOcor.Text)
                            If Val(mskcdTipoEfetividade.Text) > 0 Then
                                mskcdTipoEfetividade.Description = UCase(BuscaDescricao("TipoEfetividade", mskcdTipoEfetividade.Text, "CdTipoEfetividade", "sgTipoEfetividade", "")) & " / " & BuscaDescricao("TipoEfetividade", mskcdTipoEfetividade.Text, "CdTipoEfetividade", "dsTipoEfetividade", "")
                            End If
                            mskcdTipoDoctoLegal.Text = snpAux("cdTipoDocumentoLegal").Value
                            lblDsTipoDocumentoLegal.Caption = BuscaDescricao("TipoDocumentoLegal", mskcdTipoDoctoLegal.Text, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
                            msknrSequencia.Text = snpAux("sqMovimento").Value
                            glfTpDocto = mskcdTipoDoctoLegal.Text
                            mskDtAnoDoctoLegal.Text = snpAux("dtAnoDocumentoLegal").Value
                            mskcdAtoPessoal.Text = snpAux("cdAtoPessoal").Value
                            If Val(mskcdAtoPessoal.Text) > 0 Then
                                mskcdAtoPessoal.Description = snpAux.Fields("cdAtoPessoal").Value & "-" & BuscaDescricao("AtoPessoal", snpAux("cdAtoPessoal").Value, "CdAtoPessoal", "DsAtoPessoal", "")
                                mskcdAtoPessoal.Description = BuscaDescricao("AtoPessoal", mskcdAtoPessoal.Text, "cdAtoPessoal", "DsAtoPessoal", "")
                            End If
                            glfNrDocto = snpAux("nrDocumentoLegal").Value
                            If Not glfUsaMascara Then
                                txtNrDocto.Text = TiraMascaraAto(glfNrDocto, glfRetorno)
                            Else
                                txtNrDocto.Text = TiraMascaraAto(glfNrDocto, glfRetorno)
                                txtcdLotacao.Text = glfRetorno
                                txtcdLotacao.Text = supCompletaMascara(txtcdLotacao.Text, glfMascaraLotacao, "0")
                                lblnmLotacao.Caption = LeituraLotacao(txtcdLotacao.Text, CStr(glbcdOrganogramaPrincipal))
                            End If
                            glfDsMovimentoAtoLegal = snpAux("dsMovimentoAtoLegal").Value


                            If snpAux.Fields("CdFundamentacaoLegal").Value > 0 Then
                                mskCdFundamentacao.Text = snpAux.Fields("CdFundamentacaoLegal").Value
                                glfDsFundamentacaoLegal = BuscaDescricao("FundamentacaoLegal", snpAux.Fields("CdFundamentacaoLegal").Value, "cdFundamentacaoLegal", "dsFundamentacaoLegal", "")
                                If glfDsFundamentacaoLegal = glfDsMovimentoAtoLegal Then
                                    txtDsDocumento.Text = glfDsFundamentacaoLegal
                                    glfDsDocumento = glfDsFundamentacaoLegal
                                Else
                                    txtDsDocumento.Text = glfDsMovimentoAtoLegal
                                    glfDsDocumento = glfDsFundamentacaoLegal
                                End If
                            Else
                                mskCdFundamentacao.Text = "0"
                                txtDsDocumento.Text = glfDsMovimentoAtoLegal
                            End If

                            If (glbDocumentoLegal.InModulo = "CSQ") Or (glbDocumentoLegal.InModulo = "CS") Then
                                mskCdVerba.Text = snpAux.Fields("cdVerbaVantagem").Value
                                If Val(mskCdVerba.Text) > 0 Then
                                    mskCdVerba.Description = BuscaDescricao("Verba", Val(mskCdVerba.Text), "cdVerba", "dsVerba", "")
                                End If
                                txtPercent.Text = snpAux.Fields("pcSubsidio").Value
                                txtValor.Text = snpAux.Fields("vlSubsidio").Value
                                sbbButtonBar.Buttons("Exclui").Enabled = True
                            End If
                        ElseIf (snpAux.RecordCount > 1) Then
                            glfTemMovto = True
                            FraChave.Enabled = True
                            Call subHabilitaCampos()
                        ElseIf snpAux.RecordCount = 0 Then
                            FraChave.Enabled = True
                            Call subHabilitaCampos()
                            If (glbDocumentoLegal.InModulo = "CSQ") Or (glbDocumentoLegal.InModulo = "CS") Then
                                fraTabela.Enabled = False
                            Else
                                fraTabela.Enabled = True
                            End If
                        End If
                    Finally
                        snpAux.Close()
                    End Try

                    'MOVIMENTO INTERFERÊNCIA 23
                Else
                    lSQL = "Select * from MovimentoAtoLegal"
                    ' Type 23 with a known movement ID is fetched by ID alone. All other cases
                    ' filter by employee, contract, type, and optionally start date and
                    ' efetividade. The reference filter is added only when it is not "0", " " or
                    ' "", so the single-space default adds nothing.
                    If (glfID_MovAtoLegal = 0 Or Val(mskcdTipoMovimentoAto.Text) <> 23) Then
                        lSQL = lSQL & " where cdMatricula =" & GlbCdMatriculaAtoL
                        lSQL = lSQL & " and sqContrato =" & GlbSqContratoAtoL

                        If (VB6Methods.IsDate6(mskDtInicioValidade.Text)) Then
                            lSQL = lSQL & " and dtInicioValidade =#" & VB6Methods.Format6(mskDtInicioValidade.Text, "mm/dd/yyyy", 0, 0) & "#"
                        End If
                        lSQL = lSQL & " and cdTipoMovimentoAto =" & Val(mskcdTipoMovimentoAto.Text)
                        If Val(mskcdTipoEfetividade.Text) > 0 Then
                            lSQL = lSQL & " and cdTipoEfetividade =" & Val(mskcdTipoEfetividade.Text)
                        End If
                        If glfCdReferencia <> "0" And glfCdReferencia <> " " And glfCdReferencia <> "" Then
                            lSQL = lSQL & " and cdReferencia =""" & supDuplicaAspas(glfCdReferencia) & """"
                        End If
                    Else
                        lSQL = lSQL & " where ID = " & glfID_MovAtoLegal
                    End If

                    If Not supCreateRecordset(lSQL, ecTipoRecordset.snpForward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, snpAux) Then Exit Sub
                    ' For "RE" with no match, type 1 looks for a type 16 act and type 2 for a type
                    ' 17 act, and switches the type field if one exists. snpAux is not queried
                    ' again, so the checks below still see zero rows and open the key frame.
                    If snpAux.EOF Then
                        If glfInProcesso = "RE" Then
                            If Val(mskcdTipoMovimentoAto.Text) = 1 Then
                                lSQL = "Select * from MovimentoAtoLegal"
                                lSQL = lSQL & " where cdMatricula =" & GlbCdMatriculaAtoL
                                lSQL = lSQL & " and sqContrato =" & GlbSqContratoAtoL
                                lSQL = lSQL & " and cdTipoMovimentoAto = 16"
                                If Val(mskcdTipoEfetividade.Text) > 0 Then
                                    lSQL = lSQL & " and cdTipoEfetividade =" & Val(mskcdTipoEfetividade.Text)
                                End If
                                If glfCdReferencia <> "0" Then
                                    lSQL = lSQL & " and cdReferencia =""" & supDuplicaAspas(glfCdReferencia) & """"
                                End If
                                If Not supCreateRecordset(lSQL, ecTipoRecordset.snpForward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, snpAL) Then Exit Sub
                                Try
                                    If Not snpAL.EOF Then
                                        mskcdTipoMovimentoAto.Text = "16"
                                        txtdsTipoAtoLegal.Text = BuscaDescricao("AtoTipoMovimento", mskcdTipoMovimentoAto.Text, "CdTipoMovimentoAto", "dsTipoMovimentoAto", "")
                                    End If
                                Finally
                                    snpAL.Close()
                                End Try
                            ElseIf (Val(mskcdTipoMovimentoAto.Text) = 2) Then
                                lSQL = "Select * from MovimentoAtoLegal"
                                lSQL = lSQL & " where cdMatricula =" & GlbCdMatriculaAtoL
                                lSQL = lSQL & " and sqContrato =" & GlbSqContratoAtoL
                                lSQL = lSQL & " and cdTipoMovimentoAto = 17"
                                If Val(mskcdTipoEfetividade.Text) > 0 Then
                                    lSQL = lSQL & " and cdTipoEfetividade =" & Val(mskcdTipoEfetividade.Text)
                                End If
                                If glfCdReferencia <> "0" Then
                                    lSQL = lSQL & " and cdReferencia =""" & supDuplicaAspas(glfCdReferencia) & """"
                                End If
                                If Not supCreateRecordset(lSQL, ecTipoRecordset.snpForward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, snpAL) Then Exit Sub
                                Try
                                    If Not snpAL.EOF Then
                                        mskcdTipoMovimentoAto.Text = "17"
                                        txtdsTipoAtoLegal.Text = BuscaDescricao("AtoTipoMovimento", mskcdTipoMovimentoAto.Text, "CdTipoMovimentoAto", "dsTipoMovimentoAto", "")
                                    End If
                                Finally
                                    snpAL.Close()
                                End Try
                            End If
                        End If
                    End If


                    If (snpAux.RecordCount = 1) Then
                        ' For type 23, the single row is used only if its ID equals
                        ' glfID_MovAtoLegal. Any other type accepts it as it is, and a mismatch
                        ' opens the key frame.
                        If ((mskcdTipoMovimentoAto.Text <> "23") Or (mskcdTipoMovimentoAto.Text = "23" And glfID_MovAtoLegal = snpAux("ID").Value)) Then
                            mskcdTipoEfetividade.Text = snpAux("cdtipoEfetividade").Value
                            glfTpEfetividade = Val(mskcdTipoEfetividade.Text)
                            glfDtInicio = snpAux("dtInicioValidade").Value
                            mskDtInicioValidade.Text = VB6Methods.Format6(glfDtInicio, "dd/mm/yyyy", 0, 0)
                            If VB6Methods.IsDate6(snpAux("DtFinalValidade").Value) Then
                                mskDtFinalValidade.Text = snpAux("DtFinalValidade").Value
                                glfDtFimAnt = mskDtFinalValidade.Text
                            End If
                            If snpAux("nrOcorrencia").Value = 0 Then
                                msknrOcor.Text = "999"
                            Else
                                msknrOcor.Text = snpAux("nrOcorrencia").Value
                            End If
                            glfNrOcor = Val(msknrOcor.Text)
                            ' Days, the INSS flag and glfExiste are loaded only on this path.
                            ' glfApuracaoAnt keeps the INSS choice as it was loaded.
                            msknrDias.Text = snpAux("NrDias").Value
                            glfNrDias = Val(msknrDias.Text)
                            If Val(mskcdTipoEfetividade.Text) > 0 Then
                                mskcdTipoEfetividade.Description = UCase(BuscaDescricao("TipoEfetividade", mskcdTipoEfetividade.Text, "CdTipoEfetividade", "sgTipoEfetividade", "")) & " / " & BuscaDescricao("TipoEfetividade", mskcdTipoEfetividade.Text, "CdTipoEfetividade", "dsTipoEfetividade", "")
                            End If
                            chkPadraoINSS.Value = snpAux("inApuracaoINSS").Value
                            glfApuracaoAnt = chkPadraoINSS.Value
                            glfExiste = 1
                            ' The duration is worked out only when the stored end date is a valid
                            ' date. The third argument is 1 when the INSS box is checked and 0
                            ' otherwise. The result is packed into glbItemSelect, and the three
                            ' pulls give total days, years and months, with the leftover days
                            ' remaining.
                            If VB6Methods.IsDate6(snpAux("DtFinalValidade").Value) Then
                                If Not CBool(Me.chkPadraoINSS.Checked) Then
                                    glbItemSelect = RetornaDiasCorridosAL(mskDtInicioValidade.Text, mskDtFinalValidade.Text, 0)
                                Else
                                    glbItemSelect = RetornaDiasCorridosAL(mskDtInicioValidade.Text, mskDtFinalValidade.Text, 1)
                                End If

                                glfDiasCorridosAP = supRetiraRetorno()
                                glfAnosAp = supRetiraRetorno()
                                glfMesesAP = supRetiraRetorno()
                                glfDiasAP = glbItemSelect
                                ' Traced through the code: 400 total days with 1 year, 1 month and
                                ' 5 days gives "400 Dias (1 Anos, 1 Mês e 5 Dias)". Years always
                                ' use " Anos", and the closing bracket is added only if an opening
                                ' one was written.
                                lblApuracao.Caption = VB6Methods.Format6(glfDiasCorridosAP, "##,##0", 0, 0) & If(glfDiasCorridosAP > 1, " Dias ", " Dia ")
                                If glfAnosAp > 0 Then
                                    lblApuracao.Caption = lblApuracao.Caption & "(" & VB6Methods.Format6(glfAnosAp, "#0", 0, 0) & " Anos"
                                End If
                                If glfMesesAP > 0 Then
                                    If InStr(lblApuracao.Caption, "(") = 0 Then
                                        lblApuracao.Caption = lblApuracao.Caption & "("
                                    Else
                                        lblApuracao.Caption = lblApuracao.Caption & ", "
                                    End If
                                    lblApuracao.Caption = lblApuracao.Caption & VB6Methods.Format6(glfMesesAP, "#0", 0, 0)
                                    If glfMesesAP > 1 Then
                                        lblApuracao.Caption = lblApuracao.Caption & " Meses"
                                    Else
                                        lblApuracao.Caption = lblApuracao.Caption & " Mês"
                                    End If
                                End If
                                If glfDiasAP > 0 Then
                                    If InStr(lblApuracao.Caption, "(") = 0 Then
                                        lblApuracao.Caption = lblApuracao.Caption & "("
                                    Else
                                        lblApuracao.Caption = lblApuracao.Caption & " e "
                                    End If
                                    lblApuracao.Caption = lblApuracao.Caption & VB6Methods.Format6(glfDiasAP, "#0", 0, 0)
                                    If glfDiasAP > 1 Then
                                        lblApuracao.Caption = lblApuracao.Caption & " Dias"
                                    Else
                                        lblApuracao.Caption = lblApuracao.Caption & " Dia"
                                    End If
                                End If
                                If InStr(lblApuracao.Caption, "(") Then
                                    lblApuracao.Caption = lblApuracao.Caption & ")"
                                End If
                            Else
                                lblApuracao.Caption = ""
                            End If
                            mskcdTipoDoctoLegal.Text = snpAux("cdTipoDocumentoLegal").Value
                            lblDsTipoDocumentoLegal.Caption = BuscaDescricao("TipoDocumentoLegal", mskcdTipoDoctoLegal.Text, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
                            msknrSequencia.Text = snpAux("sqMovimento").Value
                            glfTpDocto = Val(mskcdTipoDoctoLegal.Text)
                            mskDtAnoDoctoLegal.Text = snpAux("dtAnoDocumentoLegal").Value
                            mskcdAtoPessoal.Text = snpAux("cdAtoPessoal").Value
                            If Val(mskcdAtoPessoal.Text) > 0 Then
                                mskcdAtoPessoal.Description = snpAux.Fields("cdAtoPessoal").Value & "-" & BuscaDescricao("AtoPessoal", snpAux("cdAtoPessoal").Value, "CdAtoPessoal", "DsAtoPessoal", "")
                                mskcdAtoPessoal.Description = BuscaDescricao("AtoPessoal", mskcdAtoPessoal.Text, "cdAtoPessoal", "DsAtoPessoal", "")
                            End If
                            glfNrDocto = snpAux("nrDocumentoLegal").Value
                            If Not glfUsaMascara Then
                                txtNrDocto.Text = TiraMascaraAto(glfNrDocto, glfRetorno)
                            Else
                                txtNrDocto.Text = TiraMascaraAto(glfNrDocto, glfRetorno)
                                txtcdLotacao.Text = glfRetorno
                                txtcdLotacao.Text = supCompletaMascara(txtcdLotacao.Text, glfMascaraLotacao, "0")
                                lblnmLotacao.Caption = LeituraLotacao(txtcdLotacao.Text, CStr(glbcdOrganogramaPrincipal))
                            End If
                            glfDsMovimentoAtoLegal = snpAux("dsMovimentoAtoLegal").Value
                            If snpAux.Fields("CdFundamentacaoLegal").Value > 0 Then
                                mskCdFundamentacao.Text = snpAux.Fields("CdFundamentacaoLegal").Value
                                glfDsFundamentacaoLegal = BuscaDescricao("FundamentacaoLegal", snpAux.Fields("CdFundamentacaoLegal").Value, "cdFundamentacaoLegal", "dsFundamentacaoLegal", "")
                                If glfDsFundamentacaoLegal = glfDsMovimentoAtoLegal Then
                                    txtDsDocumento.Text = glfDsFundamentacaoLegal
                                    glfDsDocumento = glfDsFundamentacaoLegal
                                Else
                                    txtDsDocumento.Text = glfDsMovimentoAtoLegal
                                    glfDsDocumento = glfDsFundamentacaoLegal
                                End If
                            Else
                                mskCdFundamentacao.Text = "0"
                                txtDsDocumento.Text = glfDsMovimentoAtoLegal
                            End If

                            ' A type 23 record's ID is kept in glfID_MovAtoLegal, and an "FT"
                            ' record's ID in ID_MovAtoLegal. The cargo shown comes from
                            ' locCdCargo, which only the "MC" process sets on this load.
                            If Val(mskcdTipoMovimentoAto.Text) = 23 Then
                                glfID_MovAtoLegal = snpAux("ID").Value
                            End If
                            If (glfInProcesso = "FT") Then
                                ID_MovAtoLegal = snpAux("ID").Value
                            End If
                            mskcdCargo.Text = locCdCargo
                            mskcdCargo.Description = BuscaDescricao("Cargo", locCdCargo, "cdCargo", "dsCargo", "")
                            ' Once a record is loaded, the key frame is locked so the identifying
                            ' fields cannot change, and both save and delete are offered.
                            FraChave.Enabled = False
                            Call subHabilitaCampos()
                            sbbButtonBar.Buttons("Exclui").Enabled = True
                            sbbButtonBar.Buttons("Grava").Enabled = True
                        Else
                            FraChave.Enabled = True
                            Call subHabilitaCampos()
                        End If
                    ElseIf (snpAux.RecordCount > 1) Then
                        glfTemMovto = True
                        FraChave.Enabled = True
                        Call subHabilitaCampos()
                    ElseIf snpAux.RecordCount = 0 Then
                        FraChave.Enabled = True
                        Call subHabilitaCampos()
                    End If
                    snpAux.Close()
                    'Verifica se já foi calculado o  Movimento Ativo
                End If
				' The table and movement branches finish here. They reset glbCdAtivo, hide verba
				' fields for table "10", enable save and delete in "SIPREV", and restore the
				' pointer.
				glbCdAtivo = 0
				If (Me.mskcdTabela.Text = "10") Then
					Me.mskCdVerba.Visible = False
					Me.txtPercent.Visible = False
					Me.txtValor.Visible = False
				End If
				
				If glbNmModulo = "SIPREV" Then
					Me.sbbButtonBar.Buttons("Grava").Enabled = True
					Me.sbbButtonBar.Buttons("Exclui").Enabled = True
				End If
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			End If
			
			
		Catch e As Exception
			' Every exception raised during the load ends up here, and supTrataErro receives the
			' current Err state with no extra context.
			Call supTrataErro(Err, Nothing)
			
		End Try
	End Sub
	
	
End Class
