' Builds Access-style SQL strings in the shared glbSQL variable, opens each as a recordset through
' supCreateRecordset, and walks the rows. funVerificaMatriculas selects payroll ledger entries
' (FichaFinanceira) whose verba is mapped in SicapVerbas with type 9. It narrows them by
' organogram, competence period, calculation type and admission date, then copies each one into
' the work table named by LocNomeTabelaWork. The two functions read a table named by the caller
' that has the same columns (cdMatricula, sqContrato, dtRef, valorFicha, cdverba, inOperacao).
' Each method overwrites glbSQL.
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Friend Class frmSicapGera
	Inherits frmBase
	
	
	
	Function funCalculaTotalProventosDescontos(ByVal parNomeTabelaTemp As String, ByVal ParMatricula As Integer, ByVal parSqMatricula As Short, ByVal parDtCompetencia As Date) As Double
		Dim rs As DAORecordset
		
		' The total starts at zero, so no matching rows gives 0. Rows "+" 1000, "-" 150 and "+" 50
		' give 900. Rows whose inOperacao is neither "+" nor "-" add nothing.
		funCalculaTotalProventosDescontos = 0
		glbSQL = "SELECT  * "
		glbSQL = glbSQL & " FROM " & parNomeTabelaTemp
		
		glbSQL = glbSQL & " Where "
		glbSQL = glbSQL & " cdMatricula = " & ParMatricula
		glbSQL = glbSQL & " and sqContrato = " & parSqMatricula
		' The date is written month first between # delimiters as a Jet/Access date literal, so
		' day and month are not swapped by the regional format.
		glbSQL = glbSQL & " and dtRef = #" & VB6Methods.Format6(parDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
		' The return value is not acted on; reading starts after the call either way.
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbrirApenasLeitura, glbPlataforma, rs) = True Then
			
		End If
		Do While rs.EOF = False
			Select Case rs("inOperacao").Value
				Case Is = "+"
					funCalculaTotalProventosDescontos = funCalculaTotalProventosDescontos + rs("ValorFicha").Value
				Case Is = "-"
					funCalculaTotalProventosDescontos = funCalculaTotalProventosDescontos - rs("ValorFicha").Value
			End Select
			
			rs.MoveNext()
		Loop 
		rs.Close()
	End Function
	
	Function funRetornaOperacao(ByVal parNomeTabelaTemp As String, ByVal ParMatricula As Integer, ByVal parSqMatricula As Short, ByVal parcdVerba As Object, ByVal parDtCompetencia As Date) As String
		Dim rs As DAORecordset
		
		glbSQL = "SELECT  * "
		glbSQL = glbSQL & " FROM " & parNomeTabelaTemp
		glbSQL = glbSQL & " Where "
		glbSQL = glbSQL & " cdMatricula = " & ParMatricula
		glbSQL = glbSQL & " and sqContrato = " & parSqMatricula
		' parcdVerba is concatenated without quotes, so cdVerba is compared as a number.
		glbSQL = glbSQL & " and cdVerba = " & parcdVerba
		glbSQL = glbSQL & " and dtRef = #" & VB6Methods.Format6(parDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
		
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbrirApenasLeitura, glbPlataforma, rs) = True Then
			
		End If
		' Only the first matching row is read. If none matches, nothing is assigned and the
		' function returns the default String value.
		If rs.EOF = False Then
			funRetornaOperacao = rs("inOperacao").Value
		End If
		rs.Close()
	End Function
	
	Private Sub funVerificaMatriculas()
		Dim rs As DAORecordset

		glbSQL = "Select Funcionario.cdmatricula, Funcionario.cdPessoa , Funcionario.sqcontrato, "
		glbSQL = glbSQL & " Funcionario.inSituacaoFuncional, Funcionario.dtAdmissao, Funcionario.dtCalcRescisao, "
		glbSQL = glbSQL & " FichaFinanceira.dtCompetencia, FichaFinanceira.cdverba, "
		glbSQL = glbSQL & " Verba.tpCategoria, Verba.dsVerba, SicapVerbas.inOperacao, SicapVerbas.inValor, "
		glbSQL = glbSQL & " FichaFinanceira.VlMensal, FichaFinanceira.VlIntegral, FichaFinanceira.inRetificacao "
		glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao, FichaFinanceira, Verba, SicapVerbas "
		glbSQL = glbSQL & " WHERE ((Funcionario.CdPessoa = Pessoa.CdPessoa)"
		glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
		glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
		glbSQL = glbSQL & " and (FichaFinanceira.cdmatricula = Funcionario.CdMatricula "
		glbSQL = glbSQL & " and   FichaFinanceira.sqcontrato = Funcionario.sqContrato "
		' Dates are compared as month/year text. When both ends fall in the same month, only rows
		' whose competence equals dtDe exactly are kept, not the whole range.
		If VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) <> VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) Then
			glbSQL = glbSQL & " and   FichaFinanceira.dtCompetencia Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
		Else
			glbSQL = glbSQL & " and   FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"
		End If
		glbSQL = glbSQL & " and FichaFinanceira.tpCalculo =  " & locTpCalculo
		glbSQL = glbSQL & " and sqHabilitacao > 0 "
		' Only verbas mapped to SicapVerbas type 9 are selected.
		glbSQL = glbSQL & " and SicapVerbas.cdtipo in(9) "
		glbSQL = glbSQL & " and FichaFinanceira.cdVerba = SicapVerbas.cdVerba"
		glbSQL = glbSQL & " and Verba.cdVerba = FichaFinanceira.cdVerba "
		glbSQL = glbSQL & " and Funcionario.DtAdmissao <= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
		If optAdmitidos.Value = True Then
			glbSQL = glbSQL & " and Funcionario.DtAdmissao Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
		Else
			glbSQL = glbSQL & " and Funcionario.DtAdmissao <= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
		End If

		' Closes the two parentheses opened in the WHERE clause, so criteria from funSQLSelecao
		' are appended outside them.
		glbSQL = glbSQL & "))"
		glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
		glbSQL = glbSQL & " order by  "
		' "A" orders by employee name; any other value orders by matricula and contract.
		' Competence and verba break ties in both cases.
		If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
			glbSQL = glbSQL & " Pessoa.NmFuncionario, "
		Else
			glbSQL = glbSQL & "  Funcionario.cdMatricula, Funcionario.sqcontrato, "
		End If
		glbSQL = glbSQL & " FichaFinanceira.dtCompetencia, FichaFinanceira.cdverba "
		' When the work table is not Funcionario, the finished SQL is passed through
		' subTabWorkFuncionarioSubstituicao.
		If locTabelaWork <> "Funcionario" Then
			glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
		End If
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbrirApenasLeitura, glbPlataforma, rs) = True Then
			Do While rs.EOF = False
				' Each selected row becomes one INSERT, with VlMensal stored as valorFicha.
				Dim sql As String = "INSERT INTO " & LocNomeTabelaWork & " (cdMatricula, sqContrato,dtRef, valorFicha, cdverba, inOperacao)  " & " VALUES (" & rs("cdMatricula").Value & ", " & rs("sqContrato").Value & ", #" & VB6Methods.Format6(rs("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#, "
				' The amount is converted to decimal-point format so the SQL parses, and
				' inOperacao is quoted with embedded quotes doubled.
				sql = sql & supConverteNumeroFormatoAmericano(rs("VlMensal").Value) & ", " & rs("cdverba").Value & ", " & """" & supDuplicaAspas(rs("inOperacao").Value) & """" & ")"
				' The first failed insert leaves the sub; rows already inserted stay in the work
				' table.
				If supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutarSQL, glbPlataforma) <> True Then
					Exit Sub
				End If

				rs.MoveNext()
			Loop
			rs.Close()
		End If
	End Sub


End Class
