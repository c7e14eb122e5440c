' Recalculates, for each selected employee contract, the dates on which its current job, job level
' and salary band began, and writes them back to the Funcionario record. Each contract's salary
' and job histories are copied into uniquely named work tables by SubGeraHistSalSintetico and
' SubGeraHistCargoSintetico, read in date order, and then dropped. If a contract has no salary
' history yet, an initial entry is created first and the work table is rebuilt. Any date that
' cannot be found falls back to the admission date.
#Region "Imports"
Imports System
Imports System.Linq
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
#End Region

Partial Module modGPATU
	Dim locString As String = ""
	Dim locSQL As String = ""
	Dim LocMascara As String = ""
	Dim LocLotacao As String = ""
	Dim LocCdLotacao As String = ""
	Private ArrayPersonalizacao() As Short
	Dim LocNrPeriodo As Short

	Dim snpParcela As DAORecordset
	Dim snpRescisao As DAORecordset
	Dim snpWk As DAORecordset
	Dim snpInstalacao13 As DAORecordset
	Dim snpCargo As DAORecordset
	Dim snpFaixa As DAORecordset
	Dim snpHistoricoSalarial As DAORecordset
	Dim snpHistoricoCargo As DAORecordset
	Dim locCdOrganograma As Short
	Dim locRetorno As Short
	Dim locDtInicioProgressao As String = ""
	Dim locCargoPromocao As Short
	Dim locFaixaPromocao As Short
	Dim locCargo As Short
	Dim locNrSequenciaFaixa As Short
	Dim snpSalarioFaixa As DAORecordset

	Sub AtualizaDataInicioHistoricoRegContrato(dadosSelecaoFuncionario As Seleciona)

		Dim snpFuncionario As DAORecordset
		Dim snpWKAuxiliar As DAORecordset
		Dim snpWKEvolucao As DAORecordset
		Dim snpHistorico As DAORecordset
		Dim LocSQLCampos = "SELECT cdMatricula, sqContrato, dtAdmissao, dtInicioCargo, dtInicioNivel, dtInicioFaixa, cdEstruturaSalarial, cdGrupoFaixaSalarial, nrSequenciaFaixa "
		Dim LocEstrutSal As Short
		Dim LocGrupoFaixaSal As Short
		Dim LokSequenciaFaixa As Short
		Dim LocCargoAtual As Short
		Dim LocFuncaoCargo As String = ""
		Dim LocNivelCargo As Short
		Dim locDtInicioCargo As Object
		Dim locDtInicioNivel As Object
		Dim locDtInicioFaixa As Object
		Dim LocNomeWKHistorico As String = ""

		' Failure to open the selection returns at once; every later GoTo ProximoContrato jumps
		' past the main loop, so it also ends the procedure instead of moving on to the next
		' contract.
		If Not supCreateRecordset((LocSQLCampos & " FROM Funcionario, Pessoa Where Funcionario.cdPessoa = Pessoa.cdPessoa" & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFuncionario) Then Exit Sub
		Do While Not snpFuncionario.EOF
			' Shows progress as matricula/contrato, for example 1234 and 2 as "01234-0/02", and
			' DoEvents6 lets the panel repaint during the long loop.
			ConverteForms.frmPrincipal.pnlAviso.Caption = "Início Histórico - Mat./Cont. " & Format6(snpFuncionario("cdMatricula").Value, "00000-0") & "/" & Format6(snpFuncionario("Sqcontrato").Value, "00")
			ConverteForms.frmPrincipal.pnlAviso.Refresh()
			DoEvents6()

			' Reset to empty strings so that IsDate6 fails further down when no history row
			' supplies a date, which triggers the fallback to the admission date.
			locDtInicioCargo = ""
			locDtInicioNivel = ""
			locDtInicioFaixa = ""

			' Zero is the starting value, so the first salary row with any non-zero band field
			' counts as a change.
			LocEstrutSal = 0
			LocGrupoFaixaSal = 0
			LokSequenciaFaixa = 0
			LocNomeWKHistorico = "WorkHis2" & Format6(Timer6, "000000" + 200)

			If Not SubGeraHistSalSintetico(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, LocNomeWKHistorico) Then GoTo ProximoContrato
			glbSQL = "Select * from " & LocNomeWKHistorico & " order by dtEntrada ASC"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWKEvolucao) Then GoTo ProximoContrato
			' No salary history exists for this contract, so one is generated from the current
			' Funcionario row before the band start is searched.
			If snpWKEvolucao.EOF Then
				glbSQL = "select * from Funcionario "
				glbSQL = glbSQL & " WHERE cdmatricula = " & snpFuncionario("cdMatricula").Value
				glbSQL = glbSQL & " AND sqContrato = " & snpFuncionario("Sqcontrato").Value
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpHistorico) Then GoTo ProximoContrato
				'Atualiza(antes da primeira promoção)
				If Not modSALARIO.GeraHistoricoSalarial(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, Format6("01/" & Format6(snpHistorico("dtAdmissao").Value, "mm/yyyy"), "dd/mm/yyyy"), snpHistorico("cdCargo").Value, snpHistorico("nrNivelCargo").Value, snpHistorico("cdFuncaoCargo").Value, 1, 0, snpHistorico("nrSequenciaFaixa").Value, snpHistorico("cdGrupoFaixaSalarial").Value, snpHistorico("cdEstruturaSalarial").Value, snpHistorico("dtAdmissao").Value, Null6, 0, snpHistorico("tpPagamento").Value, 0, 0, False, 0, False) Then GoTo ProximoContrato
				snpHistorico.Close()
				glbSQL = "Drop Table " & LocNomeWKHistorico
				If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then GoTo ProximoContrato

				' The old work table was dropped just above; the history is rebuilt under a new
				' name so that it includes the entry just created.
				snpWKEvolucao.Close()
				LocNomeWKHistorico = "WorkHis2" & Format6(Timer6, "000000" + 200)
				If Not SubGeraHistSalSintetico(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, LocNomeWKHistorico) Then GoTo ProximoContrato
				glbSQL = "Select * from " & LocNomeWKHistorico & " order by dtEntrada ASC"
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWKEvolucao) Then GoTo ProximoContrato
			End If

			' Rows come in ascending entry date, and the date is taken again whenever structure,
			' group or band sequence changes, so the final value is the start of the last unbroken
			' run. Rows Jan (1,1,1), Mar (1,1,2) and Jun (1,1,2) give March.
			Do While Not snpWKEvolucao.EOF
				If (LocEstrutSal <> snpWKEvolucao("cdEstruturaSalarial").Value) Or (LocGrupoFaixaSal <> snpWKEvolucao("cdGrupoFaixaSalarial").Value) Or (LokSequenciaFaixa <> snpWKEvolucao("nrSequenciaFaixa").Value) Then
					LocEstrutSal = snpWKEvolucao("cdEstruturaSalarial").Value
					LocGrupoFaixaSal = snpWKEvolucao("cdGrupoFaixaSalarial").Value
					LokSequenciaFaixa = snpWKEvolucao("nrSequenciaFaixa").Value
					locDtInicioFaixa = snpWKEvolucao("dtEntrada").Value
				End If
				snpWKEvolucao.MoveNext()
			Loop
			snpWKEvolucao.Close()
			glbSQL = "Drop Table " & LocNomeWKHistorico
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then GoTo ProximoContrato

			LocNomeWKHistorico = "WorkHis1" & Format6(Timer6, "000000" + 100)
			' The current contract is stored in the globals before the job history is generated.
			glbCdMatricula = snpFuncionario("cdMatricula").Value
			glbSqContrato = snpFuncionario("Sqcontrato").Value
			If Not SubGeraHistCargoSintetico(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, LocNomeWKHistorico) Then GoTo ProximoContrato
			' Sorting descending makes the first row the latest job history entry. Its entry date
			' becomes the job start and the initial level start.
			glbSQL = "Select * from " & LocNomeWKHistorico & " order by dtEntrada DESC, dtSaida DESC"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWKAuxiliar) Then GoTo ProximoContrato
			If Not snpWKAuxiliar.EOF Then
				locDtInicioCargo = snpWKAuxiliar("dtEntrada").Value
				locDtInicioNivel = snpWKAuxiliar("dtEntrada").Value
			End If
			snpWKAuxiliar.Close()

			LocCargoAtual = 0
			LocFuncaoCargo = ""
			LocNivelCargo = 0
			glbSQL = "Select * from " & LocNomeWKHistorico & " order by dtEntrada ASC"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWKAuxiliar) Then GoTo ProximoContrato
			Do While Not snpWKAuxiliar.EOF
				' Same change detection as for the band, keyed on job, function and level. For a
				' non-empty history the level start ends as the entry date of the last change of
				' any of the three.
				If (LocCargoAtual <> snpWKAuxiliar("cdCargo").Value) Or (LocFuncaoCargo <> snpWKAuxiliar("cdFuncaoCargo").Value) Or (LocNivelCargo <> snpWKAuxiliar("nrNivelCargo").Value) Then
					LocCargoAtual = snpWKAuxiliar("cdCargo").Value
					LocFuncaoCargo = snpWKAuxiliar("cdFuncaoCargo").Value
					LocNivelCargo = snpWKAuxiliar("nrNivelCargo").Value
					locDtInicioNivel = snpWKAuxiliar("dtEntrada").Value
				End If
				snpWKAuxiliar.MoveNext()
			Loop
			snpWKAuxiliar.Close()
			glbSQL = "Drop Table " & LocNomeWKHistorico
			' The return value is ignored here, so a failed drop does not stop the update for this
			' contract.
			supCreateRecordset((glbSQL), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

			' Empty or non-date values fall back to the Funcionario admission date.
			If Not IsDate6(locDtInicioCargo) Then locDtInicioCargo = snpFuncionario("dtAdmissao").Value
			If Not IsDate6(locDtInicioNivel) Then locDtInicioNivel = snpFuncionario("dtAdmissao").Value
			If Not IsDate6(locDtInicioFaixa) Then locDtInicioFaixa = snpFuncionario("dtAdmissao").Value

			glbSQL = "UPDATE Funcionario set "
			' Dates are written as #mm/dd/yyyy# literals, the month-first date form used by
			' Access/Jet SQL.
			glbSQL = glbSQL & "dtInicioCargo = #" & Format6(locDtInicioCargo, "mm/dd/yyyy") & "#"
			glbSQL = glbSQL & ",dtInicioNivel = #" & Format6(locDtInicioNivel, "mm/dd/yyyy") & "#"
			glbSQL = glbSQL & ",dtInicioFaixa = #" & Format6(locDtInicioFaixa, "mm/dd/yyyy") & "#"
			glbSQL = glbSQL & " WHERE "
			glbSQL = glbSQL & " cdMatricula = " & snpFuncionario("cdMatricula").Value
			glbSQL = glbSQL & " AND sqContrato = " & snpFuncionario("Sqcontrato").Value
			' As with the drop above, a failed update is not checked and the loop still moves to
			' the next contract.
			supCreateRecordset((glbSQL), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)
			snpFuncionario.MoveNext()

		Loop
		snpFuncionario.Close()
ProximoContrato:
	End Sub
End Module
