' For the employee at the current row of SnpRelatorio, builds the list locHistoricoDatas of events
' that touch the reference period, for a payroll statement. The events are admission, leaves,
' local and external cessions, function changes, absences, vacation concessions, dismissal and
' transfers. Each kind of event is gated by a flag, LocDatas(n).campo2 = "S". Each section queries
' the company database through supCreateRecordset and appends entries with a label (campo1), code
' and description (campo2/campo3), day count (campo5), dates (campo6/campo7), origin and
' destination (campo8/campo9) and a type code (campo10). The method reads SnpRelatorio,
' locDataReferencia, locDataReferenciaFim, glbDtRef and locdtRescisao, so these must be set before
' it is called; it also reuses the shared glbSQL and snpWork.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports GP.Dominio
Imports GP.DAO
Imports SULibrary
Imports GP.reg
Imports GP.Relatorios

Partial Public Class clrDemonstrativoFolha
	Inherits SUControlador

	'---------------------------------------------------------------------------------------
	' Method : ProcessaMovimentos
	' Purpose : uso dado obtidos NOS GRIDS DE INFORMA«’ES PARCIAIS DE FOLHA OU RESCIS«O
	'---------------------------------------------------------------------------------------
	Public Sub ProcessaMovimentos()
		' SnpAfastamento, SnpAusencia and SnpAquisicao are cursors for the sections that loop over
		' many rows. The single-row lookups use the shared snpWork instead, which is why each of
		' those blocks closes snpWork before the next query opens it again.
		Dim SnpAfastamento As DAORecordset
		Dim SnpAusencia As DAORecordset
		Dim SnpAquisicao As DAORecordset
		' sInicio and sFim hold the clipped start and end of one leave, used only for its day
		' count. They are reassigned for every leave row.
		Dim sInicio As String = ""
		Dim sFim As String = ""

		' Resets the list so it holds only index 0. Every append below grows the upper bound by
		' one and then writes at the new bound, so real entries start at index 1 and index 0 stays
		' blank.
		ReDim locHistoricoDatas(0)
		'----------------------------------------------------------------------------------------
		' USADO NAS INFORMA«’ES DE AMPARO EM FOLHA
		'----------------------------------------------------------------------------------------
		If LocDatas(1).campo2 = "S" Then
			' Formatting both dates as "mm/yyyy" and comparing the strings matches when the
			' admission falls in the same calendar month and year as locDataReferencia, whatever
			' the day.
			If VB6Methods.Format6(SnpRelatorio!dtAdmissao.Value, "mm/yyyy", 0, 0) = VB6Methods.Format6(locDataReferencia, "mm/yyyy", 0, 0) Then
				ReDim Preserve locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1) + 1)
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo1 = "Admissão"
				' The admission code comes from BuscaInformacaoFuncionario for this matrícula and
				' contract. The next line reads the same code again to look up its TipoAdmissao
				' description, which is cut to 20 characters as in the other sections.
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo2 = BuscaInformacaoFuncionario(SnpRelatorio!cdMatricula.Value, SnpRelatorio!sqContrato.Value, "CdAdmissao")
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo3 = Left(BuscaDescricao("TipoAdmissao", BuscaInformacaoFuncionario(SnpRelatorio!cdMatricula.Value, SnpRelatorio!sqContrato.Value, "CdAdmissao"), "CdAdmissao", "DsAdmissao", ""), 20)
				' campo10 carries a per-entry type code; "9" marks admission entries.
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo10 = "9"
			ElseIf VB6Methods.Format6(SnpRelatorio!dtTransfOrigem.Value, "mm/yyyy", 0, 0) = VB6Methods.Format6(locDataReferencia, "mm/yyyy", 0, 0) Then
				' When the admission month does not match but the transfer-origin date falls in
				' the reference month, an identical "Admissão" entry is written from the
				' employee's admission code.
				ReDim Preserve locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1) + 1)
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo1 = "Admissão"
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo2 = BuscaInformacaoFuncionario(SnpRelatorio!cdMatricula.Value, SnpRelatorio!sqContrato.Value, "CdAdmissao")
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo3 = Left(BuscaDescricao("TipoAdmissao", BuscaInformacaoFuncionario(SnpRelatorio!cdMatricula.Value, SnpRelatorio!sqContrato.Value, "CdAdmissao"), "CdAdmissao", "DsAdmissao", ""), 20)
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo10 = "9"
			End If
		End If
		'----------------------------------------------------------------------------------------
		If UCase(LocDatas(2).campo2) = "S" Then

			' The filter keeps every leave that overlaps the reference window: it started on or
			' before locDataReferenciaFim and is either still open (null end) or ends on or after
			' locDataReferencia. Dates are written month-first inside # delimiters, as
			' Jet/Access-style date literals expect.
			glbSQL = "SELECT cdMatricula, sqContrato, cdMotivoAfastamento, dtInicioAfastamento, dtFimAfastamento "
			glbSQL = glbSQL & " FROM HistoricoAfastamento "
			glbSQL = glbSQL & " WHERE cdMatricula = " & SnpRelatorio!cdMatricula.Value
			glbSQL = glbSQL & " AND sqContrato = " & SnpRelatorio!sqContrato.Value
			glbSQL = glbSQL & " AND dtInicioAfastamento <= #" & VB6Methods.Format6(locDataReferenciaFim, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " AND ((dtFimAfastamento is NULL) "
			glbSQL = glbSQL & " OR   (dtFimAfastamento >= #" & VB6Methods.Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "# ))"
			glbSQL = glbSQL & " ORDER BY cdMatricula, sqContrato, cdMotivoAfastamento, dtInicioAfastamento, dtFimAfastamento "

			' If the query fails, the whole method returns. Entries already appended by earlier
			' sections stay in the list, and no later section runs.
			If Not supCreateRecordset(glbSQL, 0,
								  glbDataBaseEmpresa, GLbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma,
								  SnpAfastamento) Then Exit Sub

			' One entry is appended per overlapping leave row, in the ORDER BY sequence.
			Do While Not SnpAfastamento.EOF
				ReDim Preserve locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1) + 1)
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo1 = "Afastamento"
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo2 = SnpAfastamento!cdMotivoAfastamento.Value
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo3 = Left(BuscaDescricao("MotivoAfastamento", SnpAfastamento!cdMotivoAfastamento.Value, "cdAfastamento", "dsAfastamento", ""), 20)

				' Start bound for the day count. The "yyyy/mm" strings compare chronologically as
				' text. When the competence glbDtRef lies in an earlier month than the leave
				' start, glbDtRef is used; otherwise the leave's own start date is used.
				If VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) < VB6Methods.Format6(SnpAfastamento!dtInicioAfastamento.Value, "yyyy/mm", 0, 0) Then
					sInicio = glbDtRef 'dtcomp
				Else
					sInicio = SnpAfastamento!dtInicioAfastamento.Value
				End If

				' An open leave, whose end is not a date, is cut at the last day of the competence
				' month. Adding one month to glbDtRef and then subtracting one day does this: a
				' competence on the 1st of a 31-day month gives the 31st.
				If Not VB6Methods.IsDate6(SnpAfastamento!dtFimAfastamento.Value) Then
					sFim = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))
				ElseIf VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) > VB6Methods.Format6(SnpAfastamento!dtFimAfastamento.Value, "yyyy/mm", 0, 0) Then
					sFim = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)) 'Data informada na compos
				Else
					sFim = SnpAfastamento!dtFimAfastamento.Value
				End If
				' The day count is inclusive, DateDiff in days plus one. A span from the 10th to
				' the 31st gives 21 + 1 = 22 days.
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo5 = VB6VariantMethods.DateDiff6("d", sInicio, sFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
				' campo6 and campo7 show the leave's stored dates, not the clipped sInicio/sFim
				' used for the count.
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo6 = VB6Methods.Format6(SnpAfastamento!dtInicioAfastamento.Value, "dd/mm/yyyy", 0, 0)
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo7 = VB6Methods.Format6(SnpAfastamento!dtFimAfastamento.Value, "dd/mm/yyyy", 0, 0)
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo10 = "3"

				SnpAfastamento.MoveNext()
			Loop
			SnpAfastamento.Close()
		End If

		'----------------------------------------------------------------------------------------
		If UCase(LocDatas(3).campo2) = "S" Then

			' Local cession: a row with a nonzero cdLocalCedencia whose DtInicio–DtFim range
			' contains locDataReferenciaFim.
			glbSQL = "SELECT * FROM HistoricoCedencia"
			glbSQL = glbSQL & " WHERE HistoricoCedencia.cdmatricula = " & SnpRelatorio!cdMatricula.Value
			glbSQL = glbSQL & " AND   HistoricoCedencia.sqContrato  = " & SnpRelatorio!sqContrato.Value
			glbSQL = glbSQL & " AND   HistoricoCedencia.cdLocalCedencia <> 0"
			glbSQL = glbSQL & " AND   #" & VB6Methods.Format6(locDataReferenciaFim, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " BETWEEN HistoricoCedencia.DtInicio AND HistoricoCedencia.DtFim"

			If Not supCreateRecordset(glbSQL, 0,
								  glbDataBaseEmpresa, GLbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma,
								  snpWork) Then Exit Sub

			' Only the first matching row is used, so this block adds at most one entry, unlike
			' the looping sections.
			If Not snpWork.EOF Then
				ReDim Preserve locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1) + 1)
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo1 = "Cedência Local"
				' The day count spans the whole cession from its stored start to its stored end,
				' with no clipping to the month.
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo5 = VB6VariantMethods.DateDiff6("d", snpWork!dtInicio.Value, snpWork!dtFim.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo6 = VB6Methods.Format6(snpWork!dtInicio.Value, "dd/mm/yyyy", 0, 0)
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo7 = VB6Methods.Format6(snpWork!dtFim.Value, "dd/mm/yyyy", 0, 0)
				' The origin is cdLocalOrigem and the destination is cdLocalCedencia. Both are
				' prefixed with a label for display.
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo8 = "Orig: " & snpWork!cdLocalOrigem.Value
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo9 = "Dest: " & snpWork!cdlocalcedencia.Value
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo10 = "5"
			End If

			' Closing here is needed because snpWork is reopened by the next query in this block.
			snpWork.Close()

			' Finds the function movement active on locDataReferenciaFim, that is, the one whose
			' DtInicio–DtFim range contains that date.
			glbSQL = "SELECT MF.cdMotivo, MF.dtInicio, MF.dtFim, MF.cdFuncao,"
			glbSQL = glbSQL & " MF.cdFuncaoCargo FROM MovimentoFuncao MF"
			glbSQL = glbSQL & " WHERE MF.cdMatricula = " & SnpRelatorio!cdMatricula.Value
			glbSQL = glbSQL & " AND   MF.sqContrato = " & SnpRelatorio!sqContrato.Value
			glbSQL = glbSQL & " AND   #" & VB6Methods.Format6(locDataReferenciaFim, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " BETWEEN MF.DtInicio AND MF.DtFim"
			' When altered data are not considered, rows from MovimentoFuncaoSistema take
			' precedence. NOT EXISTS drops any MovimentoFuncao row that has a system row with the
			' same matrícula, contract, start date and competence locDataReferenciaFim. The UNION
			' then adds the system rows for that competence, so a movement with a system copy is
			' read from that copy only.
			If Not dadosSelecaoFuncionario.inConsideraDadosAlterados Then
				glbSQL = glbSQL & " AND NOT EXISTS(SELECT TOP 1 cdMatricula FROM MovimentoFuncaoSistema MFS"
				glbSQL = glbSQL & "                WHERE MFS.cdMatricula = MF.cdMatricula AND MFS.sqContrato = MF.sqContrato"
				glbSQL = glbSQL & "                AND MFS.dtInicio = MF.dtInicio"
				glbSQL = glbSQL & "                AND MFS.dtCompetencia = #" & VB6Methods.Format6(locDataReferenciaFim, "mm/dd/yyyy", 0, 0) & "#)"
				glbSQL = glbSQL & " UNION"
				glbSQL = glbSQL & " SELECT MOV.cdMotivo, MOV.dtInicio, MOV.dtFim, MOV.cdFuncao,"
				glbSQL = glbSQL & " MOV.cdFuncaoCargo FROM MovimentoFuncaoSistema MOV"
				glbSQL = glbSQL & " WHERE MOV.cdMatricula = " & SnpRelatorio!cdMatricula.Value
				glbSQL = glbSQL & " AND MOV.sqContrato = " & SnpRelatorio!sqContrato.Value
				glbSQL = glbSQL & " AND   #" & VB6Methods.Format6(locDataReferenciaFim, "mm/dd/yyyy", 0, 0) & "#"
				glbSQL = glbSQL & " BETWEEN MOV.DtInicio AND MOV.DtFim"
				glbSQL = glbSQL & " AND MOV.dtCompetencia = #" & VB6Methods.Format6(locDataReferenciaFim, "mm/dd/yyyy", 0, 0) & "#"
			End If

			If Not supCreateRecordset(glbSQL, 0,
								  glbDataBaseEmpresa, GLbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma,
								  snpWork) Then Exit Sub
			' As with cessions, only the first row of the result produces an entry.
			If Not snpWork.EOF Then
				ReDim Preserve locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1) + 1)
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo1 = "Movto Função"
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo2 = snpWork!CdMotivo.Value
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo3 = Left(BuscaDescricao("MotivoEvolucao", snpWork!CdMotivo.Value, "cdMotivo", "DsMotivo", ""), 20)

				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo5 = VB6VariantMethods.DateDiff6("d", snpWork!dtInicio.Value, snpWork!dtFim.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo6 = VB6Methods.Format6(snpWork!dtInicio.Value, "dd/mm/yyyy", 0, 0)
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo7 = VB6Methods.Format6(snpWork!dtFim.Value, "dd/mm/yyyy", 0, 0)
				' With a non-blank cdFuncaoCargo, the description is looked up in CargoFuncao.
				' There, cdCargo is matched against this row's cdFuncao and cdFuncao against
				' cdFuncaoCargo. The text key is wrapped in Chr(34) after supDuplicaAspas doubles
				' any embedded quote characters.
				If Not Trim(snpWork!cdFuncaoCargo.Value) = "" Then
					glbSQL = "SELECT dsFuncao "
					glbSQL = glbSQL & "FROM CargoFuncao"
					glbSQL = glbSQL & " WHERE "
					glbSQL = glbSQL & " cdCargo =" & snpWork!cdFuncao.Value
					glbSQL = glbSQL & " AND cdFuncao = " & Chr(34) & supDuplicaAspas(snpWork!cdFuncaoCargo.Value) & Chr(34)
					If Not supCreateRecordset(glbSQL, 0,
											  glbDataBaseEmpresa, GLbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma,
											  SnpFuncaoCargo) Then Exit Sub
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo8 = "Cargo/Função: " & snpWork!cdFuncao.Value & "/" & SnpFuncaoCargo!dsFuncao.Value
				Else
					' Without a cdFuncaoCargo, only the cargo code is shown, with no description.
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo8 = "Cargo/Função: " & snpWork!cdFuncao.Value
				End If
				' Type code "6" marks this single active-function entry. The looping function
				' section further down uses a different code.
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo10 = "6"
			End If
			snpWork.Close()

			' Received cession: an external entity is set (cdEntidade <> 0) and inCedido = 1,
			' active on locDataReferenciaFim.
			glbSQL = "SELECT * FROM HistoricoCedencia"
			glbSQL = glbSQL & " WHERE HistoricoCedencia.cdmatricula = " & SnpRelatorio!cdMatricula.Value
			glbSQL = glbSQL & " AND   HistoricoCedencia.sqContrato  = " & SnpRelatorio!sqContrato.Value
			glbSQL = glbSQL & " AND   HistoricoCedencia.cdEntidade <> 0"
			glbSQL = glbSQL & " AND   HistoricoCedencia.inCedido = 1"
			glbSQL = glbSQL & " AND   #" & VB6Methods.Format6(locDataReferenciaFim, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " BETWEEN HistoricoCedencia.DtInicio AND HistoricoCedencia.DtFim"

			If Not supCreateRecordset(glbSQL, 0,
								  glbDataBaseEmpresa, GLbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma,
								  snpWork) Then Exit Sub

			If Not snpWork.EOF Then
				ReDim Preserve locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1) + 1)
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo1 = "Cedência(Recebido)"
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo5 = VB6VariantMethods.DateDiff6("d", snpWork!dtInicio.Value, snpWork!dtFim.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo6 = VB6Methods.Format6(snpWork!dtInicio.Value, "dd/mm/yyyy", 0, 0)
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo7 = VB6Methods.Format6(snpWork!dtFim.Value, "dd/mm/yyyy", 0, 0)
				' Here the external entity is the origin and the local origin is the destination.
				' The ceded block below swaps these two roles.
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo8 = "Orig: " & snpWork!cdEntidade.Value
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo9 = "Dest: " & snpWork!cdLocalOrigem.Value
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo10 = "7"
			End If

			snpWork.Close()

			' Ceded cession: the same query as above, but with inCedido = 0.
			glbSQL = "SELECT * FROM HistoricoCedencia"
			glbSQL = glbSQL & " WHERE HistoricoCedencia.cdmatricula = " & SnpRelatorio!cdMatricula.Value
			glbSQL = glbSQL & " AND   HistoricoCedencia.sqContrato  = " & SnpRelatorio!sqContrato.Value
			glbSQL = glbSQL & " AND   HistoricoCedencia.cdEntidade <> 0"
			glbSQL = glbSQL & " AND   HistoricoCedencia.inCedido = 0"
			glbSQL = glbSQL & " AND   #" & VB6Methods.Format6(locDataReferenciaFim, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " BETWEEN HistoricoCedencia.DtInicio AND HistoricoCedencia.DtFim"

			If Not supCreateRecordset(glbSQL, 0,
								  glbDataBaseEmpresa, GLbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma,
								  snpWork) Then Exit Sub

			If Not snpWork.EOF Then
				ReDim Preserve locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1) + 1)
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo1 = "Cedência(Cedido)"
				' A ceded entry also carries a motive code, which is described through the
				' MotivoAfastamento table, as leaves are.
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo2 = snpWork!cdAfastamento.Value
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo3 = Left(BuscaDescricao("MotivoAfastamento", snpWork!cdAfastamento.Value, "cdAfastamento", "dsAfastamento", ""), 20)
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo5 = VB6VariantMethods.DateDiff6("d", snpWork!dtInicio.Value, snpWork!dtFim.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo6 = VB6Methods.Format6(snpWork!dtInicio.Value, "dd/mm/yyyy", 0, 0)
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo7 = VB6Methods.Format6(snpWork!dtFim.Value, "dd/mm/yyyy", 0, 0)
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo8 = "Orig: " & snpWork!cdLocalOrigem.Value
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo9 = "Dest: " & snpWork!cdEntidade.Value
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo10 = "8"
			End If

			snpWork.Close()
		End If

		'----------------------------------------------------------------------------------------
		If LocDatas(4).campo2 = "S" Then

			' Absences are selected with the same overlap rule as leaves, against
			' locDataReferencia and locDataReferenciaFim.
			glbSQL = "SELECT cdMatricula, sqContrato, cdAusencia, dtInicio, dtFim "
			glbSQL = glbSQL & " FROM MovimentoFrequencia "
			glbSQL = glbSQL & " WHERE cdMatricula = " & SnpRelatorio!cdMatricula.Value
			glbSQL = glbSQL & " AND sqContrato = " & SnpRelatorio!sqContrato.Value
			glbSQL = glbSQL & " AND dtInicio <= #" & VB6Methods.Format6(locDataReferenciaFim, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " AND ((dtFim is NULL) "
			glbSQL = glbSQL & " OR   (dtFim    >= #" & VB6Methods.Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "# ))"
			glbSQL = glbSQL & " ORDER BY cdMatricula, sqContrato, cdAusencia, dtInicio, dtFim "

			If Not supCreateRecordset(glbSQL, 0,
								  glbDataBaseEmpresa, GLbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma,
								  SnpAusencia) Then Exit Sub

			' One entry per absence row. Unlike leaves, the day count below uses the stored dates
			' without clipping to the competence month.
			Do While Not SnpAusencia.EOF
				ReDim Preserve locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1) + 1)
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo1 = "Ausência"
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo2 = SnpAusencia!CdAusencia.Value
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo3 = Left(BuscaDescricao("Ausencia", SnpAusencia!CdAusencia.Value, "cdAusencia", "dsAusencia", ""), 20)
				' A second lookup on the same absence code reads inPerdeRepouso. The value "S"
				' sets the "Perde Repouso" label; any other value leaves a single space.
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo4 = If(BuscaDescricao("Ausencia", SnpAusencia!CdAusencia.Value, "cdAusencia", "inPerdeRepouso", "") = "S", "Perde Repouso", " ")
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo5 = VB6VariantMethods.DateDiff6("d", SnpAusencia!dtInicio.Value, SnpAusencia!dtFim.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo6 = VB6Methods.Format6(SnpAusencia!dtInicio.Value, "dd/mm/yyyy", 0, 0)
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo7 = VB6Methods.Format6(SnpAusencia!dtFim.Value, "dd/mm/yyyy", 0, 0)
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo10 = "4"
				SnpAusencia.MoveNext()
			Loop
			SnpAusencia.Close()
		End If


		'INICIA PERIODO AQUISITIVO E CONCESSIVO

		If LocDatas(5).campo2 = "S" Then

			' Vacation concessions overlapping the window are joined to their acquisition period
			' by matrícula, contract, NrPeriodo and dtInicioPeriodo, so that dtFimPeriodo is
			' available. Only situação 'C' with a tipo other than 'R' is listed.
			glbSQL = "SELECT PeriodoConcessao.cdMatricula, PeriodoConcessao.sqContrato, PeriodoConcessao.dtInicioConcessao, dtFimConcessao, dtFimPeriodo "
			glbSQL = glbSQL & " FROM PeriodoConcessao, PeriodoAquisicao "
			glbSQL = glbSQL & " WHERE PeriodoConcessao.cdMatricula = " & SnpRelatorio!cdMatricula.Value
			glbSQL = glbSQL & " AND PeriodoConcessao.sqContrato = " & SnpRelatorio!sqContrato.Value
			glbSQL = glbSQL & " AND dtInicioConcessao <= #" & VB6Methods.Format6(locDataReferenciaFim, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " AND ((dtFimConcessao is NULL) "
			glbSQL = glbSQL & " OR   (dtFimConcessao    >= #" & VB6Methods.Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "# ))"
			glbSQL = glbSQL & " AND InSituacaoConcessao ='C'"
			glbSQL = glbSQL & " AND InTipoConcessao <> 'R'"
			glbSQL = glbSQL & " AND PeriodoAquisicao.cdMatricula = PeriodoConcessao.cdMatricula "
			glbSQL = glbSQL & " AND PeriodoAquisicao.sqContrato = PeriodoConcessao.sqContrato "
			glbSQL = glbSQL & " AND PeriodoAquisicao.NrPeriodo = PeriodoConcessao.NrPeriodo "
			glbSQL = glbSQL & " AND PeriodoAquisicao.dtInicioPeriodo = PeriodoConcessao.dtInicioPeriodo "
			glbSQL = glbSQL & " ORDER BY PeriodoConcessao.cdMatricula, PeriodoConcessao.sqContrato, PeriodoConcessao.dtInicioConcessao, PeriodoConcessao.dtFimConcessao "

			If Not supCreateRecordset(glbSQL, 0,
								  glbDataBaseEmpresa, GLbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma,
								  SnpAquisicao) Then Exit Sub

			Do While Not SnpAquisicao.EOF
				ReDim Preserve locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1) + 1)
				' "yyyy/mm/dd" strings sort like dates, so this text comparison tells whether the
				' concession begins before its acquisition period ends. For example, ".../05/10" <
				' ".../06/30" gives the open-period label with code "1"; a start on or after the
				' period end gives the closed label with code "2".
				If VB6Methods.Format6(SnpAquisicao!dtInicioConcessao.Value, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(SnpAquisicao!dtFimPeriodo.Value, "yyyy/mm/dd", 0, 0) Then
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo1 = "Ferias Per. Aberto"
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo10 = "1"
				Else
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo1 = "Ferias Per. Fechado"
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo10 = "2"
				End If
				' Inclusive day count of the concession from its stored start to its stored end.
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo5 = VB6VariantMethods.DateDiff6("d", SnpAquisicao!dtInicioConcessao.Value, SnpAquisicao!dtFimConcessao.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo6 = VB6Methods.Format6(SnpAquisicao!dtInicioConcessao.Value, "dd/mm/yyyy", 0, 0)
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo7 = VB6Methods.Format6(SnpAquisicao!dtFimConcessao.Value, "dd/mm/yyyy", 0, 0)
				SnpAquisicao.MoveNext()
			Loop
			SnpAquisicao.Close()
		End If


		'Rotina para listar Funções para admissão ou transferência
		If LocDatas(6).campo2 = "S" Then 'se pediu para Listar os dados da Função

			' Lists every function movement overlapping the window, rather than only the one
			' active at month end. The same system-table precedence as the earlier single-row
			' query applies, and every row is looped.
			glbSQL = "SELECT MF.cdMatricula, MF.sqContrato, MF.cdMotivo, MF.dtInicio, MF.dtFim "
			glbSQL = glbSQL & " FROM MovimentoFuncao MF"
			glbSQL = glbSQL & " WHERE MF.cdMatricula = " & SnpRelatorio!cdMatricula.Value
			glbSQL = glbSQL & " AND MF.sqContrato = " & SnpRelatorio!sqContrato.Value
			glbSQL = glbSQL & " AND MF.dtInicio <= #" & VB6Methods.Format6(locDataReferenciaFim, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " AND ((MF.dtFim is NULL) "
			glbSQL = glbSQL & " OR   (MF.dtFim    >= #" & VB6Methods.Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "# ))"
			If Not dadosSelecaoFuncionario.inConsideraDadosAlterados Then
				glbSQL = glbSQL & " AND NOT EXISTS(SELECT TOP 1 cdMatricula FROM MovimentoFuncaoSistema MFS"
				glbSQL = glbSQL & "                WHERE MFS.cdMatricula = MF.cdMatricula AND MFS.sqContrato = MF.sqContrato"
				glbSQL = glbSQL & "                AND MFS.dtInicio = MF.dtInicio"
				glbSQL = glbSQL & "                AND MFS.dtCompetencia = #" & VB6Methods.Format6(locDataReferenciaFim, "mm/dd/yyyy", 0, 0) & "#)"
				glbSQL = glbSQL & " UNION"
				glbSQL = glbSQL & " SELECT MOV.cdMatricula, MOV.sqContrato, MOV.cdMotivo, MOV.dtInicio, MOV.dtFim "
				glbSQL = glbSQL & " FROM MovimentoFuncaoSistema MOV"
				glbSQL = glbSQL & " WHERE MOV.cdMatricula = " & SnpRelatorio!cdMatricula.Value
				glbSQL = glbSQL & " AND MOV.sqContrato = " & SnpRelatorio!sqContrato.Value
				glbSQL = glbSQL & " AND MOV.dtInicio <= #" & VB6Methods.Format6(locDataReferenciaFim, "mm/dd/yyyy", 0, 0) & "#"
				glbSQL = glbSQL & " AND ((MOV.dtFim is NULL) "
				glbSQL = glbSQL & " OR   (MOV.dtFim    >= #" & VB6Methods.Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "# ))"
				glbSQL = glbSQL & " AND MOV.dtCompetencia = #" & VB6Methods.Format6(locDataReferenciaFim, "mm/dd/yyyy", 0, 0) & "#"
			End If
			' The ORDER BY is appended after the optional UNION, so it sorts the combined result.
			' This is why it uses bare column names.
			glbSQL = glbSQL & " ORDER BY cdMatricula, sqContrato, cdMotivo, dtInicio, dtFim "

			If Not supCreateRecordset(glbSQL, 0,
								  glbDataBaseEmpresa, GLbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma,
								  snpWork) Then Exit Sub

			' Each row becomes one "Mov. Função" entry. campo4 is set to a space, and the dates
			' are stored as read, without the dd/mm/yyyy formatting used elsewhere.
			Do While Not snpWork.EOF
				ReDim Preserve locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1) + 1)
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo1 = "Mov. Função"
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo2 = snpWork!CdMotivo.Value
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo3 = Left(BuscaDescricao("MotivoEvolucao", snpWork!CdMotivo.Value, "cdMotivo", "DsMotivo", ""), 20)
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo4 = " "
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo5 = VB6VariantMethods.DateDiff6("d", snpWork!dtInicio.Value, snpWork!dtFim.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo6 = snpWork!dtInicio.Value
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo7 = snpWork!dtFim.Value
				locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo10 = "8"
				snpWork.MoveNext()
			Loop
			snpWork.Close()
		End If

		'Fim das rotinas para listar roteiros de admissão/transferencia.......

		'Rotina para listar demissão
		'********************************
		If LocDatas(7).campo2 = "S" Then        'se pediu para Listar os dados da demissão

			' A dismissal is listed only when locdtRescisao holds a date in the same month and
			' year as locDataReferencia. Its code and TipoDesligamento description come from the
			' employee record.
			If VB6Methods.IsDate6(locdtRescisao) Then
				If VB6Methods.Format6(locdtRescisao, "mm/yyyy", 0, 0) = VB6Methods.Format6(locDataReferencia, "mm/yyyy", 0, 0) Then
					ReDim Preserve locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1) + 1)
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo1 = "Demissão"
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo2 = BuscaInformacaoFuncionario(SnpRelatorio!cdMatricula.Value, SnpRelatorio!sqContrato.Value, "CdDesligamento")
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo3 = Left(BuscaDescricao("TipoDesligamento", BuscaInformacaoFuncionario(SnpRelatorio!cdMatricula.Value, SnpRelatorio!sqContrato.Value, "CdDesligamento"), "CdDesligamento", "DsDesligamento", ""), 20)
					' Type code "10" marks the dismissal entry.
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo10 = "10"
				End If
			End If
		End If
		'********************************

		'********************************
		'Listando Transferencias de Lotação/Filial/Empresa Origem e Destino
		'********************************
		If LocDatas(8).campo2 = "S" Then
			'Transferencia de lotacao.....
			glbSQL = "Select * from HistoricoLotacao"
			' Transfers are matched on exact equality of DtTransferencia with locDataReferencia,
			' not on the month. TpTransferencia 'L', 'F' and 'E' selects lotação, filial and
			' empresa transfers in the three queries.
			glbSQL = glbSQL & " where cdMatricula =" & SnpRelatorio!cdMatricula.Value
			glbSQL = glbSQL & " and sqContrato =" & SnpRelatorio!sqContrato.Value
			glbSQL = glbSQL & " and DtTransferencia =#" & VB6Methods.Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " and TpTransferencia = 'L'"

			If Not supCreateRecordset(glbSQL, 0,
								  glbDataBaseEmpresa, GLbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma,
								  snpWork) Then
				' On query failure, control jumps to Proximo at the end of the method. This skips
				' the remaining transfer queries, which has the same effect as Exit Sub because
				' this is the last section.
				GoTo Proximo
			Else
				If Not snpWork.EOF Then

					' At most one entry is added per transfer type. All descriptive fields are set
					' to empty strings and only the destination lotação is filled.
					ReDim Preserve locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1) + 1)
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo1 = "Transf. Lotação"
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo2 = ""
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo3 = ""
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo5 = ""
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo6 = ""
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo7 = ""
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo8 = ""
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo9 = "Dest: " & snpWork!cdLocalTransf.Value
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo10 = "11"

				End If

				' snpWork is closed on the success path before the next transfer query reuses it.
				snpWork.Close()
			End If
			'........................................................................

			'........Transferencia entre Filiais ....................................

			glbSQL = "Select * from HistoricoLotacao"
			glbSQL = glbSQL & " where cdMatricula =" & SnpRelatorio!cdMatricula.Value
			glbSQL = glbSQL & " and sqContrato =" & SnpRelatorio!sqContrato.Value
			glbSQL = glbSQL & " and DtTransferencia =#" & VB6Methods.Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " and TpTransferencia = 'F'"

			If Not supCreateRecordset(glbSQL, 0,
								  glbDataBaseEmpresa, GLbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma,
								  snpWork) Then
				GoTo Proximo
			Else
				If Not snpWork.EOF Then

					ReDim Preserve locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1) + 1)
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo1 = "Transf. Filial"
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo2 = ""
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo3 = ""
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo5 = ""
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo6 = ""
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo7 = ""
					' For a branch transfer, CdFilialTransf is shown as the origin and the
					' destination is left empty.
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo8 = "Orig: " & snpWork!CdFilialTransf.Value
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo9 = ""
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo10 = "12"

				End If

				snpWork.Close()
			End If
			'........................................................................

			'......... Transferência Empresas ......................................

			glbSQL = "Select * from HistoricoLotacao"
			glbSQL = glbSQL & " where cdMatricula =" & SnpRelatorio!cdMatricula.Value
			glbSQL = glbSQL & " and sqContrato =" & SnpRelatorio!sqContrato.Value
			glbSQL = glbSQL & " and DtTransferencia =#" & VB6Methods.Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " and TpTransferencia = 'E'"

			If Not supCreateRecordset(glbSQL, 0,
								  glbDataBaseEmpresa, GLbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma,
								  snpWork) Then
				GoTo Proximo
			Else
				If Not snpWork.EOF Then
					' Company transfer: code "13", with CdEmpresaTransf shown as the destination.
					ReDim Preserve locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1) + 1)
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo1 = "Transf. Empresa"
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo2 = ""
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo3 = ""
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo5 = ""
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo6 = ""
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo7 = ""
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo8 = ""
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo9 = "Dest: " & snpWork!CdEmpresaTransf.Value
					locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo10 = "13"
				End If

				snpWork.Close()
			End If
			'........................................................................

			'Aqui  finaliza a Consulta de transferencia de lotação/filial/empresa
		End If
		'********************************
Proximo:

	End Sub

End Class
