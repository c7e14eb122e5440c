' Handles the Imprime event of the form's button bar. It checks the initial and final month
' fields, builds the period label in locExercicio and writes a consultation log entry. It then
' opens a chain of recordsets that sum revenue and expense amounts for the chosen months and for
' the year up to the final month. Each query is built in glbSQL and run by supCreateRecordset, and
' each later query runs only when the earlier ones succeeded, so one failed query stops the chain.
' The year of glbDtMovimento chooses the source tables: years after 2001 read Receita, Despesa,
' their Saldo tables and two extra per-entity queries, while earlier years read QueryCatEconomica
' joined to the Rel tables. When every recordset is open and the loc...Ind flags show which
' per-entity sets have rows, ImprimeRelatorio is called, then the recordsets are closed and the
' form is passed to supLimpaForm.
Option Explicit On
Option Strict Off

Imports System
Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN
Imports SUWin = SULibrary.modSUWIN
Imports SUDB = SULibrary.modSUSQL
Imports SULIB = SULibrary.modSULIB
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports SUControls

Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmExecucaoOrcamentariaPoderLRFSP
	Inherits SUControls.SUForm
	
	''' <summary>
	''' Takes no arguments. Its input is the two month mask fields, locidTipoInstituicao,
	''' glbDtMovimento, glbPlataforma and the loc câmara codes. Its output is the form-level snp
	''' recordsets and the four loc...Ind flags.
	''' </summary>
	Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        ' The flags are reset on every run so that a run whose per-entity query returns no rows
        ' keeps none of the True values from an earlier run. The same holds before 2002, when the
        ' Entidade queries are never run.
        locReceitaInd = 0
		locDespesaInd = 0
		locReceitaIndEntidade = 0
		locDespesaIndEntidade = 0
		
		' Continues only when supCampoPreenchido reports both month fields as filled. Otherwise
		' the handler ends before any message from this method, any log entry or any query.
		If supCampoPreenchido(mskDtMesInicial) AndAlso supCampoPreenchido(mskDtMesFinal) Then
		Else
			
			Exit Sub
			
		End If
		' Accepts two range shapes. A two-month pair (final = initial + 1) is allowed for every
		' institution type, and a single month (final = initial) is allowed only when
		' locidTipoInstituicao is not 1. For example, 3 to 3 passes for type 2 but gets M1168 for
		' type 1, and 3 to 5 gets M1168 for every type.
		If VB.Val(mskDtMesFinal.Text) <> VB.Val(mskDtMesInicial.Text) + 1 Then
			If locidTipoInstituicao <> 1 Then
				If VB.Val(mskDtMesFinal.Text) <> VB.Val(mskDtMesInicial.Text) Then
					supSMsgBox("M1168 - Mês Final não fecha bimestre com o Mês Inicial!", vbExclamation + vbOKOnly)
					supVoltaCampo(mskDtMesFinal)
					Exit Sub
				End If
			Else
				supSMsgBox("M1168 - Mês Final não fecha bimestre com o Mês Inicial!", vbExclamation + vbOKOnly)
				supVoltaCampo(mskDtMesFinal)
				Exit Sub
			End If
		End If
		If VB.Val(mskDtMesInicial.Text) > VB.Val(mskDtMesFinal.Text) Then
			supSMsgBox("M1166 - Mês inicial maior que mês final!", vbExclamation + vbOKOnly)
			supVoltaCampo(mskDtMesInicial)
			Exit Sub
		End If
		' Takes the month name from funMesExtenso for the final month. It is used in the
		' single-month label and is also held in locMesExtenso.
		locMesExtenso.Value = Trim(funMesExtenso(CShort(VB.Val(mskDtMesFinal.Text))))
		
		' Type 1 always arrives here with a pair, and other types arrive with a pair or a single
		' month. A pair becomes a bimester number by its final month, so 9 to 10 gives 5 and 11 to
		' 12 gives 6. A pair ending on an odd month, such as 4 to 5, matches no branch and is
		' rejected with M1169.
		If locidTipoInstituicao = 1 Or VB.Val(mskDtMesFinal.Text) = VB.Val(mskDtMesInicial.Text) + 1 Then
			If VB.Val(mskDtMesFinal.Text) = 12 Then
				locBimestre = 6
			ElseIf VB.Val(mskDtMesFinal.Text) = 10 Then 
				locBimestre = 5
			ElseIf VB.Val(mskDtMesFinal.Text) = 8 Then 
				locBimestre = 4
			ElseIf VB.Val(mskDtMesFinal.Text) = 6 Then 
				locBimestre = 3
			ElseIf VB.Val(mskDtMesFinal.Text) = 4 Then 
				locBimestre = 2
			ElseIf VB.Val(mskDtMesFinal.Text) = 2 Then 
				locBimestre = 1
			Else
				supSMsgBox("M1169 - Mês Final não corresponde a fechamento de bimestre!", vbExclamation + vbOKOnly)
				supVoltaCampo(mskDtMesFinal)
				Exit Sub
			End If
			' The label is the bimester number, "º Bimestre de " and the calendar year of
			' glbDtMovimento. A 9 to 10 range gives "5º Bimestre de " followed by that year.
			locExercicio.Value = CStr(locBimestre) & "º Bimestre de " & CStr(VB.Year(glbDtMovimento))
		Else
			' A single month, reachable only for types other than 1, is labelled with its month
			' name, " de " and the year.
			locExercicio.Value = VB.Trim(locMesExtenso.Value) & " de " & CStr(VB.Year(glbDtMovimento))
		End If
		
		' The form caption and the service text go into the log. If funIncluiLogConsulta fails,
		' the handler leaves before the print button is disabled and before any query runs.
		glbFuncao = Me.Caption
		
		glbServico = "Relatório: locMesExtenso"
		
		If Not funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then
			Exit Sub
		End If
		
		' The report configuration for loccdRelatorio is loaded before any data is read.
		Call ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(CStr(loccdRelatorio), glbDataBaseODBC)
		
		' The print button is switched off before the first query, while the recordsets are being
		' built.
		sbbButtonBar.ButtonEnabled("Imprime") = False
		
		VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		' Years after 2001 sum the movement tables joined to UnidadeGestora. Earlier years start
		' from the top-level rows of QueryCatEconomica. The same split repeats for every query
		' below.
		If VB.Year(glbDtMovimento) > 2001 Then
			glbSQL = "SELECT "
			' Each pair of sums reads the same rows twice. The "Bim" column keeps only months from
			' initial to final, and the "Ano" column keeps every month up to final. With months 09
			' and 10, Val turns the text into 9 and 10, so Bim covers months 9 to 10 and Ano
			' covers every month up to 10.
			glbSQL = glbSQL & "SUM(IIF(dtMesMovimento BETWEEN " & VB.Val(mskDtMesInicial.Text) & " AND " & VB.Val(mskDtMesFinal.Text) & ",vlReceitaArrecadada,0)) As vlArrecadadoBim, "
			
			glbSQL = glbSQL & "SUM(IIF(dtMesMovimento <= " & VB.Val(mskDtMesFinal.Text) & ", vlReceitaArrecadada,0)) AS vlArrecadadoAno "
			glbSQL = glbSQL & "FROM Receita, SaldoReceita, UnidadeGestora "
			glbSQL = glbSQL & "WHERE Receita.cdReceita = SaldoReceita.cdReceita "
			glbSQL = glbSQL & "AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "
			glbSQL = glbSQL & "AND Receita.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
			glbSQL = glbSQL & "AND (UnidadeGestora.idTipoInstituicao = 1 or UnidadeGestora.idTipoInstituicao = 7) " 'Administração Direta e Camara
			' Revenue category filter used by every revenue query here: level-1 codes below 3,
			' level-1 code 7 unless level 3 is 90 or 99, and level-1 code 8. For example, 7 with
			' level 3 equal to 90 is dropped, while 7 with level 3 equal to 10 is kept.
			glbSQL = glbSQL & "AND ( ( RECEITA.CDCATEGORIANIVEL1 < 3 ) "
			glbSQL = glbSQL & "     OR ( RECEITA.CDCATEGORIANIVEL1 = 7 AND RECEITA.CDCATEGORIANIVEL3 NOT IN ( 90 , 99 ) ) "
			glbSQL = glbSQL & "     OR ( RECEITA.CDCATEGORIANIVEL1 = 8 ) ) "
		Else
			glbSQL = "SELECT "
			glbSQL = glbSQL & "SUM(IIF(dtMesMovimento BETWEEN " & VB.Val(mskDtMesInicial.Text) & " AND " & VB.Val(mskDtMesFinal.Text) & ",vlReceitaArrecadada,0)) As vlArrecadadoBim, "
			
			glbSQL = glbSQL & "SUM(IIF(dtMesMovimento <= " & VB.Val(mskDtMesFinal.Text) & ", vlReceitaArrecadada,0)) AS vlArrecadadoAno "
			' glbPlataforma 1 and 2 get the outer joins in LEFT JOIN form. Any other value gets
			' the same joins in (+) notation inside the WHERE clause.
			If glbPlataforma = 1 Or glbPlataforma = 2 Then
				glbSQL = glbSQL & "FROM QueryCatEconomica LEFT JOIN (Receita LEFT JOIN SaldoReceita "
				glbSQL = glbSQL & "ON Receita.cdReceita = SaldoReceita.cdReceita) "
				glbSQL = glbSQL & "ON QueryCatEconomica.cdCategoriaNivel1 = Receita.cdCategoriaNivel1 "
				' Requiring levels 2 to 7 to be zero keeps one QueryCatEconomica row per level-1
				' category. Receita rows are then matched to it by level-1 code only.
				glbSQL = glbSQL & "WHERE QueryCatEconomica.cdCategoriaNivel2 = 0 "
			Else
				glbSQL = glbSQL & "FROM QueryCatEconomica, Receita, SaldoReceita "
				glbSQL = glbSQL & "WHERE Receita.cdReceita = SaldoReceita.cdReceita(+) "
				glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel1 = Receita.cdCategoriaNivel1(+) "
				glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel2 = 0 "
			End If
			glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel3 = 0 "
			glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel4 = 0 "
			glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel5 = 0 "
			glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel6 = 0 "
			glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel7 = 0 "
			glbSQL = glbSQL & "AND ( ( QueryCatEconomica.CDCATEGORIANIVEL1 < 3 ) "
			glbSQL = glbSQL & "     OR ( QueryCatEconomica.CDCATEGORIANIVEL1 = 7 AND QueryCatEconomica.CDCATEGORIANIVEL3 NOT IN ( 90 , 99 ) ) "
			glbSQL = glbSQL & "     OR ( QueryCatEconomica.CDCATEGORIANIVEL1 = 8 ) ) "
			
			
		End If
		
		' The Then branch is empty, so a failed snpReceita query runs no later query and reaches
		' End Sub. The rest of the handler sits in the Else branch.
		If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma, snpReceita) Then
		Else
			If VB.Year(glbDtMovimento) > 2001 Then
				' Opens snpReceitaCamara. After 2001 it sums credit minus debit from
				' SaldoContaContabil for accounts linked to units of institution type 2, grouped
				' by cdUGVinculada.
				glbSQL = "SELECT QueryContaContabil.cdUGVinculada AS Entidade, "
				glbSQL = glbSQL & "SUM(IIF(dtMesMovimento BETWEEN " & VB.Val(mskDtMesInicial.Text) & " AND " & VB.Val(mskDtMesFinal.Text) & ",vlCredito - VlDebito,0)) As vlArrecadadoBim, "
				
				' This year-to-date sum starts at month 1, and the WHERE clause below also
				' requires dtMesMovimento > 0. A month-0 balance row is therefore left out here,
				' while the Receita query above includes it through "<=".
				glbSQL = glbSQL & "SUM(IIF(dtMesMovimento BETWEEN 1 AND " & VB.Val(mskDtMesFinal.Text) & ", vlCredito - VlDebito,0)) AS vlArrecadadoAno "
				glbSQL = glbSQL & "FROM QueryContaContabil, SaldoContaContabil, UnidadeGestora "
				
				'acerto de RLRF
				glbSQL = glbSQL & "WHERE QueryContaContabil.cdContaContabil = SaldoContaContabil.cdContaContabil "
				' The account group is selected by character slices of cdGrupoContabil: position
				' 1, position 2, positions 3 to 4 and positions 5 to 6, each compared with a fixed
				' value.
				glbSQL = glbSQL & "AND Mid(QueryContaContabil.cdGrupoContabil, 1,1) = 1 "
				
				glbSQL = glbSQL & "AND Mid(QueryContaContabil.cdGrupoContabil, 2,1) = 3 "
				glbSQL = glbSQL & "AND Mid(QueryContaContabil.cdGrupoContabil, 3,2) = 01 "
				glbSQL = glbSQL & "AND Mid(QueryContaContabil.cdGrupoContabil, 5,2) = 01 "
				
				' The account's linked unit must equal the balance row's unit. That unit is then
				' tied to UnidadeGestora to apply the institution-type filter.
				glbSQL = glbSQL & "AND QueryContaContabil.cdUGVinculada = SaldoContaContabil.cdUnidadeGestora "
				glbSQL = glbSQL & "AND SaldoContaContabil.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
				glbSQL = glbSQL & "AND UnidadeGestora.idTipoInstituicao = 2 "
				'acerto de LRF
				glbSQL = glbSQL & "AND SaldoContaContabil.dtMesMovimento > 0 "
				
				' Months after the final month are cut in the WHERE clause as well as inside the
				' sums, which keeps later balance rows out of the grouping.
				glbSQL = glbSQL & "AND SaldoContaContabil.dtMesMovimento <= " & VB.Val(mskDtMesFinal.Text) & " "
				glbSQL = glbSQL & "GROUP BY QueryContaContabil.cdUGVinculada "
				glbSQL = glbSQL & "ORDER BY QueryContaContabil.cdUGVinculada "
			Else
				' Before 2002 the câmara revenue comes from RelLRFReceitaCorrenteLiqDeducao. The
				' sums use vlRealizado and count only rows whose dtAno matches the year of
				' glbDtMovimento.
				glbSQL = "SELECT RelLRFReceitaCorrenteLiqDeducao.cdEntidade AS Entidade, "
				glbSQL = glbSQL & "SUM(IIF(dtAno = " & VB.Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & VB.Val(mskDtMesInicial.Text) & " AND " & VB.Val(mskDtMesFinal.Text) & ",vlRealizado,0),0)) As vlArrecadadoBim, "
				
				glbSQL = glbSQL & "SUM(IIF(dtAno = " & VB.Year(glbDtMovimento) & ",IIF(dtMes <= " & VB.Val(mskDtMesFinal.Text) & ", vlRealizado,0),0)) AS vlArrecadadoAno "
				If glbPlataforma = 1 Or glbPlataforma = 2 Then
					glbSQL = glbSQL & "FROM QueryCatEconomica LEFT JOIN RelLRFReceitaCorrenteLiqDeducao "
					' The Rel table has no separate level-1 column, so the first character of
					' cdCategoriaEconomica is converted with val and matched against
					' cdCategoriaNivel1.
					glbSQL = glbSQL & "ON QueryCatEconomica.cdCategoriaNivel1 = val(mid(RelLRFReceitaCorrenteLiqDeducao.cdCategoriaEconomica, 1,1)) "
					glbSQL = glbSQL & "WHERE QueryCatEconomica.cdCategoriaNivel2 = 0 AND QueryCatEconomica.cdCategoriaNivel3 = 0 "
				Else
					glbSQL = glbSQL & "FROM QueryCatEconomica, RelLRFReceitaCorrenteLiqDeducao "
					glbSQL = glbSQL & "WHERE QueryCatEconomica.cdCategoriaNivel1 = val(mid(RelLRFReceitaCorrenteLiqDeducao.cdCategoriaEconomica(+), 1,1)) "
					glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel2 = 0 AND QueryCatEconomica.cdCategoriaNivel3 = 0 "
				End If
				glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel4 = 0 AND QueryCatEconomica.cdCategoriaNivel5 = 0 "
				glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel6 = 0 AND QueryCatEconomica.cdCategoriaNivel7 = 0 "
				glbSQL = glbSQL & "AND ( ( QueryCatEconomica.CDCATEGORIANIVEL1 < 3 ) "
				glbSQL = glbSQL & "     OR ( QueryCatEconomica.CDCATEGORIANIVEL1 = 7 AND QueryCatEconomica.CDCATEGORIANIVEL3 NOT IN ( 90 , 99 ) ) "
				glbSQL = glbSQL & "     OR ( QueryCatEconomica.CDCATEGORIANIVEL1 = 8 ) ) "
				' Only the entity given by locCdOrgaoCamaraReceita is kept, so this recordset has
				' at most one group.
				glbSQL = glbSQL & "AND RelLRFReceitaCorrenteLiqDeducao.cdEntidade = " & locCdOrgaoCamaraReceita & " "
				glbSQL = glbSQL & "GROUP BY RelLRFReceitaCorrenteLiqDeducao.cdEntidade "
				glbSQL = glbSQL & "ORDER BY RelLRFReceitaCorrenteLiqDeducao.cdEntidade"
			End If
			If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma, snpReceitaCamara) Then
			Else
				If VB.Year(glbDtMovimento) > 2001 Then
					glbSQL = "SELECT "
					' Opens snpDespesa. Committed amounts are taken net of cancellations
					' (vlEmpenhado - vlAnulado), and liquidated amounts are summed alongside them,
					' each for the period and for the year to date.
					glbSQL = glbSQL & "SUM(IIF(dtMesMovimento BETWEEN " & VB.Val(mskDtMesInicial.Text) & " AND " & VB.Val(mskDtMesFinal.Text) & ",(vlEmpenhado - vlAnulado),0)) AS vlEmpenhadoBim, "
					
					glbSQL = glbSQL & "SUM(IIF(dtMesMovimento <= " & VB.Val(mskDtMesFinal.Text) & ",(vlEmpenhado - vlAnulado),0)) AS vlEmpenhadoAno, "
					
					glbSQL = glbSQL & "SUM(IIF(dtMesMovimento BETWEEN " & VB.Val(mskDtMesInicial.Text) & " AND " & VB.Val(mskDtMesFinal.Text) & ",vlLiquidado,0)) AS vlLiquidadoBim, "
					
					glbSQL = glbSQL & "SUM(IIF(dtMesMovimento <= " & VB.Val(mskDtMesFinal.Text) & ",vlLiquidado,0)) AS vlLiquidadoAno "
					glbSQL = glbSQL & "FROM Despesa, SaldoDespesa, UnidadeGestora "
					glbSQL = glbSQL & "WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa "
					glbSQL = glbSQL & "AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "
					glbSQL = glbSQL & "AND Despesa.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
					' Units of type 1 or 7 are included, but the órgão in locCdOrgaoCamaraDespesa
					' is excluded, because that órgão is summed separately into snpDespesaCamara.
					glbSQL = glbSQL & "AND ((UnidadeGestora.idTipoInstituicao = 1 or UnidadeGestora.idTipoInstituicao = 7) " 'Administração Direta e Camara
					glbSQL = glbSQL & "AND Despesa.cdOrgao <> " & locCdOrgaoCamaraDespesa & ") "
					glbSQL = glbSQL & "AND (Despesa.cdCategoriaNivel1 > 2 AND Despesa.cdCategoriaNivel1 < 9) "
					' Level-1 codes 3 to 8 are kept, but level-3 codes 11 to 19 are excluded. For
					' example, 3-x-10 and 3-x-20 are counted, while 3-x-15 is not.
					glbSQL = glbSQL & "And ((Despesa.cdCategoriaNivel3 < 11) "
					glbSQL = glbSQL & "OR (Despesa.cdCategoriaNivel3 > 19)) "
				Else
					glbSQL = "SELECT "
					glbSQL = glbSQL & "SUM(IIF(dtMesMovimento BETWEEN " & VB.Val(mskDtMesInicial.Text) & " AND " & VB.Val(mskDtMesFinal.Text) & ",(vlEmpenhado - vlAnulado),0)) AS vlEmpenhadoBim, "
					
					glbSQL = glbSQL & "SUM(IIF(dtMesMovimento <= " & VB.Val(mskDtMesFinal.Text) & ",(vlEmpenhado - vlAnulado),0)) AS vlEmpenhadoAno, "
					
					glbSQL = glbSQL & "SUM(IIF(dtMesMovimento BETWEEN " & VB.Val(mskDtMesInicial.Text) & " AND " & VB.Val(mskDtMesFinal.Text) & ",vlLiquidado,0)) AS vlLiquidadoBim, "
					
					glbSQL = glbSQL & "SUM(IIF(dtMesMovimento <= " & VB.Val(mskDtMesFinal.Text) & ",vlLiquidado,0)) AS vlLiquidadoAno "
					If glbPlataforma = 1 Or glbPlataforma = 2 Then
						glbSQL = glbSQL & "FROM QueryCatEconomica LEFT JOIN (Despesa LEFT JOIN SaldoDespesa "
						glbSQL = glbSQL & "ON Despesa.cdDespesa = SaldoDespesa.cdDespesa) "
						glbSQL = glbSQL & "ON QueryCatEconomica.cdCategoriaNivel1 = Despesa.cdCategoriaNivel1 "
						glbSQL = glbSQL & "WHERE QueryCatEconomica.cdCategoriaNivel2 = 0 "
					Else
						glbSQL = glbSQL & "FROM QueryCatEconomica, Despesa, SaldoDespesa "
						glbSQL = glbSQL & "WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa(+) "
						glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel1 = Despesa.cdCategoriaNivel1(+) "
						glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel2 = 0 "
					End If
					glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel3 = 0 "
					glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel4 = 0 "
					glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel5 = 0 "
					glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel6 = 0 "
					glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel7 = 0 "
					glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel1 > 2 "
					glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel1 < 9 "
					
					
					' In the pre-2002 query, a non-zero CAT_MUNICIPIO swaps the level-3 range rule
					' for a check on the joined text of levels 1, 2 and 3. Levels 3, 2, 1 give
					' "321" and are excluded, and so does 4, 3, 1. Any other combination stays.
					If CAT_MUNICIPIO <> 0 Then
						glbSQL = glbSQL & "And ((Despesa.cdCategoriaNivel1 & Despesa.cdCategoriaNivel2 & Despesa.cdCategoriaNivel3 <> 321) "
						glbSQL = glbSQL & "And (Despesa.cdCategoriaNivel1 & Despesa.cdCategoriaNivel2 & Despesa.cdCategoriaNivel3 <> 431)) "
					Else
						glbSQL = glbSQL & "And ((Despesa.cdCategoriaNivel3 < 11) "
						glbSQL = glbSQL & "OR (Despesa.cdCategoriaNivel3 > 19)) "
					End If
					glbSQL = glbSQL & "AND Despesa.cdOrgao <> " & locCdOrgaoCamaraDespesa
				End If
				' When this query fails, the pointer is set back to default before the handler
				' ends.
				If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma, snpDespesa) Then
					VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
					Exit Sub
				End If
				' Opens snpDespesaCamara from the same sums but keeps only the câmara órgão.
				' Unlike snpDespesa it has no institution-type filter and no level-3 exclusion,
				' only the level-1 range 3 to 8.
				If VB.Year(glbDtMovimento) > 2001 Then
					glbSQL = "SELECT "
					glbSQL = glbSQL & "SUM(IIF(dtMesMovimento BETWEEN " & VB.Val(mskDtMesInicial.Text) & " AND " & VB.Val(mskDtMesFinal.Text) & ",(vlEmpenhado - vlAnulado),0)) AS vlEmpenhadoBim, "
					
					glbSQL = glbSQL & "SUM(IIF(dtMesMovimento <= " & VB.Val(mskDtMesFinal.Text) & ",(vlEmpenhado - vlAnulado),0)) AS vlEmpenhadoAno, "
					
					glbSQL = glbSQL & "SUM(IIF(dtMesMovimento BETWEEN " & VB.Val(mskDtMesInicial.Text) & " AND " & VB.Val(mskDtMesFinal.Text) & ",vlLiquidado,0)) AS vlLiquidadoBim, "
					
					glbSQL = glbSQL & "SUM(IIF(dtMesMovimento <= " & VB.Val(mskDtMesFinal.Text) & ",vlLiquidado,0)) AS vlLiquidadoAno "
					glbSQL = glbSQL & "FROM Despesa, SaldoDespesa, UnidadeGestora "
					glbSQL = glbSQL & "WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa "
					glbSQL = glbSQL & "AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "
					glbSQL = glbSQL & "AND Despesa.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
					glbSQL = glbSQL & "AND Despesa.cdOrgao = " & locCdOrgaoCamaraDespesa
					glbSQL = glbSQL & "AND (Despesa.cdCategoriaNivel1 > 2 AND Despesa.cdCategoriaNivel1 < 9) "
				Else
					glbSQL = "SELECT "
					glbSQL = glbSQL & "SUM(IIF(dtMesMovimento BETWEEN " & VB.Val(mskDtMesInicial.Text) & " AND " & VB.Val(mskDtMesFinal.Text) & ",(vlEmpenhado - vlAnulado),0)) AS vlEmpenhadoBim, "
					
					glbSQL = glbSQL & "SUM(IIF(dtMesMovimento <= " & VB.Val(mskDtMesFinal.Text) & ",(vlEmpenhado - vlAnulado),0)) AS vlEmpenhadoAno, "
					
					glbSQL = glbSQL & "SUM(IIF(dtMesMovimento BETWEEN " & VB.Val(mskDtMesInicial.Text) & " AND " & VB.Val(mskDtMesFinal.Text) & ",vlLiquidado,0)) AS vlLiquidadoBim, "
					
					glbSQL = glbSQL & "SUM(IIF(dtMesMovimento <= " & VB.Val(mskDtMesFinal.Text) & ",vlLiquidado,0)) AS vlLiquidadoAno "
					If glbPlataforma = 1 Or glbPlataforma = 2 Then
						glbSQL = glbSQL & "FROM QueryCatEconomica LEFT JOIN (Despesa LEFT JOIN SaldoDespesa "
						glbSQL = glbSQL & "ON Despesa.cdDespesa = SaldoDespesa.cdDespesa) "
						glbSQL = glbSQL & "ON QueryCatEconomica.cdCategoriaNivel1 = Despesa.cdCategoriaNivel1 "
						glbSQL = glbSQL & "WHERE QueryCatEconomica.cdCategoriaNivel2 = 0 "
					Else
						glbSQL = glbSQL & "FROM QueryCatEconomica, Despesa, SaldoDespesa "
						glbSQL = glbSQL & "WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa(+) "
						glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel1 = Despesa.cdCategoriaNivel1(+) "
						glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel2 = 0 "
					End If
					glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel3 = 0 "
					glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel4 = 0 "
					glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel5 = 0 "
					glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel6 = 0 "
					glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel7 = 0 "
					glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel1 > 2 "
					glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel1 < 9 "
					glbSQL = glbSQL & "AND Despesa.cdOrgao = " & locCdOrgaoCamaraDespesa
				End If
				' A failure here also restores the pointer and ends the handler. No report is
				' printed, and snpReceita, snpReceitaCamara and snpDespesa are left as they are.
				If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma, snpDespesaCamara) Then
					VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
					Exit Sub
				End If
				
				If VB.Year(glbDtMovimento) > 2001 Then
					' Opens snpReceitaInd. After 2001 it has one row per unit whose institution
					' type is not 1, 2 or 7, using the same category filter as snpReceita.
					glbSQL = "SELECT Receita.cdUnidadeGestora AS Entidade, "
					glbSQL = glbSQL & "SUM(IIF(dtMesMovimento BETWEEN " & VB.Val(mskDtMesInicial.Text) & " AND " & VB.Val(mskDtMesFinal.Text) & ",vlReceitaArrecadada,0)) As vlArrecadadoBim, "
					
					glbSQL = glbSQL & "SUM(IIF(dtMesMovimento <= " & VB.Val(mskDtMesFinal.Text) & ", vlReceitaArrecadada,0)) AS vlArrecadadoAno "
					glbSQL = glbSQL & "FROM Receita, SaldoReceita, UnidadeGestora "
					glbSQL = glbSQL & "WHERE Receita.cdReceita = SaldoReceita.cdReceita "
					glbSQL = glbSQL & "AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "
					glbSQL = glbSQL & "AND Receita.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
					glbSQL = glbSQL & "AND (UnidadeGestora.idTipoInstituicao <> 1 AND UnidadeGestora.idTipoInstituicao <> 2 AND UnidadeGestora.idTipoInstituicao <> 7) " 'Não é Administração Direta, nem Indireta, nem Camara
					glbSQL = glbSQL & "AND ( ( RECEITA.CDCATEGORIANIVEL1 < 3 ) "
					glbSQL = glbSQL & "     OR ( RECEITA.CDCATEGORIANIVEL1 = 7 AND RECEITA.CDCATEGORIANIVEL3 NOT IN ( 90 , 99 ) ) "
					glbSQL = glbSQL & "     OR ( RECEITA.CDCATEGORIANIVEL1 = 8 ) ) "
					glbSQL = glbSQL & "GROUP BY Receita.cdUnidadeGestora "
					glbSQL = glbSQL & "ORDER BY Receita.cdUnidadeGestora "
				Else
					' Before 2002 the per-entity revenue comes from RelLRFBalancoOrcamentario for
					' the current year, with one row per cdEntidade.
					glbSQL = "SELECT RelLRFBalancoOrcamentario.cdEntidade AS Entidade, " 
					glbSQL = glbSQL & "SUM(IIF(dtAno = " & VB.Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & VB.Val(mskDtMesInicial.Text) & " AND " & VB.Val(mskDtMesFinal.Text) & ",vlRealizado,0),0)) As vlArrecadadoBim, "
					
					glbSQL = glbSQL & "SUM(IIF(dtAno = " & VB.Year(glbDtMovimento) & ",IIF(dtMes <= " & VB.Val(mskDtMesFinal.Text) & ", vlRealizado,0),0)) AS vlArrecadadoAno "
					If glbPlataforma = 1 Or glbPlataforma = 2 Then
						glbSQL = glbSQL & "FROM QueryCatEconomica LEFT JOIN RelLRFBalancoOrcamentario "
						glbSQL = glbSQL & "ON QueryCatEconomica.cdCategoriaNivel1 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 1,1)) "
						glbSQL = glbSQL & "WHERE QueryCatEconomica.cdCategoriaNivel2 = 0 AND QueryCatEconomica.cdCategoriaNivel3 = 0 "
					Else
						glbSQL = glbSQL & "FROM QueryCatEconomica, RelLRFBalancoOrcamentario "
						glbSQL = glbSQL & "WHERE QueryCatEconomica.cdCategoriaNivel1 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica(+), 1,1)) "
						glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel2 = 0 AND QueryCatEconomica.cdCategoriaNivel3 = 0 "
					End If
					glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel4 = 0 AND QueryCatEconomica.cdCategoriaNivel5 = 0 "
					glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel6 = 0 AND QueryCatEconomica.cdCategoriaNivel7 = 0 "
					
					glbSQL = glbSQL & "AND ( ( QueryCatEconomica.CDCATEGORIANIVEL1 < 3 ) "
					glbSQL = glbSQL & "     OR ( QueryCatEconomica.CDCATEGORIANIVEL1 = 7 AND QueryCatEconomica.CDCATEGORIANIVEL3 NOT IN ( 90 , 99 ) ) "
					glbSQL = glbSQL & "     OR ( QueryCatEconomica.CDCATEGORIANIVEL1 = 8 ) ) "
					
					
					
					
					' Only entity codes 1 to 99 are grouped, so code 0 and codes from 100 upward
					' never appear in this recordset.
					glbSQL = glbSQL & "AND RelLRFBalancoOrcamentario.cdEntidade > 0 "
					glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100 "
					glbSQL = glbSQL & "GROUP BY RelLRFBalancoOrcamentario.cdEntidade "
					glbSQL = glbSQL & "ORDER BY RelLRFBalancoOrcamentario.cdEntidade"
				End If
				
				If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma, snpReceitaInd) Then
				Else
					' A flag is set only when the recordset has at least one row. An empty result
					' leaves it at the 0 set at the start of the run.
					If Not snpReceitaInd.EOF Then
						locReceitaInd = True
					End If
					If VB.Year(glbDtMovimento) > 2001 Then
						
						' Opens snpDespesaInd. After 2001 it is grouped by unit, with the same
						' institution-type exclusion as snpReceitaInd and the same level-1 and
						' level-3 rules as snpDespesa.
						glbSQL = "SELECT Despesa.cdUnidadeGestora AS Entidade, "
						glbSQL = glbSQL & "SUM(IIF(dtMesMovimento BETWEEN " & VB.Val(mskDtMesInicial.Text) & " AND " & VB.Val(mskDtMesFinal.Text) & ",(vlEmpenhado - vlAnulado),0)) AS vlEmpenhadoBim, "
						
						glbSQL = glbSQL & "SUM(IIF(dtMesMovimento <= " & VB.Val(mskDtMesFinal.Text) & ",(vlEmpenhado - vlAnulado),0)) AS vlEmpenhadoAno, "
						
						glbSQL = glbSQL & "SUM(IIF(dtMesMovimento BETWEEN " & VB.Val(mskDtMesInicial.Text) & " AND " & VB.Val(mskDtMesFinal.Text) & ",vlLiquidado,0)) AS vlLiquidadoBim, "
						
						glbSQL = glbSQL & "SUM(IIF(dtMesMovimento <= " & VB.Val(mskDtMesFinal.Text) & ",vlLiquidado,0)) AS vlLiquidadoAno "
						glbSQL = glbSQL & "FROM Despesa, SaldoDespesa, UnidadeGestora "
						glbSQL = glbSQL & "WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa "
						glbSQL = glbSQL & "AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "
						glbSQL = glbSQL & "AND Despesa.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
						glbSQL = glbSQL & "AND (UnidadeGestora.idTipoInstituicao <> 1 AND UnidadeGestora.idTipoInstituicao <> 2 AND UnidadeGestora.idTipoInstituicao <> 7) " 'Não é Administração Direta, nem Indireta, nem Camara
						glbSQL = glbSQL & "AND (Despesa.cdCategoriaNivel1 > 2 AND Despesa.cdCategoriaNivel1 < 9) "
						glbSQL = glbSQL & "And ((Despesa.cdCategoriaNivel3 < 11) "
						glbSQL = glbSQL & "OR (Despesa.cdCategoriaNivel3 > 19)) "
						glbSQL = glbSQL & "GROUP BY Despesa.cdUnidadeGestora "
						glbSQL = glbSQL & "ORDER BY Despesa.cdUnidadeGestora "
					Else
						glbSQL = "SELECT RelLRFBalancoOrcamentario.cdEntidade AS Entidade, "
						
						' Before 2002 the committed columns sum vlEmpenhado with no cancellation
						' subtracted, and the liquidated columns are filled from vlRealizado. The
						' year and month tests are joined with AND inside a single IIF.
						glbSQL = glbSQL & "SUM(IIF(dtAno = " & VB.Year(glbDtMovimento) & " AND dtMes BETWEEN " & VB.Val(mskDtMesInicial.Text) & " AND " & VB.Val(mskDtMesFinal.Text) & ",vlEmpenhado,0)) As vlEmpenhadoBim, "
						
						glbSQL = glbSQL & "SUM(IIF(dtAno = " & VB.Year(glbDtMovimento) & " AND dtMes <= " & VB.Val(mskDtMesFinal.Text) & ", vlEmpenhado,0)) AS vlEmpenhadoAno, "
						
						glbSQL = glbSQL & "SUM(IIF(dtAno = " & VB.Year(glbDtMovimento) & " AND dtMes BETWEEN " & VB.Val(mskDtMesInicial.Text) & " AND " & VB.Val(mskDtMesFinal.Text) & ",vlRealizado,0)) As vlLiquidadoBim, "
						
						glbSQL = glbSQL & "SUM(IIF(dtAno = " & VB.Year(glbDtMovimento) & " AND dtMes <= " & VB.Val(mskDtMesFinal.Text) & ", vlRealizado,0)) AS vlLiquidadoAno "
						If glbPlataforma = 1 Or glbPlataforma = 2 Then
							glbSQL = glbSQL & "FROM QueryCatEconomica LEFT JOIN RelLRFBalancoOrcamentario "
							glbSQL = glbSQL & "ON QueryCatEconomica.cdCategoriaNivel1 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 1,1)) "
							glbSQL = glbSQL & "WHERE QueryCatEconomica.cdCategoriaNivel2 = 0 AND QueryCatEconomica.cdCategoriaNivel3 = 0 "
						Else
							glbSQL = glbSQL & "FROM QueryCatEconomica, RelLRFBalancoOrcamentario "
							glbSQL = glbSQL & "WHERE QueryCatEconomica.cdCategoriaNivel1 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica(+), 1,1)) "
							glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel2 = 0 AND QueryCatEconomica.cdCategoriaNivel3 = 0 "
						End If
						glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel4 = 0 AND QueryCatEconomica.cdCategoriaNivel5 = 0 "
						glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel6 = 0 AND QueryCatEconomica.cdCategoriaNivel7 = 0 "
						
						glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel1 > 2 "
						glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel1 < 9 "
						
						glbSQL = glbSQL & "AND RelLRFBalancoOrcamentario.cdEntidade > 0 "
						glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100 "
						glbSQL = glbSQL & "GROUP BY RelLRFBalancoOrcamentario.cdEntidade "
						glbSQL = glbSQL & "ORDER BY RelLRFBalancoOrcamentario.cdEntidade"
					End If
					If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma, snpDespesaInd) Then
					Else
						If Not snpDespesaInd.EOF Then
							locDespesaInd = True
						End If
						' The two Entidade recordsets are built only for years after 2001. Before
						' that, their flags stay 0 and the recordsets are not opened.
						If VB.Year(glbDtMovimento) > 2001 Then
							
							glbSQL = "SELECT RelLRFBalancoOrcamentario.cdEntidade AS Entidade, "
							glbSQL = glbSQL & "SUM(IIF(dtAno = " & VB.Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & VB.Val(mskDtMesInicial.Text) & " AND " & VB.Val(mskDtMesFinal.Text) & ",vlRealizado,0),0)) As vlArrecadadoBim, "
							
							glbSQL = glbSQL & "SUM(IIF(dtAno = " & VB.Year(glbDtMovimento) & ",IIF(dtMes <= " & VB.Val(mskDtMesFinal.Text) & ", vlRealizado,0),0)) AS vlArrecadadoAno "
							If glbPlataforma = 1 Or glbPlataforma = 2 Then
								' The RIGHT JOIN keeps every Rel row even when QueryEntidadeLRF
								' has no match. The later idTipoInstituicao BETWEEN 3 AND 5 test
								' in the WHERE clause then drops those unmatched rows, because
								' their type is null.
								glbSQL = glbSQL & "FROM QueryEntidadeLRF RIGHT JOIN (QueryCatEconomica LEFT JOIN RelLRFBalancoOrcamentario "
								glbSQL = glbSQL & "ON QueryCatEconomica.cdCategoriaNivel1 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 1,1))) "
								glbSQL = glbSQL & "ON QueryEntidadeLRF.cdEntidade = RelLRFBalancoOrcamentario.cdEntidade "
								glbSQL = glbSQL & "WHERE QueryCatEconomica.cdCategoriaNivel2 = 0 AND QueryCatEconomica.cdCategoriaNivel3 = 0 "
							Else
								glbSQL = glbSQL & "FROM QueryEntidadeLRF, QueryCatEconomica, RelLRFBalancoOrcamentario "
								glbSQL = glbSQL & "WHERE QueryCatEconomica.cdCategoriaNivel1 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica(+), 1,1)) "
								glbSQL = glbSQL & "AND QueryEntidadeLRF.cdEntidade(+) = RelLRFBalancoOrcamentario.cdEntidade "
								glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel2 = 0 AND QueryCatEconomica.cdCategoriaNivel3 = 0 "
							End If
							glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel4 = 0 AND QueryCatEconomica.cdCategoriaNivel5 = 0 "
							glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel6 = 0 AND QueryCatEconomica.cdCategoriaNivel7 = 0 "
							
							glbSQL = glbSQL & "AND ( ( QueryCatEconomica.CDCATEGORIANIVEL1 < 3 ) "
							glbSQL = glbSQL & "     OR ( QueryCatEconomica.CDCATEGORIANIVEL1 = 7 AND QueryCatEconomica.CDCATEGORIANIVEL3 NOT IN ( 90 , 99 ) ) "
							glbSQL = glbSQL & "     OR ( QueryCatEconomica.CDCATEGORIANIVEL1 = 8 ) ) "
							
							' Only rows with cdFuncao equal to 0 are summed for this
							' revenue-per-entity set. The expense counterpart below has no such
							' test.
							glbSQL = glbSQL & "AND cdFuncao = 0 "
							glbSQL = glbSQL & "AND RelLRFBalancoOrcamentario.cdEntidade > 0 "
							glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100 "
							glbSQL = glbSQL & "AND QueryEntidadeLRF.idTipoInstituicao BETWEEN 3 AND 5 "
							glbSQL = glbSQL & "GROUP BY RelLRFBalancoOrcamentario.cdEntidade "
							glbSQL = glbSQL & "ORDER BY RelLRFBalancoOrcamentario.cdEntidade"
							' When this query fails, the handler ends at once, with the recordsets
							' opened so far left open and the pointer still in its busy state.
							If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma, snpReceitaIndEntidade) Then
								Exit Sub
							End If
							If Not snpReceitaIndEntidade.EOF Then
								locReceitaIndEntidade = True
							End If
						End If
						' Expense per entity from the same join as snpReceitaIndEntidade. It keeps
						' level-1 codes 3 to 8 and institution types 3 to 5, and names the
						' vlRealizado sums as the liquidated columns.
						If VB.Year(glbDtMovimento) > 2001 Then
							
							glbSQL = "SELECT RelLRFBalancoOrcamentario.cdEntidade AS Entidade, "
							
							glbSQL = glbSQL & "SUM(IIF(dtAno = " & VB.Year(glbDtMovimento) & " AND dtMes BETWEEN " & VB.Val(mskDtMesInicial.Text) & " AND " & VB.Val(mskDtMesFinal.Text) & ",vlEmpenhado,0)) As vlEmpenhadoBim, "
							glbSQL = glbSQL & "SUM(IIF(dtAno = " & VB.Year(glbDtMovimento) & " AND dtMes <= " & VB.Val(mskDtMesFinal.Text) & ", vlEmpenhado,0)) AS vlEmpenhadoAno, "
							
							glbSQL = glbSQL & "SUM(IIF(dtAno = " & VB.Year(glbDtMovimento) & " AND dtMes BETWEEN " & VB.Val(mskDtMesInicial.Text) & " AND " & VB.Val(mskDtMesFinal.Text) & ",vlRealizado,0)) As vlLiquidadoBim, "
							
							glbSQL = glbSQL & "SUM(IIF(dtAno = " & VB.Year(glbDtMovimento) & " AND dtMes <= " & VB.Val(mskDtMesFinal.Text) & ", vlRealizado,0)) AS vlLiquidadoAno "
							If glbPlataforma = 1 Or glbPlataforma = 2 Then
								glbSQL = glbSQL & "FROM QueryEntidadeLRF RIGHT JOIN (QueryCatEconomica LEFT JOIN RelLRFBalancoOrcamentario "
								glbSQL = glbSQL & "ON QueryCatEconomica.cdCategoriaNivel1 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 1,1))) "
								glbSQL = glbSQL & "ON QueryEntidadeLRF.cdEntidade = RelLRFBalancoOrcamentario.cdEntidade "
								glbSQL = glbSQL & "WHERE QueryCatEconomica.cdCategoriaNivel2 = 0 AND QueryCatEconomica.cdCategoriaNivel3 = 0 "
							Else
								glbSQL = glbSQL & "FROM QueryEntidadeLRF, QueryCatEconomica, RelLRFBalancoOrcamentario "
								glbSQL = glbSQL & "WHERE QueryCatEconomica.cdCategoriaNivel1 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica(+), 1,1)) "
								glbSQL = glbSQL & "AND QueryEntidadeLRF.cdEntidade(+) = RelLRFBalancoOrcamentario.cdEntidade "
								glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel2 = 0 AND QueryCatEconomica.cdCategoriaNivel3 = 0 "
							End If
							glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel4 = 0 AND QueryCatEconomica.cdCategoriaNivel5 = 0 "
							glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel6 = 0 AND QueryCatEconomica.cdCategoriaNivel7 = 0 "
							glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel1 > 2 "
							glbSQL = glbSQL & "AND QueryCatEconomica.cdCategoriaNivel1 < 9 "
							
							glbSQL = glbSQL & "AND RelLRFBalancoOrcamentario.cdEntidade > 0 "
							glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100 "
							glbSQL = glbSQL & "AND QueryEntidadeLRF.idTipoInstituicao BETWEEN 3 AND 5 "
							glbSQL = glbSQL & "GROUP BY RelLRFBalancoOrcamentario.cdEntidade "
							glbSQL = glbSQL & "ORDER BY RelLRFBalancoOrcamentario.cdEntidade"
							If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma, snpDespesaIndEntidade) Then
								Exit Sub
							End If
							If Not snpDespesaIndEntidade.EOF Then
								locDespesaIndEntidade = True
							End If
						End If
						' ImprimeRelatorio runs only after every recordset for this year has
						' opened and all four flags are final. The recordsets stay open until it
						' returns.
						ImprimeRelatorio()
						VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
						' The recordsets are closed in the order they were opened, once printing
						' has finished.
						snpReceita.Close()
						snpReceitaCamara.Close()
						snpDespesa.Close()
						snpDespesaCamara.Close()
						snpReceitaInd.Close()
						snpDespesaInd.Close()
						
						' The Entidade recordsets are closed only under the same year test that
						' opened them, so a pre-2002 run never closes a recordset it did not
						' create.
						If VB.Year(glbDtMovimento) > 2001 Then
							snpReceitaIndEntidade.Close()
							snpDespesaIndEntidade.Close()
						End If
						
						' The form is handed to supLimpaForm as the last step of a successful run,
						' after all recordsets are closed.
						SULIB.supLimpaForm(Me)
					End If
				End If
			End If
		End If
		
		
	End Sub
End Class
