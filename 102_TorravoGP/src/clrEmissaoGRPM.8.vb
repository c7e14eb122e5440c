' Builds a temporary per-contract table for the chosen competence month and walks it to accumulate
' values and emit pension-fund guides. It first validates the form inputs and works out the
' organogram, the header level and the lotação prefix length. It then runs one SQL batch that
' fills and filters the temporary table, reopens it in print order, and opens the fund list and
' the lotação list. The lotação list is walked in step with the data rows to find level breaks.
' Class fields and the globals glbSQL and glbSnapShot carry state between this routine and the
' accumulation and emission methods it calls. A progress log file is written alongside the report,
' and the work tables are dropped at the label sai.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VB = Microsoft.VisualBasic
Partial Public Class clrEmissaoGRPM
	Inherits SULibrary.SUControlador
	
	Public Sub sbbButtonBar_Imprime()
		
		' Both work table names are cleared so that names left in these shared fields by an
		' earlier run are not reused before this run assigns its own.
		locTabelaWork = ""
		locTabelaWorkTemp = ""
		
        ' A closed total calculation is required only when the competence is the reference month
        ' and the first calculation type is chosen. VerificaCalculoFechadoData reports its answer
        ' through glbParametro, which is compared with an exact message text.
        If modComum.glbDtRef = "01/" & mskdtCompetencia.FormattedText And cboTipoCalculo.ListIndex = 0 Then
            Call VerificaCalculoFechadoData(0, "01/" & mskdtCompetencia.FormattedText, 0, 9)
            If modComum.glbParametro <> "Cálculo Total Fechado!" Then
                supSMsgBox("Não existe Cálculo Total Fechado.", vbExclamation + vbOKOnly)
                Exit Sub
            End If
        End If
		
		' Zeroes the running totals and the deduction array kept in class fields, so that amounts
		' from a previous print do not carry into this one.
		locEmpregados = 0
		locVlSoma = 0
		LocVlSoma2 = 0
		LocVlRecolher = 0
		locVlContribuicao = 0
		locvlSalario = 0
		ReDim locvlDeducao(0)
		LocTTDeducao = 0
		LocVlEmpregado = 0
		
		' At least one of the three output choices must be ticked before anything is queried.
		If chkEmiteEmpregado.Value = vbUnchecked And chkEmiteEmpregador.Value = vbUnchecked And chkUnica.Value = vbUnchecked Then
			supSMsgBox("Indique o que deseja imprimir!", vbExclamation + vbOKOnly)
			supVoltaCampo(chkUnica)
			Exit Sub
		End If
		
		
		
		' Blank rate and amount inputs are filled with zero in the same six-decimal text form the
		' fields use.
		If txtVlJuros.Text = "" Then
			txtVlJuros.Text = "00,000000"
		End If
		
		If txtVlMulta.Text = "" Then
			txtVlMulta.Text = "00,000000"
		End If
		
		If mskAliquotaSupl.Text = "" Then
			mskAliquotaSupl.Text = "00,000000"
		End If
		
		If txtVlSobreCarga.Text = "" Then
			txtVlSobreCarga.Text = "00,000000"
		End If
		
		' Resets the break-control state. locnmFundo keeps slot 0 unused, because the fund labels
		' are appended and searched from index 1.
		locIndNivel = 0
		locMatriculaAnt = 0
		locSeqAnt = 0
		locCdFundoAnt = 0
		locAbriuRelatorio = False
		ReDim locnmFundo(0)
		
		
		' An empty or non-numeric fund code becomes "0", which means every fund. A positive code
		' must exist in TipoFundoPrevidencia or the run stops.
		If Val(mskcdFundo.Text) = 0 Then
			mskcdFundo.Text = "0"
		End If
		If Val(mskcdFundo.Text) > 0 Then
			glbSQL = "Select * from TipoFundoPrevidencia where "
			glbSQL = glbSQL & " cdFundoPrevidencia = " & Val(mskcdFundo.Text)
			
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot_, glbPlataforma) Then
				Exit Sub
			End If
			
			If glbSnapShot.EOF Then
				supSMsgBox("Código do fundo inexistente!", vbExclamation + vbOKOnly)
				glbSnapShot.Close()
				supVoltaCampo(mskcdFundo)
				Exit Sub
			End If
		End If
		
		' In separate mode, when the single-guide option is disabled, a fund code is mandatory.
		If optSeparado.Value = True And optUnica.Enabled = False Then
			If Not supCampoPreenchido(mskcdFundo) Then
				Exit Sub
			End If
		End If
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
        ' An organogram of 0 is replaced by the main organogram before the mask and the lotação
        ' filters use it.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If
        
        locMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        
        
        ' The header level is the larger of the totalization and page-break levels, and a positive
        ' LocInQuebra overrides it. For example, totalization 2 and page break 3 give 3.
        ' LocTamanhoMascara is then the length of the lotação code at that level, and it stays 0
        ' when the level is 0.
        If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
            locNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao
        Else
            locNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina
        End If
        
        LocTamanhoMascara = 0
        
        If LocInQuebra > 0 Then
            locNivelCabecalho = LocInQuebra
        End If
        
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao((dadosSelecaoFuncionario.cdOrganograma), (locNivelCabecalho)))
        End If
        

        locIndNivel = 0
		locMatriculaAnt = 0
		locSeqAnt = 0
		
		
		Dim loci As Short
		Dim locAchou As Boolean
		Dim locDtMax As String
		
		' locDtCompetencia is the first day of the month. locDtMax adds one month and subtracts
		' one day, which gives the last day of the same month, for example day 30 of a 30-day
		' month.
		locDtCompetencia = VB6Methods.CDate6("01" & "/" & mskdtCompetencia.FormattedText)
		
		locDtMax = VB6VariantMethods.DateAdd6("D", -1, VB6VariantMethods.DateAdd6("M", 1, VB6Methods.CDate6("01" & "/" & mskdtCompetencia.FormattedText)))
		
        ' Funcionario is queried directly unless the selection's end month, compared as mm/yyyy
        ' text, is below the reference month's, or the cedência or função filters are set. In
        ' those cases a work copy is built under a name made from the seconds-since-midnight
        ' timer.
        locTabelaWork = "Funcionario"
        If (VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) < VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or _
                dadosSelecaoFuncionario.inFuncao _
            Then
            locTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            Call subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If
		
				
		' The temporary table name also comes from the six-digit timer value.
		locTabelaWorkTemp = "WorkGRPM" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
		
		' Starts one batch made of a SELECT DISTINCT INTO the temporary table followed by several
		' UPDATE and DELETE statements. tpINSS is first taken from the employee's own vínculo.
		glbSQL = "SELECT DISTINCT Funcionario.CdMatricula, Funcionario.SqContrato, Lotacao.cdLotacao, Funcionario.CdCargo, Funcionario.dtCalcRescisao, Funcionario.CdFilial, HistoricoFundoPrevidencia.cdFundoPrevidencia, Funcionario.INCONTRIBUIFUNDOPREV, Funcionario.CdVinculoEmpregaticio, "
		glbSQL = glbSQL & " (SELECT TpINSS FROM VinculoEmpregaticio WHERE cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio) as tpINSS"
		
		' When the organogram code is above 100, the lotação comes from the
		' TMPSELECAOMATRICULAQUEBRA mapping through cdLotacaoQuebra. Otherwise it is joined
		' through cdLocal.
		If dadosSelecaoFuncionario.cdOrganograma > 100 Then
			glbSQL = glbSQL & ", cdLotacaoQuebra "
		End If
		
		' Column x holds the lotação code cut to the header-level prefix length.
		If locNivelCabecalho > 0 Then
			glbSQL = glbSQL & ", left(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x  "
			
		End If
		glbSQL = glbSQL & " INTO " & locTabelaWorkTemp & " FROM lotacao, Funcionario "
		
        ' The left join keeps only fund histories whose fund is linked in GRPMVERBAS to a verba in
        ' the contract's FichaFinanceira for this competence. A contract with no such history
        ' still yields a row, with a null fund.
        glbSQL += "   LEFT JOIN HISTORICOFUNDOPREVIDENCIA ON"
        glbSQL += "              ( Funcionario.CDMATRICULA = HISTORICOFUNDOPREVIDENCIA.CDMATRICULA ) AND"
        glbSQL += "           ( Funcionario.SQCONTRATO = HISTORICOFUNDOPREVIDENCIA.SQCONTRATO ) AND"

        If Val(mskcdFundo.Text) > 0 Then
            glbSQL += "        ( HISTORICOFUNDOPREVIDENCIA.CDFUNDOPREVIDENCIA = " & Val(mskcdFundo.Text) & " ) AND"
        End If

        glbSQL += "           (  HISTORICOFUNDOPREVIDENCIA.CDFUNDOPREVIDENCIA IN"
        glbSQL += "              (SELECT DISTINCT GRPMVERBAS.cdFundo FROM GRPMVERBAS, FICHAFINANCEIRA"
        glbSQL += "                             Where FICHAFINANCEIRA.cdMatricula = Funcionario.cdMatricula"
        glbSQL += "                               AND FICHAFINANCEIRA.SQCONTRATO = Funcionario.SQCONTRATO"
        glbSQL += "                               AND FICHAFINANCEIRA.DTCOMPETENCIA = #" & VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL += "                               AND FICHAFINANCEIRA.CDVERBA = GRPMVERBAS.CDVERBA"

        ' Calculation type 9 also accepts types 1 and 2. Any other type matches only itself. The
        ' closing parentheses end the IN subquery and the join condition.
        If locTpCalculo = 9 Then
            glbSQL += "                               AND ( FICHAFINANCEIRA.TPCALCULO = 9  OR  FICHAFINANCEIRA.TPCALCULO = 1   OR  FICHAFINANCEIRA.TPCALCULO = 2)   ))"
        Else
            glbSQL += "                               AND ( FICHAFINANCEIRA.TPCALCULO = " & locTpCalculo & " )))"
        End If


        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL += " , TMPSELECAOMATRICULAQUEBRA "
        End If
        
		glbSQL = glbSQL & " WHERE "
        
		
		If dadosSelecaoFuncionario.cdOrganograma > 100 Then
			glbSQL = glbSQL & " lotacao.CdLotacao = cdLotacaoQuebra "
		Else
			glbSQL = glbSQL & " (Lotacao.CdLocal = Funcionario.CdLocal)"
		End If
		glbSQL = glbSQL & " AND (Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & ")"
		

        ' The mapping table must be filled before the batch runs. The batch then reads only the
        ' rows of the current cdUsuario and nrUsuario.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            Call GERATMPSELECAOMATRICULAQUEBRA(locTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
        End If

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " AND cdMatriculaTMP = Funcionario.cdMatricula"
            glbSQL = glbSQL & " AND sqContratoTMP = Funcionario.sqContrato"
            glbSQL = glbSQL & " AND cdUsuario =" & glbCdUsuario
            glbSQL = glbSQL & " AND nrUsuario =" & glbNrUsuario
        End If

		' The fund history period must overlap the competence month. A missing start or end date
		' is treated as open, so rows left without a history by the left join also pass.
		glbSQL = glbSQL & " and  (COALESCE(HISTORICOFUNDOPREVIDENCIA.DTINICIO, '01/01/1900') <= #" & VB6Methods.Format6(locDtMax, "mm/dd/yyyy", 0, 0) & "# AND COALESCE(HISTORICOFUNDOPREVIDENCIA.DTFIM, '12/31/2100') >= #" & VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#)"

        ' funSQLSelecao appends the remaining employee-selection filters built from the selection
        ' data.
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        glbSQL = glbSQL & " ORDER BY "


        ' Separate mode orders by lotação, branch and fund. The other mode orders by lotação and
        ' its prefix, then by fund. Both modes end with matrícula and contrato.
        If optSeparado.Value Then

            glbSQL = glbSQL & " Lotacao.cdLotacao, cdFilial , HistoricoFundoPrevidencia.cdFundoPrevidencia, "

            If locNivelCabecalho > 0 Then
                glbSQL = glbSQL & "left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
            End If

            glbSQL = glbSQL & " Funcionario.cdMatricula, Funcionario.sqContrato "


        Else
            If locNivelCabecalho > 0 Then
                glbSQL = glbSQL & "Lotacao.cdLotacao, left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
            End If
            glbSQL = glbSQL & " HistoricoFundoPrevidencia.cdFundoPrevidencia, Funcionario.cdMatricula, Funcionario.sqContrato "
        End If

        ' A fund from MovimentoFuncao that is active in the month and is nonzero replaces the
        ' history fund. tpINSS is replaced from the latest such movement by DtInicio, and each
        ' value is kept when no movement matches.
        glbSQL = glbSQL & "; UPDATE " & locTabelaWorkTemp & " SET cdFundoPrevidencia ="
        glbSQL = glbSQL & "       ISNULL((SELECT TOP 1 MF.cdFundoPrevidencia FROM MovimentoFuncao MF"
        glbSQL = glbSQL & "         Where MF.cdMatricula = " & locTabelaWorkTemp & ".cdMatricula"
        glbSQL = glbSQL & "           AND MF.sqContrato = " & locTabelaWorkTemp & ".sqContrato"
        glbSQL = glbSQL & "           AND MF.cdFundoPrevidencia <> 0 "
        glbSQL = glbSQL & "           AND MF.dtInicio <= #" & VB6Methods.Format6(locDtMax, "mm/dd/yyyy", 0, 0) & "# AND MF.dtFim >= #" & VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#), cdFundoPrevidencia)"
        glbSQL = glbSQL & "; UPDATE " & locTabelaWorkTemp & " SET tpINSS ="
        glbSQL = glbSQL & "       ISNULL((SELECT TOP 1 (SELECT TpINSS FROM VinculoEmpregaticio WHERE cdVinculoEmpregaticio = MF.cdVinculoEmpregaticio) FROM MovimentoFuncao MF"
        glbSQL = glbSQL & "         Where MF.cdMatricula = " & locTabelaWorkTemp & ".cdMatricula"
        glbSQL = glbSQL & "           AND MF.sqContrato = " & locTabelaWorkTemp & ".sqContrato"
        glbSQL = glbSQL & "           AND MF.cdFundoPrevidencia <> 0 "
        glbSQL = glbSQL & "           AND MF.dtInicio <= #" & VB6Methods.Format6(locDtMax, "mm/dd/yyyy", 0, 0) & "# AND MF.dtFim >= #" & VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "# ORDER BY DtInicio DESC), tpINSS)"
        ' InContribuiFundoPrev is recomputed from tpINSS. A null tpINSS matches neither UPDATE, so
        ' that row keeps the value copied from Funcionario. Rows with no fund, rows not flagged
        ' -1, and rows whose fund is absent from TipoFundoPrevidencia are then deleted.
        glbSQL = glbSQL & "; UPDATE " & locTabelaWorkTemp & " SET InContribuiFundoPrev = -1 WHERE tpINSS in ('E','T','2')"
        glbSQL = glbSQL & "; UPDATE " & locTabelaWorkTemp & " SET InContribuiFundoPrev = 0 WHERE NOT tpINSS in ('E','T','2')"
        glbSQL = glbSQL & "; DELETE " & locTabelaWorkTemp & " WHERE cdFundoPrevidencia IS NULL OR InContribuiFundoPrev <> -1"
        glbSQL = glbSQL & "; DELETE " & locTabelaWorkTemp & " WHERE NOT cdFundoPrevidencia in (SELECT cdFundoPrevidencia FROM TipoFundoPrevidencia)"

        ' When a work copy exists, subTabWorkFuncionarioSubstituicao rewrites the batch's
        ' Funcionario references to point at it.
        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Rereads the filtered temporary table in the same order as the batch used, so that the
        ' break logic sees the rows grouped.
        glbSQL = "SELECT * FROM " & locTabelaWorkTemp
        glbSQL = glbSQL & " ORDER BY "
        If optSeparado.Value Then
            glbSQL = glbSQL & " cdLotacao, cdFilial , cdFundoPrevidencia, "
            If locNivelCabecalho > 0 Then
                glbSQL = glbSQL & "left(cdLotacao, " & LocTamanhoMascara & "), "
            End If
            glbSQL = glbSQL & " cdMatricula, sqContrato "

        Else
            If locNivelCabecalho > 0 Then
                glbSQL = glbSQL & "cdLotacao, left(cdLotacao, " & LocTamanhoMascara & "), "
            End If
            glbSQL = glbSQL & " cdFundoPrevidencia, cdMatricula, sqContrato "
            If locTabelaWork <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
            End If
        End If
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot_, glbPlataforma, snpRelatorio) Then
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		
		' With no rows, the fund field is cleared and a message is shown, and execution falls
		' through to the cleanup at sai.
		If snpRelatorio.EOF Then
			If mskcdFundo.Text <> "" Then
				mskcdFundo.Clear()
			End If
			supSMsgBox("Não há dados para impressão da guia.", vbExclamation + vbOKOnly)
		Else
			' CriaTabelaProcesso runs before LocTabelaWork2 is read. The distinct funds in
			' LocTabelaWork2, in ascending order, drive snpFundo.
			locinDeterminaUnica = 0
			Call CriaTabelaProcesso()
            glbSQL = "SELECT distinct cdFundoPrevidencia from " & LocTabelaWork2 & " order by cdFundoPrevidencia"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot_, glbPlataforma, snpFundo) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            
            ' Lists the organogram's lotações up to the header level in code order. This list is
            ' advanced alongside snpRelatorio to detect level breaks.
            glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            If locNivelCabecalho > 0 Then
                glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
			End If
			
			glbSQL = glbSQL & " order by Lotacao.CdLotacao"
			
			
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot_, glbPlataforma, snpControleQuebra) Then
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			
			
			' When no lotação exists, nothing is printed and execution falls through to the
			' cleanup.
			If snpControleQuebra.EOF Then
				snpControleQuebra.Close()
				supSMsgBox("Não há lotações para classificação.", vbExclamation + vbOKOnly)
			Else
				
                ' Sets up the report configuration. If the report cannot be initialised, control
                ' jumps straight to the cleanup.
                Call supParametrosConfiguracaoRelatorio("C", 0, "GRPM@@@.rel", 0, -1, 1)

                frmConfiguracoesRelatorio.Tag = "#PROTEGE#"
                If Not supInicializaRelatorio(180, "<@<SR>@>", Nothing) Then
                    GoTo sai
                End If
				
				' locTabNiveis gets one slot per level plus slot 0, with at least two slots. Slot
				' 0 holds the grand total.
				If locNivelCabecalho > 0 Then
					VB6ArrayMethods.Redim6(locTabNiveis, 0, locNivelCabecalho)
				Else
					VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
				End If
				
				locTabNiveis(0).Nivel = 0
				locTabNiveis(0).cdLotacao = ""
				locTabNiveis(0).Nome = "Total Geral"
				locTabNiveis(0).ValAtu = 0
				locTabNiveis(0).reglidos = 0
				
				locIndNivel = 0
				' A blank or zero number of copies becomes 1. The first lotação's level opens the
				' break analysis.
				If Val(MskNrVias.Text) = 0 Then MskNrVias.Text = "1"
				Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)

                ' From here to the end, runtime errors are ignored, including Kill on a log file
                ' that does not exist yet. The log is written to the current directory using file
                ' number 2.
                On Error Resume Next

                locNmArquivoLog = "GrpmMat.txt"
                locNmDiretorio = VB6VariantMethods.CurDir6("")

                Kill(locNmDiretorio & IIf(Right(locNmDiretorio, 1) = "\", "", "\") & locNmArquivoLog)
                
                VB6FileMethods.FileOpen6(2, locNmArquivoLog, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                locdetalhe = Space(132)
                locdetalhe = "Acompanhamento Processo GRPM"
                VB6FileMethods.FilePrintLine6(2, locdetalhe)
                locdetalhe = Space(132)
                VB6FileMethods.FilePrintLine6(2, locdetalhe)
                locdetalhe = "Matricula     verba  Valor     TpCal"
                VB6FileMethods.FilePrintLine6(2, locdetalhe)
                locdetalhe = Space(132)
                VB6FileMethods.FilePrintLine6(2, locdetalhe)

                locdetalhe = "Processo  iniciando " & VB6Methods.Format6(Now, "dd/mm/yyyy hh:mm", 0, 0)
                VB6FileMethods.FilePrintLine6(2, locdetalhe)
                locdetalhe = Space(132)
                VB6FileMethods.FilePrintLine6(2, locdetalhe)

                ' With no header level, the data rows are not walked. Instead, each fund in
                ' snpFundo is processed once, and the outer loop then exits.
                Do While Not snpRelatorio.EOF
                    If locNivelCabecalho = 0 Then

                        ' The number of matrículas for the fund in LocTabelaWork2 is added to
                        ' locEmpregados before the fund's verbas are accumulated.
                        Do While Not snpFundo.EOF
                            glbSQL = "SELECT cdMatricula  from " & LocTabelaWork2 & " where cdFundoPrevidencia = " & snpFundo("cdFundoPrevidencia").Value

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot_, glbPlataforma) Then
                                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                Exit Sub
                            End If

                            If Not glbSnapShot.EOF Then
                                locEmpregados = locEmpregados + glbSnapShot.RecordCount
                            End If
                            glbSnapShot.Close()

                            locCdFundoAnt = snpFundo("cdFundoPrevidencia").Value
                            ' In single-guide mode, deductions are worked out and one label per
                            ' fund is collected, and a single guide is emitted after all funds.
                            ' Otherwise one guide is emitted per fund.
                            If optUnica.Value Then
                                Call ApuraValorDeducao()
                            End If
                            Call AcumulaVerbasPersonalizadas()
                            If optUnica.Value Then
                                glbItemSelect = UCase(BuscaDescricao("TipoFundoPrevidencia", snpFundo("cdFundoPrevidencia").Value, "cdFundoPrevidencia", "dsFundoPrevidencia", ""))
                                ' The label is "|  ", then the three-digit fund code, then " - ",
                                ' then the description cut or padded to 102 characters, then "|".
                                ' For example, fund 7 starts "|  007 - ". A linear search from
                                ' index 1 skips labels that are already stored.
                                glbSQL = "|  " & VB6Methods.Format6(snpFundo("cdFundoPrevidencia").Value, "000", 0, 0) & " - " & Mid(glbItemSelect, 1, 102) & Space(102 - VB6Methods.Len6(Mid(glbItemSelect, 1, 102))) & "|"
                                locAchou = False
                                For loci = 1 To VB6ArrayMethods.UBound6(locnmFundo, 1)
                                    If locnmFundo(loci) = glbSQL Then

                                        locAchou = True
                                        Exit For
                                    End If
                                Next

                                If Not locAchou Then

                                    ReDim Preserve locnmFundo(VB6ArrayMethods.UBound6(locnmFundo, 1) + 1)
                                    locnmFundo(VB6ArrayMethods.UBound6(locnmFundo, 1)) = glbSQL
                                End If
                            Else
                                Call EmiteGRPM(True)
                            End If

                            snpFundo.MoveNext()
                        Loop
                        If optUnica.Value Then
                            Call EmiteGRPM(False)
                            Exit Do
                        Else
                            Exit Do
                        End If
                    End If

                    ' Moves the lotação list forward until its code prefix equals the current
                    ' row's prefix. Each lotação passed goes through Analisar_Quebra_De_Nivel so
                    ' that level totals and headers can follow.
                    If snpControleQuebra.EOF = False Then

                        Do Until Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = Left(snpRelatorio("cdLotacao").Value, LocTamanhoMascara) Or locNivelCabecalho = 0
                            snpControleQuebra.MoveNext()
                            If snpControleQuebra.EOF Then Exit Do
                            Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                        Loop

                        If snpControleQuebra.EOF = False Then
                            ' Consumes every data row sharing this prefix. A cancelled report
                            ' stops the loop.
                            Do While Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = Left(snpRelatorio("cdLotacao").Value, LocTamanhoMascara) Or locNivelCabecalho = 0
                                If glbRelatorioCancelado = True Then Exit Do
                                ' When the fund changes in separate mode, a guide is emitted for
                                ' the previous fund, but only if one was already set. In
                                ' single-guide mode the new fund's label is collected instead.
                                If snpRelatorio("cdFundoPrevidencia").Value <> locCdFundoAnt Then
                                    If optUnica.Value Then
                                    Else
                                        If locCdFundoAnt > 0 Then
                                            Call EmiteGRPM(True)
                                        End If
                                    End If
                                    locCdFundoAnt = snpRelatorio("cdFundoPrevidencia").Value
                                    If optUnica.Value Then
                                        glbItemSelect = UCase(BuscaDescricao("TipoFundoPrevidencia", locCdFundoAnt, "cdFundoPrevidencia", "dsFundoPrevidencia", ""))
                                        glbSQL = "|  " & VB6Methods.Format6(locCdFundoAnt, "000", 0, 0) & " - " & Mid(glbItemSelect, 1, 102) & Space(102 - VB6Methods.Len6(Mid(glbItemSelect, 1, 102))) & "|"
                                        locAchou = False
                                        For loci = 1 To VB6ArrayMethods.UBound6(locnmFundo, 1)
                                            If locnmFundo(loci) = glbSQL Then
                                                locAchou = True
                                                Exit For
                                            End If
                                        Next
                                        If Not locAchou Then
                                            ReDim Preserve locnmFundo(VB6ArrayMethods.UBound6(locnmFundo, 1) + 1)
                                            locnmFundo(VB6ArrayMethods.UBound6(locnmFundo, 1)) = glbSQL
                                        End If
                                    End If
                                End If
                                ' AcumulaVerbasPersonalizadas2 runs once per matrícula and
                                ' contrato pair. This relies on the ordering keeping each pair's
                                ' rows adjacent.
                                If snpRelatorio("cdMatricula").Value = locMatriculaAnt And snpRelatorio("sqContrato").Value = locSeqAnt Then
                                Else
                                    locMatriculaAnt = snpRelatorio("cdMatricula").Value
                                    locSeqAnt = snpRelatorio("sqContrato").Value

                                    Call AcumulaVerbasPersonalizadas2()

                                End If
                                
                                snpRelatorio.MoveNext()
                                
                                
                                If snpRelatorio.EOF Then Exit Do
                            Loop
                            
                            ' Each prefix group ends by emitting the guide for its last fund.
                            Call EmiteGRPM(True)
                            
                            If locNivelCabecalho = 0 Then Exit Do
                        End If
                    Else
                        Exit Do
                    End If
                Loop
                ' Writes the completion line, closes the log file and finishes the report.
                locdetalhe = Space(132)
                VB6FileMethods.FilePrintLine6(2, locdetalhe)

                locdetalhe = "Processo Concluido " & VB6Methods.Format6(Now, "dd/mm/yyyy hh:mm", 0, 0)
                VB6FileMethods.FilePrintLine6(2, locdetalhe)
                VB6FileMethods.FileClose6(2)
                Call supFinalizaRelatorio(Nothing)
            End If
        End If

' Reached after a normal run, after an empty result, or from a failed report initialisation.
' Errors are ignored while the recordset is closed and the work tables are removed.
sai:
        On Error Resume Next
		
        snpRelatorio.Close()
        
		If locTabelaWork <> "Funcionario" Then
            Call subTabWorkFuncionarioDelecao(locTabelaWork)
        End If
		' The temporary table is dropped through the work database connection, using option 128.
		glbSQL = "Drop Table " & locTabelaWorkTemp
       If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then
       End If

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		' Mouse pointer and focus are returned to the form.
		Call supVoltaCampo(MyBase.Form)
		
	End Sub
End Class
