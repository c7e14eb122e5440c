' Counts employees for the date in LocDtMovimento, adjusts a running value from the current row of
' the shared snapshot, and checks whether an inscription number has more than one record type.
' Each query is built in the shared string SULibrary.modSULIB.glbSQL and run through
' supCreateRecordset. BuscaTotalFuncionarios adds up the row counts of paired queries: active
' contract employees on the date, plus rows for employees transferred back on that same date.
' CalculaValor reads glbSnapShot, so the caller must position that recordset first, and it works
' on the shared fields locValor and locvlSalario. LocDtMovimento must hold a date before
' BuscaTotalFuncionarios runs.
Option Strict Off
Option Explicit On

Imports GPeSocial
Imports GP.Comum

Partial Public Class clrGeracaoCaged
	Inherits SULibrary.SUControlador
	''' <summary>
	''' Reference date for every employee query below, written as an mm/dd/yyyy literal between #
	''' signs; nothing here assigns it.
	''' </summary>
	Private LocDtMovimento As Object

	''' <summary>
	''' Returns the sum of RecordCount over each query it runs. If any query fails, it resets the
	''' mouse pointer and leaves early with whatever total it had built so far. It is 0 only if no
	''' query added rows. PFilial is used only on the single-branch path.
	''' </summary>
	Private Function BuscaTotalFuncionarios(ByVal PFilial As Object) As Short
		Dim RsContrato As VBLibrary.DAORecordset
		BuscaTotalFuncionarios = 0
		'' SD#  21/01/10
		'' CORREÇÃO PARA O QUANDO  NÂO SELECIONADO EMPRESA
		If LocProcessoAgrupada Or LocTipoEmpresa = 1 Then
			' Loop index over LocEmpresas, starting at 1. The loop ends at the upper bound or at
			' the first entry whose campo1 is empty, whichever comes first.
			Dim n As Double
			For n = 1 To VBLibrary.VB6ArrayMethods.UBound6(LocEmpresas, 1)
				If LocEmpresas(n).campo1 = vbNullString Then
					Exit For
				End If
				' locCdEmpresa is set before AbreBanco is called. The per-company handles used in
				' this pass are closed at its end, and locCdEmpresa is then set back to
				' glbCdEmpresa.
				locCdEmpresa = Val(LocEmpresas(n).campo1)
				AbreBanco()
				' Counts contract employees whose category is not 11 or 0, who have no rescission
				' or were rescinded on or after the date, and who were admitted strictly before
				' it. For example, with a date of 15 March 2010 the literal is #03/15/2010#.
				' Someone admitted on 03/15/2010 is left out, but someone rescinded on 03/15/2010
				' is still counted.
				SULibrary.modSULIB.glbSQL = "SELECT * FROM Funcionario, VinculoEmpregaticio " & "WHERE Funcionario.CdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio " & " and VinculoEmpregaticio.CdCategoriaTrabalhador <> 11 " & " and VinculoEmpregaticio.tpRegimeContrato = " & "'C'" & " and VinculoEmpregaticio.cdCategoriaTrabalhador <> 0" & " and (dtRescisao IS NULL "
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " or dtRescisao >= #" & VBLibrary.VB6Methods.Format6(LocDtMovimento, "mm/dd/yyyy", 0, 0) & "#)"
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND DtAdmissao < #" & VBLibrary.VB6Methods.Format6(LocDtMovimento, "mm/dd/yyyy", 0, 0) & "#"
				'' NÃO CONTAR O DESLIGADO NO PERIODO
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND NOT EXISTS ( SELECT HistoricoLotacao.CdMatricula  " & " FROM HistoricoLotacao WHERE Funcionario.cdMatricula = HistoricoLotacao.cdMatricula " & "  AND Funcionario.SqContrato = HistoricoLotacao.SqContrato "
				' The NOT EXISTS part leaves out anyone with a HistoricoLotacao row dated exactly
				' on the reference date with TpTransferencia 'F' and inTransferencia 'O'.
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND HistoricoLotacao.DtTransferencia = #" & VBLibrary.VB6Methods.Format6(LocDtMovimento, "mm/dd/yyyy", 0, 0) & "#"
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND HistoricoLotacao.TpTransferencia = 'F' " & " AND HistoricoLotacao.inTransferencia = 'O') "
				' Runs against the per-company handles LocDataBaseEmpresa and
				' LocDataBaseEmpresaODBC, not against the global ones used after the loop.
				If SULibrary.modSUSQL.supCreateRecordset((SULibrary.modSULIB.glbSQL), 0, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, SULibrary.TipoRecordset.SUR_SnapShot, SULibrary.modSUSQL.glbPlataforma, RsContrato) = True Then
					If Not (RsContrato.EOF) Then
						' The RecordCount is added only when the snapshot is not at EOF, so an
						' empty result adds nothing.
						BuscaTotalFuncionarios = BuscaTotalFuncionarios + RsContrato.RecordCount
					End If
					RsContrato.Close()
					'' DEVOLVIDOS ENTRE AS FILIAIS
					SULibrary.modSULIB.glbSQL = "SELECT HistoricoLotacao.CdMatricula FROM Funcionario, VinculoEmpregaticio, HistoricoLotacao " & " WHERE Funcionario.CdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio " & " AND VinculoEmpregaticio.CdCategoriaTrabalhador <> 11 " & " AND Funcionario.cdMatricula = HistoricoLotacao.cdMatricula " & "  AND Funcionario.SqContrato = HistoricoLotacao.SqContrato "
					' The second count is taken over HistoricoLotacao rows, not over employees,
					' and it does not filter by tpRegimeContrato or rescission. An employee with
					' two matching rows on the date therefore adds 2.
					SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND HistoricoLotacao.DtTransferencia = #" & VBLibrary.VB6Methods.Format6(LocDtMovimento, "mm/dd/yyyy", 0, 0) & "#"
					' Only transfer rows with CdTipoDesligamento 31 and CdTipoAdmissao 4 on the
					' reference date are counted.
					SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND HistoricoLotacao.TpTransferencia = 'F' " & " AND HistoricoLotacao.CdTipoDesligamento = 31 " & " AND HistoricoLotacao.CdTipoAdmissao = 4 " & " AND HistoricoLotacao.inTransferencia = 'O' "
					If SULibrary.modSUSQL.supCreateRecordset((SULibrary.modSULIB.glbSQL), 0, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, SULibrary.TipoRecordset.SUR_SnapShot, SULibrary.modSUSQL.glbPlataforma, RsContrato) = True Then
						If Not (RsContrato.EOF) Then
							BuscaTotalFuncionarios = BuscaTotalFuncionarios + RsContrato.RecordCount
						End If
						RsContrato.Close()
					Else
						VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
						Exit Function
					End If
				Else
					VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
					Exit Function
				End If
				' glbPlataforma 1 selects the DAO handle and any other value selects the ODBC one,
				' so only the handle for the current platform is closed.
				If SULibrary.modSUSQL.glbPlataforma = 1 Then
					LocDataBaseEmpresa.Close()
				End If
				If SULibrary.modSUSQL.glbPlataforma <> 1 Then
					LocDatabaseEmpresaODBC.Close()
				End If
				locCdEmpresa = modComum.glbCdEmpresa
			Next 
			' TOTAL DE FUNCIONARIOS
			SULibrary.modSULIB.glbSQL = "SELECT * FROM Funcionario, VinculoEmpregaticio " & "WHERE Funcionario.CdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio " & " and VinculoEmpregaticio.CdCategoriaTrabalhador <> 11 " & " and VinculoEmpregaticio.tpRegimeContrato = " & "'C'" & " and VinculoEmpregaticio.cdCategoriaTrabalhador <> 0" & " and (dtRescisao IS NULL "
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " or dtRescisao >= #" & VBLibrary.VB6Methods.Format6(LocDtMovimento, "mm/dd/yyyy", 0, 0) & "#)"
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND DtAdmissao < #" & VBLibrary.VB6Methods.Format6(LocDtMovimento, "mm/dd/yyyy", 0, 0) & "#"
			'' NÃO CONTAR O DESLIGADO NO PERIODO
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND NOT EXISTS ( SELECT HistoricoLotacao.CdMatricula  " & " FROM HistoricoLotacao WHERE Funcionario.cdMatricula = HistoricoLotacao.cdMatricula " & "  AND Funcionario.SqContrato = HistoricoLotacao.SqContrato "
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND HistoricoLotacao.DtTransferencia = #" & VBLibrary.VB6Methods.Format6(LocDtMovimento, "mm/dd/yyyy", 0, 0) & "#"
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND HistoricoLotacao.TpTransferencia = 'F' " & " AND HistoricoLotacao.inTransferencia = 'O') "
			' Uses modComum.glbDataBaseEmpresa and glbDatabaseEmpresaODBC, which this method does
			' not close.
			If SULibrary.modSUSQL.supCreateRecordset((SULibrary.modSULIB.glbSQL), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUR_SnapShot, SULibrary.modSUSQL.glbPlataforma, RsContrato) = True Then
				If Not (RsContrato.EOF) Then
					BuscaTotalFuncionarios = BuscaTotalFuncionarios + RsContrato.RecordCount
				End If
				RsContrato.Close()
			Else
				VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
				Exit Function
			End If
			' DEVOLVIDOS ENTRE FUNCIONARIOS
			SULibrary.modSULIB.glbSQL = "SELECT HistoricoLotacao.CdMatricula FROM Funcionario, VinculoEmpregaticio, HistoricoLotacao " & " WHERE Funcionario.CdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio " & " AND VinculoEmpregaticio.CdCategoriaTrabalhador <> 11 " & " AND Funcionario.cdMatricula = HistoricoLotacao.cdMatricula " & "  AND Funcionario.SqContrato = HistoricoLotacao.SqContrato "
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND HistoricoLotacao.DtTransferencia = #" & VBLibrary.VB6Methods.Format6(LocDtMovimento, "mm/dd/yyyy", 0, 0) & "#"
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND HistoricoLotacao.TpTransferencia = 'F' " & " AND HistoricoLotacao.CdTipoDesligamento = 31 " & " AND HistoricoLotacao.CdTipoAdmissao = 4 " & " AND HistoricoLotacao.inTransferencia = 'O' "
			If SULibrary.modSUSQL.supCreateRecordset((SULibrary.modSULIB.glbSQL), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUR_SnapShot, SULibrary.modSUSQL.glbPlataforma, RsContrato) = True Then
				If Not (RsContrato.EOF) Then
					BuscaTotalFuncionarios = BuscaTotalFuncionarios + RsContrato.RecordCount
				End If
				RsContrato.Close()
			Else
				VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
				Exit Function
			End If
		Else
			' Single-branch path: the same employee criteria, limited to cdFilial equal to
			' PFilial. PFilial is joined into the text as it is, so its string form must be valid
			' in SQL.
			SULibrary.modSULIB.glbSQL = "SELECT * FROM Funcionario, VinculoEmpregaticio "
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "WHERE cdFilial =" & PFilial
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and Funcionario.CdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio " & " and VinculoEmpregaticio.CdCategoriaTrabalhador <> 11 " & " and VinculoEmpregaticio.tpRegimeContrato = " & "'C'" & " and VinculoEmpregaticio.cdCategoriaTrabalhador <> 0" & " and (dtRescisao IS NULL "
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " or dtRescisao >= #" & VBLibrary.VB6Methods.Format6(LocDtMovimento, "mm/dd/yyyy", 0, 0) & "#)"
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND DtAdmissao < #" & VBLibrary.VB6Methods.Format6(LocDtMovimento, "mm/dd/yyyy", 0, 0) & "#"
			'' NÃO CONTAR O DESLIGADO NO PERIODO
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND NOT EXISTS ( SELECT HistoricoLotacao.CdMatricula  " & " FROM HistoricoLotacao WHERE Funcionario.cdMatricula = HistoricoLotacao.cdMatricula " & "  AND Funcionario.SqContrato = HistoricoLotacao.SqContrato "
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND HistoricoLotacao.DtTransferencia = #" & VBLibrary.VB6Methods.Format6(LocDtMovimento, "mm/dd/yyyy", 0, 0) & "#"
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND HistoricoLotacao.TpTransferencia = 'F' " & " AND HistoricoLotacao.inTransferencia = 'O') "
			' A failure here also ends the function, with the count still at 0.
			If SULibrary.modSUSQL.supCreateRecordset((SULibrary.modSULIB.glbSQL), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUR_SnapShot, SULibrary.modSUSQL.glbPlataforma, RsContrato) = True Then
				If Not (RsContrato.EOF) Then
					BuscaTotalFuncionarios = BuscaTotalFuncionarios + RsContrato.RecordCount
				End If
				RsContrato.Close()
			Else
				VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
				Exit Function
			End If
			' DEVOLVIDOS ENTRE FUNCIONARIOS
			SULibrary.modSULIB.glbSQL = "SELECT HistoricoLotacao.CdMatricula FROM Funcionario, VinculoEmpregaticio, HistoricoLotacao " & " WHERE Funcionario.CdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio " & " AND VinculoEmpregaticio.CdCategoriaTrabalhador <> 11 " & " AND Funcionario.cdMatricula = HistoricoLotacao.cdMatricula " & "  AND Funcionario.SqContrato = HistoricoLotacao.SqContrato "
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND HistoricoLotacao.DtTransferencia = #" & VBLibrary.VB6Methods.Format6(LocDtMovimento, "mm/dd/yyyy", 0, 0) & "#"
			' The transfer count filters on the transfer's cdFilialTransf and not on the
			' employee's cdFilial. A returned employee is therefore credited to the branch named
			' in the transfer row.
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND HistoricoLotacao.cdFilialTransf = " & PFilial
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND HistoricoLotacao.TpTransferencia = 'F' " & " AND HistoricoLotacao.CdTipoDesligamento = 31 " & " AND HistoricoLotacao.CdTipoAdmissao = 4 " & " AND HistoricoLotacao.inTransferencia = 'O' "
			' If the first query succeeded but this one fails, the function returns only the first
			' count.
			If SULibrary.modSUSQL.supCreateRecordset((SULibrary.modSULIB.glbSQL), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUR_SnapShot, SULibrary.modSUSQL.glbPlataforma, RsContrato) = True Then
				If Not (RsContrato.EOF) Then
					BuscaTotalFuncionarios = BuscaTotalFuncionarios + RsContrato.RecordCount
				End If
				RsContrato.Close()
			Else
				VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
				Exit Function
			End If
		End If
	End Function
	''' <summary>
	''' Adds or subtracts the current snapshot row's vlMensal (when PValor is "M") or vlIntegral
	''' (any other PValor). The sign depends on TpCategoria, inRetificacao and POperacao, where only
	''' "+" counts as adding. With PTipo 1 the work starts from locvlSalario and is written back to
	''' it. Otherwise only locValor changes.
	''' </summary>
	Private Sub CalculaValor(ByVal PTipo As Object, ByVal POperacao As Object, ByVal PValor As Object)
		If PTipo = 1 Then
			' For PTipo 1, locValor is overwritten first, so any value it held before is lost.
			locValor = locvlSalario
		End If
		' calcula valor
		Select Case SULibrary.modSUSQL.glbSnapShot("TpCategoria").Value
			' For categories P and V: with inRetificacao "C" a "+" adds and any other operation
			' subtracts. With "D" the signs are reversed. Any other flag adds on "+" and subtracts
			' otherwise.
			Case "P", "V"
				Select Case SULibrary.modSUSQL.glbSnapShot("inRetificacao").Value
					Case "C"
						' Inclusao, reativacao - somar
						If POperacao = "+" Then
							locValor = locValor + If(PValor = "M", SULibrary.modSUSQL.glbSnapShot("vlMensal").Value, SULibrary.modSUSQL.glbSnapShot("vlIntegral").Value)
						Else
							'a desligamento tambem usado na alteraçao
							locValor = locValor - If(PValor = "M", SULibrary.modSUSQL.glbSnapShot("vlMensal").Value, SULibrary.modSUSQL.glbSnapShot("vlIntegral").Value)
						End If
					Case "D"
						' Demissao - subtrair
						If POperacao = "+" Then
							locValor = locValor - If(PValor = "M", SULibrary.modSUSQL.glbSnapShot("vlMensal").Value, SULibrary.modSUSQL.glbSnapShot("vlIntegral").Value)
						Else
							'a inclusao tambem usada na alteraçao
							locValor = locValor + If(PValor = "M", SULibrary.modSUSQL.glbSnapShot("vlMensal").Value, SULibrary.modSUSQL.glbSnapShot("vlIntegral").Value)
						End If
					Case Else
						' alteraçao
						If POperacao = "+" Then
							locValor = locValor + If(PValor = "M", SULibrary.modSUSQL.glbSnapShot("vlMensal").Value, SULibrary.modSUSQL.glbSnapShot("vlIntegral").Value)
						Else
							locValor = locValor - If(PValor = "M", SULibrary.modSUSQL.glbSnapShot("vlMensal").Value, SULibrary.modSUSQL.glbSnapShot("vlIntegral").Value)
						End If
				End Select
			' Daily category reverses the P and V rule for "C": a "+" subtracts. For example,
			' locValor 500 with vlMensal 100 and PValor "M" becomes 400. With "D", a "+" adds.
			Case "D" '' diario
				Select Case SULibrary.modSUSQL.glbSnapShot("inRetificacao").Value
					Case "C"
						If POperacao = "+" Then
							locValor = locValor - If(PValor = "M", SULibrary.modSUSQL.glbSnapShot("vlMensal").Value, SULibrary.modSUSQL.glbSnapShot("vlIntegral").Value)
						Else
							locValor = locValor + If(PValor = "M", SULibrary.modSUSQL.glbSnapShot("vlMensal").Value, SULibrary.modSUSQL.glbSnapShot("vlIntegral").Value)
						End If
					Case "D"
						If POperacao = "+" Then
							locValor = locValor + If(PValor = "M", SULibrary.modSUSQL.glbSnapShot("vlMensal").Value, SULibrary.modSUSQL.glbSnapShot("vlIntegral").Value)
						Else
							locValor = locValor - If(PValor = "M", SULibrary.modSUSQL.glbSnapShot("vlMensal").Value, SULibrary.modSUSQL.glbSnapShot("vlIntegral").Value)
						End If
					Case Else
						' alteraçao
						If POperacao = "+" Then
							locValor = locValor + If(PValor = "M", SULibrary.modSUSQL.glbSnapShot("vlMensal").Value, SULibrary.modSUSQL.glbSnapShot("vlIntegral").Value)
						Else
							locValor = locValor - If(PValor = "M", SULibrary.modSUSQL.glbSnapShot("vlMensal").Value, SULibrary.modSUSQL.glbSnapShot("vlIntegral").Value)
						End If
				End Select
			' For category F, only inRetificacao "B" keeps the usual sign. Any other flag,
			' including an empty one, reverses it, so a "+" subtracts.
			Case "F" ' Falta
				If SULibrary.modSUSQL.glbSnapShot("inRetificacao").Value = "B" Then
					If POperacao = "+" Then
						locValor = locValor + If(PValor = "M", SULibrary.modSUSQL.glbSnapShot("vlMensal").Value, SULibrary.modSUSQL.glbSnapShot("vlIntegral").Value)
					Else
						locValor = locValor - If(PValor = "M", SULibrary.modSUSQL.glbSnapShot("vlMensal").Value, SULibrary.modSUSQL.glbSnapShot("vlIntegral").Value)
					End If
				Else
					If POperacao = "+" Then
						locValor = locValor - If(PValor = "M", SULibrary.modSUSQL.glbSnapShot("vlMensal").Value, SULibrary.modSUSQL.glbSnapShot("vlIntegral").Value)
					Else
						locValor = locValor + If(PValor = "M", SULibrary.modSUSQL.glbSnapShot("vlMensal").Value, SULibrary.modSUSQL.glbSnapShot("vlIntegral").Value)
					End If
				End If
			' Any other category ignores inRetificacao and uses the operation's own sign.
			Case Else
				If POperacao = "+" Then
					locValor = locValor + If(PValor = "M", SULibrary.modSUSQL.glbSnapShot("vlMensal").Value, SULibrary.modSUSQL.glbSnapShot("vlIntegral").Value)
				Else
					locValor = locValor - If(PValor = "M", SULibrary.modSUSQL.glbSnapShot("vlMensal").Value, SULibrary.modSUSQL.glbSnapShot("vlIntegral").Value)
				End If
		End Select
		' The write-back happens only after the Select, so locvlSalario stays unchanged if reading
		' a snapshot field raises an error.
		If PTipo = 1 Then
			locvlSalario = locValor
		End If
	End Sub
	''' <summary>
	''' Returns True when the Caged rows for parNrInscricao hold more than one distinct tpCGD value.
	''' It returns False for no rows, for exactly one value, or when the query fails.
	''' </summary>
	Public Function funPossuiTiposDiferentes(ByVal parNrInscricao As Double) As Boolean
		Dim RsFiltro As VBLibrary.DAORecordset
		funPossuiTiposDiferentes = False
		SULibrary.modSULIB.glbSQL = "SELECT DISTINCT tpCGD "
		SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " FROM Caged"
		SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " Where "
		' The Double is joined into the SQL text directly, so the statement gets its default
		' string form.
		SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " nrInscricao = " & parNrInscricao
		If SULibrary.modSUSQL.supCreateRecordset((SULibrary.modSULIB.glbSQL), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUR_SnapShot, SULibrary.modSUSQL.glbPlataforma, RsFiltro) = True Then
			If Not (RsFiltro.EOF) Then
				' With SELECT DISTINCT, each row is one distinct tpCGD, so a count of 2 or more
				' means the types differ.
				If RsFiltro.RecordCount > 1 Then
					funPossuiTiposDiferentes = True
				End If
			End If
			RsFiltro.Close()
		Else
			VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			Exit Function
		End If
	End Function
End Class
