' Counts, for one employee contract and date range, the days that fall in leave intervals and
' absences, and runs the per-person loop that prints the formatted service-time document.
' subBuscaDias reads the leave history twice, split by whether the motive's flag column chosen by
' PIndicador is 'N' or 'S'. It then reads the frequency movements whose absence flag is 'S', clips
' each record to the period, counts days with modESCALA.BuscaDiasFaltaAfast and returns three
' totals through ByRef arguments. subImprimeFormatador walks the already opened snpPessoa
' recordset and drops per-user work tables for each person. It calls QueryHabilita with the option
' settings, shows the formatting form, and closes the shared snapshot matrix before moving on.
Option Strict Off
Option Explicit On

Imports SULibrary.SUControlador
Imports VBLibrary
Imports System.Windows.Forms
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUFDLIB
Imports SULibrary.modSUFORMS
Imports SUControls
Imports SULibrary.modSUAUTO

Partial Public Class clrCertidaoTempoServico
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Rows of people read by subImprimeFormatador from the current position to EOF; it must be
	''' open before that method runs, and it is closed there once printing has started.
	''' </summary>
	Private snpPessoa As DAORecordset
	Private LocTamanhoMascara As Short
	Private LocTabelaTempo() As typQualquer
	Private LoccdMatricula As Integer
	Private locSqcontrato As Short
	Private LocDiaAnt As Short
	Private locsupLimpaForm As Short
	Private glfMtzHistoricoTempo() As typHistoricoTempo
	Private glfNrDiasBrutoSeparado As Integer
	Private glfNrDiasConcomitantes As Integer
	Private glfNrDiasLiquidoSeparado As Integer
	Private glfdtInicioPeriodo As Date
	Private glfdtFimPeriodo As Date
	Private glfNrAnos As Short
	Private glfNrMeses As Short
	Private glfnrDias As Short
	Private glfNrDiasCalcular As Integer
	
	''' <summary>
	''' If either of these two options is selected, subImprimeFormatador uses format type 7 and the
	''' "50" prefix. If neither is selected, it uses type 3 and "35".
	''' </summary>
	Public WithEvents optTempPessoa As ISUOptionButton
	Public WithEvents optTempPessoaINSS As ISUOptionButton
	''' <summary>
	''' Both check boxes are compared with 1. chkOutrosEmpregos becomes the text "True" or "False",
	''' and chkApuracaoPadraoINSS is passed to QueryHabilita as a Boolean.
	''' </summary>
	Public WithEvents chkOutrosEmpregos As ISUCheckBox
	Public WithEvents chkApuracaoPadraoINSS As ISUCheckBox
	
	''' <summary>
	''' Returns through the ByRef arguments the days between PDataI and PDataF in leave intervals
	''' whose flag is 'N', in leave intervals whose flag is 'S', and in absences whose flag is 'S'.
	''' If any query fails, the method returns early and the outputs keep the caller's values. The
	''' totals are Integer but the outputs are Short, so a total above 32767 raises an overflow on
	''' assignment.
	''' </summary>
	Private Sub subBuscaDias(ByVal PMatricula As Integer, ByVal PContrato As Short, ByVal PDataI As String, ByVal PDataF As String, ByVal PIndicador As Short, ByRef NrDiasAfastamento As Short, ByRef nrDiasPerdeAfastamento As Short, ByRef nrDiasPerdeAusencia As Short)
		Dim rs As DAORecordset
		Dim CamposContarDias As String
		Dim NrDiasContratoAfast As Integer
		Dim NrDiasContratoPerdeAfast As Integer
		Dim NrDiasContratoPerdeAusencia As Integer
		Dim locDtInicio As String
		Dim locDtFim As String
		Dim locCdFilial As Short
		Dim locCdEscalaTrabalho As Short
		Dim locComposicao As String
		Dim InMotivoValido As Boolean
		
		CamposContarDias = ""
		' PIndicador from 1 to 5 picks the flag column that is tested in all three queries below.
		Select Case PIndicador
			Case 1
				CamposContarDias = "InPerdeValeTransporte"
			Case 2
				CamposContarDias = "InPerdeTempoServico"
			Case 3
				CamposContarDias = "InPerdeFerias"
			Case 4
				CamposContarDias = "InPerde13Sal"
			Case 5
				CamposContarDias = "InPerdeAdiantamento"
		End Select
		locDtInicio = ""
		locDtFim = ""
		
		' Branch and work schedule are looked up once and reused by every day count in this
		' method.
		locCdFilial = Val(modComum.BuscaInformacaoFuncionario(PMatricula, PContrato, "cdFilial"))
		locCdEscalaTrabalho = Val(modComum.BuscaInformacaoFuncionario(PMatricula, PContrato, "cdEscalaTrabalho"))
		locComposicao = modComum.BuscaInstalacaoFeriado(PMatricula, PContrato, locCdFilial)
		' The composition text has the form part@flag. When the text after the first '@' is "0",
		' the branch is set to 0, and only the text before '@' is kept. For example, "ABC@0" gives
		' branch 0 and composition "ABC".
		If Mid(locComposicao, InStr(locComposicao, "@") + 1) = "0" Then
			locCdFilial = 0
		End If
		locComposicao = Mid(locComposicao, 1, InStr(locComposicao, "@") - 1)
		
        ' Selects intervals that overlap the period: the start is inside it, the end is inside it,
        ' the interval is open-ended and starts by PDataF, or it ends after PDataF and starts by
        ' it. Dates are written as #mm/dd/yyyy# literals, and the join on CdAfastamento and
        ' sqIntervalo keeps only motives whose chosen flag is 'N'.
        glbSQL = "Select HistoricoAfastamentoIntervalo.* From HistoricoAfastamentoIntervalo,MotivoAfastamentoIntervalo"
        glbSQL = glbSQL & " Where (HistoricoAfastamentoIntervalo.CdMatricula=" & PMatricula
        glbSQL = glbSQL & "    and HistoricoAfastamentoIntervalo.SqContrato=" & PContrato & ")"
        glbSQL = glbSQL & " and ((HistoricoAfastamentoIntervalo.DtInicioIntervalo Between #" & VB6Methods.Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo Between #" & VB6Methods.Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo is null"
        glbSQL = glbSQL & "   and HistoricoAfastamentoIntervalo.DtInicioIntervalo <= #" & VB6Methods.Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo >  #" & VB6Methods.Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "   and HistoricoAfastamentoIntervalo.DtInicioIntervalo <= #" & VB6Methods.Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#))"
        glbSQL = glbSQL & "   and (MotivoAfastamentoIntervalo.CdAfastamento = HistoricoAfastamentoIntervalo.CdAfastamento"
        glbSQL = glbSQL & "   and MotivoAfastamentoIntervalo.sqIntervalo = HistoricoAfastamentoIntervalo.sqIntervalo"
		glbSQL = glbSQL & "   and  " & CamposContarDias & " = 'N')"
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ESOMENTELEITURA, glbPlataforma, rs) Then Return
		
		NrDiasContratoAfast = 0
		Do While Not rs.EOF
			locDtInicio = rs("dtInicioIntervalo").Value
			' Dates are compared as yyyy/mm/dd strings, so text order matches date order. Each
			' interval is clipped to the period, and a missing end date counts up to PDataF. For
			' example, an interval from 10 January to 20 March counted in a 1–28 February period
			' yields 1 to 28 February.
			If VB6Methods.Format6(rs("dtInicioIntervalo").Value, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(PDataI, "yyyy/mm/dd", 0, 0) Then
				locDtInicio = PDataI
			End If
			If Not VB6Methods.IsDate6(rs("dtFimIntervalo").Value) Then
				locDtFim = PDataF
			ElseIf VB6Methods.Format6(rs("dtFimIntervalo").Value, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(PDataF, "yyyy/mm/dd", 0, 0) Then 
				locDtFim = PDataF
			Else
				locDtFim = rs("dtFimIntervalo").Value
			End If
			' Both leave totals pass 6 as this argument, while the absence total below passes 7.
			NrDiasContratoAfast = NrDiasContratoAfast + modESCALA.BuscaDiasFaltaAfast(locDtInicio, locDtFim, CInt(locCdFilial), CInt(locCdEscalaTrabalho), 6, CStr(locComposicao))
			rs.MoveNext()
		Loop 
		rs.Close()
        ' Same overlap query with the flag equal to 'S'. Intervals flagged 'S' are added to this
        ' second total, and those flagged 'N' went to the first.
        glbSQL = "Select HistoricoAfastamentoIntervalo.* From HistoricoAfastamentoIntervalo,MotivoAfastamentoIntervalo"
        glbSQL = glbSQL & " Where (HistoricoAfastamentoIntervalo.CdMatricula=" & PMatricula
        glbSQL = glbSQL & "    and HistoricoAfastamentoIntervalo.SqContrato=" & PContrato & ")"
        glbSQL = glbSQL & " and ((HistoricoAfastamentoIntervalo.DtInicioIntervalo Between #" & VB6Methods.Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo Between #" & VB6Methods.Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo is null"
        glbSQL = glbSQL & "   and HistoricoAfastamentoIntervalo.DtInicioIntervalo <= #" & VB6Methods.Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo >  #" & VB6Methods.Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "   and HistoricoAfastamentoIntervalo.DtInicioIntervalo <= #" & VB6Methods.Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#))"
        glbSQL = glbSQL & "   and (MotivoAfastamentoIntervalo.CdAfastamento = HistoricoAfastamentoIntervalo.CdAfastamento"
        glbSQL = glbSQL & "   and MotivoAfastamentoIntervalo.sqIntervalo = HistoricoAfastamentoIntervalo.sqIntervalo"
		glbSQL = glbSQL & "   and  " & CamposContarDias & " = 'S')"
		
		' rs is reassigned here; the previous recordset was closed just above.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ESOMENTELEITURA, glbPlataforma, rs) Then Return
		
		NrDiasContratoPerdeAfast = 0
		Do While Not rs.EOF
			locDtInicio = rs("dtInicioIntervalo").Value
			If VB6Methods.Format6(rs("dtInicioIntervalo").Value, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(PDataI, "yyyy/mm/dd", 0, 0) Then
				locDtInicio = PDataI
			End If
			If Not VB6Methods.IsDate6(rs("dtFimIntervalo").Value) Then
				locDtFim = PDataF
			ElseIf VB6Methods.Format6(rs("dtFimIntervalo").Value, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(PDataF, "yyyy/mm/dd", 0, 0) Then 
				locDtFim = PDataF
			Else
				locDtFim = rs("dtFimIntervalo").Value
			End If
			NrDiasContratoPerdeAfast = NrDiasContratoPerdeAfast + modESCALA.BuscaDiasFaltaAfast(locDtInicio, locDtFim, CInt(locCdFilial), CInt(locCdEscalaTrabalho), 6, CStr(locComposicao))
			rs.MoveNext()
		Loop 
		rs.Close()
        ' Matches only movements that start or end inside the period. cdAusencia > 0 leaves out
        ' records without an absence code.
        glbSQL = "Select MovimentoFrequencia.* From MovimentoFrequencia, Ausencia "
        glbSQL = glbSQL & " Where (MovimentoFrequencia.CdMatricula =" & PMatricula
        glbSQL = glbSQL & "    and MovimentoFrequencia.SqContrato =" & PContrato & ")"
        glbSQL = glbSQL & "   and ((MovimentoFrequencia.DtInicio Between #" & VB6Methods.Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "     or (MovimentoFrequencia.DtFim Between #" & VB6Methods.Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#))"
        glbSQL = glbSQL & "   and (Ausencia.cdAusencia = MovimentoFrequencia.CdAusencia"
        glbSQL = glbSQL & "   and MovimentoFrequencia.cdAusencia > 0"
		glbSQL = glbSQL & "   and  " & CamposContarDias & " = 'S')"
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ESOMENTELEITURA, glbPlataforma, rs) Then Return
		
		NrDiasContratoPerdeAusencia = 0
		Do While Not rs.EOF
			locDtInicio = rs("dtInicio").Value
			locDtFim = rs("dtFim").Value
			' InMotivoValido stays True (-1) only when the movement lies wholly inside the period.
			' In that case its stored NrDias is added as is; otherwise the clipped range is
			' recounted with BuscaDiasFaltaAfast.
			InMotivoValido = -1
			If VB6Methods.Format6(rs("dtInicio").Value, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(PDataI, "yyyy/mm/dd", 0, 0) Then
				locDtInicio = PDataI
				InMotivoValido = 0
			End If
			If VB6Methods.Format6(rs("dtFim").Value, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(PDataF, "yyyy/mm/dd", 0, 0) Then
				locDtFim = PDataF
				InMotivoValido = 0
			End If
			If InMotivoValido <> 0 Then
                NrDiasContratoPerdeAusencia = NrDiasContratoPerdeAusencia + rs("NrDias").Value
            Else
                NrDiasContratoPerdeAusencia = NrDiasContratoPerdeAusencia + modESCALA.BuscaDiasFaltaAfast(locDtInicio, locDtFim, CInt(locCdFilial), CInt(locCdEscalaTrabalho), 7, CStr(locComposicao))
            End If
			rs.MoveNext()
		Loop 
		rs.Close()
		
		' The ByRef outputs are written only here, after all three queries have succeeded.
		NrDiasAfastamento = NrDiasContratoAfast
		nrDiasPerdeAfastamento = NrDiasContratoPerdeAfast
		nrDiasPerdeAusencia = NrDiasContratoPerdeAusencia
	End Sub
	
	''' <summary>
	''' Prints the formatted document for each remaining row of snpPessoa. For each person it fills
	''' the fd_ variables, drops the user's work tables, calls QueryHabilita, shows the formatting
	''' form, and then closes and clears glbMatrizSnapShot. Any exception is shown as a translated
	''' error message.
	''' </summary>
	Private Sub subImprimeFormatador()
		
		'Quando utiliza o formatador o sistema deve executar esta funcão
		Try
			
			Dim InPrimeiraVez As Boolean
			Dim CdTipoFormato As Short
			Dim lngResultado As Short
			
			InPrimeiraVez = True
			lngResultado = 7
			
			' The same option test picks the format type here and the QueryHabilita variant inside
			' the loop.
			If optTempPessoa.Value Or optTempPessoaINSS.Value Then
				CdTipoFormato = 7
			Else
				CdTipoFormato = 3
			End If
            fd_cdIndicadorFuncional = zzzConsultaIndicadorFuncional(7, CdTipoFormato, 49)
			
			' If initialisation fails, the loop is skipped and snpPessoa is left open.
			If supInicializaImpressaoFormatacao(7, CdTipoFormato, 0, "", 0, True) Then
				
				' nrRepeticoes is set from RecordCount before the loop. A cancelled report or a
				' failed field load prints fewer rows than this count.
				glbFormataDocumento.nrRepeticoes = snpPessoa.RecordCount
				Do While Not snpPessoa.EOF
					
					'Verifica se o relatorio foi cancelado
					If glbRelatorioCancelado Then Exit Do
					
					fd_cdMatricula = snpPessoa("cdMatricula").Value
					fd_sqContrato = snpPessoa("sqContrato").Value
					fd_cdEscalaTrabalho = snpPessoa("cdEscalaTrabalho").Value
					fd_DataCalculo = dadosSelecaoFuncionario.dtDe
					
					'Eliminar as Tabelas Temporárias
					glbSQL = "Drop Table FDWORK35_" & glbCdUsuario
					If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ESOMENTELEITURA, glbPlataforma) Then
					End If
					
					glbSQL = "Drop Table FDWORK36_" & glbCdUsuario
					If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ESOMENTELEITURA, glbPlataforma) Then
					End If
					
					glbSQL = "Drop Table FDWORK37_" & glbCdUsuario
					If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ESOMENTELEITURA, glbPlataforma) Then
					End If
					
					locSQL = "Drop Table FDWORK50_" & glbCdUsuario
					If Not supCreateRecordset(locSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ESOMENTELEITURA, glbPlataforma) Then
					End If
					
					locSQL = "Drop Table FDWORK51_" & glbCdUsuario
					If Not supCreateRecordset(locSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ESOMENTELEITURA, glbPlataforma) Then
					End If
					
					' The text argument joins "50" or "35" with "True" or "False" from
					' chkOutrosEmpregos, giving for example "50True". The Boolean before -1 is
					' True only in the person-option branch.
					If optTempPessoa.Value Or optTempPessoaINSS.Value Then
						QueryHabilita(lngResultado, CdTipoFormato, snpPessoa("cdMatricula").Value, snpPessoa("sqContrato").Value, "", "", "50" & IIf(chkOutrosEmpregos.Value = 1, "True", "False"), chkApuracaoPadraoINSS.Value = 1, dadosSelecaoFuncionario, True, -1)
					Else
                        QueryHabilita(lngResultado, CdTipoFormato, snpPessoa("cdMatricula").Value, snpPessoa("sqContrato").Value, "", "", "35" & IIf(chkOutrosEmpregos.Value = 1, "True", "False"), chkApuracaoPadraoINSS.Value = 1, dadosSelecaoFuncionario, False, -1)
					End If
					
					' The informative-fields form is shown only for the first person, and only
					' when supUtilizaQuery(9999) is True. If loading the fields fails, the loop
					' ends, but the recordset is still closed and printing is finalised.
					If supUtilizaQuery(9999) And InPrimeiraVez Then
						If Not supCarregaCamposInformativos() Then
							Exit Do
						End If
						frmImpressaoFormatacaoDocumento.txtServico.Text = "INFORMADOS"
						frmImpressaoFormatacaoDocumento.Show(1, Nothing)
						
						InPrimeiraVez = False
					End If
					
					' Show(1, Nothing) opens the form modally, so the snapshot cleanup below waits
					' until the form closes.
					frmImpressaoFormatacaoDocumento.txtServico.Text = "FORMATAÇÃO"
					frmImpressaoFormatacaoDocumento.Show(1, Nothing)
					
					' glbErro serves as the loop counter that closes each snapshot from 1 to
					' UBoundGlbMatrizSnapShot. ReDimGlbMatrizSnapShot(0) then empties the matrix,
					' so the next person starts with no open snapshots.
					For glbErro = 1 To UBoundGlbMatrizSnapShot
						glbMatrizSnapShot(glbErro).Close()
					Next glbErro
					
					ReDimGlbMatrizSnapShot(0)
					
					snpPessoa.MoveNext()
					
				Loop 
				
				snpPessoa.Close()
				
				supFinalizaImpressaoFormatacao(True)
			End If
			
			' The mouse pointer is reset whether or not printing ran, but not when an exception
			' jumps to the Catch.
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			
		Catch excException As Exception
			
			Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
			
		End Try
		
	End Sub
End Class
