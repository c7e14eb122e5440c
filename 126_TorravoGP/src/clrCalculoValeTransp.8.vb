' Runs the monthly transport-voucher calculation behind the calculate button. It validates the
' measured month and the discount month, asks the user which employees to recalculate, then walks
' the selected employees and writes one movement per tariff period through GravaMovtoTransporte. A
' second pass repeats the same per-employee work for employees whose stored movements carry a
' tariff with no matching LinhaPeriodo row. Working state lives in form- and module-level globals
' (glf*, glc*, and recordsets such as sncFuncionario and snpLinhaPeriodo), so the calendar
' routines, GravaMovtoTransporte and Imprime see the current employee only through that shared
' state. Control moves with GoTo labels: the first pass's cancel checks and both empty-selection
' exits jump to TrataProgr2, which saves the chosen options, purges empty movements, logs, and
' closes the critique report and file 1.
Option Strict Off
Option Explicit On

Imports SUControls.Enumeracoes

Imports SUControls.clsPadraoFiltroRelatorioWeb



Imports SulLibrary.clsFIFO

Imports VBRUN = Microsoft.VisualBasic.Constants

Partial Public Class clrCalculoValeTransp
	Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Entry point for the calculation. In the first pass, per-employee work ends at trataprog,
    ''' which advances the progress bar and the recordset; TrataProg2 does the same in the second
    ''' pass. otimmm and otimmm2 are where each pass starts when the deletion of earlier results is
    ''' skipped. Some failures, such as an unreadable Escala row, leave through Exit Sub instead,
    ''' and so skip the cleanup after TrataProgr2.
    ''' </summary>
    Private Sub cmdCalcula_Click()
		
		Dim wDia As Short
		Dim wHoraIni As Object
		' wPeriodoDe and wPeriodoAte are locals, yet they keep their values across employees and
		' LinhaPeriodo rows. When a row repeats the previous period code, the day count is rebuilt
		' from whatever range these held last, without querying PeriodoTransporte again.
		Dim wPeriodoDe, wPeriodoAte As String
		Dim spcCriticas, spcWk, spcFuncionario, spcSQL, spcEscala As String
		Dim spcInicio, spcTermino As String
		
		' Re-entry guard. glfProcessando is set True just before the long loops start and is
		' cleared by the cancel checks and in the cleanup after TrataProgr2. A second click while
		' DoEvents6 is pumping messages therefore returns at once.
		If glfProcessando Then Exit Sub
		
		' An unfilled mm/yyyy mask reports two spaces, a slash and four spaces. Both that and an
		' empty text are rejected before any date is built.
		If mskDtApura.Text = "  /    " Or mskDtApura.Text = "" Then
			Call supSMsgBox("Data inválida.", Microsoft.VisualBasic.MsgBoxStyle.Exclamation)
			Exit Sub
		End If
		
		' The month field holds only month and year, so the first day is prefixed to form a full
		' dd/mm/yyyy date. glfDtApura is therefore the first day of the measured month and is
		' reused by every query below. IsDate6 then rejects impossible input such as month 13.
		glfDtApura = "01/" & mskDtApura.FormattedText
		If Not IsDate6(glfDtApura) Then
			Call supSMsgBox("Data inválida.", Microsoft.VisualBasic.MsgBoxStyle.Exclamation)
			Exit Sub
		End If
		
		' The discount month is validated the same way and stored as the first day of that month
		' in glfDtRefDesconto. It decides which earlier calculation is deleted and which payroll
		' records exclude an employee.
		If mskDtRefDesconto.Text = "  /    " Or mskDtRefDesconto.Text = "" Then
			Call supSMsgBox("Data inválida.", Microsoft.VisualBasic.MsgBoxStyle.Exclamation)
			Call supVoltaCampo(mskDtRefDesconto)
			Exit Sub
		End If
		glfDtRefDesconto = "01/" & mskDtRefDesconto.FormattedText
		If Not IsDate6(glfDtRefDesconto) Then
			Call supSMsgBox("Data inválida.", Microsoft.VisualBasic.MsgBoxStyle.Exclamation)
			Call supVoltaCampo(mskDtRefDesconto)
			Exit Sub
		End If
		Dim wContinua As Boolean
		wContinua = False
		'Verifica data de desconto menor que data de referência da folha
		If Format6(glfDtRefDesconto, "yyyy/mm") < Format6(glbDtRef, "yyyy/mm") Then
			Call supSMsgBox("Data de desconto não pode ser menor que a data de referência da folha.", Microsoft.VisualBasic.MsgBoxStyle.Exclamation)
			Call supVoltaCampo(mskDtRefDesconto)
			Exit Sub
		End If
		
		' In distinct-period mode, the parameter row already open in snpDistinto must have
		' inDistinto = -1. On the refusal paths the recordset is closed here, because the close in
		' the cleanup after TrataProgr2 is not reached through Exit Sub. When snpDistinto is at
		' EOF, no parameter check applies and the calculation continues.
		If optDistinto.Value = True Then
			If Not snpDistinto.EOF Then
				If snpDistinto("inDistinto").Value <> -1 Then
					Call supSMsgBox("Falta a Parametrização de Períodos Distintos.", Microsoft.VisualBasic.MsgBoxStyle.Exclamation)
					snpDistinto.Close()
					Call supVoltaCampo(optDistinto)
					Exit Sub
				Else 
					If (Val(snpDistinto("NrDiaInicioFerias").Value) > 0 And Val(snpDistinto("NrDiaInicioFerias").Value) < 32) And (Val(snpDistinto("NrDiaInicioFeriado").Value) > 0 And Val(snpDistinto("NrDiaInicioFeriado").Value) < 32) And (Val(snpDistinto("NrDiaInicioAfastamento").Value) < 0 And Val(snpDistinto("NrDiaInicioAfastamento").Value) < 32) And (Val(snpDistinto("NrDiaInicioFaltas").Value) > 0 And Val(snpDistinto("NrDiaInicioFaltas").Value) < 32) Then
						Call supSMsgBox("Falta informar o dia de início na Parametrização de Períodos Distintos.", Microsoft.VisualBasic.MsgBoxStyle.Exclamation)
						snpDistinto.Close()
						Call supVoltaCampo(optDistinto)
						Exit Sub
					End If
				End If
			End If
		End If
		
		' With no break level configured, the lotation key later used to look up tariffs is a
		' single space. That is the same value chosen per employee when glfInQuebraVale is 0.
		If glfInQuebraVale = 0 Then
			glfTeste = Space(1)
		End If
		
		' At least one LinhaPeriodo row must exist for the measured month before anything is
		' changed. The date is written in mm/dd/yyyy between # marks, the date-literal form used
		' by every query in this method whatever the screen format.
		spcCriticas = "SELECT DISTINCT * " & vbNewLine & _
		 "                     FROM LinhaPeriodo " & vbNewLine & _
		 "                    WHERE DtRefPeriodo = #" & Format6(glfDtApura, "mm/dd/yyyy") & "# "
		
		If supCreateRecordset(spcCriticas, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpReadOnly, glbPlataforma, snpLinhaPeriodo) = False Then
			Exit Sub
		End If
		If snpLinhaPeriodo.EOF Then
			snpLinhaPeriodo.Close()
	        supSMsgBox("Tarifa não cadastrada.", Microsoft.VisualBasic.MsgBoxStyle.Exclamation)
	        supVoltaCampo(mskDtRefDesconto)
			Exit Sub
		Else
			snpLinhaPeriodo.Close()
			' Yes stores -1 in glfinQuemAindaNãoFoiCalculado. That later adds a NOT EXISTS filter,
			' so only employees without any MovimentoTransporte row for the measured month are
			' selected. No leaves every eligible employee in the selection.
			If supFMsgBox("Recalcular Funcionários SEM Movimento de Vale Transporte?", Microsoft.VisualBasic.MsgBoxStyle.YesNo Or Microsoft.VisualBasic.MsgBoxStyle.Question, SUControls.Enumeracoes.Tecla.tDefaultNENHUM) = Microsoft.VisualBasic.MsgBoxResult.Yes Then
				glfinQuemAindaNãoFoiCalculado = -1
			Else 
				glfinQuemAindaNãoFoiCalculado = 0
			End If
			
			' The payroll question is asked only when the discount month is the payroll month. Yes
			' sets wContinua, which keeps employees that already have a payroll record for this
			' calculation and also enables the passes that delete their earlier result. When the
			' months differ, wContinua stays False and only a confirmation is asked.
			If Format6(glfDtRefDesconto, "yyyy/mm") = Format6(glbDtRef, "yyyy/mm") Then
				If supFMsgBox("Recalcular Funcionários COM Ficha Financeira?", Microsoft.VisualBasic.MsgBoxStyle.YesNo Or Microsoft.VisualBasic.MsgBoxStyle.Question, SUControls.Enumeracoes.Tecla.tDefaultNENHUM) = Microsoft.VisualBasic.MsgBoxResult.Yes Then
					wContinua = True
				Else 
					wContinua = False
				End If
				If supFMsgBox("Confirma Cálculo?", Microsoft.VisualBasic.MsgBoxStyle.YesNo Or Microsoft.VisualBasic.MsgBoxStyle.Question, SUControls.Enumeracoes.Tecla.tDefaultNENHUM) = Microsoft.VisualBasic.MsgBoxResult.Yes Then
				Else 
					Call supVoltaCampo(mskDtRefDesconto)
					Exit Sub
				End If
			Else 
				If supFMsgBox("Data para Cálculo diferente da Data de Referência. Confirma Cálculo?", Microsoft.VisualBasic.MsgBoxStyle.YesNo Or Microsoft.VisualBasic.MsgBoxStyle.Question, SUControls.Enumeracoes.Tecla.tDefaultNENHUM) = Microsoft.VisualBasic.MsgBoxResult.Yes Then
				Else 
					Call supVoltaCampo(mskDtRefDesconto)
					Exit Sub
				End If
			End If
			
			' A discount month may be tied to only one measured month. If MovimentoTransporte
			' already holds rows with this DtRefDesconto but another DtRefPeriodo, the calculation
			' is refused. Recalculating the same pair of months is allowed.
			spcCriticas = "SELECT DISTINCT DtRefPeriodo, DtRefDesconto " & vbNewLine & _
			 "                     FROM MovimentoTransporte " & vbNewLine & _
			 "                    WHERE MovimentoTransporte.DtRefDesconto = #" & Format6(glfDtRefDesconto, "mm/dd/yyyy") & "# " & vbNewLine & _
			 "                      AND MovimentoTransporte.DtRefPeriodo <> #" & Format6(glfDtApura, "mm/dd/yyyy") & "# "
			
			If supCreateRecordset(spcCriticas, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpReadOnly, glbPlataforma, snpWk) = False Then
				Exit Sub
			End If
			If snpWk.EOF = False Then
	            supSMsgBox("Cálculo não permitido. Já existe cálculo efetuado para esta data de desconto.", Microsoft.VisualBasic.MsgBoxStyle.Exclamation)
	            supVoltaCampo(mskDtRefDesconto)
				Exit Sub
			Else 
				snpWk.Close()
				' glfDivergencia becomes -1 only in scale mode, and only when exactly one of the
				' two competence boxes is ticked (value 1). Ticking both or neither leaves it 0.
				' It selects the calendar branch that seeds day counts from glfNrDiasUteisTotal
				' and then applies DescontaDiasReferencia.
				glfDivergencia = 0
				If optEscala.Value = True Then 
					If chkInFeriasApura.Value = 1 And chkInFeriadoApura.Value <> 1 Then 
						glfDivergencia = -1
					Else 
						If chkInFeriasApura.Value <> 1 And chkInFeriadoApura.Value = 1 Then 
							glfDivergencia = -1
						End If
					End If
				End If
				' File number 1 is closed before it is reopened, so a previous run that left
				' through Exit Sub with the file still open does not make FileOpen6 fail. Output
				' mode truncates any earlier Critica.txt in the company directory.
				FileClose6(1)
				FileOpen6(1, RetornaDiretorioEmpresa() & "\Critica.txt", Microsoft.VisualBasic.OpenMode.Output, Microsoft.VisualBasic.OpenAccess.Default, Microsoft.VisualBasic.OpenShare.Default, -1)
				Dim wTpSaida As String = "C"
				Dim wNrVias As Short = 0
				Dim wModeloRel As String = "VTcri@@@.rel"
				Dim wTamanho As Short = 0
				Dim wOrientacao As Short = -1
				Dim wCopias As Short = 1
				' The defaults set just above are handed to supParametrosConfiguracaoRelatorio
				' before the report is started. The report header has four fields, each wrapped in
				' <@ and @>: the company name, a title with the measured date, the discount month,
				' and a blank field. If initialisation fails, nothing in the database has been
				' changed yet.
				Call supParametrosConfiguracaoRelatorio(wTpSaida, wNrVias, wModeloRel, wTamanho, wOrientacao, wCopias)
				frmConfiguracoesRelatorio.Tag = "#PROTEGE#"
				If supInicializaRelatorio(222, "<@" & glbNomeEmpresa & "@><@Vale Transporte - Críticas Encontradas no Movto Vale Transporte na Data Período - " & Format6(glfDtApura, "dd/mm/yyyy") & "@><@" & Format6(glfDtRefDesconto, "mm/yyyy") & "@><@ @>", Nothing) = False Then
					Exit Sub
				End If
				' From here on the run can be cancelled: the cancel button is shown and receives
				' the field focus call, glfCancelaCalculo is reset to 0 and glfProcessando is
				' raised. Later checks compare glfCancelaCalculo with -1 or test
				' glbRelatorioCancelado.
				cmdCancela.Enabled = True
				cmdCancela.Visible = True
				Call supVoltaCampo(cmdCancela)
				glfCancelaCalculo = 0
				glfProcessando = True
				Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
				wHoraIni = Now
				' The shared counters and glfLista are reset, so this run's progress starts from
				' zero rather than from values left by an earlier run in the same session.
				glfTotal = 0
				ReDim glfLista(0)
				glfQtdeProcessados = 0
				pnlFuncionario.Visible = True
				lblFuncionario.Visible = True
				lblFuncionario.Caption = "Verificando Movto Vale Transporte " & Format6(wHoraIni, "hh:nn:ss")
				pnlFuncionario.Visible = True
			    If supAmbienteDesktop = True Then
				   pnlPercentual.Visible  = True
                   pnlPercentual.FloodPercent = 0
                End If
				' The calendar arrays are emptied and the cached escala and branch codes set to 0
				' before Calendario_A0_GeraEscala runs for glfDtApura, with the calculation type
				' and date globals set beforehand. glfdtEscalaAnt records the month the escala was
				' generated for.
				Redim6(MatrizInstalacaoCalendario, 0, 0)
				ReDim MatrizInstalacaoEscala(0)
				locCdEscalaAnt_B0 = 0
				locCdFilialAnt_B0 = 0
				GlcTipoCalculo = 9
				glcDataCalculo = glfDtApura
				glfdtEscalaAnt = glfDtApura
				
				Call Calendario_A0_GeraEscala(glfDtApura, 0, 0, 0, False, True)
				Call CarregaArrayVerba()
				
				wHoraIni = Now
				
				' An organogram code of 0 in the selection means none was chosen. The main
				' organogram is fetched and written back into dadosSelecaoFuncionario, so the mask
				' lookup and both employee queries use it.
				If dadosSelecaoFuncionario.cdOrganograma = 0 Then
					dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
				End If
				
				glfMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))
				
				Call LimpaMovto()
				
				' DoEvents6 lets a pending cancel click be processed. The two checks that follow
				' then end the run before the employee loops start.
				DoEvents6()
				If glbRelatorioCancelado = True Then 
					glfCancelaCalculo = -1
					Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
				    If supAmbienteDesktop = True Then
				       pnlPercentual.Visible  = False
                    End If
					glfProcessando = False
					glfControle = -1
					GoTo TrataProgr2
				End If
				lblFuncionario.Caption = "Inicializando - Início: " & Format6(wHoraIni, "hh:nn:ss")
				glfQtdeProcessados = 0
				glfTotal = 0
				If glfCancelaCalculo = -1 Then 
					Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
				    If supAmbienteDesktop = True Then
				       pnlPercentual.Visible  = False
                    End If
					glfProcessando = False
					glfControle = -1
					GoTo TrataProgr2
				End If
				
				If supAmbienteDesktop = True Then
				   pnlPercentual.Visible = True
                   pnlPercentual.FloodPercent = 0
				End If
                   
                pnlFuncionario.Visible = True
				lblFuncionario.Visible = True
				
				' glfControle = 0 marks a run that is proceeding normally. The cancel paths and
				' the empty first selection set it to -1, and only a run that still holds 0 at the
				' end is written to the update log.
				glfControle = 0
				sbbButtonBar.Buttons("Calcula").Enabled = False
				sbbButtonBar.Buttons("Seleciona").Enabled = False
				
				' Suspensions are cleared only when the selection ends in the payroll month. Every
				' FuncionarioLinha whose dtFimSuspenso is before glbDtRef is set back to 'N' with
				' a null end date. The result of the update is not acted on, so a failure here
				' does not stop the calculation.
				If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") = Format6(glbDtRef, "mm/yyyy") Then 
					lblFuncionario.Caption = "Atualizando Funcionarios Suspensos "
					glfQtdeProcessados = 0
					glfTotal = 0
					If glbRelatorioCancelado = True Then 
						glfCancelaCalculo = -1
						Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
					    If supAmbienteDesktop = True Then
					       pnlPercentual.Visible  = False
                        End If
						glfProcessando = False
						glfControle = -1
						GoTo TrataProgr2
					End If
					spcWk = "UPDATE FuncionarioLinha " & vbNewLine & _
					 "                          SET inSuspenso      = """ & supDuplicaAspas("N") & """" & vbNewLine & _
					 "                              , dtFimSuspenso = NULL " & vbNewLine & _
					 "                        WHERE dtFimSuspenso   < #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"
					
					If supCreateRecordset(spcWk, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteSQL, glbPlataforma) = False Then
					End If
				End If
				
				If glbRelatorioCancelado = True Or glfCancelaCalculo = -1 Then 
					Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
				    If supAmbienteDesktop = True Then
				       pnlPercentual.Visible  = False
                    End If
					glfProcessando = False
					glfControle = -1
					GoTo TrataProgr2
				End If
				
                If supAmbienteDesktop = True Then
                   pnlPercentual.FloodPercent = 0
                End If
				
				lblFuncionario.Caption = "Selecionando Funcionarios - Início: " & Format6(wHoraIni, "hh:nn:ss")
				glfQtdeProcessados = 0
				glfTotal = 0
				
				' glfTabelaWork names the table the selection reads employees from. It stays
				' Funcionario unless one of the conditions below applies.
				glfTabelaWork = "Funcionario"

				' A work table is built when the selection ends in a month other than the payroll
				' month, or when it asks for assignment or function filters. Its name is Work
				' followed by Timer6 formatted to six digits; for example, a value of 45296.7
				' gives Work045297. It is handed to subTabWorkFuncionarioDelecao after the first
				' pass and again at cleanup.
				If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy")) Or _
					dadosSelecaoFuncionario.inCedencia Or _
					dadosSelecaoFuncionario.inFuncao Then 

					glfTabelaWork = "Work" & Format6(Timer6(), "000000")
					
					Call subTabWorkFuncionarioCriacao(glfTabelaWork, dadosSelecaoFuncionario, False, False, False)
					
				End If
				
				' Selects the transport lines of the employees. A line counts when both validity
				' dates are null, or when its validity overlaps the measured month: it starts on
				' or before the last day (first day plus one month minus one day) and ends on or
				' after the first day. A line with only one date filled fails both branches and is
				' left out. Suspended lines count only if the suspension ends by the last day, and
				' at least one quantity must be positive.
				spcFuncionario = "SELECT DISTINCT Pessoa.CdPessoa AS CodigoPessoa, Pessoa.nmFuncionario, Funcionario.cdMatricula, " & vbNewLine & _
				 "                                   Funcionario.sqContrato, Funcionario.cdMatricula, Funcionario.cdFilial, Funcionario.cdEscalaTrabalho, " & vbNewLine & _
				 "                                   Funcionario.cdEscalaRepouso, Funcionario.tpPagamento, Funcionario.dtAdmissao, Funcionario.dtReintegracao, " & vbNewLine & _
				 "                                   Funcionario.dtAvisoPrevio, Funcionario.cdLocal, Funcionario.nrCartaoValeTransp, Funcionario.dtRescisao, " & vbNewLine & _
				 "                                   FuncionarioLinha.cdEmpresaTransp, FuncionarioLinha.cdLinhaTransp, FuncionarioLinha.QtMensal, " & vbNewLine & _
				 "                                   FuncionarioLinha.QtExtra, FuncionarioLinha.qtResEmp, FuncionarioLinha.qtEmpRes, FuncionarioLinha.DtInicioValidade, " & vbNewLine & _
				 "                                   FuncionarioLinha.DtFinalValidade, FuncionarioLinha.inSuspenso, FuncionarioLinha.DtFimSuspenso, " & vbNewLine & _
				 "                                   Lotacao.cdLotacao, Lotacao.cdOrganograma, EmpresaTransporte.cdVerba,  EmpresaTransporte.cdVerbaDesconto," & vbNewLine & _
				 "                                   0 AS TemMovEscala" & vbNewLine & _
				 "                     FROM Funcionario, Pessoa, lotacao, FuncionarioLinha, EmpresaTransporte " & vbNewLine & _
				 "                    WHERE Funcionario.CdPessoa" & "    = Pessoa.CdPessoa" & vbNewLine & _
				 "                      AND Funcionario.CdLocal" & "     = Lotacao.cdLocal" & vbNewLine & _
				 "                      AND Funcionario.CdMatricula" & " = FuncionarioLinha.CdMatricula" & vbNewLine & _
				 "                      AND Funcionario.SqContrato" & "  = FuncionarioLinha.SqContrato" & vbNewLine & _
				 "                      AND (" & vbNewLine & "                             (" & vbNewLine & "                                FuncionarioLinha.dtFinalValidade      IS NULL " & vbNewLine & "                                AND FuncionarioLinha.DtInicioValidade IS NULL" & vbNewLine & "                             )" & vbNewLine & "                             OR " & vbNewLine & "                             (" & vbNewLine & "                                FUNCIONARIOLINHA.DTINICIOVALIDADE    <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, glfDtApura)), "mm/dd/yyyy") & "#" & vbNewLine & "                                AND FUNCIONARIOLINHA.DTFINALVALIDADE >= #" & Format6(glfDtApura, "mm/dd/yyyy") & "#" & vbNewLine & "                             )" & vbNewLine & "                          )" & vbNewLine & "                      AND (" & vbNewLine & "                             (" & vbNewLine & "                                (FuncionarioLinha.inSuspenso = 'N')" & vbNewLine & "                                AND " & vbNewLine & "                                (FuncionarioLinha.DtFimSuspenso IS NULL)" & vbNewLine & "                             ) " & vbNewLine & "                             OR " & vbNewLine & "                             (" & vbNewLine & "                                (FuncionarioLinha.inSuspenso = 'S')" & vbNewLine & "                                AND " & vbNewLine & "                                (FuncionarioLinha.DtFimSuspenso <=  #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, glfDtApura)), "mm/dd/yyyy") & "#)" & vbNewLine & "                             )" & vbNewLine & "                         )" & vbNewLine & "                     AND (" & vbNewLine & "                            FuncionarioLinha.qtResEmp    > 0" & vbNewLine & "                            OR FuncionarioLinha.qtEmpRes > 0" & vbNewLine & "                            OR FuncionarioLinha.qtMensal > 0" & vbNewLine & "                            OR FuncionarioLinha.qtExtra  > 0" & vbNewLine & "                         )" & vbNewLine & "                     AND FuncionarioLinha.cdEmpresaTransp = EmpresaTransporte.cdEmpresaTransp" & vbNewLine & "                     AND Lotacao.cdOrganograma            = " & dadosSelecaoFuncionario.cdOrganograma
				
				spcInicio = ""
				spcTermino = ""
				
				' Special process VT01 with transferred quantities narrows the selection to
				' employees with an absence or leave overlapping a five-month window. The window
				' runs from the first day two months before the measured month to the last day two
				' months after it. The four OR branches cover the overlap cases: start inside, end
				' inside, open-ended, and spanning the window.
				If glfProcessoEspVT01 = -1 And glfConsideraQtCedida = -1 Then
					spcInicio = Format6(DateAdd6("m", -2, glfDtApura), "dd/mm/yyyy")
					spcTermino = Format6(DateAdd6("d", -1, DateAdd6("m", 3, glfDtApura)), "dd/mm/yyyy")
					spcFuncionario = spcFuncionario & " AND (" & vbNewLine & "                                EXISTS ( " & vbNewLine & "                                          SELECT cdMatricula " & vbNewLine & "                                            FROM MovimentoFrequencia " & vbNewLine & "                                           WHERE (" & vbNewLine & "                                                    MovimentoFrequencia.cdMatricula  " & "  = Funcionario.cdMatricula " & vbNewLine & "                                                    AND MovimentoFrequencia.sqContrato = Funcionario.sqContrato" & vbNewLine & "                                                 )" & vbNewLine & "                                             AND (" & vbNewLine & "                                                    (" & vbNewLine & "                                                       DtInicio BETWEEN #" & Format6(spcInicio, "mm/dd/yyyy") & "# " & vbNewLine & "                                                                    AND #" & Format6(spcTermino, "mm/dd/yyyy") & "#" & vbNewLine & "                                                    )" & vbNewLine & "                                                    OR " & vbNewLine & "                                                    (" & vbNewLine & "                                                       DtFim BETWEEN #" & Format6(spcInicio, "mm/dd/yyyy") & "# " & vbNewLine & "                                                                 AND #" & Format6(spcTermino, "mm/dd/yyyy") & "#" & vbNewLine & "                                                    )" & vbNewLine & "                                                    OR " & vbNewLine & "                                                    (" & vbNewLine & "                                                       DtFim IS NULL " & vbNewLine & "                                                       AND DtInicio <= #" & Format6(spcTermino, "mm/dd/yyyy") & "#" & vbNewLine & "                                                    )" & vbNewLine & "                                                    OR " & vbNewLine & "                                                    (" & vbNewLine & "                                                       DtFim        >= #" & Format6(spcInicio, "mm/dd/yyyy") & "# " & vbNewLine & "                                                       and DtInicio <= #" & Format6(spcTermino, "mm/dd/yyyy") & "#" & vbNewLine & "                                                    )" & vbNewLine & "                                                )" & vbNewLine & "                                            AND cdAusencia IN (0,"
					
					glfContador = 0
					' Absence codes come from glfFalta starting at index 1. Blank entries are
					' skipped, and each code is followed by a comma after the fixed leading 0.
					For glfContador = 1 To UBound6(glfFalta, 1)
						If glfFalta(glfContador).campo1 <> "" Then
							spcFuncionario = spcFuncionario & glfFalta(glfContador).campo1 & ","
						End If
					Next glfContador
					
					' The last character is always a comma here, either from the last code or from
					' the fixed "0," itself. Cutting it leaves a valid list: "IN (0,3,7," becomes
					' "IN (0,3,7", and with no codes the list is just "IN (0".
					spcFuncionario = Mid(spcFuncionario, 1, Len6(spcFuncionario) - 1)
					
					' The leave branch is built the same way, with motive codes taken from
					' glfMovimento. The three closing parentheses end the IN list, the EXISTS and
					' the outer AND group.
					spcFuncionario = spcFuncionario & " ))" & vbNewLine & "                        OR EXISTS ( SELECT cdMatricula " & vbNewLine & "                                      FROM HistoricoAfastamento " & vbNewLine & "                                     WHERE (" & vbNewLine & "                                              HistoricoAfastamento.cdMatricula    = Funcionario.cdMatricula " & vbNewLine & "                                              AND HistoricoAfastamento.sqContrato = Funcionario.sqContrato " & vbNewLine & "                                           )" & vbNewLine & "                                       AND (" & vbNewLine & "                                             (" & vbNewLine & "                                                DtInicioAfastamento BETWEEN #" & Format6(spcInicio, "mm/dd/yyyy") & "# " & vbNewLine & "                                                                        AND #" & Format6(spcTermino, "mm/dd/yyyy") & "#" & vbNewLine & "                                             )" & vbNewLine & "                                             OR  " & vbNewLine & "                                             (" & vbNewLine & "                                                DtFimAfastamento BETWEEN #" & Format6(spcInicio, "mm/dd/yyyy") & "# " & vbNewLine & "                                                                     AND #" & Format6(spcTermino, "mm/dd/yyyy") & "#" & vbNewLine & "                                             )" & vbNewLine & "                                             OR  " & vbNewLine & "                                             (" & vbNewLine & "                                                DtFimAfastamento IS NULL " & vbNewLine & "                                                AND DtInicioAfastamento <= #" & Format6(spcTermino, "mm/dd/yyyy") & "#" & vbNewLine & "                                             )" & vbNewLine & "                                             OR  " & vbNewLine & "                                             (" & vbNewLine & "                                                DtFimAfastamento        >= #" & Format6(spcInicio, "mm/dd/yyyy") & "# " & vbNewLine & "                                                AND DtInicioAfastamento <= #" & Format6(spcTermino, "mm/dd/yyyy") & "#" & vbNewLine & "                                             )" & vbNewLine & "                                           )" & vbNewLine & "                                       AND CdMotivoAfastamento IN(0,"

					For glfContador = 1 To UBound6(glfMovimento, 1)
						If glfMovimento(glfContador).campo1 <> "" Then
							spcFuncionario = spcFuncionario & glfMovimento(glfContador).campo1 & ","
						End If
					Next glfContador
					
					spcFuncionario = Mid(spcFuncionario, 1, Len6(spcFuncionario) - 1)
					
					spcFuncionario = spcFuncionario & " )))"
				End If
				
				' Only movements of the measured month count here, so an employee whose movements
				' are all in other months is still selected.
				If glfinQuemAindaNãoFoiCalculado = -1 Then
					spcFuncionario = spcFuncionario & " AND NOT EXISTS ( SELECT cdMatricula from MovimentoTransporte " & vbNewLine & _
					 "                                           WHERE (" & vbNewLine & _
					 "                                                    MovimentoTransporte.cdMatricula" & "     = Funcionario.cdMatricula " & vbNewLine & _
					 "                                                    AND  MovimentoTransporte.sqContrato = Funcionario.sqContrato " & vbNewLine & _
					 "                                                 )" & vbNewLine & "                                             AND (" & vbNewLine & _
					 "                                                    MovimentoTransporte.DtRefPeriodo = #" & Format6(glfDtApura, "mm/dd/yyyy") & "#" & vbNewLine & _
					 "                                                 )" & vbNewLine & "                                         )"
				End If
				
				' Every fragment appended to this query begins with AND, so the fragments can be
				' added in any order. Only the ORDER BY has to come last.
				spcFuncionario = spcFuncionario & funSQLSelecao(glfTabelaWork, dadosSelecaoFuncionario)
				
				' When the discount month is the payroll month and the user declined to
				' recalculate employees with payroll records, anyone with a FichaFinanceira row
				' for that competence with calculation type 9 and habilitation 1 is excluded. In
				' every other case, glcSQL keeps a copy of the query as built so far, without the
				' rescission filter and the ORDER BY.
				If Format6(glfDtRefDesconto, "yyyy/mm") = Format6(glbDtRef, "yyyy/mm") Then
					If wContinua = False Then
						spcFuncionario = spcFuncionario & " AND NOT EXISTS (SELECT FichaFinanceira.cdMatricula From FichaFinanceira" & vbNewLine & "                                              WHERE (" & vbNewLine & "                                                       FichaFinanceira.cdMatricula    = Funcionario.cdMatricula" & vbNewLine & "                                                       AND FichaFinanceira.sqContrato = Funcionario.sqContrato" & vbNewLine & "                                                    )" & vbNewLine & "                                                AND FichaFinanceira.dtCompetencia = #" & Format6(glfDtRefDesconto, "mm/dd/yyyy") & "#" & vbNewLine & "                                                AND (" & vbNewLine & "                                                       FichaFinanceira.tpCalculo         = 9" & vbNewLine & "                                                       AND FichaFinanceira.sqHabilitacao = 1" & vbNewLine & "                                                    )" & vbNewLine & "                                            )"
					Else 
						glcSQL = spcFuncionario
					End If
				Else 
					glcSQL = spcFuncionario
				End If
				
				' Employees whose rescission was calculated before the discount date are dropped.
				' Ordering by registration and contract is required, because the loops below
				' detect a new employee only by comparing each row with the previous one.
				spcFuncionario = spcFuncionario & " AND (" & vbNewLine & "                            dtCalcRescisao IS NULL " & vbNewLine & "                            OR dtCalcRescisao >= #" & Format6(glfDtRefDesconto, "mm/dd/yyyy") & "#" & vbNewLine & "                         )" & vbNewLine & "                     ORDER BY " & vbNewLine & "                     Funcionario.cdMatricula, Funcionario.sqContrato "

				' With a work table, the query text is rewritten by
				' subTabWorkFuncionarioSubstituicao, and glcSQL is overwritten with the final
				' rewritten text.
				If glfTabelaWork <> "Funcionario" Then
					spcFuncionario = subTabWorkFuncionarioSubstituicao(glfTabelaWork, spcFuncionario)
					glcSQL = spcFuncionario
				End If

				If supCreateRecordset(spcFuncionario, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpReadOnly, glbPlataforma, sncFuncionario) = False Then
					Exit Sub
				End If
				' No employee means nothing to calculate, and glfControle = -1 keeps the run out
				' of the update log. If rows exist but wContinua is False, the deletion pass is
				' skipped and the calculation starts at otimmm.
				If sncFuncionario.EOF Then 
	                supSMsgBox("Não existem dados para cálculo.", Microsoft.VisualBasic.MsgBoxStyle.Information)
	                glfControle = -1
					GoTo TrataProgr2
				ElseIf wContinua = False Then
					GoTo otimmm
				End If
				
				' The sentinel "0" makes the first row count as a new employee.
				glfCdMatriculaAnt = "0"
				glfSqContratoAnt = "0"
				
				wHoraIni = Now
				lblFuncionario.Caption = "Eliminando Cálculo Anterior - Início: " & Format6(wHoraIni, "hh:nn:ss")
				
				' glfPcProgresso is the percentage each row is worth. With 40 rows it is 2.5, so
				' after 10 rows the bar shows 25.
				If sncFuncionario.EOF = False Then
					glfTotalFunc = sncFuncionario.RecordCount
					glfPcProgresso = 100 / sncFuncionario.RecordCount
					glfQtdeProcessados = 0
				End If
				
				' Deletion pass. Each registration and contract pair is handed once to
				' DeletaCalculoMatricula, for the discount date, calculation type 9 and
				' habilitation 1; an employee with several transport lines appears on several
				' consecutive rows. On cancel the loop is left with Exit Do, and the check after
				' otimmm then sends the run to cleanup.
				Do While sncFuncionario.EOF = False
					glfQtdeProcessados = glfQtdeProcessados + 1
                    If supAmbienteDesktop = True Then
                       pnlPercentual.FloodPercent = CShort(glfQtdeProcessados * glfPcProgresso)
                    End If
					DoEvents6()
					If glbRelatorioCancelado = True Or glfCancelaCalculo = -1 Then 
						Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                        If supAmbienteDesktop = True Then
                           pnlPercentual.Visible  = False
                        End If
						glfProcessando = False
						glfControle = -1
						Exit Do
					End If
					If glfCdMatriculaAnt <> sncFuncionario("cdMatricula").Value Or glfSqContratoAnt <> sncFuncionario("sqContrato").Value Then
						glfCdMatriculaAnt = CStr(sncFuncionario("cdMatricula").Value)
						glfSqContratoAnt = CStr(sncFuncionario("sqContrato").Value)
						Call DeletaCalculoMatricula(sncFuncionario("CODIGOPESSOA").Value, sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value, glfDtRefDesconto, 9, 1, False, False, False, 0, True, 0)
					End If
					sncFuncionario.MoveNext()
				Loop 
				
				lblFuncionario.Caption = "Eliminação (OK) - Início: " & Format6(wHoraIni, "hh:nn:ss") & " Término: " & Format6(Now, "hh:nn:ss")
				' The same recordset is rewound, so the calculation pass reads the same employees
				' whose earlier results were just deleted.
				sncFuncionario.MoveFirst()
' Per-pass reset. glfdtEscalaAnt is emptied so the first employee in the divergent scale branch
' regenerates the escala for the payroll month. glfcdPeriodo = 0 and glfLocal = 0 make the first
' tariff row and the first location count as new.
otimmm: 
				glfCdMatriculaAnt = "0"
				glfSqContratoAnt = "0"
				glfdtEscalaAnt = ""
				glfcdPeriodo = 0
				wPeriodoDe = ""
				glfLocal = 0
				glfNrCritica = 0
				glfTotalFunc = sncFuncionario.RecordCount
				glfPcProgresso = 100 / sncFuncionario.RecordCount
				glfQtdeProcessados = 0
				wHoraIni = Now
				glfJaCarregou = 0
				glfcdEscalaAnt = 0
                If supAmbienteDesktop = True Then
                   pnlPercentual.FloodPercent = 0
                End If
                
                If glbRelatorioCancelado = True Or glfCancelaCalculo = -1 Then 
					Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    If supAmbienteDesktop = True Then
                       pnlPercentual.Visible  = False
                    End If
					glfProcessando = False
					glfControle = -1
					GoTo TrataProgr2
				End If
                   
				lblFuncionario.Caption = "Processando Cálculo - Início: " & Format6(wHoraIni, "hh:nn:ss")

				' Calculation pass: one iteration per employee transport line, in registration and
				' contract order.
				Do While sncFuncionario.EOF = False

					If glbRelatorioCancelado = True Or glfCancelaCalculo = -1 Then 
						Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
						lblFuncionario.Caption = "Cálculo Interrompido - Processados: " & CStr(glfQtdeProcessados) & " de " & CStr(glfTotalFunc)
                        If supAmbienteDesktop = True Then
                           pnlPercentual.Visible  = False
                        End If
						glfProcessando = False
						glfControle = -1
						GoTo TrataProgr2
					End If

					glfQtdeProcessados = glfQtdeProcessados + 1
					
					lblFuncionario.Caption = "Processando Cálculo - " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("sqContrato").Value & "  ( " & CStr(glfQtdeProcessados) & " de " & CStr(glfTotalFunc) & " ) "

					' Calendar and discount counters are rebuilt only when the registration,
					' contract or transport company changes. Further lines of the same employee
					' and company reuse the day counts already computed. All counters are zeroed
					' first, so nothing carries over from the previous employee.
					If glfCdMatriculaAnt <> sncFuncionario("cdMatricula").Value Or glfSqContratoAnt <> sncFuncionario("sqContrato").Value Or glfCdEmpresaTransp <> sncFuncionario("CdEmpresaTransp").Value Then
						glfCdMatriculaAnt = CStr(sncFuncionario("cdMatricula").Value)
						glfSqContratoAnt = CStr(sncFuncionario("sqContrato").Value)
						glfCdEmpresaTransp = sncFuncionario("CdEmpresaTransp").Value
						glfAbortaCalculo = 0
						glfNrDiasUteisTotal = 0
						glfNrDiasUteis = 0
						glfNrDiasUteis2 = 0
						glfFeriasDesc = 0
						glfFeriasDesc2 = 0
						glfFeriadoDesc = 0
						glfFeriadoDesc2 = 0
						glfAfastDesc = 0
						glfAfastDesc2 = 0
						glfFaltaDesc = 0
						glfFaltaDesc2 = 0
						glfAdmissaoDesc = 0
						glfDemissaoDesc = 0
						glfSuspensoDesc = 0
						
						glcDiasFeriadoValeTrans = 0
						glcDiasUteisFeriasVTrans = 0
						glcDiasFeriadoFeriasVTrans = 0
						glcDiasUteisAfastVTrans = 0
						glcDiasFeriadoAfastVTrans = 0
						glcDiasUteisFaltaVTrans = 0
						
						glfcdEscalaAnt = sncFuncionario("cdEscalaTrabalho").Value
						
						'Abertura de Escala
						spcEscala = "SELECT * " & vbNewLine & "                             FROM Escala " & vbNewLine & "                            WHERE cdEscala = " & sncFuncionario("cdEscalaTrabalho").Value
						
						' A failed or empty Escala read ends the whole calculation with Exit Sub,
						' after passing a message to CriticaCalendario, rather than skipping this
						' employee. The cleanup after TrataProgr2 does not run on this path.
						If supCreateRecordset(spcEscala, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpReadOnly, glbPlataforma, SnpEscala) = False Then
							glfAbortaCalculo = -1
							CriticaCalendario("Erro Acesso tabela Escala")
							Exit Sub
						End If
						If SnpEscala.EOF = True Then
							glfAbortaCalculo = -1
							CriticaCalendario("Escala " & sncFuncionario("cdEscalaTrabalho").Value & " não encontrada. - " & sncFuncionario("cdMatricula").Value)
							Exit Sub
						End If
						
						' Three counting modes: scale (optEscala), measured period (optApuracao),
						' and distinct periods otherwise, through ApuraDistinto. Only the scale
						' mode with glfDivergencia seeds glfNrDiasUteis from glfNrDiasUteisTotal
						' and then applies DescontaDiasReferencia.
						If optEscala.Value = True Then 
							If glfDivergencia Then 
								Call CarregaCalendario(glfDtApura)
								glfNrDiasUteis = glfNrDiasUteisTotal
								glfNrDiasUteis2 = glfNrDiasUteisTotal
								' When the measured month is not the payroll month, the glc
								' counters are zeroed, and the escala and the employee's periods
								' and hours are rebuilt for glbDtRef before DescontaDiasReferencia
								' runs. The escala is regenerated only while glfdtEscalaAnt
								' differs from glfDtApura, and it is set to glfDtApura here, so
								' this happens once per pass. If glcPeriodoPontoDe is then not a
								' date, the line skips to trataprog.
								If glfDtApura <> glbDtRef Then 
									glcDiasFeriadoValeTrans = 0
									glcDiasUteisFeriasVTrans = 0
									glcDiasFeriadoFeriasVTrans = 0
									glcDiasUteisAfastVTrans = 0
									glcDiasFeriadoAfastVTrans = 0
									glcDiasUteisFaltaVTrans = 0
									If glfdtEscalaAnt <> glfDtApura Then 
										glfdtEscalaAnt = glfDtApura
										Redim6(MatrizInstalacaoCalendario, 0, 0)
										ReDim MatrizInstalacaoEscala(0)
										locCdEscalaAnt_B0 = 0
										locCdFilialAnt_B0 = 0
										GlcTipoCalculo = 9
										glcDataCalculo = glbDtRef
										Call Calendario_A0_GeraEscala(glbDtRef, 0, 0, 0, False, True)
									End If
									Call Calendario_B0_PeriodoDeAte(sncFuncionario("cdFilial").Value, sncFuncionario("cdEscalaTrabalho").Value, glbDtRef, glbDtRef)
									Call Calendario_B0_HrsFuncionario(sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value, sncFuncionario("cdFilial").Value, sncFuncionario("cdEscalaTrabalho").Value, sncFuncionario("cdEscalaRepouso").Value, glbDtRef, glbDtRef, sncFuncionario("TpPagamento").Value, sncFuncionario("dtAdmissao").Value, sncFuncionario("dtreintegracao").Value, glcDtRescisao, sncFuncionario("dtAvisoPrevio").Value, False, CStr(sncFuncionario("inPagaDiaDesligamento").Value))
									If IsDate6(glcPeriodoPontoDe) = False Then
										GoTo TrataProg
									End If
								End If
								Call DescontaDiasReferencia()
							Else 
								Call CarregaCalendario(glfDtApura)
								glfNrDiasUteis = glfNrDiasUteisTotal
								glfNrDiasUteis2 = glfNrDiasUteisTotal
							End If
						Else 
							If optApuracao.Value = True Then 
								CarregaCalendario(glfDtApura)
							Else 
								Call ApuraDistinto(glfDtApura)
							End If
						End If
						
						SnpEscala.Close()
					End If
					
					' glfAbortaCalculo is shared. If any routine called above left it non-zero,
					' this employee line skips the tariff lookup and goes straight to the progress
					' step.
					If glfAbortaCalculo Then
						GoTo TrataProg
					End If
					
					' The organ of the location is looked up only when cdlocal changes, so
					' consecutive rows in the same location reuse glfcdOrgao. Because glfLocal
					' starts at 0, a location code of 0 is looked up on every row.
					If glfLocal = 0 Then
						glfLocal = sncFuncionario("cdlocal").Value
					Else 
						If glfLocal = sncFuncionario("cdlocal").Value Then
							GoTo cmdcald10
						Else 
							glfLocal = sncFuncionario("cdlocal").Value
						End If
					End If
					glfcdOrgao = AcessaOrgao(sncFuncionario("cdlocal").Value)
					' ProcuraOrgaoPai is called only when glfInQuebraVale is positive and glfNivel
					' exceeds it. Otherwise the organ from AcessaOrgao is used as it is.
					If glfInQuebraVale > 0 And glfNivel > glfInQuebraVale Then
						Call ProcuraOrgaoPai()
					End If
cmdcald10: 
					' The tariff lotation key is the organ code with its mask removed when a break
					' level exists, or a single space otherwise.
					If glfInQuebraVale Then
						glfTeste = supTiraMascara(glfcdOrgao, glfRetorno)
					Else 
						glfTeste = Space(1)
					End If
					
					' Tariff rows for this company and line in the measured month, ordered by
					' period code so that equal codes arrive next to each other.
					spcSQL = "SELECT DISTINCT * " & vbNewLine & "                         FROM LinhaPeriodo" & vbNewLine & "                        WHERE CdLotacao" & "       = '" & glfTeste & "' " & vbNewLine & "                          AND DtRefPeriodo    = #" & Format6(glfDtApura, "mm/dd/yyyy") & "# " & vbNewLine & "                          AND CdEmpresaTransp =  " & sncFuncionario("CdEmpresaTransp").Value & vbNewLine & "                          And CdLinhaTransp   =  " & sncFuncionario("CdLinhaTransp").Value & vbNewLine & "                     ORDER BY CdPeriodoTransp"
					
					If supCreateRecordset(spcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpReadOnly, glbPlataforma, snpLinhaPeriodo) = False Then GoTo TrataProg
					
					' Each LinhaPeriodo row yields one movement: the day count for its period is
					' computed, then GravaMovtoTransporte is called. It takes no arguments, so it
					' can only use the shared globals and open recordsets.
					If snpLinhaPeriodo.EOF = False Then
						Do While snpLinhaPeriodo.EOF = False
							' glfcdPeriodo carries the last period code across rows and employees.
							' It is 0 only for the first tariff row of the pass.
							If glfcdPeriodo = 0 Then
								glfcdPeriodo = snpLinhaPeriodo("CdPeriodoTransp").Value
							Else 
								' A row whose period code equals the previous one reuses
								' wPeriodoDe and wPeriodoAte from the last PeriodoTransporte read.
								' The days are recounted from MatrizCalendario, and the code then
								' jumps straight to writing the movement.
								If glfcdPeriodo = snpLinhaPeriodo("CdPeriodoTransp").Value Then
									If optEscala.Value = True Then 
										If glfDivergencia Then 
											' In the divergent scale branch, the count already
											' seeded from glfNrDiasUteisTotal is kept, except that
											' a one-day period is forced to 1.
											If wPeriodoDe = wPeriodoAte Then 
												glfNrDiasUteis = 1
												glfNrDiasUteis2 = 1
											End If
										Else 
											glfNrDiasUteis = 0
											If wPeriodoDe = wPeriodoAte Then 
												glfNrDiasUteis = 1
												glfNrDiasUteis2 = 1
											Else 
												' Days are counted by day of month, from the day of
												' wPeriodoDe to the day of wPeriodoAte. For example,
												' days 5 to 9 with type T on 5, 6, 7 and 8 give 4.
												' If the end day is lower than the start day, the
												' loop runs zero times and the count stays 0. A
												' single-day period gives 1 without consulting the
												' calendar.
												For wDia = Day(wPeriodoDe) To Day(wPeriodoAte)
													If MatrizCalendario(wDia).tpDia.Value = "T" Then
														glfNrDiasUteis = glfNrDiasUteis + 1
													End If
												Next wDia
											End If
										End If
									Else 
										If optApuracao.Value = True Then 
											glfNrDiasUteis = 0
											If wPeriodoDe = wPeriodoAte Then 
												glfNrDiasUteis = 1
												glfNrDiasUteis2 = 1
											Else 
												For wDia = Day(wPeriodoDe) To Day(wPeriodoAte)
													If MatrizCalendario(wDia).tpDia.Value = "T" Then
														glfNrDiasUteis = glfNrDiasUteis + 1
													End If
												Next wDia
											End If
										Else 
											' In distinct mode, the deduction counters are
											' subtracted from the counted days. For example, 22
											' working days with 2 holidays and 5 vacation days
											' leave 15.
											glfNrDiasUteis = 0
											If wPeriodoDe = wPeriodoAte Then 
												glfNrDiasUteis = 1
												glfNrDiasUteis2 = 1
											Else 
												For wDia = Day(wPeriodoDe) To Day(wPeriodoAte)
													If MatrizCalendario(wDia).tpDia.Value = "T" Then
														glfNrDiasUteis = glfNrDiasUteis + 1
													End If
												Next wDia
											End If
											glfNrDiasUteis = glfNrDiasUteis - glfFeriadoDesc - glfAfastDesc - glfFeriasDesc - glfFaltaDesc - glfDemissaoDesc - glfAdmissaoDesc - glfSuspensoDesc
										End If
									End If
									' A negative result is clamped to 0; for example, 10 days
									' against 12 deducted days gives 0. Both outcomes continue at
									' OtmDiasUteis.
									If glfNrDiasUteis < 0 Then 
										glfNrDiasUteis = 0
										GoTo OtmDiasUteis
									End If
									GoTo OtmDiasUteis
								Else 
									glfcdPeriodo = snpLinhaPeriodo("CdPeriodoTransp").Value
								End If
							End If
							' For a new period code, the period dates are read for the measured
							' month.
							spcSQL = "SELECT * " & vbNewLine & "                                     FROM PeriodoTransporte " & vbNewLine & "                                    WHERE DtRefPeriodo    = #" & Format6(glfDtApura, "mm/dd/yyyy") & "# " & vbNewLine & "                                      AND CdPeriodoTransp =  " & snpLinhaPeriodo("CdPeriodoTransp").Value
							' If this query cannot be run, the count left from the previous row is
							' kept, and the movement is still written at OtmDiasUteis.
							If supCreateRecordset(spcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpReadOnly, glbPlataforma, SnpPeriodoTransporte) <> False Then
								' An empty PeriodoTransporte result leaves wPeriodoDe, wPeriodoAte
								' and the day count as they were from the previous row.
								If SnpPeriodoTransporte.EOF = False Then
									' The period is clipped to the employee line's validity. The
									' start is the later of dtInicioPeriodo and DtInicioValidade,
									' and the end is the earlier of dtFimPeriodo and
									' DtFinalValidade; a missing validity date leaves that bound
									' unchanged. Comparing yyyymmdd strings gives calendar order,
									' so a period from day 1 to day 30 with validity from day 10
									' yields day 10 to day 30.
									If IsDate6(sncFuncionario("dtInicioValidade").Value) = False Then
										wPeriodoDe = Format6(SnpPeriodoTransporte("dtInicioPeriodo").Value, "dd/mm/yyyy")
									Else 
										If Format6(sncFuncionario("dtInicioValidade").Value, "yyyymmdd") > Format6(SnpPeriodoTransporte("dtInicioPeriodo").Value, "yyyymmdd") Then
											wPeriodoDe = Format6(sncFuncionario("dtInicioValidade").Value, "dd/mm/yyyy")
										Else 
											wPeriodoDe = Format6(SnpPeriodoTransporte("dtInicioPeriodo").Value, "dd/mm/yyyy")
										End If
									End If
									If IsDate6(sncFuncionario("DtFinalValidade").Value) = False Then
										wPeriodoAte = Format6(SnpPeriodoTransporte("dtFimPeriodo").Value, "dd/mm/yyyy")
									Else 
										If Format6(sncFuncionario("DtFinalValidade").Value, "yyyymmdd") < Format6(SnpPeriodoTransporte("dtFimPeriodo").Value, "yyyymmdd") Then
											wPeriodoAte = Format6(sncFuncionario("DtFinalValidade").Value, "dd/mm/yyyy")
										Else 
											wPeriodoAte = Format6(SnpPeriodoTransporte("dtFimPeriodo").Value, "dd/mm/yyyy")
										End If
									End If
									If optEscala.Value = True Then 
										If glfDivergencia Then 
											If wPeriodoDe = wPeriodoAte Then 
												glfNrDiasUteis = 1
												glfNrDiasUteis2 = 1
											End If
										Else 
											glfNrDiasUteis = 0
											If wPeriodoDe = wPeriodoAte Then 
												glfNrDiasUteis = 1
												glfNrDiasUteis2 = 1
											Else 
												For wDia = Day(wPeriodoDe) To Day(wPeriodoAte)
													If MatrizCalendario(wDia).tpDia.Value = "T" Then
														glfNrDiasUteis = glfNrDiasUteis + 1
													End If
												Next wDia
											End If
										End If
									Else 
										If optApuracao.Value = True Then 
											glfNrDiasUteis = 0
											If wPeriodoDe = wPeriodoAte Then 
												glfNrDiasUteis = 1
												glfNrDiasUteis2 = 1
											Else 
												For wDia = Day(wPeriodoDe) To Day(wPeriodoAte)
													If MatrizCalendario(wDia).tpDia.Value = "T" Then
														glfNrDiasUteis = glfNrDiasUteis + 1
													End If
												Next wDia
											End If
										Else 
											glfNrDiasUteis = 0
											If wPeriodoDe = wPeriodoAte Then 
												glfNrDiasUteis = 1
												glfNrDiasUteis2 = 1
											Else 
												For wDia = Day(wPeriodoDe) To Day(wPeriodoAte)
													If MatrizCalendario(wDia).tpDia.Value = "T" Then
														glfNrDiasUteis = glfNrDiasUteis + 1
													End If
												Next wDia
											End If
											glfNrDiasUteis = glfNrDiasUteis - glfFeriadoDesc - glfAfastDesc - glfFeriasDesc - glfFaltaDesc - glfDemissaoDesc - glfAdmissaoDesc - glfSuspensoDesc
										End If
									End If
								End If
								If glfNrDiasUteis < 0 Then 
									glfNrDiasUteis = 0
								End If
								SnpPeriodoTransporte.Close()
							End If
OtmDiasUteis: 
							' Reached for every tariff row, whether its days were computed here,
							' reused for a repeated period code, or left over after a failed or
							' empty period read.
							GravaMovtoTransporte()
							snpLinhaPeriodo.MoveNext()
						Loop 
						
					Else 
						' With no tariff row for this employee line, Imprime is called instead of
						' writing a movement. The report-cancel flag is tested both before and
						' after the call.
						If glbRelatorioCancelado Then
							glfControle = -1
							GoTo TrataProgr2
						End If
						Imprime()
						If glbRelatorioCancelado Then
							glfControle = -1
							GoTo TrataProgr2
						End If
					End If
					
					' snpLinhaPeriodo is closed after every line whose tariff query ran, before
					' the next line reopens it.
					snpLinhaPeriodo.Close()
					
trataprog: 
					' glfTotal is the percentage reached so far, and CShort rounds it for the bar.
					' With 2.5 per row, three rows give 7.5, shown as 8.
					glfTotal = glfQtdeProcessados * glfPcProgresso
                    If supAmbienteDesktop = True Then
                       pnlPercentual.FloodPercent = CShort(glfTotal)
                    End If
					DoEvents6()
					
					' The recordset is advanced before the cancel check, so the interrupted
					' message reports the rows already counted in glfQtdeProcessados.
					sncFuncionario.MoveNext()
					If glbRelatorioCancelado = True Or glfCancelaCalculo = -1 Then 
						Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
						lblFuncionario.Caption = "Cálculo Interrompido - Processados: " & CStr(glfQtdeProcessados) & " de " & CStr(glfTotalFunc)
						If supAmbienteDesktop = True Then
                           pnlPercentual.Visible  = False
                        End If
						glfProcessando = False
						glfControle = -1
						GoTo TrataProgr2
					End If
				Loop 
				
				' The first pass is over. Its recordset and any work table are released before
				' sncFuncionario is reused for the second pass.
				sncFuncionario.Close()
				
				If glfTabelaWork <> "Funcionario" Then
					subTabWorkFuncionarioDelecao(glfTabelaWork)
				End If

				' Second pass: employees in the organogram who have a movement for the measured
				' month whose company, line, period, tariff value and month have no matching
				' LinhaPeriodo row. The validity, suspension, quantity and rescission conditions
				' match the first query. The user's selection filter, the work table and the
				' optional restrictions are not part of this query.
				spcFuncionario = "SELECT DISTINCT Pessoa.CdPessoa AS CodigoPessoa, Pessoa.nmFuncionario, Funcionario.cdMatricula, " & vbNewLine & _
				 "                                   Funcionario.sqContrato, Funcionario.cdMatricula, Funcionario.cdFilial, Funcionario.cdEscalaTrabalho, " & vbNewLine & _
				 "                                   Funcionario.cdEscalaRepouso, Funcionario.tpPagamento, Funcionario.dtAdmissao, Funcionario.dtReintegracao, " & vbNewLine & _
				 "                                   Funcionario.dtAvisoPrevio, Funcionario.cdLocal, Funcionario.nrCartaoValeTransp, Funcionario.dtRescisao, " & vbNewLine & _
				 "                                   FuncionarioLinha.cdEmpresaTransp, FuncionarioLinha.cdLinhaTransp, FuncionarioLinha.QtMensal, " & vbNewLine & _
				 "                                   FuncionarioLinha.QtExtra, FuncionarioLinha.qtResEmp, FuncionarioLinha.qtEmpRes, " & vbNewLine & _
				 "                                   FuncionarioLinha.DtInicioValidade, FuncionarioLinha.inSuspenso, FuncionarioLinha.DtFimSuspenso, " & vbNewLine & _
				 "                                   Lotacao.cdLotacao, Lotacao.cdOrganograma, EmpresaTransporte.cdVerba, EmpresaTransporte.cdVerbaDesconto, " & vbNewLine & _
				 "                                   0 AS TemMovEscala" & vbNewLine & _
				 "                     FROM Funcionario, Pessoa, lotacao, FuncionarioLinha, EmpresaTransporte " & vbNewLine & _
				 "                    WHERE Funcionario.CdPessoa" & "    = Pessoa.CdPessoa" & vbNewLine & _
				 "                      AND Funcionario.CdLocal" & "     = Lotacao.cdLocal" & vbNewLine & _
				 "                      AND Funcionario.CdMatricula" & " = FuncionarioLinha.CdMatricula" & vbNewLine & _
				 "                      AND Funcionario.SqContrato" & "  = FuncionarioLinha.SqContrato" & vbNewLine & _
				 "                      AND (" & vbNewLine & "                             (" & vbNewLine & "                                FuncionarioLinha.dtFinalValidade      IS NULL " & vbNewLine & "                                AND FuncionarioLinha.DtInicioValidade IS NULL" & vbNewLine & "                             )" & vbNewLine & "                             OR" & vbNewLine & "                             (" & vbNewLine & "                                FUNCIONARIOLINHA.DTINICIOVALIDADE    <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, glfDtApura)), "mm/dd/yyyy") & "#" & vbNewLine & "                                AND FUNCIONARIOLINHA.DTFINALVALIDADE >= #" & Format6(glfDtApura, "mm/dd/yyyy") & "#" & vbNewLine & "                              )" & vbNewLine & "                          )" & vbNewLine & "                      AND (" & vbNewLine & "                              (" & vbNewLine & "                                 (FuncionarioLinha.inSuspenso = 'N')" & vbNewLine & "                                 AND " & vbNewLine & "                                 (FuncionarioLinha.DtFimSuspenso IS NULL)" & vbNewLine & "                              ) " & vbNewLine & "                              OR " & vbNewLine & "                              (" & vbNewLine & "                                 (FuncionarioLinha.inSuspenso = 'S')" & vbNewLine & "                                 and " & vbNewLine & "                                 (FuncionarioLinha.DtFimSuspenso <=  #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, glfDtApura)), "mm/dd/yyyy") & "#)" & vbNewLine & "                              )" & vbNewLine & "                          ) " & vbNewLine & "                      AND (" & vbNewLine & "                              FuncionarioLinha.qtResEmp     > 0" & vbNewLine & "                              OR  FuncionarioLinha.qtEmpRes > 0" & vbNewLine & "                              OR  FuncionarioLinha.qtMensal > 0" & vbNewLine & "                              OR  FuncionarioLinha.qtExtra  > 0" & vbNewLine & "                          )" & vbNewLine & "                      AND FuncionarioLinha.cdEmpresaTransp = EmpresaTransporte.cdEmpresaTransp" & vbNewLine & "                      AND Lotacao.cdOrganograma            = " & dadosSelecaoFuncionario.cdOrganograma & vbNewLine & "                      AND EXISTS ( " & vbNewLine & "                                    SELECT cdMatricula" & vbNewLine & "                                      FROM MovimentoTransporte " & vbNewLine & "                                     WHERE (" & vbNewLine & "                                              MovimentoTransporte.cdMatricula      = Funcionario.cdMatricula " & vbNewLine & "                                              AND MovimentoTransporte.sqContrato   = Funcionario.sqContrato" & vbNewLine & "                                              AND MovimentoTransporte.DtRefPeriodo = #" & Format6(glfDtApura, "mm/dd/yyyy") & "#" & vbNewLine & "                                           )" & vbNewLine & "                                         AND NOT EXISTS ( SELECT vlTarifa " & vbNewLine & "                                                            FROM LinhaPeriodo " & vbNewLine & "                                                           WHERE (" & vbNewLine & "                                                                     MovimentoTransporte.CdEmpresaTransp      = LinhaPeriodo.CdEmpresaTransp " & vbNewLine & "                                                                     AND MovimentoTransporte.CdLinhaTransp    = LinhaPeriodo.CdLinhaTransp" & vbNewLine & "                                                                     AND  MovimentoTransporte.CdPeriodoTransp =  LinhaPeriodo.CdPeriodoTransp" & vbNewLine & "                                                                     AND MovimentoTransporte.vlTarifa         = LinhaPeriodo.VlTarifa" & vbNewLine & "                                                                     AND  MovimentoTransporte.DtRefPeriodo    = LinhaPeriodo.DtRefPeriodo" & vbNewLine & "                                                                 )" & vbNewLine & "                                                         )" & vbNewLine & "                               )" & vbNewLine & "                      AND (" & vbNewLine & "                               dtCalcRescisao IS NULL " & vbNewLine & "                               OR dtCalcRescisao >= #" & Format6(glfDtRefDesconto, "mm/dd/yyyy") & "#" & vbNewLine & "                          )" & vbNewLine & "          ORDER BY " & vbNewLine & "          Funcionario.cdMatricula, Funcionario.sqContrato "
				
				If supCreateRecordset(spcFuncionario, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpReadOnly, glbPlataforma, sncFuncionario) = False Then
					Exit Sub
				End If
				' With no such employee, the run goes to cleanup with glfControle still 0, so a
				' normal run with no mismatched tariffs is logged.
				If sncFuncionario.EOF Then GoTo TrataProgr2
				
				' As in the first pass, earlier results are deleted only when wContinua is True.
				If wContinua = False Then
					GoTo otimmm2
				End If
				
				glfCdMatriculaAnt = "0"
				glfSqContratoAnt = "0"
				
				wHoraIni = Now
				lblFuncionario.Caption = "ReCálculo Tarifas Alteradas-Eliminando Cálculo Anterior - Início: " & Format6(wHoraIni, "hh:nn:ss")
				
				If sncFuncionario.EOF = False Then
					glfTotalFunc = sncFuncionario.RecordCount
					glfPcProgresso = 100 / sncFuncionario.RecordCount
					glfQtdeProcessados = 0
				End If
				
				' Same deletion as in the first pass, for the employees found by the tariff query.
				' On cancel this loop is left with Exit Do, and the recalculation loop below still
				' runs, since no cancel check follows it.
				Do While sncFuncionario.EOF = False
					glfQtdeProcessados = glfQtdeProcessados + 1
                    If supAmbienteDesktop = True Then
                       pnlPercentual.FloodPercent = CShort(glfQtdeProcessados * glfPcProgresso)
                    End If
					DoEvents6()
					If glbRelatorioCancelado = True Or glfCancelaCalculo = -1 Then 
		              	Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                        If supAmbienteDesktop = True Then
                           pnlPercentual.Visible  = False
                        End If
						glfProcessando = False
		             	glfControle = -1
		             	Exit Do
					End If
					If glfCdMatriculaAnt <> sncFuncionario("cdMatricula").Value Or glfSqContratoAnt <> sncFuncionario("sqContrato").Value Then
						glfCdMatriculaAnt = CStr(sncFuncionario("cdMatricula").Value)
						glfSqContratoAnt = CStr(sncFuncionario("sqContrato").Value)
						Call DeletaCalculoMatricula(sncFuncionario("CODIGOPESSOA").Value, sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value, glfDtRefDesconto, 9, 1, False, False, False, 0, True, 0)
					End If
					sncFuncionario.MoveNext()
				Loop 
				
				lblFuncionario.Caption = "Eliminação (OK) - Início: " & Format6(wHoraIni, "hh:nn:ss") & " Término: " & Format6(Now, "hh:nn:ss")
				sncFuncionario.MoveFirst()
' Same per-pass reset as at otimmm, so the second pass starts with no carried period code,
' location or escala month.
otimmm2: 
				glfCdMatriculaAnt = "0"
				glfSqContratoAnt = "0"
				glfdtEscalaAnt = ""
				glfcdPeriodo = 0
				wPeriodoDe = ""
				glfLocal = 0
				glfNrCritica = 0
				glfTotalFunc = sncFuncionario.RecordCount
				glfPcProgresso = 100 / sncFuncionario.RecordCount
				glfQtdeProcessados = 0
				wHoraIni = Now
				glfJaCarregou = 0
				glfcdEscalaAnt = 0
                If supAmbienteDesktop = True Then
                   pnlPercentual.FloodPercent = 0
                End If
				lblFuncionario.Caption = "ReCálculo Tarifas Alteradas - Início: " & Format6(wHoraIni, "hh:nn:ss")
				' Recalculation loop, following the first pass step by step. It does not test the
				' cancel flags itself, and it calls Imprime without the report-cancel tests.
				Do While sncFuncionario.EOF = False
					glfQtdeProcessados = glfQtdeProcessados + 1
					lblFuncionario.Caption = "ReCálculo Tarifas Alteradas - " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("sqContrato").Value & "  ( " & CStr(glfQtdeProcessados) & " de " & CStr(glfTotalFunc) & " ) "
					' Counters and calendar are rebuilt per registration, contract and transport
					' company, exactly as in the first pass.
					If glfCdMatriculaAnt <> sncFuncionario("cdMatricula").Value Or glfSqContratoAnt <> sncFuncionario("sqContrato").Value Or glfCdEmpresaTransp <> sncFuncionario("CdEmpresaTransp").Value Then
						glfCdMatriculaAnt = CStr(sncFuncionario("cdMatricula").Value)
						glfSqContratoAnt = CStr(sncFuncionario("sqContrato").Value)
						glfCdEmpresaTransp = sncFuncionario("CdEmpresaTransp").Value
						glfAbortaCalculo = 0
						glfNrDiasUteisTotal = 0
						glfNrDiasUteis = 0
						glfNrDiasUteis2 = 0
						glfFeriasDesc = 0
						glfFeriasDesc2 = 0
						glfFeriadoDesc = 0
						glfFeriadoDesc2 = 0
						glfAfastDesc = 0
						glfAfastDesc2 = 0
						glfFaltaDesc = 0
						glfFaltaDesc2 = 0
						glfAdmissaoDesc = 0
						glfDemissaoDesc = 0
						glfSuspensoDesc = 0
						
						glcDiasFeriadoValeTrans = 0
						glcDiasUteisFeriasVTrans = 0
						glcDiasFeriadoFeriasVTrans = 0
						glcDiasUteisAfastVTrans = 0
						glcDiasFeriadoAfastVTrans = 0
						glcDiasUteisFaltaVTrans = 0
						
						glfcdEscalaAnt = sncFuncionario("cdEscalaTrabalho").Value
						
						'Abertura de Escala
						spcEscala = "SELECT * " & vbNewLine & "                             FROM Escala " & vbNewLine & "                            WHERE cdEscala = " & sncFuncionario("cdEscalaTrabalho").Value
						
						If supCreateRecordset(spcEscala, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpReadOnly, glbPlataforma, SnpEscala) = False Then
							glfAbortaCalculo = -1
							CriticaCalendario("Erro Acesso tabela Escala")
							Exit Sub
						End If
						If SnpEscala.EOF = True Then
							glfAbortaCalculo = -1
							CriticaCalendario("Escala " & sncFuncionario("cdEscalaTrabalho").Value & " não encontrada. - " & sncFuncionario("cdMatricula").Value)
							Exit Sub
						End If
						
						If optEscala.Value = True Then 
							If glfDivergencia Then 
								Call CarregaCalendario(glfDtApura)
								glfNrDiasUteis = glfNrDiasUteisTotal
								glfNrDiasUteis2 = glfNrDiasUteisTotal
								' When the measured month differs from the payroll month, the
								' escala and the employee's periods are rebuilt for glbDtRef once
								' per pass. If glcPeriodoPontoDe is not a date, the line goes to
								' TrataProg2 without writing a movement.
								If glfDtApura <> glbDtRef Then 
									glcDiasFeriadoValeTrans = 0
									glcDiasUteisFeriasVTrans = 0
									glcDiasFeriadoFeriasVTrans = 0
									glcDiasUteisAfastVTrans = 0
									glcDiasFeriadoAfastVTrans = 0
									glcDiasUteisFaltaVTrans = 0
									If glfdtEscalaAnt <> glfDtApura Then 
										glfdtEscalaAnt = glfDtApura
										Redim6(MatrizInstalacaoCalendario, 0, 0)
										ReDim MatrizInstalacaoEscala(0)
										locCdEscalaAnt_B0 = 0
										locCdFilialAnt_B0 = 0
										GlcTipoCalculo = 9
										glcDataCalculo = glbDtRef
										Call Calendario_A0_GeraEscala(glbDtRef, 0, 0, 0, False, True)
									End If
									Call Calendario_B0_PeriodoDeAte(sncFuncionario("cdFilial").Value, sncFuncionario("cdEscalaTrabalho").Value, glbDtRef, glbDtRef)
									Call Calendario_B0_HrsFuncionario(sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value, sncFuncionario("cdFilial").Value, sncFuncionario("cdEscalaTrabalho").Value, sncFuncionario("cdEscalaRepouso").Value, glbDtRef, glbDtRef, sncFuncionario("TpPagamento").Value, sncFuncionario("dtAdmissao").Value, sncFuncionario("dtreintegracao").Value, glcDtRescisao, sncFuncionario("dtAvisoPrevio").Value, False, CStr(sncFuncionario("inPagaDiaDesligamento").Value))
									If IsDate6(glcPeriodoPontoDe) = False Then
										GoTo TrataProg2
									End If
								End If
								Call DescontaDiasReferencia()
							Else 
								Call CarregaCalendario(glfDtApura)
								glfNrDiasUteis = glfNrDiasUteisTotal
								glfNrDiasUteis2 = glfNrDiasUteisTotal
							End If
						Else 
							If optApuracao.Value = True Then 
								CarregaCalendario(glfDtApura)
							Else 
								Call ApuraDistinto(glfDtApura)
							End If
						End If
						
						SnpEscala.Close()
					End If
					
					' Location and organ lookup with the same caching on glfLocal as in the first
					' pass.
					If glfLocal = 0 Then
						glfLocal = sncFuncionario("cdlocal").Value
					Else 
						If glfLocal = sncFuncionario("cdlocal").Value Then
							GoTo cmdcald100
						Else 
							glfLocal = sncFuncionario("cdlocal").Value
						End If
					End If
					glfcdOrgao = AcessaOrgao(sncFuncionario("cdlocal").Value)
					If glfInQuebraVale > 0 And glfNivel > glfInQuebraVale Then
						Call ProcuraOrgaoPai()
					End If
cmdcald100: 
					If glfInQuebraVale Then
						glfTeste = supTiraMascara(glfcdOrgao, glfRetorno)
					Else 
						glfTeste = Space(1)
					End If
					
					' Same tariff lookup as in the first pass, keyed by glfTeste and ordered by
					' period code.
					spcSQL = "SELECT DISTINCT * " & vbNewLine & "                         FROM LinhaPeriodo " & vbNewLine & "                        WHERE CdLotacao" & "       = '" & glfTeste & "' " & vbNewLine & "                          AND DtRefPeriodo    = #" & Format6(glfDtApura, "mm/dd/yyyy") & "# " & vbNewLine & "                          AND CdEmpresaTransp =  " & sncFuncionario("CdEmpresaTransp").Value & vbNewLine & "                          And CdLinhaTransp   =  " & sncFuncionario("CdLinhaTransp").Value & vbNewLine & "                     ORDER BY CdPeriodoTransp"
					
					' If the tariff query cannot be run, the line skips to TrataProg2 without
					' writing a movement.
					If supCreateRecordset(spcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpReadOnly, glbPlataforma, snpLinhaPeriodo) = False Then
						GoTo TrataProg2
					End If
					If snpLinhaPeriodo.EOF = False Then
						Do While snpLinhaPeriodo.EOF = False
							If glfcdPeriodo = 0 Then
								glfcdPeriodo = snpLinhaPeriodo("CdPeriodoTransp").Value
							Else 
								' A repeated period code reuses the last clipped range and jumps
								' to Otm100DiasUteis, as in the first pass.
								If glfcdPeriodo = snpLinhaPeriodo("CdPeriodoTransp").Value Then
									If optEscala.Value = True Then 
										If glfDivergencia Then 
											If wPeriodoDe = wPeriodoAte Then 
												glfNrDiasUteis = 1
												glfNrDiasUteis2 = 1
											End If
										Else 
											glfNrDiasUteis = 0
											If wPeriodoDe = wPeriodoAte Then 
												glfNrDiasUteis = 1
												glfNrDiasUteis2 = 1
											Else 
												For wDia = Day(wPeriodoDe) To Day(wPeriodoAte)
													If MatrizCalendario(wDia).tpDia.Value = "T" Then
														glfNrDiasUteis = glfNrDiasUteis + 1
													End If
												Next wDia
											End If
										End If
									Else 
										If optApuracao.Value = True Then 
											glfNrDiasUteis = 0
											If wPeriodoDe = wPeriodoAte Then 
												glfNrDiasUteis = 1
												glfNrDiasUteis2 = 1
											Else 
												For wDia = Day(wPeriodoDe) To Day(wPeriodoAte)
													If MatrizCalendario(wDia).tpDia.Value = "T" Then
														glfNrDiasUteis = glfNrDiasUteis + 1
													End If
												Next wDia
											End If
										Else 
											glfNrDiasUteis = 0
											If wPeriodoDe = wPeriodoAte Then 
												glfNrDiasUteis = 1
												glfNrDiasUteis2 = 1
											Else 
												For wDia = Day(wPeriodoDe) To Day(wPeriodoAte)
													If MatrizCalendario(wDia).tpDia.Value = "T" Then
														glfNrDiasUteis = glfNrDiasUteis + 1
													End If
												Next wDia
											End If
											glfNrDiasUteis = glfNrDiasUteis - glfFeriadoDesc - glfAfastDesc - glfFeriasDesc - glfFaltaDesc - glfDemissaoDesc - glfAdmissaoDesc - glfSuspensoDesc
										End If
									End If
									If glfNrDiasUteis < 0 Then 
										glfNrDiasUteis = 0
										GoTo Otm100DiasUteis
									End If
									GoTo Otm100DiasUteis
								Else 
									glfcdPeriodo = snpLinhaPeriodo("CdPeriodoTransp").Value
								End If
							End If
							spcSQL = "SELECT * " & vbNewLine & "                                     FROM PeriodoTransporte " & vbNewLine & "                                    WHERE DtRefPeriodo    = #" & Format6(glfDtApura, "mm/dd/yyyy") & "# " & vbNewLine & "                                      And CdPeriodoTransp =  " & snpLinhaPeriodo("CdPeriodoTransp").Value
							' If the PeriodoTransporte query cannot be run, control jumps straight
							' to Otm100DiasUteis. The movement is still written, with the days
							' left from the previous row.
							If supCreateRecordset(spcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpReadOnly, glbPlataforma, SnpPeriodoTransporte) = False Then GoTo Otm100DiasUteis
							If SnpPeriodoTransporte.EOF = False Then
								' Same clipping of the period to the line's validity as in the
								' first pass, using yyyymmdd string comparison.
								If IsDate6(sncFuncionario("dtInicioValidade").Value) = False Then
									wPeriodoDe = Format6(SnpPeriodoTransporte("dtInicioPeriodo").Value, "dd/mm/yyyy")
								Else 
									If Format6(sncFuncionario("dtInicioValidade").Value, "yyyymmdd") > Format6(SnpPeriodoTransporte("dtInicioPeriodo").Value, "yyyymmdd") Then
										wPeriodoDe = Format6(sncFuncionario("dtInicioValidade").Value, "dd/mm/yyyy")
									Else 
										wPeriodoDe = Format6(SnpPeriodoTransporte("dtInicioPeriodo").Value, "dd/mm/yyyy")
									End If
								End If
								If IsDate6(sncFuncionario("DtFinalValidade").Value) = False Then
									wPeriodoAte = Format6(SnpPeriodoTransporte("dtFimPeriodo").Value, "dd/mm/yyyy")
								Else 
									If Format6(sncFuncionario("DtFinalValidade").Value, "yyyymmdd") < Format6(SnpPeriodoTransporte("dtFimPeriodo").Value, "yyyymmdd") Then
										wPeriodoAte = Format6(sncFuncionario("DtFinalValidade").Value, "dd/mm/yyyy")
									Else 
										wPeriodoAte = Format6(SnpPeriodoTransporte("dtFimPeriodo").Value, "dd/mm/yyyy")
									End If
								End If
								
								If optEscala.Value = True Then 
									If glfDivergencia Then 
										If wPeriodoDe = wPeriodoAte Then 
											glfNrDiasUteis = 1
											glfNrDiasUteis2 = 1
										End If
									Else 
										glfNrDiasUteis = 0
										If wPeriodoDe = wPeriodoAte Then 
											glfNrDiasUteis = 1
											glfNrDiasUteis2 = 1
										Else 
											For wDia = Day(wPeriodoDe) To Day(wPeriodoAte)
												If MatrizCalendario(wDia).tpDia.Value = "T" Then
													glfNrDiasUteis = glfNrDiasUteis + 1
												End If
											Next wDia
										End If
									End If
								Else 
									If optApuracao.Value = True Then 
										glfNrDiasUteis = 0
										If wPeriodoDe = wPeriodoAte Then 
											glfNrDiasUteis = 1
											glfNrDiasUteis2 = 1
										Else 
											For wDia = Day(wPeriodoDe) To Day(wPeriodoAte)
												If MatrizCalendario(wDia).tpDia.Value = "T" Then
													glfNrDiasUteis = glfNrDiasUteis + 1
												End If
											Next wDia
										End If
									Else 
										glfNrDiasUteis = 0
										If wPeriodoDe = wPeriodoAte Then 
											glfNrDiasUteis = 1
											glfNrDiasUteis2 = 1
										Else 
											For wDia = Day(wPeriodoDe) To Day(wPeriodoAte)
												If MatrizCalendario(wDia).tpDia.Value = "T" Then
													glfNrDiasUteis = glfNrDiasUteis + 1
												End If
											Next wDia
										End If
										glfNrDiasUteis = glfNrDiasUteis - glfFeriadoDesc - glfAfastDesc - glfFeriasDesc - glfFaltaDesc - glfDemissaoDesc - glfAdmissaoDesc - glfSuspensoDesc
									End If
								End If
							End If
							' Negative counts from the deductions are clamped to 0 before the
							' movement is written.
							If glfNrDiasUteis < 0 Then 
								glfNrDiasUteis = 0
							End If
							' Closed even when the query returned no row; skipped only when the
							' query itself failed.
							SnpPeriodoTransporte.Close()
Otm100DiasUteis: 
							' One movement per tariff row, as in the first pass.
							GravaMovtoTransporte()
							snpLinhaPeriodo.MoveNext()
						Loop 
					Else 
						' No tariff rows for this line, so Imprime is called instead of writing a
						' movement.
						Imprime()
					End If
					snpLinhaPeriodo.Close()
TrataProg2: 
					glfTotal = glfQtdeProcessados * glfPcProgresso
                    If supAmbienteDesktop = True Then
                       pnlPercentual.FloodPercent = CShort(glfTotal)
                    End If
					DoEvents6()
					sncFuncionario.MoveNext()
				Loop 
				If glfControle = -1 Then
				   supFinalizaRelatorio(Nothing)
                End If
				
			End If
		End If

' Cleanup target for the first pass's cancel checks, both empty selections and the normal end. The
' distinct-period parameters and the employee recordset are closed here, and the work table is
' handed to subTabWorkFuncionarioDelecao when one was named.
TrataProgr2: 
		If optDistinto.Value Then
			snpDistinto.Close()
		End If
		
		glfProcessando = False
		
		sncFuncionario.Close()
		
		If glfTabelaWork <> "Funcionario" Then
			subTabWorkFuncionarioDelecao(glfTabelaWork)
		End If
		
		' The option choices are saved in ParametroValeTransporte on every run that reaches this
		' point, cancelled or not. Each ticked box (value 1) is stored as -1 and any other value
		' as 0, and inqtDias is set to 0. The statement has no WHERE clause, so every row in the
		' table takes these values.
		spcWk = "UPDATE ParametroValeTransporte " & vbNewLine & "                      SET inApuraDias             = " & optEscala.Value & vbNewLine & "                          , inDescontaFerias      = " & If(chkInFerias.Value = 1, -1, 0) & vbNewLine & "                          , inFeriasDtComp        = " & If(chkInFeriasApura.Value = 1, -1, 0) & vbNewLine & "                          , inDescontaFeriado     = " & If(chkInFeriado.Value = 1, -1, 0) & vbNewLine & "                          , inFeriadoDtComp       = " & If(chkInFeriadoApura.Value = 1, -1, 0) & vbNewLine & "                          , inDescontaAfastamento = " & If(chkInAfastamento.Value = 1, -1, 0) & vbNewLine & "                          , inDescontaFalta       = " & If(chkInFalta.Value = 1, -1, 0) & vbNewLine & "                          , inqtDias              = 0" & vbNewLine & "                          , inqtMensal            = " & If(chkqtMensal.Value = 1, -1, 0) & vbNewLine & "                          , InOpcaoDistinto       = " & optDistinto.Value
		If supCreateRecordset(spcWk, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteSQL, glbPlataforma) = False Then
		End If
		
		' Movements that carry nothing are purged after every run: a spent value below one cent
		' (for example 0.004), a total quantity of 0, negative discounted days, or all seven
		' quantity columns at 0. If this statement fails, the sub returns before the log, the
		' summary line and the report finalisation.
		spcWk = "DELETE FROM MovimentoTransporte " & vbNewLine & "                        WHERE VlGasto           < 0.01 " & vbNewLine & "                           OR qtTotal           = 0 " & vbNewLine & "                           OR QtDiasDescontados < 0 " & vbNewLine & "                           OR (" & vbNewLine & "                                qtDiasCalculado       = 0 " & vbNewLine & "                                AND qtDiasInformado   = 0 " & vbNewLine & "                                AND qtMensal          = 0 " & vbNewLine & "                                AND QtMensalInformado = 0 " & vbNewLine & "                                AND QtExtra           = 0 " & vbNewLine & "                                AND QtExtraInformado  = 0 " & vbNewLine & "                                AND QtCedido          = 0" & vbNewLine & "                              )"
		
		If supCreateRecordset(spcWk, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteSQL, glbPlataforma) = False Then
			Exit Sub
		End If
		
		Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		
		' From here to the end, any runtime error is ignored and execution continues with the next
		' statement. A failure while logging or printing therefore does not stop the report from
		' being finalised or file 1 from being closed.
		On Error Resume Next
		Call supVoltaCampo(MyBase.Form)
		' wTAM is a 30-character fixed string holding the filter label written to the log.
		Dim wTAM As VB6FixedString
		wTAM = New VB6FixedString(30)
		
		' Only a run that kept glfControle at 0 is logged, with its start and end times and the
		' filter option. O, V and T map to their labels, and any other code falls back to
		' Matrícula.
		If glfControle = 0 Then
			lblFuncionario.Caption = "Processados: " & CStr(glfQtdeProcessados) & " Início: " & Format6(wHoraIni, "hh:nn:ss") & " Término: " & Format6(Now, "hh:nn:ss")
			Select Case dadosSelecaoFuncionario.inOpcaoFiltragem.Value
				Case "O" 
					wTAM.Value = "Organograma"
				Case "V" 
					wTAM.Value = "Vínculo"
				Case "T" 
					wTAM.Value = "Todos"
				Case Else
					wTAM.Value = "Matrícula"
			End Select
			' Under special process VT01 the log call receives True as its first argument;
			' otherwise it receives the button bar's menu.
			If glfProcessoEspVT01 = -1 Then
				supLogAtualizacao(True, "CALCULO Vale Transp.-Data Ref:" & Format6(glfDtApura, "dd/mm/yyyy") & " Data Ref. Desc:" & Format6(glfDtRefDesconto, "dd/mm/yyyy") & ";" & wTAM.Value)
			Else 
				supLogAtualizacao(sbbButtonBar.Menu, "CALCULO Vale Transp.-Data Ref:" & Format6(glfDtApura, "dd/mm/yyyy") & " Data Ref. Desc:" & Format6(glfDtRefDesconto, "dd/mm/yyyy") & ";" & wTAM.Value)
			End If
		End If
        If supAmbienteDesktop = True Then
           pnlPercentual.Visible = False
        End If 
		' glfNrCritica is reset at the start of each pass. If it is still 0, a single line saying
		' no critique was found is printed, so the report has at least that line.
		If glfNrCritica = 0 Then
			glfDetalhe = " Nenhuma crítica foi encontrada"
			glfLinha = glfDetalhe
			Call supImprimeLinha(glfLinha, "")
		End If
		
		' The report is finalised, the form is passed to supLimpaForm, and Critica.txt on file
		' number 1 is closed last.
		Call supFinalizaRelatorio(Nothing)
		Call supLimpaForm(MyBase.Form)
		FileClose6(1)
	End Sub
End Class
