' Prints a report of the accounting-integration movement for one competence month, grouped by
' record type and then by social-security regime, and can also start generation of that movement
' by contribution rate. Form_Load fills the competence field from glbDtRef, and the Leave handler
' rejects months before 1753. The Imprime button has clsTriggerTCEES_GPCP confirm that integration
' exists and build ICMovimento_ES. It then reads that month's rows and prints detail lines with
' control-break subtotals through ImprimeCabecalho and ImprimeTotais. The other-events handler
' sends the named button to zzzGeraMovimentoPorAliquota, and each event handler passes exceptions
' to supTrataErro.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SUFormsManager
Imports VBLibrary
Imports VBLibrary.VB6Methods

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPARAM
Imports SULibrary.modsuerros
Imports SULibrary.modsupss
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUFORMS

Imports GP.Comum.modRESTSQL

Imports GP.Comum.modComum
Imports GP.Comum.modRotinas
Imports GP.Comum.modGPLIB
Imports GP.Comum.modMESSAGES

Partial Public Class frmEmissaoRelatorioPrevidencia_ICES
	Inherits frmBase
	
#Region " ROTINAS ESPECÍFICAS DO FORMULÁRIO "
	
#Region " SEAGRES "
	
	''' <summary>
	''' Asks for confirmation, checks that integration exists for day one of the competence, then
	''' runs the generator while a progress indicator is shown. parData goes to
	''' GeraMovimentoContabilES as received.
	''' </summary>
	Private Function zzzGeraMovimentoPorAliquota(parData As String) As Boolean
		
		' Declining exits before the trigger object is created, so nothing needs cleanup on this
		' path.
		If supFMsgBox("Confirma a geração do movimento da Integração Contábil por Alíquota da competência " & mskDtCompetencia.FormattedText & "?", MB_ICONEXCLAMATION + MB_YESNO) = vbNo Then
			Exit Function
		End If
		
		Dim objTriggerTCEES_GPCP As New clsTriggerTCEES_GPCP
		
		' The existence check takes the first day of the month, built as "01/" followed by the
		' MM/YYYY text of the field.
		If Not objTriggerTCEES_GPCP.ExisteIntegracaoContabil("01/" & mskDtCompetencia.FormattedText) Then
			supSMsgBox("Não há movimento de integração contábil na competência " & mskDtCompetencia.FormattedText, MB_ICONEXCLAMATION)
			objTriggerTCEES_GPCP = Nothing
			Exit Function
		End If
		
		' Chama a função que gera o movimento no database AUXILIAR
		
		InstanciaProgressoCria("Processando", 1, False, "Gerando Alíquota Previdenciária", "Competência:" & mskDtCompetencia.FormattedText)
		
		' On failure the progress indicator is destroyed before the message box, so it does not
		' stay on screen behind the dialog.
		If Not objTriggerTCEES_GPCP.GeraMovimentoContabilES(parData) Then
			objTriggerTCEES_GPCP = Nothing
			InstanciaProgressoDestroi()
			
			supSMsgBox("Ocorreu erro na da geração.", MB_ICONEXCLAMATION)
			
			Exit Function
		End If
		
		' The success path releases the indicator and the object in the same way, then reports
		' completion.
		InstanciaProgressoDestroi()
		objTriggerTCEES_GPCP = Nothing
		
		supSMsgBox("Término da geração.", MB_ICONINFORMATION)
	End Function
	
#End Region
	
#End Region
	
	Private Sub Form_Load()
		Try
			ajustaPropriedadesPadrao(Me)
			Screen6.MousePointer = vbHourglass
			' The competence field shows only month and year, so glbDtRef is reduced to MM/YYYY.
			mskDtCompetencia.Text = Format6(glbDtRef, "MM/YYYY")
			Screen6.MousePointer = vbDefault
		Catch ex As System.Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub mskDtCompetencia_Leave() Handles mskDtCompetencia.Leave
		Try
			' Validation stops early if the field is invalid or empty, so the numeric checks below
			' never run on a blank value.
			If Not supValidaCampo(mskDtCompetencia) Then Exit Sub
			
			If Not supCampoPreenchido(mskDtCompetencia) Then Exit Sub
			
			' Builds a yyyymm number from day one of the typed month and compares it with 175302.
			' A year before 1753 always yields a smaller number and is rejected.
			If CDbl(Format6("01/" & Format6(mskDtCompetencia.Text, "00/0000"), "yyyymm")) < 175302 Then
				supSMsgBox("A Competência não pode ser menor que 01/1753 (" & Format6(mskDtCompetencia.Text, "00/0000") & ").", vbExclamation + vbOKOnly)
				supVoltaCampo(mskDtCompetencia)
			ElseIf CDbl(If(Len6(mskDtCompetencia.Text) = 5, Mid(mskDtCompetencia.Text, 2), Mid(mskDtCompetencia.Text, 3))) < 1753 Then
				supSMsgBox("A Competência não pode ser menor que 01/1753 (" & Format6(mskDtCompetencia.Text, "00/0000") & ").", vbExclamation + vbOKOnly)
				supVoltaCampo(mskDtCompetencia)
			End If
		Catch ex As System.Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
		Const ROTINA As String = "sbbButtonBar_Imprime"
		Dim rcoMovimento As DAORecordset
		Dim strNome As String = ""
		Dim strLinha As String
		Dim shTipoRegistro, shRegimePrevidenciario As Short
		
		Try
			' Sentinels: type 0 means no record-type group has started yet, and regime -1 means no
			' regime group has started. The control-break tests in the loop depend on these
			' values.
			shTipoRegistro = 0
			shRegimePrevidenciario = -1
			
			Dim dblTotalGeralBC, dblTotalGeralContrib As Double
			Dim dblTotalTipoRegistroBC, dblTotalTipoRegistroContrib As Double
			Dim dblTotalRegimePrevBC, dblTotalRegimePrevContrib As Double
			
			dblTotalGeralBC = 0
			dblTotalGeralContrib = 0
			dblTotalTipoRegistroBC = 0
			dblTotalTipoRegistroContrib = 0
			dblTotalRegimePrevBC = 0
			dblTotalRegimePrevContrib = 0
			
			' Verifica se existe movimento no Database da Empresa.
			
			Dim objTriggerTCEES_GPCP As New clsTriggerTCEES_GPCP
			' The report needs the integration movement for the competence. Without it the handler
			' stops before any table or recordset work.
			If Not objTriggerTCEES_GPCP.ExisteIntegracaoContabil("01/" & mskDtCompetencia.FormattedText) Then
				supSMsgBox("Não há movimento de integração contábil na competência " & mskDtCompetencia.FormattedText, MB_ICONEXCLAMATION)
				objTriggerTCEES_GPCP = Nothing
				Screen6.MousePointer = vbDefault
				Exit Sub
			End If
			
			' Cria a tabela de movimento no database auxiliar.
			
			If Not objTriggerTCEES_GPCP.CriaTabela_ICMovimento_ES Then
				supSMsgBox("Não foi possível ler o movimento de integração contábil (estrutura inválida).", MB_ICONEXCLAMATION)
				objTriggerTCEES_GPCP = Nothing
				Screen6.MousePointer = vbDefault
				Exit Sub
			End If
			' The trigger object is only needed to create ICMovimento_ES, so it is released before
			' the query.
			objTriggerTCEES_GPCP = Nothing
			
			' Recupera o movimento de integração contábil.
			
			Screen6.MousePointer = vbHourglass
			
			' The date is written as an MM/DD/YYYY literal between # signs. Ordering by
			' cdTipoRegistro and then cdRegimePrevidenciario keeps each type, and each regime
			' within it, in one run of rows. The subtotal logic relies on that.
			If Not supCreateRecordset("SELECT * FROM ICMovimento_ES" & " WHERE dtLancamento = #" & Format6("01/" & mskDtCompetencia.FormattedText, "MM/DD/YYYY") & "#" & " ORDER BY cdTipoRegistro, cdRegimePrevidenciario, vlPercContribuicao , cdContaContabil, cdDespesa, " & " cdFornecedor , cdUnidadeGestora, CDFORNECEDORRetencao , cdCentroCusto , cdFonteRecurso , " & " cdContaExercicioAPagar ,cdUnidadeFinanceira , cdObjetoDespesa , cdBancoCaixa", 0, _
				glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_FORWARD, SULibrary.modSUSQL.glbPlataforma, rcoMovimento) Then
				Exit Sub
			End If
			
			' With no rows it jumps to Saida, so the recordset is still closed and the form is
			' reset.
			If rcoMovimento.EOF Then
				supSMsgBox("Não existem dados para impressão.", MB_ICONEXCLAMATION)
				GoTo Saida
			End If
			' Forces portrait orientation in the report settings before the report starts.
			frmConfiguracoesRelatorio.optImprimeRetrato.Value = True
			
			' Inicializa/finaliza impressão
			Dim sCodigoMeio As String
			' The header middle text has four <@…@> fields: company name, competence, reference
			' month and a blank one.
			sCodigoMeio = "<@" & glbNomeEmpresa & "@><@Competência " & Format6(mskDtCompetencia.FormattedText, "mm/yyyy") & "@><@" & Format6(glbDtRef, "mm/yyyy") & "@><@ @>"
			' If the report cannot start, control goes straight to cleanup and nothing is printed.
			If Not supInicializaRelatorio(235, sCodigoMeio) Then GoTo Saida
			
			dblTotalGeralBC = 0
			dblTotalGeralContrib = 0
			dblTotalTipoRegistroBC = 0
			dblTotalTipoRegistroContrib = 0
			dblTotalRegimePrevBC = 0
			dblTotalRegimePrevContrib = 0
			shTipoRegistro = 0
			shRegimePrevidenciario = -1
			
			' Imprime cabeçalho.
			
			Call ImprimeCabecalho()
			
			strLinha = ""
			Call supImprimeLinha(strLinha)
			
			Do While Not rcoMovimento.EOF
				strNome = String6(132, " ")
				
				' A change of record type closes the open groups and starts a new type heading.
				If shTipoRegistro <> rcoMovimento("cdTipoRegistro").Value Then
					
					' Imprime totais dos tipos de registro
					If shTipoRegistro > 0 Then
						Call ImprimeTotais(dblTotalRegimePrevBC, dblTotalRegimePrevContrib, , shRegimePrevidenciario)
						Call ImprimeTotais(dblTotalTipoRegistroBC, dblTotalTipoRegistroContrib, shTipoRegistro, -1)
						dblTotalRegimePrevBC = 0
						dblTotalRegimePrevContrib = 0
						dblTotalTipoRegistroBC = 0
						dblTotalTipoRegistroContrib = 0
					End If
					
					' Only types 11 and 12 get a heading; any other code starts a group with no
					' title line.
					If rcoMovimento("cdTipoRegistro").Value = 11 Then
						strLinha = "11 – Empenho Patronal"
						Call supImprimeLinha(strLinha)
					ElseIf rcoMovimento("cdTipoRegistro").Value = 12 Then
						strLinha = "12 – Descontos (Retenção e Emp. Extra)"
						Call supImprimeLinha(strLinha)
					End If
					
					' Resetting the regime to -1 forces a new regime heading at the start of each
					' type, even when the regime code is the same as in the previous type.
					shRegimePrevidenciario = -1
					shTipoRegistro = rcoMovimento("cdTipoRegistro").Value
				End If
				
				If shRegimePrevidenciario <> rcoMovimento("cdregimeprevidenciario").Value Then
					' A regime subtotal is printed only when a regime group was already open.
					If shRegimePrevidenciario > -1 Then
						Call ImprimeTotais(dblTotalRegimePrevBC, dblTotalRegimePrevContrib, , shRegimePrevidenciario)
						dblTotalRegimePrevBC = 0
						dblTotalRegimePrevContrib = 0
					End If
					
					shRegimePrevidenciario = rcoMovimento("cdregimeprevidenciario").Value
					
					strLinha = ""
					Call supImprimeLinha(strLinha)
					
					' Code 3 is labelled as item 2 and code 2 as item 3. ImprimeTotais uses the
					' same mapping, so the two must be changed together.
					Select Case shRegimePrevidenciario
						Case 1
							strLinha = "1 – RPPS - Sem segregação de massa"
							Call supImprimeLinha(strLinha)
						Case 3
							strLinha = "2 – RPPS - Com segregação de massa – Plano Previdenciário"
							Call supImprimeLinha(strLinha)
						Case 2
							strLinha = "3 – RPPS - Com segregação de massa – Plano Financeiro"
							Call supImprimeLinha(strLinha)
						Case 4
							strLinha = "4 – RGPS – Servidores/Empregados Regidos pela CLT"
							Call supImprimeLinha(strLinha)
						Case Else
							strLinha = "Não preenchido"
							Call supImprimeLinha(strLinha)
					End Select
					strLinha = ""
					
					Call supImprimeLinha(strLinha)
				End If
				
				' After a page break, signalled by glbSaltouPagina, the column header is printed
				' again before the next detail line.
				If glbSaltouPagina <> 0 Then
					Call ImprimeCabecalho()
					strLinha = ""
					Call supImprimeLinha(strLinha)
				End If
				
				' Conta Contábil
				supMontaLinha(strNome, Format6(rcoMovimento("cdContaContabil").Value, "0000"), 4, "D", 5)
				
				' Despesa
				supMontaLinha(strNome, Format6(rcoMovimento("cdDespesa").Value, "00000"), 5, "D", 13)
				
				' Credor
				supMontaLinha(strNome, Format6(rcoMovimento("cdFornecedor").Value, "000000"), 6, "D", 20)
				
				' Unidade Financeira
				supMontaLinha(strNome, Format6(rcoMovimento("cdUnidadeFinanceira").Value, "000000"), 6, "D", 32)
				
				' Objeto da Despesa
				supMontaLinha(strNome, Format6(rcoMovimento("cdObjetoDespesa").Value, "0000"), 4, "D", 43)
				
				' Conta Exercício Anterior
				supMontaLinha(strNome, Format6(rcoMovimento("cdContaExercicioAPagar").Value, "0000"), 4, "D", 54)
				
				' Banco Caixa
				supMontaLinha(strNome, Format6(rcoMovimento("cdBancoCaixa").Value, "000"), 3, "D", 62)
				
				' Fonte de Recurso
				supMontaLinha(strNome, Format6(rcoMovimento("cdFonteRecurso").Value, "00"), 2, "D", 67)
				
				' Centro de custo
				supMontaLinha(strNome, Format6(rcoMovimento("cdCentroCusto").Value, "0000"), 4, "D", 73)
				
				' Fornecedor de Retenção
				supMontaLinha(strNome, Format6(rcoMovimento("cdFornecedorRetencao").Value, "0000"), 4, "D", 84)
				
				' Unidade Gestora
				supMontaLinha(strNome, Format6(rcoMovimento("cdUnidadeGestora").Value, "0000"), 4, "D", 89)
				
				' Valor Base de Cálculo
				supMontaLinha(strNome, Format6(rcoMovimento("vlBaseCalculo").Value, "###,###,##0.00"), 14, "D", 94)
				
				' Valor da Contribuição - ALIQUOTA
				supMontaLinha(strNome, Format6(rcoMovimento("vlPercContribuicao").Value, "00.00000"), 8, "D", 110)
				
				' The rate takes columns 110–117 (width 8), the percent sign goes at 118, and the
				' 14-wide contribution starts at 119, ending at column 132, the width of the line
				' buffer.
				supMontaLinha(strNome, "%", 1, "D", 118)
				
				' Valor da Contribuição - CALCULADO
				supMontaLinha(strNome, Format6(rcoMovimento("vlMovimento").Value, "###,###,##0.00"), 14, "D", 119)
				
				Call supImprimeLinha(strNome)
				
				' The buffer is blanked so the next row starts clean.
				strNome = String6(132, " ")
				
				' Each row adds its base and contribution to three levels at once: regime, grand
				' total and record type.
				dblTotalRegimePrevBC = dblTotalRegimePrevBC + rcoMovimento("vlBaseCalculo").Value
				dblTotalRegimePrevContrib = dblTotalRegimePrevContrib + rcoMovimento("vlMovimento").Value
				dblTotalGeralBC = dblTotalGeralBC + rcoMovimento("vlBaseCalculo").Value
				dblTotalGeralContrib = dblTotalGeralContrib + rcoMovimento("vlMovimento").Value
				
				dblTotalTipoRegistroBC = dblTotalTipoRegistroBC + rcoMovimento("vlBaseCalculo").Value
				dblTotalTipoRegistroContrib = dblTotalTipoRegistroContrib + rcoMovimento("vlMovimento").Value
				
				rcoMovimento.MoveNext()
			Loop
			
			' Total de Regime
			Call ImprimeTotais(dblTotalRegimePrevBC, dblTotalRegimePrevContrib, , shRegimePrevidenciario)
			
			' After the loop the last regime and type groups are still open. They are closed here
			' with the regime subtotal, a blank line, then the type subtotal.
			strLinha = ""
			Call supImprimeLinha(strLinha)
			
			' Total do Tipo de Registro.
			Call ImprimeTotais(dblTotalTipoRegistroBC, dblTotalTipoRegistroContrib, shTipoRegistro, -1)
			
			' Total Geral.
			strLinha = ""
			Call supImprimeLinha(strLinha)
			
			' Type 0 and regime -1 switch off the other blocks in ImprimeTotais, so only the TOTAL
			' GERAL line prints.
			Call ImprimeTotais(dblTotalGeralBC, dblTotalGeralContrib, , -1, 1)
			dblTotalGeralBC = 0
			dblTotalGeralContrib = 0
			
			supFinalizaRelatorio()
			
' Reached on normal completion and also on the no-data and report-init failure paths.
Saida:
			
			rcoMovimento.Close()
			
			Screen6.MousePointer = vbDefault
			
			' The form is cleared and focus returned after every print attempt that reaches here.
			supLimpaForm(Me)
			Me.SetFocus()
		Catch ex As System.Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	'Imprime Cabeçalho.
	Private Sub ImprimeCabecalho()
		Dim strLinha As String
		
		strLinha = ""
		Call supImprimeLinha(strLinha)
		' Two-line column header. Its text positions must stay in step with the column positions
		' passed to supMontaLinha for the detail lines.
		strLinha = "Conta                      Unidade     Objeto      Conta   Banco      Centro Fornecedor              Base de"
		Call supImprimeLinha(strLinha)
		
		strLinha = "Contábil  Despesa  Credor  Financeira  Despesa  Exercício  Caixa  FR   Custo   Retenção   UG         " & "Cálculo Alíquota   Contribuição"
		Call supImprimeLinha(strLinha)
	End Sub
	
	' Imprime Totais de Tipo Registro/Geral.
	Private Sub ImprimeTotais(ByVal parTotalBC As Double, ByVal parTotalContrib As Double, Optional ByVal parTipoRegistro As Short = 0, Optional ByVal parTipoPrevidencia As Short = 0, Optional ByVal parTotalGeral As Short = 0)
		' Each block is turned on separately: type when parTipoRegistro > 0, regime when
		' parTipoPrevidencia > -1, grand total when parTotalGeral > 0. Because parTipoPrevidencia
		' defaults to 0, callers pass -1 to suppress the regime block. Otherwise a "Não
		' preenchido" regime line would appear.
		Dim strLinha As String
		Dim strTitulo As String = ""
		Dim strNome As String = ""
		' strNome is filled once and reused by every block without being reset. The callers in
		' this file ask for only one block per call.
		strNome = Space(132)
		
		' Total do Tipo de Registro.
		If parTipoRegistro > 0 Then
			strLinha = ""
			Call supImprimeLinha(strLinha)
			' Any type other than 11 or 12 leaves the title empty, and only the totals appear.
			If parTipoRegistro = 11 Then
				strTitulo = "Total do Tipo de registro 11 – Empenho Patronal"
			ElseIf parTipoRegistro = 12 Then 
				strTitulo = "Total do Tipo de registro 12 – Descontos (Retenção e Emp. Extra)"
			End If
			Call supMontaLinha(strNome, strTitulo, 90, "D", 1)
			
			' Total do Valor Base de Calculo.
			Call supMontaLinha(strNome, Format6(parTotalBC, "###,###,##0.00"), 15, "D", 93)
			
			' Total do Valor Retido/Contribuição.
			Call supMontaLinha(strNome, Format6(parTotalContrib, "###,###,##0.00"), 15, "D", 118)
			
			Call supImprimeLinha(strNome)
			strLinha = ""
			Call supImprimeLinha(strLinha)
		End If
		
		' Same code-to-label mapping as the regime headings in the print loop.
		If parTipoPrevidencia > -1 Then
			strLinha = ""
			Call supImprimeLinha(strLinha)
			strTitulo = "Total do Regime Previdenciário - "
			
			Select Case parTipoPrevidencia
				Case 1
					strTitulo = strTitulo & "1 – RPPS - Sem segregação de massa"
				Case 3
					strTitulo = strTitulo & "2 – RPPS - Com segregação de massa – Plano Previdenciário"
				Case 2
					strTitulo = strTitulo & "3 – RPPS - Com segregação de massa – Plano Financeiro"
				Case 4
					strTitulo = strTitulo & "4 – RGPS – Servidores/Empregados Regidos pela CLT"
				Case Else
					strTitulo = strTitulo & "Não preenchido"
			End Select
			
			Call supMontaLinha(strNome, strTitulo, 90, "D", 1)
			
			' Total do Valor Base de Calculo.
			Call supMontaLinha(strNome, Format6(parTotalBC, "###,###,##0.00"), 15, "D", 93)
			
			' Total do Valor Retido/Contribuição.
			
			Call supMontaLinha(strNome, Format6(parTotalContrib, "###,###,##0.00"), 15, "D", 118)
			
			Call supImprimeLinha(strNome)
			strLinha = ""
			Call supImprimeLinha(strLinha)
		End If
		
		' Total Geral.
		If parTotalGeral > 0 Then
			' The grand-total block adds no blank lines of its own. The caller prints the
			' separator before it.
			Call supMontaLinha(strNome, "TOTAL GERAL", 90, "D", 1)
			
			' Total do Valor Base de Calculo.
			Call supMontaLinha(strNome, Format6(parTotalBC, "###,###,##0.00"), 15, "D", 93)
			
			' Total do Valor Retido/Contribuição.
			Call supMontaLinha(strNome, Format6(parTotalContrib, "###,###,##0.00"), 15, "D", 118)
			
			Call supImprimeLinha(strNome)
			
		End If
	End Sub
	
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		Try
			supLimpaForm(Me)
			' Restores glbDtRef as assigned, without the MM/YYYY formatting used in Form_Load,
			' then moves focus back to the field.
			mskDtCompetencia.Text = glbDtRef
			supVoltaCampo(mskDtCompetencia)
		Catch ex As System.Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
		Try
			Select Case parEvento
				Case "Gera Movimento por Alíquota"
					' The generator receives the first day of the competence as a DD/MM/YYYY
					' string.
					zzzGeraMovimentoPorAliquota(Format6("01/" & mskDtCompetencia.FormattedText, "DD/MM/YYYY"))
			End Select
			
		Catch ex As System.Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		Me.ObjectIsInitializing = True
		InitializeComponent()
		Me.ObjectIsInitializing = False
	End Sub
End Class
