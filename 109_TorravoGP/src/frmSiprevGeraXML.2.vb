' Looks up payroll figures and SIPREV code mappings from the company database for the form's XML
' export. Each method builds its query text in the shared glbSQL, opens a forward-only recordset
' through supCreateRecordset and closes it once read, so glbSQL holds only the most recent query.
' BuscaDias clips each leave and absence record to a date range and sums the days counted by
' BuscaDiasFaltaAfast. The other lookups return one column from the first matching row, or a
' default when nothing is found. BuscaInstalacao13 reads through glbSnapShot and sets a form field
' instead of returning a value.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods

Partial Friend Class frmSiprevGeraXML
	Inherits frmBase
	
	''' <summary>
	''' Returns three day counts through its ByRef arguments: leave days whose motive keeps the
	''' benefit ('N'), leave days whose motive loses it ('S'), and absence days that lose it. The
	''' leave queries and the absence query differ only in their filters. Each record's interval is
	''' clipped to PDataI–PDataF before its days are counted.
	''' </summary>
	Private Sub BuscaDias(ByVal PMatricula As Integer, ByVal PContrato As Short, ByVal PDataI As String, ByVal PDataF As String, ByVal PIndicador As Short, ByRef NrDiasAfastamento As Short, ByRef nrDiasPerdeAfastamento As Short, ByRef nrDiasPerdeAusencia As Short)
		Dim rsAfastamento As VBLibrary.DAORecordset
		Dim LocDias, LocDiasPerdeAfastamento, LocDiasPerdeAusencia As Integer
		Dim LocCampo As String = ""
		Dim LocDataInicio As String = ""
		Dim LocDataFim As String = ""
		Dim LocCdFilial As Short
		Dim LocCdEscala As Short
		Dim LocDiasFeriado As String
		
		'        InIndicador = 1 -- Valeta Transporte
		'        InIndicador = 2 -- Tempo de Serviço
		'        InIndicador = 3 -- Ferias
		'        InIndicador = 4 -- 13 Salario
		'        InIndicador = 5 -- Adiantamento 13 Salario
		
		
		'******************************************************************************
		' Busca Dias de Perda Afastamento
		'******************************************************************************
		Select Case PIndicador
			' PIndicador picks the flag column tested in all three queries. A value outside 1–5
			' leaves LocCampo empty, and that empty name is spliced into the SQL as it is.
			Case 1
				LocCampo = "InPerdeValeTransporte"
			Case 2
				LocCampo = "InPerdeTempoServico"
			Case 3
				LocCampo = "InPerdeFerias"
			Case 4
				LocCampo = "InPerde13Sal"
			Case 5
				LocCampo = "InPerdeAdiantamento"
		End Select
		
		LocDataInicio = ""
		LocDataFim = ""
		LocCdFilial = Val(BuscaInformacaoFuncionario(PMatricula, PContrato, "cdFilial"))
		LocCdEscala = Val(BuscaInformacaoFuncionario(PMatricula, PContrato, "cdEscalaTrabalho"))
		' The holiday string has the form "<days>@<flag>". A flag of "0" sets the branch to 0
		' before any day counting, so branch-specific holidays are not used.
		LocDiasFeriado = BuscaInstalacaoFeriado(PMatricula, PContrato, LocCdFilial)
		If Mid(LocDiasFeriado, InStr(LocDiasFeriado, "@") + 1) = "0" Then
			LocCdFilial = 0
		End If
		' Keeps only the text before "@". This needs BuscaInstalacaoFeriado to return a string
		' that contains "@".
		LocDiasFeriado = Mid(LocDiasFeriado, 1, InStr(LocDiasFeriado, "@") - 1)
		
		' A leave overlaps the range if it starts in it, ends in it, is open-ended and starts by
		' PDataF, or ends after PDataF and starts by PDataF. The last clause catches leaves that
		' span the whole range. Dates are written as #mm/dd/yyyy# literals.
		glbSQL = "Select HistoricoAfastamento.* From HistoricoAfastamento,MotivoAfastamentoIntervalo"
		glbSQL = glbSQL & " Where (HistoricoAfastamento.CdMatricula=" & PMatricula
		glbSQL = glbSQL & "    and HistoricoAfastamento.SqContrato=" & PContrato & ")"
		glbSQL = glbSQL & " and ((HistoricoAfastamento.DtInicioAfastamento Between #" & Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
		glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento Between #" & Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
		glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento is null"
		glbSQL = glbSQL & "   and HistoricoAfastamento.DtInicioAfastamento <= #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
		glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento >  #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & "   and HistoricoAfastamento.DtInicioAfastamento <= #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#))"
		glbSQL = glbSQL & "   and (MotivoAfastamentoIntervalo.CdAfastamento = HistoricoAfastamento.CdMotivoAfastamento"
		glbSQL = glbSQL & "   and MotivoAfastamentoIntervalo. " & LocCampo & " = 'N')"
		
		LocDias = 0
		' A False return from supCreateRecordset is treated as success here, so the loop runs only
		' in that case.
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, rsAfastamento) = False Then
			Do While Not rsAfastamento.EOF
				
				LocDataInicio = rsAfastamento("dtInicioAfastamento").Value
				' Compares yyyy/mm/dd strings so that text order matches date order. A leave that
				' starts before PDataI is counted from PDataI.
				If Format6(rsAfastamento("dtInicioAfastamento").Value, "yyyy/mm/dd", 0, 0) < Format6(PDataI, "yyyy/mm/dd", 0, 0) Then
					LocDataInicio = PDataI
				End If
				' A leave with no end date, or one ending after PDataF, is counted up to PDataF.
				' An open leave starting inside the range is therefore counted from its start to
				' the range end.
				If Not IsDate6(rsAfastamento("dtFimAfastamento").Value) Then
					LocDataFim = PDataF
				Else
					If Format6(rsAfastamento("dtFimAfastamento").Value, "yyyy/mm/dd", 0, 0) > Format6(PDataF, "yyyy/mm/dd", 0, 0) Then
						LocDataFim = PDataF
					Else
						LocDataFim = rsAfastamento("dtFimAfastamento").Value
					End If
				End If
				LocDias = LocDias + BuscaDiasFaltaAfast(LocDataInicio, LocDataFim, LocCdFilial, LocCdEscala, 6, LocDiasFeriado)
				
				rsAfastamento.MoveNext()
			Loop 
			rsAfastamento.Close()
		End If
		
		
		' Same overlap query, but only motives flagged 'S' for the chosen benefit. These give the
		' days that lose it.
		glbSQL = "Select HistoricoAfastamento.* From HistoricoAfastamento,MotivoAfastamentoIntervalo"
		glbSQL = glbSQL & " Where (HistoricoAfastamento.CdMatricula=" & PMatricula
		glbSQL = glbSQL & "    and HistoricoAfastamento.SqContrato=" & PContrato & ")"
		glbSQL = glbSQL & " and ((HistoricoAfastamento.DtInicioAfastamento Between #" & Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
		glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento Between #" & Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
		glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento is null"
		glbSQL = glbSQL & "   and HistoricoAfastamento.DtInicioAfastamento <= #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
		glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento >  #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & "   and HistoricoAfastamento.DtInicioAfastamento <= #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#))"
		glbSQL = glbSQL & "   and (MotivoAfastamentoIntervalo.CdAfastamento = HistoricoAfastamento.CdMotivoAfastamento"
		glbSQL = glbSQL & "   and  MotivoAfastamentoIntervalo." & LocCampo & " = 'S')"
		
		LocDiasPerdeAfastamento = 0
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, rsAfastamento) = False Then
			Do While Not rsAfastamento.EOF
				
				LocDataInicio = rsAfastamento("dtInicioAfastamento").Value
				If Format6(rsAfastamento("dtInicioAfastamento").Value, "yyyy/mm/dd", 0, 0) < Format6(PDataI, "yyyy/mm/dd", 0, 0) Then
					LocDataInicio = PDataI
				End If
				If Not IsDate6(rsAfastamento("dtFimAfastamento").Value) Then
					LocDataFim = PDataF
				Else
					If Format6(rsAfastamento("dtFimAfastamento").Value, "yyyy/mm/dd", 0, 0) > Format6(PDataF, "yyyy/mm/dd", 0, 0) Then
						LocDataFim = PDataF
					Else
						LocDataFim = rsAfastamento("dtFimAfastamento").Value
					End If
				End If
				LocDiasPerdeAfastamento = LocDiasPerdeAfastamento + BuscaDiasFaltaAfast(LocDataInicio, LocDataFim, LocCdFilial, LocCdEscala, 6, LocDiasFeriado)
				
				rsAfastamento.MoveNext()
			Loop 
			rsAfastamento.Close()
		End If
		
		'******************************************************************************
		' Busca Dias de Perda Ausencia
		'******************************************************************************
		
		glbSQL = "Select MovimentoFrequencia.* From MovimentoFrequencia, Ausencia "
		' Unlike the leave queries, this only matches absences whose start or end falls inside the
		' range. An absence that begins before PDataI and ends after PDataF is not returned.
		' LocCampo is left unqualified and resolves against the joined tables.
		glbSQL = glbSQL & " Where (MovimentoFrequencia.CdMatricula =" & PMatricula
		glbSQL = glbSQL & "    and MovimentoFrequencia.SqContrato =" & PContrato & ")"
		glbSQL = glbSQL & "   and ((MovimentoFrequencia.DtInicio Between #" & Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
		glbSQL = glbSQL & "     or (MovimentoFrequencia.DtFim Between #" & Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#))"
		glbSQL = glbSQL & "   and (Ausencia.cdAusencia = MovimentoFrequencia.CdAusencia"
		glbSQL = glbSQL & "   and MovimentoFrequencia.cdAusencia > 0"
		glbSQL = glbSQL & "   and  " & LocCampo & " = 'S')"
		
		LocDiasPerdeAusencia = 0
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, rsAfastamento) = False Then
			Do While Not rsAfastamento.EOF
				
				LocDataInicio = rsAfastamento("dtInicio").Value
				LocDataFim = rsAfastamento("dtFim").Value
				
				Dim FolhaShow As Short
				' FolhaShow stays -1 only when the absence lies entirely within the range. In that
				' case its stored NrDias is used as is. If either end is clipped, the days are
				' recounted with BuscaDiasFaltaAfast, passing 7 instead of the 6 used for leaves.
				FolhaShow = -1
				If Format6(rsAfastamento("dtInicio").Value, "yyyy/mm/dd", 0, 0) < Format6(PDataI, "yyyy/mm/dd", 0, 0) Then
					LocDataInicio = PDataI
					FolhaShow = 0
				End If
				If Format6(rsAfastamento("dtFim").Value, "yyyy/mm/dd", 0, 0) > Format6(PDataF, "yyyy/mm/dd", 0, 0) Then
					LocDataFim = PDataF
					FolhaShow = 0
				End If
				If FolhaShow <> 0 Then
					LocDiasPerdeAusencia = LocDiasPerdeAusencia + rsAfastamento("NrDias").Value
				Else
					LocDiasPerdeAusencia = LocDiasPerdeAusencia + BuscaDiasFaltaAfast(LocDataInicio, LocDataFim, LocCdFilial, LocCdEscala, 7, LocDiasFeriado)
				End If
				
				rsAfastamento.MoveNext()
			Loop 
			rsAfastamento.Close()
		End If
		
		' The Integer totals are narrowed to Short on assignment to the ByRef outputs.
		NrDiasAfastamento = LocDias
		nrDiasPerdeAfastamento = LocDiasPerdeAfastamento
		nrDiasPerdeAusencia = LocDiasPerdeAusencia
		
	End Sub
	
	''' <summary>
	''' Maps the local marital-status code to its SIPREV code. It returns an empty string when no
	''' row matches or the query does not open. pEstado is spliced unquoted, so it must be numeric.
	''' </summary>
	Private Function BuscaEstadoCivil(ByVal pEstado As Object) As String
		Dim rsCivil As VBLibrary.DAORecordset
		BuscaEstadoCivil = ""
		glbSQL = "Select cdEstadoCivilSiprev from SiprevEstadoCivil where cdEstadoCivil = " & pEstado
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, rsCivil) = 0 Then
			If Not rsCivil.EOF Then
				BuscaEstadoCivil = rsCivil.Item("cdEstadoCivilSiprev").Value
			End If
			rsCivil.Close()
		End If
	End Function
	
	''' <summary>
	''' Reads nrSequencia for one registration, contract, person and indicator from the table named
	''' by PTabela. The caller supplies that name, and it is spliced into the SQL as it stands.
	''' </summary>
	Private Function BuscaIndicadorFuncional(ByVal PcdMatricula As Double, ByVal pSqContrato As Double, ByVal PcdPessoa As Double, ByVal PcdIndicador As Double, ByVal PTabela As Object) As Double
		Dim RsCD As VBLibrary.DAORecordset
		
		BuscaIndicadorFuncional = -1
		
		'    retorna -1 Nao achou o banco - Nao tinha sequencia
		
		glbSQL = "Select nrSequencia from " & PTabela & " where cdMatricula = " & PcdMatricula
		glbSQL = glbSQL & " and sqContrato = " & pSqContrato
		glbSQL = glbSQL & " and cdPessoa = " & PcdPessoa
		glbSQL = glbSQL & " and cdIndicador = " & PcdIndicador
		
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, RsCD) = 0 Then
			If Not RsCD.EOF Then
				BuscaIndicadorFuncional = RsCD.Item("nrSequencia").Value
			End If
			
			RsCD.Close()
		End If
	End Function
	
	''' <summary>
	''' Resets LocNaoTransita13Folha to False and then loads it from the first Instalacao13Salario
	''' row. This branch runs on a True return and reads glbSnapShot rather than a local recordset.
	''' If there is no row, the flag stays False.
	''' </summary>
	Private Sub BuscaInstalacao13()
		LocNaoTransita13Folha = False
		
		glbSQL = "Select * from Instalacao13Salario "
		
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) = True Then
			If Not glbSnapShot.EOF Then
				LocNaoTransita13Folha = glbSnapShot.Item("inNaoTransita13Folha").Value
				glbSnapShot.Close()
			End If
		End If
	End Sub
	
	''' <summary>
	''' Returns cdOrgao2 from SiprevOrgaoLotacao. With LocInQuebra at 0 it takes the table's first
	''' row with no filter. Otherwise it trims the lotacao down to the break level and matches by
	''' prefix.
	''' </summary>
	Private Function BuscaOrgao(ByVal PLotacao As Object, ByVal PNivel As Object) As String
		Dim rsAF As VBLibrary.DAORecordset
		Dim LocLotacao As String
		
		LocLotacao = PLotacao
		BuscaOrgao = ""
		If LocInQuebra = 0 Then
			glbSQL = "Select *  from SiprevOrgaoLotacao "
		Else
			' Calls supDesceNivelMascara once per level from PNivel down to LocInQuebra+1. For
			' example, PNivel 4 with LocInQuebra 2 trims twice (x = 4, 3). If PNivel is at or
			' below LocInQuebra, the lotacao is used untrimmed.
			For x = PNivel To LocInQuebra + 1 Step -1
				LocLotacao = supDesceNivelMascara(LocLotacao, LocMascara)
			Next 
			
			glbSQL = "Select *  from SiprevOrgaoLotacao where "
			' Quotes are doubled before the value is embedded. The SUBSTRING length equals the
			' trimmed code's length, so any code that begins with it matches, and the first such
			' row wins.
			glbSQL = glbSQL & "SUBSTRING(cdLotacao,1," & Len6(LocLotacao) & ") ='" & Replace(LocLotacao, "'", "''") & "'"
			
		End If
		
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, rsAF) = 0 Then
			If Not rsAF.EOF Then
				BuscaOrgao = rsAF.Item("cdOrgao2").Value
			End If
			rsAF.Close()
		End If
	End Function
	
	''' <summary>
	''' Maps a retirement type to its SIPREV benefit code. It returns an empty string when no row
	''' matches or the query does not open.
	''' </summary>
	Private Function BuscaTipoAposentadoria(ByVal PtipoAposentdoria As Object) As String
		Dim rsTipoAposentadoria As VBLibrary.DAORecordset
		BuscaTipoAposentadoria = ""
		glbSQL = "Select cdCodigoBeneficioSiprev from SiprevTipoAposentadoriaTS where cdTipoAposentadoria = " & PtipoAposentdoria
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, rsTipoAposentadoria) = 0 Then
			If Not rsTipoAposentadoria.EOF Then
				BuscaTipoAposentadoria = rsTipoAposentadoria.Item("cdCodigoBeneficioSiprev").Value
			End If
			rsTipoAposentadoria.Close()
		End If
	End Function
	
	''' <summary>
	''' Returns the service description for a company type from SiprevTipoEmpresaTS. It returns an
	''' empty string when no row is found.
	''' </summary>
	Private Function BuscaTipoEmpresa(ByVal PtipoEmpresa As Object) As String
		Dim rsTipoEmpresa As VBLibrary.DAORecordset
		BuscaTipoEmpresa = ""
		glbSQL = "Select dsTipoServico from SiprevTipoEmpresaTS where cdTipoEmpresaTS = " & PtipoEmpresa
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, rsTipoEmpresa) = 0 Then
			If Not rsTipoEmpresa.EOF Then
				BuscaTipoEmpresa = rsTipoEmpresa.Item("dsTipoServico").Value
			End If
			rsTipoEmpresa.Close()
		End If
	End Function
	
End Class
