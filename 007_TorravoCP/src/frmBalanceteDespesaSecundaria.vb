' Produces a text report of secondary-expense amounts committed (empenhado) and paid, for a chosen
' month and for the year up to that month. It is filtered by management-unit group, órgão, unidade
' and optionally departamento, where the codes 99, 999 and 9999 mean all. The print handler
' validates the filters, logs the request and calls ImprimeDespesas. That routine walks one
' grouped, ordered recordset with control breaks on órgão, unidade, departamento, função,
' programa, subprograma and projeto, printing each natureza line and adding its amounts to running
' totals. Totals roll upward in a fixed order: departamento totals are printed and reset, unidade
' totals are added to órgão, and ImprimeResumoOrgao adds órgão totals to the grand total that
' ImprimeResumoFinal prints when every órgão was chosen. All printing shares the 132-column buffer
' locLinha, the previous-key fields and the recordset held in snpSaldoDespesaMes.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

''' Class:       frmBalanceteDespesaSecundaria
'''
''' Purpose:     O Balancete do Desdobramento da Despesa apresenta os totais da 
'''              Despesa Secundaria Empenhada e Paga no período informado, 
'''              agrupados de acordo com a Natureza.
'''
''' Obs.: Este relatório não é extraído do Razão. 
'''
Partial Public Class frmBalanceteDespesaSecundaria
	Inherits SUControls.SUForm
	
	''' <summary>
	''' Main recordset of ImprimeDespesas. ImprimeFuncional, ImprimePrograma, ImprimeSubprograma and
	''' ImprimeProjetoAtividade read codes from its current row, so they only give valid output
	''' while it is open and positioned on a record.
	''' </summary>
	Private snpSaldoDespesaMes As VBLibrary.DAORecordset
	
	''' <summary>
	''' Selected management-unit group. Its Consolidado flag decides whether the queries add an IN
	''' filter built from inGrupoUnidadeGestora, and its description is printed in the page header;
	''' the reference is dropped on unload.
	''' </summary>
	Private clsGrupoUnidadeGestora As objGrupoUnidadeGestora = New objGrupoUnidadeGestora
	
	''' <summary>
	''' Shared output line. Most print routines reset it to 132 spaces, place fields into it with
	''' supMontaLinha and pass it to supImprimeLinha, so a routine that does not reset it builds on
	''' whatever the previous routine left.
	''' </summary>
	Dim locLinha As String = ""
	Dim locExercicio As String = ""
	''' <summary>
	''' Zero until the first page-break header of a run has been printed. The first time, the loop
	''' prints the full header with the funcional and projeto lines; later times it prints only the
	''' órgão/unidade header.
	''' </summary>
	Dim locContador As Short
	''' <summary>
	''' Keys of the group currently being printed. They are compared with each row to detect breaks
	''' and are read by the header and summary routines, so they must move to the new row only after
	''' the finished group's totals and summary are printed.
	''' </summary>
	Dim OrgaoAnterior As Short
	Dim UnidadeAnterior As Short
	Dim DepartamentoAnterior As Short
	
	''' <summary>
	''' Running totals at four levels (órgão, unidade, departamento, geral), each holding committed
	''' and paid amounts for the month and for the year to date. ImprimeDespesas zeroes all of them
	''' at the start of every run.
	''' </summary>
	Dim locTotOrgaoEmpenhadoMes As Decimal
	Dim locTotOrgaoEmpenhadoAno As Decimal
	Dim locTotOrgaoPagoMes As Decimal
	Dim locTotOrgaoPagoAno As Decimal
	Dim locTotUnidadeEmpenhadoMes As Decimal
	Dim locTotUnidadeEmpenhadoAno As Decimal
	Dim locTotUnidadePagoMes As Decimal
	Dim locTotUnidadePagoAno As Decimal
	Dim locTotDeptoEmpenhadoMes As Decimal
	Dim locTotDeptoEmpenhadoAno As Decimal
	Dim locTotDeptoPagoMes As Decimal
	Dim locTotDeptoPagoAno As Decimal
	Dim locTotGeralEmpenhadoMes As Decimal
	Dim locTotGeralEmpenhadoAno As Decimal
	Dim locTotGeralPagoMes As Decimal
    Dim locTotGeralPagoAno As Decimal
    ''' <summary>
    ''' Three-character result of funVerificaUG; a value that is blank after Trim is treated as the
    ''' UG not matching the chosen órgão and unidade.
    ''' </summary>
    Dim locExisteUG As VBLibrary.VB6FixedString = New VBLibrary.VB6FixedString(3)
	''' <summary>
	''' Report code passed to the configuration, signer and initialisation routines.
	''' sbbButtonBar_Limpa sets it to 112, the same number Form_Load passes to
	''' funParametrosRelatorio.
	''' </summary>
	Dim loccdRelatorio As Short

    ''' <summary>
    ''' Titles handed to the configuration form through the global title fields; both are set in
    ''' sbbButtonBar_Limpa.
    ''' </summary>
    Dim locdsTitulo1 As String = ""
    Dim locdsTitulo2 As String = ""
	
	''' <summary>
	''' Prints the heading of the grand summary by natureza. ImprimeResumoFinal calls it again
	''' whenever a page break is flagged, so each new page repeats the heading.
	''' </summary>
	Private Sub CabecalhoResumoFinal()

        supMontaLinha(locLinha, "R E S U M O    G E R A L", 24, "D", 86)
		supImprimeLinha(locLinha, "")
		' The heading spans sit over the amount pairs: 62 to 96 covers the two committed fields
		' (61–78 and 79–96), and 98 to 132 covers the two paid fields (97–114 and 115–132).
		supMontaLinha(locLinha, "------------ Empenhado ------------", 35, "D", 62)
		supMontaLinha(locLinha, "--------------- Pago --------------", 35, "D", 98)
		supImprimeLinha(locLinha, "")
		
		locLinha = VBLibrary.VB6Methods.String6(132, " ")
		' "Mês" at 76 with width 3 ends at column 78, and "Ano" at 94 ends at 96. These are the
		' same last columns as the 18-wide amount fields that start at 61 and 79 (61 + 18 − 1 =
		' 78).
		supMontaLinha(locLinha, "Mês", 3, "D", 76)
		supMontaLinha(locLinha, "Ano", 3, "D", 94)
		supMontaLinha(locLinha, "Mês", 3, "D", 112)
		supMontaLinha(locLinha, "Ano", 3, "D", 130)
		supImprimeLinha(locLinha, "")
		
		locLinha = VBLibrary.VB6Methods.String6(132, " ")
		locLinha = VBLibrary.VB6Methods.String6(132, " ")
		supImprimeLinha(locLinha, "")
		
	End Sub
	
	''' <summary>
	''' Prints the heading of an órgão summary: the OrgaoAnterior code as two digits followed by its
	''' name. It must run before OrgaoAnterior moves to the next órgão, and ImprimeResumoOrgao calls
	''' it again on each page break.
	''' </summary>
	Private Sub CabecalhoResumoOrgao()
		
        supMontaLinha(locLinha, "Orgão   =", 10, "E", 2)
        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(OrgaoAnterior, "00", 0, 0), 2, "E", 14)
        supMontaLinha(locLinha, funBuscaOrgaoUnidade(OrgaoAnterior, 0, 9999, False), 40, "E", 17)
        supMontaLinha(locLinha, "R E S U M O", 11, "D", 92)
        supImprimeLinha(locLinha, "")

		locLinha = VBLibrary.VB6Methods.String6(132, " ")
        supMontaLinha(locLinha, "------------ Empenhado ------------", 35, "D", 62)
        supMontaLinha(locLinha, "--------------- Pago --------------", 35, "D", 98)
        supImprimeLinha(locLinha, "")

		locLinha = VBLibrary.VB6Methods.String6(132, " ")
        supMontaLinha(locLinha, "Mês", 3, "D", 76)
        supMontaLinha(locLinha, "Ano", 3, "D", 94)
        supMontaLinha(locLinha, "Mês", 3, "D", 112)
        supMontaLinha(locLinha, "Ano", 3, "D", 130)
        supImprimeLinha(locLinha, "")

		locLinha = VBLibrary.VB6Methods.String6(132, " ")
		locLinha = VBLibrary.VB6Methods.String6(132, " ")
		supImprimeLinha(locLinha, "")
		
	End Sub
	
	''' <summary>
	''' Closes a departamento group by printing its four totals, reprinting the header if a page
	''' break was flagged, then zeroing the departamento totals. These totals are not added to any
	''' higher level, because unit totals are accumulated from the rows directly.
	''' </summary>
	Private Sub ImprimeTotalDepartamento()
		
		supImprimeLinha(locLinha, "")
		
        ' The label comes from lblmskDepartamento, whose caption ends with ":" (set in Form_Load),
        ' and Left drops that last character. For a caption "Secretaria:" of 11 characters the
        ' text is "Total Secretaria :", which is 6 + 10 + 2 = 18 characters, exactly the width 11
        ' + 7 passed.
        supMontaLinha(locLinha, "Total " & Strings.Left(lblmskDepartamento.Caption, VBLibrary.VB6Methods.Len6(lblmskDepartamento.Caption) - 1) & " :", VBLibrary.VB6Methods.Len6(lblmskDepartamento.Caption) + 7, "D", 30)
		
        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotDeptoEmpenhadoMes, "###,###,###,##0.00", 0, 0), 18, "D", 61)
        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotDeptoEmpenhadoAno, "###,###,###,##0.00", 0, 0), 18, "D", 79)
        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotDeptoPagoMes, "#,###,###,###,##0.00", 0, 0), 18, "D", 97)
        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotDeptoPagoAno, "#,###,###,###,##0.00", 0, 0), 18, "D", 115)
        supImprimeLinha(locLinha, "")
		
		' After a page break the órgão, unidade and (when used) departamento headings and the
		' column titles are printed again, so the next page can be read on its own.
		If glbSaltouPagina <> 0 Then
            supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(1, OrgaoAnterior, 0, 0, 9999, False), 132, "E", 1)
            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(2, OrgaoAnterior, UnidadeAnterior, 0, CInt(mskcdUG.Text), False), 132, "E", 1)
            supImprimeLinha(locLinha, "")
			' Departamento 0 means the row has no departamento, so no departamento heading is
			' printed for it.
			If glbUsaDepartamento And (Val(DepartamentoAnterior) > 0) Then
                supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(3, OrgaoAnterior, UnidadeAnterior, DepartamentoAnterior, CInt(mskcdUG.Text), False), 132, "E", 1)
				supImprimeLinha(locLinha, "")
			End If
			supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "------------ Empenhado ------------", 35, "D", 62)
            supMontaLinha(locLinha, "--------------- Pago --------------", 35, "D", 98)
			supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "Mês", 3, "D", 76)
            supMontaLinha(locLinha, "Ano", 3, "D", 94)
            supMontaLinha(locLinha, "Mês", 3, "D", 112)
            supMontaLinha(locLinha, "Ano", 3, "D", 130)
			supImprimeLinha(locLinha, "")
		End If
		
		locTotDeptoEmpenhadoMes = 0
		locTotDeptoEmpenhadoAno = 0
		locTotDeptoPagoMes = 0
		locTotDeptoPagoAno = 0
		
	End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
		Me.Hide()
		clsGrupoUnidadeGestora = Nothing
	End Sub
	
	''' <summary>
	''' Department lookup, limited through glbWhere to the chosen órgão and unidade; it only opens
	''' once a unidade is filled in. A selected value is copied into the field and glbItemSelect is
	''' cleared so a later lookup does not reuse it. The TAB keystroke moves focus on, which runs
	''' the field's Leave validation.
	''' </summary>
	Private Sub mskcdDepartamento_ButtonClick() Handles mskcdDepartamento.ButtonClick
		
		If supCampoPreenchido(mskCdUnidade) Then
			
			glbWhere = "AND OrgaoUnidade.cdOrgao = " & CInt(Val(mskCdOrgao.Text)) & " AND OrgaoUnidade.cdUnidade = " & CInt(Val(mskCdUnidade.Text))
			
			funConsultaTabela("Departamento", True)
			
			If glbItemSelect <> "" Then
				
                mskcdDepartamento.Text = glbItemSelect
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
			End If
			
		End If
		
	End Sub
	
	''' <summary>
	''' Validates the departamento once órgão, unidade and departamento are all filled. With órgão
	''' 99 only the "all" code is accepted, and its value follows the mask size (2 gives 99, 3 gives
	''' 999, otherwise 9999). Unit permission is then checked, and any other code must resolve to a
	''' name, or focus returns to the field.
	''' </summary>
	Private Sub mskcdDepartamento_Leave() Handles mskcdDepartamento.Leave
		
		If supValidaCampo(mskcdDepartamento) Then
			
			If supCampoPreenchido(mskCdOrgao) Then
				If supCampoPreenchido(mskCdUnidade) Then
					If supCampoPreenchido(mskcdDepartamento) Then
						
						' Example: with glbTamMascaraDepartamento 3, órgão 99 and departamento 12,
						' the test 12 <> 999 holds, so message M1213 is shown and focus returns to
						' the field.
						If Val(mskCdOrgao.Text) = 99 And Val(mskcdDepartamento.Text) <> If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
							supSMsgBox("M1213 - " & Strings.Left(lblmskDepartamento.Caption, VBLibrary.VB6Methods.Len6(lblmskDepartamento.Caption) - 1) & " deve ser " & CStr(If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999))) & "!", MB_ICONEXCLAMATION)
                            supVoltaCampo(mskcdDepartamento)
                            Exit Sub
						End If
						
						If funVerificaPermissaoNegadaUnidade(Val(mskCdOrgao.Text), Val(mskCdUnidade.Text)) Then
                            supVoltaCampo(mskCdUnidade)
                            Exit Sub
						End If
						
						If Val(mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
							lbldsDepartamento.Caption = "Todas"
						Else
							lbldsDepartamento.Caption = funBuscaDepartamento(CShort(mskCdOrgao.Text), CShort(mskCdUnidade.Text), CShort(mskcdDepartamento.Text), CInt(mskcdUG.Text), False)
							
							If lbldsDepartamento.Caption = "" Then
                                supSMsgBox("M1302 - " & Strings.Left(lblmskDepartamento.Caption, VBLibrary.VB6Methods.Len6(lblmskDepartamento.Caption) - 1) & " não cadastrada!", MB_ICONEXCLAMATION)
                                supVoltaCampo(mskcdDepartamento)
                                Exit Sub
							End If
						End If
						
					End If
				End If
			End If
		End If
		
	End Sub
	
	''' <summary>
	''' Re-enables unidade and, when departments are used, departamento; mskCdOrgao_Leave may have
	''' disabled them after órgão 99 was entered.
	''' </summary>
	Private Sub mskCdOrgao_Enter() Handles mskCdOrgao.Enter
		
		mskCdUnidade.Enabled = True
		
		If glbUsaDepartamento Then
            mskcdDepartamento.Enabled = True
		End If
		
	End Sub
	
	''' <summary>
	''' Routes extra button-bar events. Only "Configura" is handled, and any exception is translated
	''' and shown in a message box instead of propagating.
	''' </summary>
	Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
		
		Try
			
			Select Case parEvento
				
				Case "Configura"
					cmdConfigura_Click()
					
			End Select
		Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
		End Try
		
	End Sub
	
	''' <summary>
	''' Clears the report globals, then sets the global report code and the two titles with widths
	''' 50 and 80. It opens the configuration form modally, restricted to single-month selection,
	''' and afterwards returns focus to the month field.
	''' </summary>
	Private Sub cmdConfigura_Click()
		
		Dim frmObjeto As clrConfiguracaoRelatorio
		
		VBLibrary.VB6Methods.DoEvents6()
		
		supLimpaVariaveisRelatorio()
		
		glbcdRelatorio = loccdRelatorio
		glbdsTitulo1.Value = locdsTitulo1
		glbnrTitulo1 = 50
		glbdsTitulo2.Value = locdsTitulo2
		glbnrTitulo2 = 80
		
        frmObjeto = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
		
		frmObjeto.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensalUnico
		
        supAbreFormModal(frmObjeto, "", True)
        supVoltaCampo(mskDtMes)
		
	End Sub
	
	''' <summary>
	''' Órgão lookup, with the same selection pattern as the departamento lookup: copy the value,
	''' clear glbItemSelect, then move on with TAB.
	''' </summary>
	Private Sub mskCdOrgao_ButtonClick() Handles mskCdOrgao.ButtonClick

        funConsultaTabela("Orgao", True)

        If glbItemSelect <> "" Then

            mskCdOrgao.Text = glbItemSelect

            glbItemSelect = VBLibrary.VB6VariantMethods.Null6

            modRotinas.SendKeys("{TAB}", False)

        End If

	End Sub
	
	''' <summary>
	''' UG lookup, delegated to the group object across every group type.
	''' </summary>
	Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
		
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
		
	End Sub
	
	''' <summary>
	''' Unit lookup, which needs an órgão passed through glbWhere. Afterwards glbNomeDatabase is set
	''' to a database file under glbCaminhoDiretorio chosen by SISTEMA_ENTRADA, whether or not a
	''' unit was picked. For any other SISTEMA_ENTRADA value, glbNomeDatabase is left unchanged.
	''' </summary>
	Private Sub mskCdUnidade_ButtonClick() Handles mskCdUnidade.ButtonClick
		
		If supCampoPreenchido(mskCdOrgao) Then
			
			glbWhere = mskCdOrgao.Text
			
			funConsultaTabela("Unidade", True)
			
			If glbItemSelect <> "" Then
                
                mskCdUnidade.Text = glbItemSelect
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
			End If

            If SISTEMA_ENTRADA = "CPcetil" Then
                glbNomeDatabase = modConstantesGerais.glbCaminhoDiretorio & "\CPC.MDB"
            ElseIf SISTEMA_ENTRADA = "STcetil" Then
                glbNomeDatabase = modConstantesGerais.glbCaminhoDiretorio & "\CPT.MDB"

            ElseIf SISTEMA_ENTRADA = "ORcetil" Then
                glbNomeDatabase = modConstantesGerais.glbCaminhoDiretorio & "\CPO.MDB"

            End If
        End If
		
	End Sub
	
	''' <summary>
	''' Print entry point. It requires month, órgão and unidade, and a blank UG falls back to
	''' glbCdUgCriacao. When neither órgão 99 nor UG 9999 is chosen, the UG must match the órgão and
	''' unidade. The Imprime button is disabled, the request is logged, and the report runs only
	''' when funIncluiLogConsulta returns True; the form is cleared afterwards.
	''' </summary>
	Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
		
		VBLibrary.VB6Methods.DoEvents6()
		
		If supCampoPreenchido(mskDtMes) Then
			If supCampoPreenchido(mskCdOrgao) Then
				If supCampoPreenchido(mskCdUnidade) Then

                    If mskcdUG.Text = "" Then
                        mskcdUG.Text = glbCdUgCriacao
                    End If

                    If Val(mskCdOrgao.Text) <> 99 And Val(mskcdUG.Text) <> 9999 Then
                        locExisteUG.Value = funVerificaUG(CType(mskCdOrgao.Text, Integer), CType(mskCdUnidade.Text, Integer), CType(mskcdUG.Text, Integer))
                        If Trim(locExisteUG.Value) = "" Then
                            supSMsgBox("M1215 - Dados incorretos para a unidade gestora informada!", MB_ICONEXCLAMATION)
                            supVoltaCampo(mskcdUG)
                            Exit Sub
                        End If
                    End If

                    sbbButtonBar.ButtonEnabled("Imprime") = False
					
					glbFuncao = Me.Caption
					
                    ' Example: month 3, órgão 02 and unidade 999 with a three-digit unit mask give
                    ' "Relatório: mês 3, órgão 02 ", because the all-units code appends only a
                    ' space.
                    glbServico = "Relatório: mês " & mskDtMes.Text & If(mskCdOrgao.Text <> "99", ", órgão " & mskCdOrgao.Text, " ") & If(mskCdUnidade.Text <> If(glbTamMascaraUnidade = 2, "99", "999"), ", unidade " & mskCdUnidade.Text, " ")
					
					If funIncluiLogConsulta(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") Then

                        ' Loads this report's saved configuration (margins, footer flag, skipped
                        ' lines and closing comments), which ImprimeDespesas and
                        ' ImprimeComentarioFinal read from ConfiguracaoRelatorio.
                        ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(CStr(loccdRelatorio), modSUSQL.glbDataBaseODBC)
						
						ImprimeDespesas()
                        supLimpaForm(Me)
					End If
				End If
			End If
		End If
		
	End Sub
	
	''' <summary>
	''' Resets the filters to defaults. The UG comes from the user's permission, or is the creation
	''' UG when the permission is 9999, and that UG's group record is loaded so later queries and
	''' headers use it. The month comes from the movement date, órgão, unidade and departamento get
	''' their mask-sized "all" codes, the report code and title are set, and Imprime is re-enabled.
	''' </summary>
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = VBLibrary.VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = VBLibrary.VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            mskcdUG.Description = glbdsPermissaoUG
        End If

        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = CType(mskcdUG.Text, Integer)

        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

		mskDtMes.Text = CStr(Month(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento))
		lblDsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(mskDtMes.Text)))) & "/" & CStr(Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento))
        ' locExercicio becomes the month name, "de" and the year of the movement date, and is
        ' placed in the report header format built by ImprimeDespesas.
        locExercicio = Trim(funMesExtenso(CShort(Val(mskDtMes.Text)))) & " de " & CStr(Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento))
        fraOrgaoUnidade.Enabled = True
        mskCdOrgao.Text = "99"
        mskCdUnidade.Text = CStr(If(glbTamMascaraUnidade = 2, 99, 999))

        If glbUsaDepartamento Then
            mskcdDepartamento.Text = CStr(If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)))
        End If

        lblDsOrgao.Caption = "99 - Todos"
        lblDsUnidade.Caption = If(glbTamMascaraUnidade = 2, "99 - Todas", "999 - Todas")
        lbldsDepartamento.Caption = If(glbTamMascaraDepartamento = 2, "99 - Todas", If(glbTamMascaraDepartamento = 3, "999 - Todas", "9999 - Todas"))
        loccdRelatorio = 112
		locdsTitulo1 = "Balancete do Desdobramento da Despesa"
        locdsTitulo2 = ""
		sbbButtonBar.ButtonEnabled("Imprime") = True
        supVoltaCampo(mskcdUG)
		
	End Sub
	
	''' <summary>
	''' Registers the report 112 parameters for one entry system, and also for a second one when
	''' SISTEMA_ENTRADA equals that value. It then sets button permissions, centring, help ids and
	''' transparent labels, and configures the unit and departamento masks. The "#LIMPAR#" tag
	''' defers clearing the form to the first Paint.
	''' </summary>
	Private Sub Form_Load() Handles MyBase.Load
		
		If SISTEMA_ENTRADA = "ORcetil" Then
			
			funParametrosRelatorio("ORcetil", 112, 112, "A", "Balancete Desdobr.da Despesa", "<@                                      @> Balancete do Desdobramento da Despesa             <@                      @> Folha: " & Chr(14) & "####", "<@                                      @> ", " ")
		End If
		funParametrosRelatorio("CPcetil", 112, 112, "A", "Balancete Desdobr.da Despesa", "<@                                      @> Balancete do Desdobramento da Despesa             <@                      @> Folha: " & Chr(14) & "####", "<@                                      @> ", " ")
		
		supAtribuiPermissaoBotoes(Me)
		supCentralizaForm(Me)
		
		subPoeHelpContexIdObjetos(Me)
		
		supTornaLabelTransparente(Me)
		
		'Atribui o número conforme o mês vigente
        mskDtMes.Text = CStr(Month(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento))

        mskCdUnidade.Mask = If(glbTamMascaraUnidade = 2, "#0", "##0")
		
		If glbUsaDepartamento Then
			mskcdDepartamento.Visible = True
			lbldsDepartamento.Visible = True
			lblmskDepartamento.Visible = True
            mskcdDepartamento.Mask = If(glbTamMascaraDepartamento = 2, "#0", If(glbTamMascaraDepartamento = 3, "##0", "###0"))
            ' The departamento label is the text of glbDesCabDepartamento before its first "."
            ' followed by ":", so "Secretaria.X" gives "Secretaria:". ImprimeTotalDepartamento and
            ' the messages rely on that trailing ":" when they strip the last character.
            lblmskDepartamento.Caption = Strings.Left(glbDesCabDepartamento.Value, InStr(1, glbDesCabDepartamento.Value, ".") - 1) & ":"
		Else
			mskcdDepartamento.Visible = False
			lbldsDepartamento.Visible = False
			lblmskDepartamento.Visible = False
		End If
		
		Me.Tag = "#LIMPAR#"
		
	End Sub
	
	''' <summary>
	''' Clears the form only once: the first Paint after Load sees the tag, empties it, calls
	''' supLimpaForm and enables KeyPreview.
	''' </summary>
	Private Sub Form_Paint() Handles MyBase.Paint
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""

            supLimpaForm(Me)
            Me.KeyPreview = True
        End If
	End Sub
	
    ''' <summary>
    ''' Prints up to three configured closing comments, and returns at once when all three are
    ''' blank. It first prints NumeroLinhasSalto blank lines, then computes an indent from the
    ''' longest comment. When fewer lines remain on the page than comments 2 and 3 need, it starts a
    ''' new page so the lines stay together.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()

        If Trim(ConfiguracaoRelatorio.Comentario1) = "" And Trim(ConfiguracaoRelatorio.Comentario2) = "" And Trim(ConfiguracaoRelatorio.Comentario3) = "" Then Exit Sub

        Dim locContador As Short
        Dim locMaiorLinha As Short
        Dim locDistancia As Short

        For locContador = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
            supImprimeLinha(" ", "")
        Next

        locMaiorLinha = VBLibrary.VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario1))
        locMaiorLinha = If(locMaiorLinha > VBLibrary.VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2)), locMaiorLinha, VBLibrary.VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2)))
        locMaiorLinha = If(locMaiorLinha > VBLibrary.VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3)), locMaiorLinha, VBLibrary.VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3)))

        ' The indent shrinks by 10 columns for every full 20 characters of the longest line. A
        ' longest comment of 45 characters gives Int(2.25) = 2, so 1 + (6 − 2) × 10 = 41; one of
        ' 10 characters gives 61.
        locDistancia = 1 + (6 - Int(locMaiorLinha / 20)) * 10

        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            ' Chr(12) is a form feed; this routine and the others use it to start a new page.
            If glbLinhasRestantes < 3 Then supImprimeLinha(VBLibrary.VB6VariantMethods.Chr6(12S), "")
        ElseIf Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
            If glbLinhasRestantes < 2 Then supImprimeLinha(VBLibrary.VB6VariantMethods.Chr6(12S), "")
        End If

        If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
            locLinha = VBLibrary.VB6Methods.String6(132, " ")
            ' The column adds the number of leading spaces (RTrim length minus Trim length) to the
            ' indent, so an indented comment keeps its indentation. "   Diretor" with three
            ' leading spaces starts at 41 + 3 = 44.
            supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), VBLibrary.VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario1)), "E", locDistancia + VBLibrary.VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario1)) - VBLibrary.VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario1)))
            supImprimeLinha(locLinha, "")
        End If

        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
            locLinha = VBLibrary.VB6Methods.String6(132, " ")
            supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), VBLibrary.VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario2)), "E", locDistancia + VBLibrary.VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) - VBLibrary.VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario2)))
            supImprimeLinha(locLinha, "")
        End If

        If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            locLinha = VBLibrary.VB6Methods.String6(132, " ")
            supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), VBLibrary.VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario3)), "E", locDistancia + VBLibrary.VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) - VBLibrary.VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario3)))
            supImprimeLinha(locLinha, "")
        End If
    End Sub
	
	''' <summary>
	''' Builds and prints the main report. All totals are zeroed and the grouped query is built from
	''' the filters; an empty result shows M1950 and stops. Signers are published and the report
	''' initialised, and if either step fails the recordset is closed and the cursor restored. Each
	''' row is then handled in query order, with break totals and headings printed before the row
	''' itself. After the last row the open groups are closed, the órgão summary and (for órgão 99)
	''' the grand summary are printed, followed by additional information or comments, the footer
	''' and finalisation.
	''' </summary>
	Private Sub ImprimeDespesas()
        Dim locCdUG As Integer = CInt(Val(mskcdUG.Text))

		Dim locFuncional As Short
		Dim locPrograma As Short
		Dim locSubPrograma As Short
		' Holds the projeto/atividade and subprojeto/subatividade codes joined as text and stored
		' as a number; a change in this value triggers a new projeto heading.
		Dim locProjetoAtividade As Double
		
		
		locTotOrgaoEmpenhadoMes = 0
		locTotOrgaoEmpenhadoAno = 0
		locTotOrgaoPagoMes = 0
		locTotOrgaoPagoAno = 0
		locTotUnidadeEmpenhadoMes = 0
		locTotUnidadeEmpenhadoAno = 0
		locTotUnidadePagoMes = 0
		locTotUnidadePagoAno = 0
		locTotDeptoEmpenhadoMes = 0
		locTotDeptoEmpenhadoAno = 0
		locTotDeptoPagoMes = 0
		locTotDeptoPagoAno = 0
		locTotGeralEmpenhadoMes = 0
		locTotGeralEmpenhadoAno = 0
		locTotGeralPagoMes = 0
		locTotGeralPagoAno = 0
		
		VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		
		glbSQL = "SELECT DespesaSecundaria.cddespesa as cdDespesaSecundaria,"
		glbSQL = glbSQL & " DespesaSecundaria.cdDespesaPrincipal as cdDespesa,"
		glbSQL = glbSQL & " despesasecundaria.cdOrgao, despesasecundaria.cdUnidade, despesasecundaria.cdDepartamento, despesasecundaria.cdFuncao,"
		glbSQL = glbSQL & " cdPrograma, cdSubprograma, cdDestino,"
		glbSQL = glbSQL & " cdProjetoAtividade, cdSubprojetoSubatividade,"
		glbSQL = glbSQL & " despesasecundaria.cdNaturezaDespesa,"
		glbSQL = glbSQL & " despesasecundaria.dsNaturezaDespesa,"
		' The WHERE below keeps only months up to the chosen one, so the plain sums give
		' year-to-date amounts and the iif sums pick out the chosen month. For month 3, a movement
		' in month 2 adds to SomaEmpenhado only, one in month 3 adds to both, and one in month 4
		' is excluded.
		glbSQL = glbSQL & " Sum(iif(month(dtmovimento) = " & CInt(Val(mskDtMes.Text)) & ",vlEmpenhadoLiquido,0)) as SomaEmpenhadoMes,"
		glbSQL = glbSQL & " Sum(vlEmpenhadoLiquido) as SomaEmpenhado,"
		glbSQL = glbSQL & " Sum(iif(month(dtmovimento) = " & CInt(Val(mskDtMes.Text)) & ",vlPagoMenosEstorno,0)) as SomaPagoMes,"
		glbSQL = glbSQL & " Sum(vlPagoMenosEstorno) as SomaPago"
		glbSQL = glbSQL & " FROM DATAVIEW_DESPESA_DESPESASECUNDARIA DespesaSecundaria, DATAVIEW_SALDO_DESPESA SaldoDespesa"
		glbSQL = glbSQL & " WHERE DespesaSecundaria.cdDespesa = SaldoDespesa.CdDespesaSecundaria"
		glbSQL = glbSQL & " AND DespesaSecundaria.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
		' Each filter applies only when its field is not the "all" code. The unidade "all" code
		' depends on the mask size: 2 digits gives 99, otherwise 999.
		If mskCdOrgao.Text <> "99" Then
			glbSQL = glbSQL & " AND DespesaSecundaria.cdOrgao = " & CInt(Val(mskCdOrgao.Text))
		End If
		
        If CDbl(mskCdUnidade.Text) <> If(glbTamMascaraUnidade = 2, 99, 999) Then
			glbSQL = glbSQL & " AND DespesaSecundaria.cdUnidade = " & CInt(Val(mskCdUnidade.Text))
		End If
		
		If glbUsaDepartamento Then
			If CDbl(mskcdDepartamento.Text) <> If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
				glbSQL = glbSQL & " AND DespesaSecundaria.cdDepartamento = " & CInt(Val(mskcdDepartamento.Text))
			End If
		End If
		
		' A consolidated group includes every UG; otherwise movements are limited to the group's
		' UG list.
		If Not clsGrupoUnidadeGestora.Consolidado Then
			glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
		End If
		
		glbSQL = glbSQL & " AND month(dtmovimento) <= " & CInt(Val(mskDtMes.Text)) & " "
		' Rows whose principal expense is -1 are left out of this query and of both summaries.
		glbSQL = glbSQL & " AND despesasecundaria.cdDespesaPrincipal <> -1 "
		glbSQL = glbSQL & " GROUP BY DespesaSecundaria.cddespesa,"
		glbSQL = glbSQL & " DespesaSecundaria.cddespesaprincipal,"
		glbSQL = glbSQL & " despesasecundaria.cdOrgao, despesasecundaria.cdUnidade, despesasecundaria.cdDepartamento, despesasecundaria.cdFuncao,"
		glbSQL = glbSQL & " cdPrograma, cdSubprograma, cdDestino,"
		glbSQL = glbSQL & " cdProjetoAtividade, cdSubprojetoSubatividade,"
		glbSQL = glbSQL & " despesasecundaria.cdnaturezadespesa,"
		glbSQL = glbSQL & " despesasecundaria.dsNaturezaDespesa"
		' The ORDER BY follows the break hierarchy tested in the loop, so the rows of one órgão,
		' unidade or departamento arrive together. Rows out of that order would close and reopen
		' the same group with partial totals.
		glbSQL = glbSQL & " ORDER BY DespesaSecundaria.cdOrgao, DespesaSecundaria.cdUnidade, DespesaSecundaria.cdDepartamento, DespesaSecundaria.cdFuncao,"
		glbSQL = glbSQL & " cdPrograma, cdSubprograma, cdDestino,"
		glbSQL = glbSQL & " cdProjetoAtividade, cdSubprojetoSubatividade,"
		glbSQL = glbSQL & " despesasecundaria.cdnaturezadespesa"
		
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.DYNASET, glbPlataforma, snpSaldoDespesaMes) = True Then
			
			If snpSaldoDespesaMes.EOF Then
				
                supSMsgBox("M1950 - Não existem registros a serem impressos!", MB_ICONEXCLAMATION)

                snpSaldoDespesaMes.Close()
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
				
			End If

			' Report format string: state, month-and-year text and prefeitura headings, plus top
			' and left margins from the configuration as two digits. "<SR>" is appended when the
			' configured footer flag is "N".
			Dim locparFormato As String = "<@ " & glbnmEstado & "@><@ " & locExercicio & "@><@ " & glbnmPrefeitura & "@><MS:" & VBLibrary.VB6Methods.Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00", 0, 0) & "><ME:" & VBLibrary.VB6Methods.Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00", 0, 0) & "><1/6>" & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")
			
			If FugPublicarAssinantesRelatorio(loccdRelatorio, CShort(locCdUG), enuTipoSaidaRelatorio.enuTexto, locparFormato) = False Then
				
				snpSaldoDespesaMes.Close()
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
				
			Else
				
				If supInicializaRelatorio(loccdRelatorio, locparFormato, Nothing) = False Then
					
					snpSaldoDespesaMes.Close()
                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

                    Exit Sub
					
				End If
				
			End If
			
			' The previous-key fields start at the first row, so that row does not count as a
			' break.
			locContador = 0
			OrgaoAnterior = snpSaldoDespesaMes("cdOrgao").Value
			UnidadeAnterior = snpSaldoDespesaMes("cdUnidade").Value
			
			If glbUsaDepartamento Then
				DepartamentoAnterior = snpSaldoDespesaMes("cdDepartamento").Value
			End If
			
			locFuncional = snpSaldoDespesaMes("cdFuncao").Value
			locPrograma = snpSaldoDespesaMes("cdPrograma").Value
			locSubPrograma = snpSaldoDespesaMes("cdSubprograma").Value
            locProjetoAtividade = snpSaldoDespesaMes("cdProjetoAtividade").Value & snpSaldoDespesaMes("cdSubprojetoSubatividade").Value
			
			Do While Not snpSaldoDespesaMes.EOF
				
				locLinha = VBLibrary.VB6Methods.String6(132, " ")

                ' A cancelled report leaves the loop but still goes through the closing totals and
                ' finalisation below.
                If glbRelatorioCancelado Then Exit Do
				
				' On a page break the header is reprinted. The first time this happens in a run,
				' the funcional and projeto headings of the current row follow it.
				If glbSaltouPagina Then
					
					If locContador = 0 Then
						ImprimeOrgaoUnidade()
						ImprimeFuncional()
						ImprimeProjetoAtividade()
						locContador = 1
					Else
						ImprimeOrgaoUnidade()
					End If
					
				End If
				
				' Órgão break: the departamento, unidade and órgão totals are closed in that
				' order. The órgão summary is printed while OrgaoAnterior still names the finished
				' órgão. Only then are the previous keys moved to the current row and the new
				' órgão's headings printed on a new page.
				If snpSaldoDespesaMes("cdOrgao").Value <> OrgaoAnterior Then
					
					If glbUsaDepartamento And DepartamentoAnterior > 0 Then
						ImprimeTotalDepartamento()
					End If
					
					ImprimeTotalUnidade()
					ImprimeTotalOrgao()
					' The form feed is sent only when no page break was just flagged, so no empty
					' page is produced.
					If Not glbSaltouPagina Then
                        supImprimeLinha(VBLibrary.VB6VariantMethods.Chr6(12S), "")
					End If

                    CabecalhoResumoOrgao()
					ImprimeResumoOrgao()
					
					OrgaoAnterior = snpSaldoDespesaMes("cdOrgao").Value
					UnidadeAnterior = snpSaldoDespesaMes("cdUnidade").Value
					
					If glbUsaDepartamento Then
						DepartamentoAnterior = snpSaldoDespesaMes("cdDepartamento").Value
					End If
					
					locFuncional = snpSaldoDespesaMes("cdFuncao").Value
					locPrograma = snpSaldoDespesaMes("cdPrograma").Value
					locSubPrograma = snpSaldoDespesaMes("cdSubprograma").Value
                    locProjetoAtividade = snpSaldoDespesaMes("cdProjetoAtividade").Value & snpSaldoDespesaMes("cdSubprojetoSubatividade").Value
					
					If Not glbSaltouPagina Then
                        supImprimeLinha(VBLibrary.VB6VariantMethods.Chr6(12S), "")
					End If
					
					ImprimeOrgaoUnidade()
					ImprimeFuncional()
					ImprimeProjetoAtividade()
					
				End If
				
				' Unit break within one órgão. An órgão break above has already moved
				' UnidadeAnterior to this row, so this block does not fire on the same row.
				If snpSaldoDespesaMes("cdUnidade").Value <> UnidadeAnterior Then
					
					If glbUsaDepartamento And DepartamentoAnterior > 0 Then
						ImprimeTotalDepartamento()
					End If
					
					ImprimeTotalUnidade()
					UnidadeAnterior = snpSaldoDespesaMes("cdUnidade").Value
					
					If glbUsaDepartamento Then
						DepartamentoAnterior = snpSaldoDespesaMes("cdDepartamento").Value
					End If
					
					' With all órgãos selected, the new unit heading goes on a new page only while
					' the row is still in OrgaoAnterior; with a single órgão chosen it always
					' does.
					If mskCdOrgao.Text = "99" Then
						If snpSaldoDespesaMes("cdOrgao").Value = OrgaoAnterior Then
							If Not glbSaltouPagina Then
                                supImprimeLinha(VBLibrary.VB6VariantMethods.Chr6(12S), "")
							End If
							ImprimeOrgaoUnidade()
						End If
					Else
						If Not glbSaltouPagina Then
                            supImprimeLinha(VBLibrary.VB6VariantMethods.Chr6(12S), "")
						End If
						ImprimeOrgaoUnidade()
					End If
					
				End If
				
				' Departamento break, skipped while the previous departamento is 0, which marks
				' rows without a departamento. As with units, the heading is reprinted on a new
				' page.
				If glbUsaDepartamento Then
					
					If snpSaldoDespesaMes("cdDepartamento").Value <> DepartamentoAnterior And DepartamentoAnterior > 0 Then
						
						ImprimeTotalDepartamento()
						DepartamentoAnterior = snpSaldoDespesaMes("cdDepartamento").Value
						
						' With all units chosen, the new heading is printed only while the row is
						' still in UnidadeAnterior; with one unit chosen it always is.
						If CDbl(mskCdUnidade.Text) = If(glbTamMascaraUnidade = 2, 99, 999) Then
							If snpSaldoDespesaMes("cdUnidade").Value = UnidadeAnterior Then
								If Not glbSaltouPagina Then
                                    supImprimeLinha(VBLibrary.VB6VariantMethods.Chr6(12S), "")
								End If
								ImprimeOrgaoUnidade()
							End If
						Else
							If Not glbSaltouPagina Then
                                supImprimeLinha(VBLibrary.VB6VariantMethods.Chr6(12S), "")
							End If
							ImprimeOrgaoUnidade()
						End If
						
					End If
					
				End If
				
				' Each level resets the trackers below it. ImprimeFuncional prints the função,
				' programa and subprograma lines together, so updating locPrograma and
				' locSubPrograma here stops the next two checks from printing them again. A change
				' of função from 04 to 08 with programa 07 unchanged prints one block, not two.
				If snpSaldoDespesaMes("cdFuncao").Value <> locFuncional Then
					ImprimeFuncional()
					locFuncional = snpSaldoDespesaMes("cdFuncao").Value
					locPrograma = snpSaldoDespesaMes("cdPrograma").Value
					locSubPrograma = snpSaldoDespesaMes("cdSubprograma").Value
				End If
				
				If snpSaldoDespesaMes("cdPrograma").Value <> locPrograma Then
					ImprimePrograma()
					locFuncional = snpSaldoDespesaMes("cdFuncao").Value
					locPrograma = snpSaldoDespesaMes("cdPrograma").Value
					locSubPrograma = snpSaldoDespesaMes("cdSubprograma").Value
				End If
				
				If snpSaldoDespesaMes("cdSubprograma").Value <> locSubPrograma Then
					ImprimeSubprograma()
					locFuncional = snpSaldoDespesaMes("cdFuncao").Value
					locPrograma = snpSaldoDespesaMes("cdPrograma").Value
					locSubPrograma = snpSaldoDespesaMes("cdSubprograma").Value
				End If
				
                ' The current row's codes are compared in the same joined form that is stored in
                ' locProjetoAtividade.
                If (snpSaldoDespesaMes("cdProjetoAtividade").Value & snpSaldoDespesaMes("cdSubprojetoSubatividade").Value) <> locProjetoAtividade Then
					ImprimeProjetoAtividade()
                    locProjetoAtividade = snpSaldoDespesaMes("cdProjetoAtividade").Value & snpSaldoDespesaMes("cdSubprojetoSubatividade").Value
				End If
				
                ' Each row prints two lines. The first has the natureza code and description; the
                ' second has the secondary expense code, its principal code and four amounts, with
                ' null sums printed as 0.00.
                supMontaLinha(locLinha, snpSaldoDespesaMes("cdNaturezaDespesa").Value, CShort(17), "E", CShort(2))
                supMontaLinha(locLinha, snpSaldoDespesaMes("dsNaturezaDespesa").Value, CShort(40), "E", CShort(22))
                supImprimeLinha(locLinha, "")
				
				' The header is reprinted after a page break so the amount line falls under column
				' titles.
				If glbSaltouPagina Then
					ImprimeOrgaoUnidade()
				End If
				
                supMontaLinha(locLinha, snpSaldoDespesaMes("cdDespesaSecundaria").Value, CShort(5), "D", CShort(21))
                supMontaLinha(locLinha, "Principal " & snpSaldoDespesaMes("cdDespesa").Value, 15, "E", 31)
				
                supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(If(IsNull(snpSaldoDespesaMes("SomaEmpenhadoMes").Value), 0, snpSaldoDespesaMes("SomaEmpenhadoMes").Value), "###,###,###,##0.00", 0, 0), 18, "D", 61)
                supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value), "###,###,###,##0.00", 0, 0), 18, "D", 79)
                supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(If(IsNull(snpSaldoDespesaMes("SomaPagoMes").Value), 0, snpSaldoDespesaMes("SomaPagoMes").Value), "#,###,###,###,##0.00", 0, 0), 18, "D", 97)
                supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value), "#,###,###,###,##0.00", 0, 0), 18, "D", 115)
                supImprimeLinha(locLinha, "")
				
				If glbSaltouPagina Then
					ImprimeOrgaoUnidade()
				End If

                ' Unit totals take every row, but departamento totals take only rows whose
                ' departamento is above 0, matching the rule that departamento 0 has no
                ' departamento total.
                locTotUnidadeEmpenhadoMes = locTotUnidadeEmpenhadoMes + If(IsNull(snpSaldoDespesaMes("SomaEmpenhadoMes").Value), 0, snpSaldoDespesaMes("SomaEmpenhadoMes").Value)
                locTotUnidadeEmpenhadoAno = locTotUnidadeEmpenhadoAno + If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value)
                locTotUnidadePagoMes = locTotUnidadePagoMes + If(IsNull(snpSaldoDespesaMes("SomaPagoMes").Value), 0, snpSaldoDespesaMes("SomaPagoMes").Value)
                locTotUnidadePagoAno = locTotUnidadePagoAno + If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value)
				
				If snpSaldoDespesaMes("cdDepartamento").Value > 0 Then
                    locTotDeptoEmpenhadoMes = locTotDeptoEmpenhadoMes + If(IsNull(snpSaldoDespesaMes("SomaEmpenhadoMes").Value), 0, snpSaldoDespesaMes("SomaEmpenhadoMes").Value)
                    locTotDeptoEmpenhadoAno = locTotDeptoEmpenhadoAno + If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value)
                    locTotDeptoPagoMes = locTotDeptoPagoMes + If(IsNull(snpSaldoDespesaMes("SomaPagoMes").Value), 0, snpSaldoDespesaMes("SomaPagoMes").Value)
                    locTotDeptoPagoAno = locTotDeptoPagoAno + If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value)
				End If
				
                snpSaldoDespesaMes.MoveNext()
                                
			Loop 
			
			' Closes the last open groups in the same order as an órgão break.
			If glbUsaDepartamento And DepartamentoAnterior > 0 Then
				ImprimeTotalDepartamento()
			End If
			ImprimeTotalUnidade()
			ImprimeTotalOrgao()
			
            If Not glbSaltouPagina Then
                If Not glbSaltouPagina Then
                    supImprimeLinha(VBLibrary.VB6VariantMethods.Chr6(12S), "")
                End If
            End If
			
			CabecalhoResumoOrgao()
			ImprimeResumoOrgao()
			
			If mskCdOrgao.Text = "99" Then
                If Not glbSaltouPagina Then
                    supImprimeLinha(VBLibrary.VB6VariantMethods.Chr6(12S), "")
                End If
				CabecalhoResumoFinal()
				ImprimeResumoFinal()
			End If
			
            ' The additional report information covers the whole chosen month, from day 1 of that
            ' month in glbExercicio to its last day. When that routine returns False, the
            ' configured closing comments are printed instead.
            Dim locDataInicial As Date = VBLibrary.VB6Methods.CDate6("01/" & mskDtMes.Text & "/" & CStr(glbExercicio))
            Dim locDataFinal As Date = fugRetornaUltimoDiaMes(locDataInicial)
            Dim locSaltouPagina As Integer = 0
            If Not fugImprimeInformacaoAdicionalRelatorio(CShort(locCdUG), loccdRelatorio, 1, locDataInicial, locDataFinal, locSaltouPagina, 0, Nothing, 0, 1, False, 0, 0, #12/30/1899#) Then
                ImprimeComentarioFinal()
            End If

            ImprimeRodapeRelatorioRel()
            supFinalizaRelatorio(Nothing)

            snpSaldoDespesaMes.Close()
			
		End If
		
	End Sub
	
	''' <summary>
	''' Prints the three programmatic headings for the current row: função, programa and
	''' subprograma, each as code and name. Code widths follow glbPortaria42: 1 uses 2-2-3 digits (4
	''' and 7 characters) and 2 uses 2-3-4 digits (5 and 9 characters). Any other value prints the
	''' names without codes. The line is reset to spaces after each print.
	''' </summary>
	Private Sub ImprimeFuncional()
		
        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0), CShort(2), "E", CShort(2))
        supMontaLinha(locLinha, funBuscaFuncao(CShort(snpSaldoDespesaMes("cdFuncao").Value), False), CShort(40), "E", CShort(18))
        supImprimeLinha(locLinha, "")
		locLinha = VBLibrary.VB6Methods.String6(132, " ")
		
		If glbPortaria42 = 1 Then
			
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0) & VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdPrograma").Value, "00", 0, 0), CShort(4), "E", CShort(2))
			
		ElseIf glbPortaria42 = 2 Then
			
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0) & VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdPrograma").Value, "000", 0, 0), CShort(5), "E", CShort(2))
			
		End If
        supMontaLinha(locLinha, funBuscaPrograma(CShort(snpSaldoDespesaMes("cdPrograma").Value), False, False), CShort(40), "E", CShort(19))
        supImprimeLinha(locLinha, "")
        locLinha = VBLibrary.VB6Methods.String6(132, " ")
		
		If glbPortaria42 = 1 Then
			
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0) & VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdPrograma").Value, "00", 0, 0) & VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdSubprograma").Value, "000", 0, 0), CShort(7), "E", CShort(2))
			
		ElseIf glbPortaria42 = 2 Then
			
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0) & VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdPrograma").Value, "000", 0, 0) & VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdSubprograma").Value, "0000", 0, 0), CShort(9), "E", CShort(2))
			
		End If
        ' The subprogram name is cut to 113 characters, so starting at column 20 it ends exactly
        ' at column 132 (20 + 113 − 1).
        supMontaLinha(locLinha, Mid(funBuscaSubPrograma(CInt(snpSaldoDespesaMes("cdSubprograma").Value), False, 0), 1, 113), CShort(113), "E", CShort(20))
		supImprimeLinha(locLinha, "")
		locLinha = VBLibrary.VB6Methods.String6(132, " ")
		
	End Sub
	
	''' <summary>
	''' Prints the page header for the current group. It shows the UG group description unless UG
	''' 9999 was chosen, then the órgão and unidade headings from the previous-key fields, and the
	''' departamento heading when used and above 0. A blank line and the Empenhado/Pago and Mês/Ano
	''' column titles follow.
	''' </summary>
	Private Sub ImprimeOrgaoUnidade()

        If Val(mskcdUG.Text) <> 9999 Then

            supMontaLinha(locLinha, "Unidade Gestora =", CShort(17), "E", CShort(1))
            supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 40, "E", 19)

            supImprimeLinha(locLinha, "")

        End If

        supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(1, OrgaoAnterior, 0, 0, 9999, False), 132, "E", 1)
        supImprimeLinha(locLinha, "")

        supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(2, OrgaoAnterior, UnidadeAnterior, 0, CInt(mskcdUG.Text), False), 132, "E", 1)
        supImprimeLinha(locLinha, "")

		If glbUsaDepartamento And (Val(DepartamentoAnterior) > 0) Then
            supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(3, OrgaoAnterior, UnidadeAnterior, DepartamentoAnterior, CInt(mskcdUG.Text), False), 132, "E", 1)
            supImprimeLinha(locLinha, "")
		End If
		supImprimeLinha(locLinha, "")
		
        ' Both title rows share locLinha without a reset in between, and the Mês/Ano row only
        ' starts clean because of the String6 call just before it.
        supMontaLinha(locLinha, "------------ Empenhado ------------", 35, "D", 62)
        supMontaLinha(locLinha, "--------------- Pago --------------", 35, "D", 98)
        supImprimeLinha(locLinha, "")

        locLinha = VBLibrary.VB6Methods.String6(132, " ")
		
        supMontaLinha(locLinha, "Mês", 3, "D", 76)
        supMontaLinha(locLinha, "Ano", 3, "D", 94)
        supMontaLinha(locLinha, "Mês", 3, "D", 112)
        supMontaLinha(locLinha, "Ano", 3, "D", 130)
		
        supImprimeLinha(locLinha, "")
		supImprimeLinha(locLinha, "")
		
	End Sub
	
	''' <summary>
	''' Prints the same programa and subprograma lines as ImprimeFuncional, without the função line,
	''' for a programa change within the same função.
	''' </summary>
	Private Sub ImprimePrograma()
		
		If glbPortaria42 = 1 Then
			
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0) & VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdPrograma").Value, "00", 0, 0), CShort(4), "E", CShort(2))
			
		ElseIf glbPortaria42 = 2 Then
			
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0) & VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdPrograma").Value, "000", 0, 0), CShort(5), "E", CShort(2))
			
		End If
        supMontaLinha(locLinha, funBuscaPrograma(CShort(snpSaldoDespesaMes("cdPrograma").Value), False, False), CShort(40), "E", CShort(19))
        supImprimeLinha(locLinha, "")
        locLinha = VBLibrary.VB6Methods.String6(132, " ")
		
		If glbPortaria42 = 1 Then
			
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0) & VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdPrograma").Value, "00", 0, 0) & VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdSubprograma").Value, "000", 0, 0), CShort(7), "E", CShort(2))
			
		ElseIf glbPortaria42 = 2 Then
			
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0) & VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdPrograma").Value, "000", 0, 0) & VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdSubprograma").Value, "0000", 0, 0), CShort(9), "E", CShort(2))
			
		End If
        supMontaLinha(locLinha, Mid(funBuscaSubPrograma(CInt(snpSaldoDespesaMes("cdSubprograma").Value), False, 0), 1, 113), CShort(113), "E", CShort(20))
		supImprimeLinha(locLinha, "")
		locLinha = VBLibrary.VB6Methods.String6(132, " ")
		
	End Sub
	
	''' <summary>
	''' Prints the projeto heading. With glbPortaria42 1, the 2+2+3-digit codes, the destino, and
	''' the projeto and subprojeto as 3 digits each are joined, with a dot after the eighth
	''' character, into 15 columns. With 2, the codes use 2+3+4 digits, the dot falls after the
	''' tenth character and the field is 17 columns.
	''' </summary>
	Private Sub ImprimeProjetoAtividade()
		
		If glbPortaria42 = 1 Then
			
            ' Example for glbPortaria42 1: função 4, programa 7, subprograma 21, destino 1,
            ' projeto 5 and subprojeto 0 give "04070211005000", printed as "04070211.005000".
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0) & VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdPrograma").Value, "00", 0, 0) & VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdSubprograma").Value, "000", 0, 0) & snpSaldoDespesaMes("cdDestino").Value & VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdProjetoAtividade").Value, "000", 0, 0) & VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdSubprojetoSubatividade").Value, "000", 0, 0), "&&&&&&&&.&&&&&&", 0, 0), CShort(15), "E", CShort(2))
			
		ElseIf glbPortaria42 = 2 Then
			
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0) & VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdPrograma").Value, "000", 0, 0) & VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdSubprograma").Value, "0000", 0, 0) & snpSaldoDespesaMes("cdDestino").Value & VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdProjetoAtividade").Value, "000", 0, 0) & VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdSubprojetoSubatividade").Value, "000", 0, 0), "&&&&&&&&&&.&&&&&&", 0, 0), CShort(17), "E", CShort(2))
			
		End If
        supMontaLinha(locLinha, funBuscaProjetoAtiv(CShort(snpSaldoDespesaMes("cdDestino").Value), CShort(snpSaldoDespesaMes("cdProjetoAtividade").Value), CShort(snpSaldoDespesaMes("cdSubprojetoSubatividade").Value), False), CShort(80), "E", CShort(21))
		supImprimeLinha(locLinha, "")
		locLinha = VBLibrary.VB6Methods.String6(132, " ")
		
	End Sub
	
	''' <summary>
	''' Prints the grand summary by natureza across the selected UG group, without the órgão,
	''' unidade or departamento filters. The month is applied through iif, so one scan yields both
	''' the month and the year-to-date sums. The closing "Total Geral" line uses the locTotGeral
	''' fields accumulated by ImprimeResumoOrgao, not a sum of these rows.
	''' </summary>
	Private Sub ImprimeResumoFinal()
		
		Dim snpSaldoDespesa As VBLibrary.DAORecordset = Nothing
		
		glbSQL = "SELECT despesasecundaria.cdnaturezadespesa, "
        glbSQL = glbSQL & " despesasecundaria.dsnaturezadespesa,"
		
		glbSQL = glbSQL & " Sum(iif(Month(dtmovimento) = " & CInt(Val(mskDtMes.Text)) & ",vlempenhadoliquido,0)) as SomaEmpenhadoMes,"
		
		glbSQL = glbSQL & " Sum(iif(Month(dtmovimento) <= " & CInt(Val(mskDtMes.Text)) & ",vlempenhadoliquido,0)) as SomaEmpenhado,"
		
		glbSQL = glbSQL & " Sum(iif(Month(dtmovimento) = " & CInt(Val(mskDtMes.Text)) & ",vlpagomenosestorno,0)) as SomaPagoMes,"
		
		glbSQL = glbSQL & " Sum(iif(Month(dtmovimento) <= " & CInt(Val(mskDtMes.Text)) & ",vlpagomenosestorno,0)) as SomaPago"
		
        glbSQL = glbSQL & " FROM DATAVIEW_DESPESA_DESPESASECUNDARIA DespesaSecundaria, dataview_saldo_despesa SaldoDespesa"
		glbSQL = glbSQL & " WHERE DespesaSecundaria.CdDespesa = SaldoDespesa.CdDespesaSecundaria"
		
		glbSQL = glbSQL & " AND DespesaSecundaria.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
		glbSQL = glbSQL & " AND despesasecundaria.cdDespesaPrincipal <> -1"
		
		If Not clsGrupoUnidadeGestora.Consolidado Then
			glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
		End If
		
        glbSQL = glbSQL & " GROUP BY despesasecundaria.cdnaturezadespesa, "
        glbSQL = glbSQL & " despesasecundaria.dsnaturezadespesa"
		
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.DYNASET, glbPlataforma, snpSaldoDespesa) = True Then
			
			Do While Not snpSaldoDespesa.EOF
				
				' The summary heading is repeated after each page break.
				If glbSaltouPagina Then
					CabecalhoResumoFinal()
				End If
				
                supMontaLinha(locLinha, snpSaldoDespesa("cdNaturezaDespesa").Value, CShort(17), "E", CShort(2))
                supMontaLinha(locLinha, snpSaldoDespesa("dsNaturezaDespesa").Value, CShort(40), "E", CShort(21))
                supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(If(IsNull(snpSaldoDespesa("SomaEmpenhadoMes").Value), 0, snpSaldoDespesa("SomaEmpenhadoMes").Value), "###,###,###,##0.00", 0, 0), 18, "D", 61)
                supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(If(IsNull(snpSaldoDespesa("SomaEmpenhado").Value), 0, snpSaldoDespesa("SomaEmpenhado").Value), "###,###,###,##0.00", 0, 0), 18, "D", 79)
                supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(If(IsNull(snpSaldoDespesa("SomaPagoMes").Value), 0, snpSaldoDespesa("SomaPagoMes").Value), "#,###,###,###,##0.00", 0, 0), 18, "D", 97)
                supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(If(IsNull(snpSaldoDespesa("SomaPago").Value), 0, snpSaldoDespesa("SomaPago").Value), "#,###,###,###,##0.00", 0, 0), 18, "D", 115)
                supImprimeLinha(locLinha, "")
				
                snpSaldoDespesa.MoveNext()
                
			Loop 
			
			snpSaldoDespesa.Close()
			
            supImprimeLinha(locLinha, "")
			
			If glbSaltouPagina Then
				ImprimeOrgaoUnidade()
			End If
			If glbSaltouPagina Then
				CabecalhoResumoFinal()
			End If
			
            supMontaLinha(locLinha, "Total Geral ............: ", 26, "E", 30)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotGeralEmpenhadoMes, "###,###,###,##0.00", 0, 0), 18, "D", 61)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotGeralEmpenhadoAno, "###,###,###,##0.00", 0, 0), 18, "D", 79)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotGeralPagoMes, "#,###,###,###,##0.00", 0, 0), 18, "D", 97)
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotGeralPagoAno, "#,###,###,###,##0.00", 0, 0), 18, "D", 115)
            supImprimeLinha(locLinha, "")
			
		End If
		
	End Sub
	
	''' <summary>
	''' Prints the summary by natureza for OrgaoAnterior, and for UnidadeAnterior when a single unit
	''' was chosen, followed by the órgão total line. It then adds the órgão totals into the grand
	''' totals and zeroes them. It must therefore run after ImprimeTotalUnidade has rolled in the
	''' last unit and before OrgaoAnterior changes.
	''' </summary>
	Private Sub ImprimeResumoOrgao()
		
		Dim snpSaldoDespesa As VBLibrary.DAORecordset = Nothing
		
        glbSQL = "SELECT despesasecundaria.cdNaturezaDespesa,"
        glbSQL = glbSQL & " despesasecundaria.dsNaturezaDespesa , "
		glbSQL = glbSQL & " Sum(iif(month(dtmovimento) = " & CInt(Val(mskDtMes.Text)) & ",vlEmpenhadoLiquido,0)) as SomaEmpenhadoMes,"
		glbSQL = glbSQL & " Sum(iif(month(dtmovimento) <= " & CInt(Val(mskDtMes.Text)) & ",vlEmpenhadoLiquido,0)) as SomaEmpenhado,"
		glbSQL = glbSQL & " Sum(iif(month(dtmovimento) = " & CInt(Val(mskDtMes.Text)) & ",vlPagoMenosEstorno,0)) as SomaPagoMes,"
		glbSQL = glbSQL & " Sum(iif(month(dtmovimento) <= " & CInt(Val(mskDtMes.Text)) & ",vlPagoMenosEstorno,0)) as SomaPago"
        glbSQL = glbSQL & " FROM DATAVIEW_DESPESA_DESPESASECUNDARIA DespesaSecundaria, DATAVIEW_SALDO_DESPESA SaldoDespesa"
		glbSQL = glbSQL & " WHERE DespesaSecundaria.CdDespesa = SaldoDespesa.CdDespesaSecundaria"
		glbSQL = glbSQL & " AND DespesaSecundaria.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
		glbSQL = glbSQL & " AND DespesaSecundaria.cdOrgao = " & OrgaoAnterior
		glbSQL = glbSQL & " and despesasecundaria.cdDespesaPrincipal <> -1"
		
        If CDbl(mskCdUnidade.Text) <> If(glbTamMascaraUnidade = 2, 99, 999) Then
			glbSQL = glbSQL & " AND DespesaSecundaria.cdUnidade = " & UnidadeAnterior
		End If
		
		If Not clsGrupoUnidadeGestora.Consolidado Then
			glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
		End If
		
        glbSQL = glbSQL & " GROUP BY despesasecundaria.cdNaturezaDespesa,"
        glbSQL = glbSQL & " despesasecundaria.dsNaturezaDespesa"
		
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.DYNASET, glbPlataforma, snpSaldoDespesa) = True Then
			
			Do While Not snpSaldoDespesa.EOF
				
				If glbSaltouPagina Then
					CabecalhoResumoOrgao()
				End If
				
                supMontaLinha(locLinha, snpSaldoDespesa("cdNaturezaDespesa").Value, CShort(17), "E", CShort(2))
                supMontaLinha(locLinha, snpSaldoDespesa("dsNaturezaDespesa").Value, CShort(40), "E", CShort(21))
                supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(If(IsNull(snpSaldoDespesa("SomaEmpenhadoMes").Value), 0, snpSaldoDespesa("SomaEmpenhadoMes").Value), "###,###,###,##0.00", 0, 0), 18, "D", 61)
                supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(If(IsNull(snpSaldoDespesa("SomaEmpenhado").Value), 0, snpSaldoDespesa("SomaEmpenhado").Value), "###,###,###,##0.00", 0, 0), 18, "D", 79)
                supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(If(IsNull(snpSaldoDespesa("SomaPagoMes").Value), 0, snpSaldoDespesa("SomaPagoMes").Value), "#,###,###,###,##0.00", 0, 0), 18, "D", 97)
                supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(If(IsNull(snpSaldoDespesa("SomaPago").Value), 0, snpSaldoDespesa("SomaPago").Value), "#,###,###,###,##0.00", 0, 0), 18, "D", 115)
                supImprimeLinha(locLinha, "")
				
                snpSaldoDespesa.MoveNext()
                
			Loop 
			
			snpSaldoDespesa.Close()
			
			' The órgão total printed here repeats the one shown at the órgão break, since only
			' this routine resets those totals.
			ImprimeTotalOrgao()
			
			locTotGeralEmpenhadoMes = locTotGeralEmpenhadoMes + locTotOrgaoEmpenhadoMes
			locTotGeralEmpenhadoAno = locTotGeralEmpenhadoAno + locTotOrgaoEmpenhadoAno
			locTotGeralPagoMes = locTotGeralPagoMes + locTotOrgaoPagoMes
			locTotGeralPagoAno = locTotGeralPagoAno + locTotOrgaoPagoAno
			
			locTotOrgaoEmpenhadoMes = 0
			locTotOrgaoEmpenhadoAno = 0
			locTotOrgaoPagoMes = 0
			locTotOrgaoPagoAno = 0
			
		End If
		
	End Sub
	
	''' <summary>
	''' Prints the subprograma heading for a subprograma change within the same programa, with code
	''' widths chosen by glbPortaria42 as in ImprimeFuncional.
	''' </summary>
	Private Sub ImprimeSubprograma()

		If glbPortaria42 = 1 Then
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0) & VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdPrograma").Value, "00", 0, 0) & VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdSubprograma").Value, "000", 0, 0), CShort(7), "E", CShort(2))
		ElseIf glbPortaria42 = 2 Then
			supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0) & VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdPrograma").Value, "000", 0, 0) & VBLibrary.VB6Methods.Format6(snpSaldoDespesaMes("cdSubprograma").Value, "0000", 0, 0), CShort(9), "E", CShort(2))
		End If
        supMontaLinha(locLinha, Mid(funBuscaSubPrograma(CInt(snpSaldoDespesaMes("cdSubprograma").Value), False, 0), 1, 113), CShort(113), "E", CShort(20))

        supImprimeLinha(locLinha, "")
        locLinha = VBLibrary.VB6Methods.String6(132, " ")
		
	End Sub
	
	''' <summary>
	''' Prints the órgão total line from the locTotOrgao fields without resetting them;
	''' ImprimeResumoOrgao zeroes them after its own call.
	''' </summary>
	Private Sub ImprimeTotalOrgao()
        supImprimeLinha(locLinha, "")
		
		If glbSaltouPagina Then
			ImprimeOrgaoUnidade()
		End If
		
        supMontaLinha(locLinha, "Total do Órgão .........: ", 26, "E", 30)
        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotOrgaoEmpenhadoMes, "###,###,###,##0.00", 0, 0), 18, "D", 61)
        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotOrgaoEmpenhadoAno, "###,###,###,##0.00", 0, 0), 18, "D", 79)
        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotOrgaoPagoMes, "#,###,###,###,##0.00", 0, 0), 18, "D", 97)
        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotOrgaoPagoAno, "#,###,###,###,##0.00", 0, 0), 18, "D", 115)
        supImprimeLinha(locLinha, "")
		
	End Sub
	
	''' <summary>
	''' Prints the unit total line, reprints headings after a page break, then adds the unit totals
	''' into the órgão totals and zeroes them. It runs before ImprimeTotalOrgao so the órgão line
	''' includes the last unit. Units with 100.00 and 50.00 committed in the month give an órgão
	''' month total of 150.00.
	''' </summary>
	Private Sub ImprimeTotalUnidade()

        supImprimeLinha(locLinha, "")
		
        supMontaLinha(locLinha, "Total da Unidade .......: ", 26, "E", 30)
        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotUnidadeEmpenhadoMes, "###,###,###,##0.00", 0, 0), 18, "D", 61)
        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotUnidadeEmpenhadoAno, "###,###,###,##0.00", 0, 0), 18, "D", 79)
        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotUnidadePagoMes, "#,###,###,###,##0.00", 0, 0), 18, "D", 97)
        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTotUnidadePagoAno, "#,###,###,###,##0.00", 0, 0), 18, "D", 115)
        supImprimeLinha(locLinha, "")
		
		If glbSaltouPagina Then
            supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(1, OrgaoAnterior, 0, 0, 9999, False), 132, "E", 1)
            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(2, OrgaoAnterior, UnidadeAnterior, 0, CInt(mskcdUG.Text), False), 132, "E", 1)
            supImprimeLinha(locLinha, "")
			If glbUsaDepartamento And (Val(DepartamentoAnterior) > 0) Then
                supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(3, OrgaoAnterior, UnidadeAnterior, DepartamentoAnterior, CInt(mskcdUG.Text), False), 132, "E", 1)
				supImprimeLinha(locLinha, "")
			End If
			supImprimeLinha(locLinha, "")
			
            supMontaLinha(locLinha, "------------ Empenhado ------------", 35, "D", 62)
            supMontaLinha(locLinha, "--------------- Pago --------------", 35, "D", 98)
			
			supImprimeLinha(locLinha, "")
			
            supMontaLinha(locLinha, "Mês", 3, "D", 76)
            supMontaLinha(locLinha, "Ano", 3, "D", 94)
            supMontaLinha(locLinha, "Mês", 3, "D", 112)
            supMontaLinha(locLinha, "Ano", 3, "D", 130)
            supImprimeLinha(locLinha, "")
		End If
		
		locTotOrgaoEmpenhadoMes = locTotOrgaoEmpenhadoMes + locTotUnidadeEmpenhadoMes
		locTotOrgaoEmpenhadoAno = locTotOrgaoEmpenhadoAno + locTotUnidadeEmpenhadoAno
		locTotOrgaoPagoMes = locTotOrgaoPagoMes + locTotUnidadePagoMes
		locTotOrgaoPagoAno = locTotOrgaoPagoAno + locTotUnidadePagoAno
		
		locTotUnidadeEmpenhadoMes = 0
		locTotUnidadeEmpenhadoAno = 0
		locTotUnidadePagoMes = 0
		locTotUnidadePagoAno = 0
		
	End Sub
	
	''' <summary>
	''' Checks órgão permission first. Órgão 99 fills unidade and departamento with their "all"
	''' codes and passes those fields to sugDesabilitaDepois. Any other code must resolve to a name;
	''' otherwise the field is cleared, M1312 is shown and focus returns to it.
	''' </summary>
	Private Sub mskCdOrgao_Leave() Handles mskCdOrgao.Leave
		
		If supValidaCampo(mskCdOrgao) Then
			If supCampoPreenchido(mskCdOrgao) Then
				
				If funVerificaPermissaoNegadaOrgao(Val(mskCdOrgao.Text)) Then
                    supVoltaCampo(mskCdOrgao)
                    Exit Sub
				End If
				
				If mskCdOrgao.Text = "99" Then
					
					lblDsOrgao.Caption = "Todos"
					
                    mskCdUnidade.Text = CStr(If(glbTamMascaraUnidade = 2, 99, 999))
					lblDsUnidade.Caption = "Todas"
					sugDesabilitaDepois(mskCdUnidade)
					
					If glbUsaDepartamento Then
                        mskcdDepartamento.Text = CStr(If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)))
						lbldsDepartamento.Caption = "Todas"
						sugDesabilitaDepois(mskcdDepartamento)
					End If
				Else
					lblDsOrgao.Caption = funBuscaOrgaoUnidade(CInt(Val(mskCdOrgao.Text)), 0, 9999, False)
                    If lblDsOrgao.Caption = "" Then
                        supSMsgBox("M1312 - Órgão inexistente!", MB_ICONEXCLAMATION)
                        mskCdOrgao.Text = ""
                        supVoltaCampo(mskCdOrgao)
                        Exit Sub
                    End If
                End If
            End If
        End If
	End Sub

    ''' <summary>
    ''' Once the group check passes, UG 9998 disables the órgão/unidade frame. A user limited to one
    ''' UG (permission other than 9999) who types another UG gets a message and focus back.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then
            If Val(mskcdUG.Text) = 9998 Then
                fraOrgaoUnidade.Enabled = False
            Else
                fraOrgaoUnidade.Enabled = True
            End If

            If glbPermissaoUG <> 9999 AndAlso Val(mskcdUG.Text) <> glbPermissaoUG Then
                supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", MB_ICONINFORMATION)
                supVoltaCampo(mskcdUG)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unit validation: with órgão 99 only the "all" code is allowed, and unit permission is
    ''' checked. Any other code must exist for the órgão and UG. When neither órgão 99 nor UG 9999
    ''' is chosen, funVerificaUG must also confirm the combination, otherwise focus returns to the
    ''' UG field.
    ''' </summary>
    Private Sub mskCdUnidade_Leave() Handles mskCdUnidade.Leave
		If supValidaCampo(mskCdUnidade) Then
			If supCampoPreenchido(mskCdOrgao) Then
				If supCampoPreenchido(mskCdUnidade) Then
					
					If mskCdOrgao.Text = "99" And CDbl(mskCdUnidade.Text) <> If(glbTamMascaraUnidade = 2, 99, 999) Then
                        supSMsgBox("M1213 - Unidade deve ser " & CStr(If(glbTamMascaraUnidade = 2, 99, 999)) & "!", MB_ICONEXCLAMATION)
                        supVoltaCampo(mskCdUnidade)
                        Exit Sub
					End If
					
					If funVerificaPermissaoNegadaUnidade(Val(mskCdOrgao.Text), Val(mskCdUnidade.Text)) Then
                        supVoltaCampo(mskCdUnidade)
                        Exit Sub
					End If
					
                    If CDbl(mskCdUnidade.Text) = If(glbTamMascaraUnidade = 2, 99, 999) Then
						
						lblDsUnidade.Caption = "Todas"
						
					Else
						lblDsUnidade.Caption = funBuscaOrgaoUnidade(CType(mskCdOrgao.Text, Integer), CType(mskCdUnidade.Text, Integer), CType(mskcdUG.Text, Integer), False)
                        If lblDsUnidade.Caption = "" Then
                            supSMsgBox("M1302 - Unidade não cadastrada!", MB_ICONEXCLAMATION)
                            supVoltaCampo(mskCdUnidade)
                            Exit Sub
                        End If
					End If

                    If Val(mskCdOrgao.Text) <> 99 And Val(mskcdUG.Text) <> 9999 Then
                        locExisteUG.Value = funVerificaUG(CType(mskCdOrgao.Text, Integer), CType(mskCdUnidade.Text, Integer), CType(mskcdUG.Text, Integer))
                        If Trim(locExisteUG.Value) = "" Then
                            supSMsgBox("M1215 - Dados incorretos para a unidade gestora informada!", MB_ICONEXCLAMATION)
                            supVoltaCampo(mskcdUG)
                        End If
                    End If

                End If
			End If
		End If
	End Sub
	
	''' <summary>
	''' Rejects months above 12 with M1604, then refreshes the month label and the header text
	''' locExercicio, both using the year of the movement date.
	''' </summary>
	Private Sub mskdtMes_Leave() Handles mskDtMes.Leave
		If supValidaCampo(mskDtMes) Then
			If supCampoPreenchido(mskDtMes) Then
				
				If Val(mskDtMes.Text) > 12 Then
                    supSMsgBox("M1604 - Mês Inválido!", MB_ICONEXCLAMATION)
                    supVoltaCampo(mskDtMes)
                    Exit Sub
				End If
				
				lblDsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(mskDtMes.Text)))) & "/" & CStr(Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento))
                locExercicio = Trim(funMesExtenso(CShort(Val(mskDtMes.Text)))) & " de " & CStr(Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento))
				
			End If
		End If
	End Sub
	
	''' <summary>
	''' Spin down: a value above 12 is pulled back to 12; otherwise the month drops by one but not
	''' below 1. The label is refreshed afterwards.
	''' </summary>
	Private Sub SpndtMes_DownClick() Handles SpndtMes.DownClick
		
		If Val(mskDtMes.Text) > 12 Then
            mskDtMes.Text = "12"
        ElseIf Val(mskDtMes.Text) > 1 Then
            mskDtMes.Text = Val(mskDtMes.Text) - 1
        End If

        lblDsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(mskDtMes.Text)))) & "/" & CStr(Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento))
		
	End Sub
	
	''' <summary>
	''' Spin up: adds one while the month is below 12, then refreshes the label.
	''' </summary>
	Private Sub SpndtMes_UpClick() Handles SpndtMes.UpClick
        If Val(mskDtMes.Text) < 12 Then mskDtMes.Text = Val(mskDtMes.Text) + 1
		
        lblDsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(mskDtMes.Text)))) & "/" & CStr(Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento))
		
	End Sub
End Class
