' Opens company databases and walks their employees for a pension-fund movement.
' Abre_EmpresaSYSALIA finds one company's database on the server, connects to it and checks its
' version and reference date. processaFuncionariosEmpresaSYSALIA works on the database already
' held in glbDataBaseEmpresa: it filters employees by pension-fund history, builds each address
' and passes them on through subAtualizaTabelaEmpresa. The grouped routine opens each company in
' locEmpresas in turn, points the global company handles at it while it prints that company's
' employees, then restores the handles it saved on entry. Progress and cancellation are shared
' through pnlAviso, locContador, locPercentual and locCancelaProcesso.
Imports VB = Microsoft.VisualBasic
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Friend Class frmSysaliaMovimento
	Inherits frmBase

	''' <summary>
	''' Returns an empty string when the company connection is left open for the caller in
	''' LocDataBaseEmpresaODBC, and a message text when the version or the reference date does not
	''' match.
	''' </summary>
	Private Function Abre_EmpresaSYSALIA(PEmpresa) As String

		Abre_EmpresaSYSALIA = ""

		Err.Number = 0
		' With Resume Next, a failed directory or connection call does not raise an error, so
		' control simply continues to the next statement.
		On Error Resume Next

		' Makes sure the four-digit company folder, such as 0007 for company 7, exists under
		' glbPathDatabase before making it the current directory.
		If Dir6(glbPathDatabase & If(VB.Right(CStr(locCdEmpresa), 1) = "\", "", "\") & Format6(locCdEmpresa, "0000"), FileAttribute.Directory) = "" Then
			MkDir(glbPathDatabase & If(VB.Right(glbPathDatabase, 1) = "\", "", "\") & Format6(locCdEmpresa, "0000"))
		End If

		ChDir(glbPathDatabase & If(VB.Right(glbPathDatabase, 1) = "\", "", "\") & Format6(locCdEmpresa, "0000"))


		'faz leitura também para PC do(s) caminho(s) do BD, requere glbNmBancoDados
		glbItemSelect = TraduzBancoDadosINI(PEmpresa, "")

		' Single quotes in the database name are doubled so the name stays a valid SQL literal in
		' the lookup against the server's list of databases.
		glbSQL = "Select * from master.dbo.sysdatabases " & "where upper(name) = '" & Replace(UCase(glbItemSelect), "'", "''") & "'"

		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dsOpenStatic, glbPlataforma) Then Exit Function

		Dim snpEmpresa As DAORecordset

		' An empty result means no server database has that name, so both recordsets are closed
		' and the function returns without a message.
		If glbSnapShot.EOF Then

			glbSnapShot.Close()

			LocDataBaseEmpresa.Close()

			Exit Function
		Else

			glbSnapShot.Close()

			' Creates an ODBC workspace before opening the company connection, which is built from
			' the translated database name in glbItemSelect.
			locWorkSpaceEmpresa = DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)

			If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(CStr(glbItemSelect)), "ODBC", LocDataBaseEmpresaODBC) Then Exit Function

			' A QueryTimeout of zero lets long queries on the company database run without timing
			' out.
			LocDataBaseEmpresaODBC.QueryTimeout = 0

			Dim nVersao As Integer
			nVersao = RetornaVersao()

			'Se a versao da empresa eh menor quer a versão do sistema.
			If nVersao <> 5220100 Then
				' Any version other than the fixed value compared above is rejected, and the
				' returned text names the company and the version that was found.
				Abre_EmpresaSYSALIA = ("Versão da Empresa " & PEmpresa & " <> Empresa de Geração Versão = " & nVersao)

				LocDataBaseEmpresa.Close()

				If glbPlataforma <> 1 Then LocDataBaseEmpresaODBC.Close()

				Exit Function
			End If

			If Not supCreateRecordset("Empresa", 0, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, dsOpenStatic, glbPlataforma, snpEmpresa) Then Exit Function

			' The company's dtFolha must equal the system reference date glbDtRef; otherwise every
			' handle opened here is closed and a message is returned.
			If snpEmpresa("dtFolha").Value <> glbDtRef Then
				Abre_EmpresaSYSALIA = ("Data de Competência não é igual")

				snpEmpresa.Close()

				LocDataBaseEmpresa.Close()

				If glbPlataforma <> 1 Then LocDataBaseEmpresaODBC.Close()

				Exit Function
			Else
				' Success path: only the Empresa snapshot is closed, so the company connection
				' stays open for the caller.
				snpEmpresa.Close()

				Exit Function
			End If
		End If

	End Function



	''' <summary>
	''' Clears locTabelaClassifica first, so the table ends up holding only this run's rows.
	''' </summary>
	Private Sub processaFuncionariosEmpresaSYSALIA()

		locContador = 0

		glbSQL = "DELETE from " & locTabelaClassifica

		If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, dsOpenDynaset, glbPlataforma) Then
		End If

		locTabelaWork = "Funcionario"
		' A dated work table, such as Work045312 built from Timer6, replaces Funcionario when the
		' selection month differs from the reference month or when cedência or função selection is
		' on.
		If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then

			locTabelaWork = "Work" & Format6(Timer6(), "000000")

			subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
		End If

		glbSQL = "SELECT Funcionario.*, Pessoa.*, Pessoa.cdpessoa as Pessoa "

		glbSQL = glbSQL & " FROM Funcionario, Pessoa , VinculoEmpregaticio "

		glbSQL = glbSQL & " WHERE funcionario.cdPessoa = Pessoa.cdPessoa "

		glbSQL = glbSQL & " and VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio"

		glbSQL = glbSQL & " and (tpINSS = 'E' Or tpINSS = 'T' or tpINSS = '2')"


		glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

		glbSQL = glbSQL & " ORDER BY "
		' Sorts by name only when alphabetical order is chosen and chkSoma is unchecked; otherwise
		' rows come in matricula and contract order.
		If dadosSelecaoFuncionario.inOrdemClass.Value = "A" And chkSoma.Value = 0 Then
			glbSQL = glbSQL & " NmFuncionario, cdmatricula, SqContrato "
		Else
			glbSQL = glbSQL & " cdmatricula, SqContrato "
		End If

		'Verifica se utiliza um work de movimentação mensal de funcionários
		If locTabelaWork <> "Funcionario" Then
			glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
		End If

		' Not of a successful call gives False, which equals 0, so this branch runs only when the
		' employee recordset was opened.
		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dsOpenStatic, glbPlataforma, snpFuncionario)) = 0 Then
			If snpFuncionario.RecordCount > 0 Then
				' Progress step per employee; with 200 rows each one adds 0.5 percent to the bar.
				locPercentual = 100 / snpFuncionario.RecordCount
			Else
				locPercentual = 0
			End If

			cmdCancelaProcesso.Visible = True

			Do While Not snpFuncionario.EOF
				' DoEvents6 lets the cancel button set locCancelaProcesso while the loop is
				' running.
				DoEvents6()

				If locCancelaProcesso Then Exit Do

				glbSQL = "Select * from HistoricoFundoPrevidencia where (cdMatricula = " & snpFuncionario("cdMatricula").Value

				glbSQL = glbSQL & " and sqContrato = " & snpFuncionario("sqContrato").Value & ")"

				glbSQL = glbSQL & " and cdFundoPrevidencia = " & LocFundoPrevidencia

				'Incluido para cada Funcionário pegar a inscrição de acordo com o sistema de previdencia

				glbSQL = glbSQL & " and cdFundoPrevidencia <> 0 "
				' With chkGeraSemMatricula unchecked, only histories that have an inscription
				' number are taken; with it checked, only those with zero.
				If chkGeraSemMatricula.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
					glbSQL = glbSQL & " and nrInscricaoFundoPrev <> 0 "
				Else
					glbSQL = glbSQL & " and nrInscricaoFundoPrev = 0 "
				End If

				glbSQL = glbSQL & " order by dtInicio DESC"

				If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dsOpenStatic, glbPlataforma, snpHistorico)) = 0 Then
					If Not snpHistorico.EOF Then
						' Uses the most recent history row. It counts when it has no end date or
						' ends on or after the first day of the movement month, because yyyy/mm/dd
						' strings compare in date order.
						If IsNull(snpHistorico("dtFim").Value) OrElse Format6(snpHistorico("dtFim").Value, "yyyy/mm/dd") >= Format6("01/" & mskDtMov.FormattedText, "yyyy/mm/dd") Then
							BuscaValores(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, snpFuncionario("CdMatriculaSupl").Value, snpFuncionario("sqContratoSupl").Value, "01/" & mskDtMov.FormattedText, snpFuncionario("dtRescisao").Value, snpFuncionario("dtfimMovtoSupl").Value, 0)
							' locvlBaseEmpresa is set by BuscaValores; employees with no positive
							' company base are skipped.
							If locvlBaseEmpresa > 0 Then
								locEndereco = ""
								locCep = "0"
								glbSQL = "Select * from EnderecoPessoa " & "where cdPessoa =" & snpFuncionario("Pessoa").Value
								' A failed address query ends the whole employee loop, not just
								' this employee.
								If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dsOpenStatic, glbPlataforma, snpEndereco) Then Exit Do

								If Not snpEndereco.EOF Then
									locEndereco = funAcertaCaracteresPessoaSYSALIA(Trim(snpEndereco("dsEndereco").Value))
									locCep = snpEndereco("cdCep").Value
								Else
									' With no EnderecoPessoa row, the address is built from the
									' street name in Logradouro.
									glbSQL = "SELECT * FROM Logradouro "

									glbSQL = glbSQL & " where cdPais = " & snpFuncionario("cdPais").Value
									glbSQL = glbSQL & " and cdUf = " & snpFuncionario("cdUF").Value
									glbSQL = glbSQL & " and cdMunicipio = " & snpFuncionario("cdMunicipio").Value
									glbSQL = glbSQL & " and cdLogradouro = " & snpFuncionario("cdLogradouro").Value

									If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dsOpenStatic, glbPlataforma) Then
										If Not glbSnapShot.EOF Then
											locEndereco = funAcertaCaracteresPessoaSYSALIA(Trim(glbSnapShot("NaLogradouro").Value))
										End If

										glbSnapShot.Close()

									End If

									' The CEP comes from PosicaoLogradouro by street segment, and
									' the street type name from TipoLogradouro in the system
									' database glbDatabase is put in front of the street name.
									glbSQL = "SELECT * FROM PosicaoLogradouro "

									glbSQL = glbSQL & " where cdPais = " & snpFuncionario("cdPais").Value
									glbSQL = glbSQL & " and cdUf = " & snpFuncionario("cdUF").Value
									glbSQL = glbSQL & " and cdMunicipio = " & snpFuncionario("cdMunicipio").Value

									glbSQL = glbSQL & " and cdLogradouro = " & snpFuncionario("cdLogradouro").Value

									glbSQL = glbSQL & " and nrSegmento = " & snpFuncionario("nrSegmento").Value

									If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dsOpenStatic, glbPlataforma) Then
										If Not glbSnapShot.EOF Then
											locCep = glbSnapShot("cdCep").Value

											glbSQL = "SELECT * FROM TipoLogradouro "
											glbSQL = glbSQL & " where cdTipoLogradouro = " & glbSnapShot("cdTipoLogradouro").Value
											glbSnapShot.Close()

											If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dsOpenStatic, glbPlataforma) Then
												If Not glbSnapShot.EOF Then
													locEndereco = funAcertaCaracteresPessoaSYSALIA(Trim(glbSnapShot("NaTipoLogradouro").Value & " " & locEndereco))
												End If

												glbSnapShot.Close()
											End If
										End If
									End If
								End If

								' The house number is appended after a comma only when it is
								' positive, as in "RUA A,120".
								If snpFuncionario("nrEndereco").Value > 0 Then
									locEndereco = locEndereco & "," & snpFuncionario("nrEndereco").Value
								End If

								subAtualizaTabelaEmpresa()

							End If
						End If
					End If
				End If

				locContador = locContador + 1
				' Past the halfway point the text colour changes to the panel background colour
				' that the grouped routine sets.
				pnlAviso.FloodPercent = locContador * locPercentual
				If locContador > snpFuncionario.RecordCount / 2 Then
					pnlAviso.ForeColor = VB6Support.FromOleColor6(&H80FFFF)
				End If

				snpFuncionario.MoveNext()
			Loop
		End If
	End Sub


	''' <summary>
	''' Saves the current company handles so they can be put back after the per-company loop swaps
	''' them.
	''' </summary>
	Private Sub processaFuncionariosImpressaoEmpresaAgrupadaSYSALIA()

		LocDataBaseEmpresaODBCPrinc = glbDatabaseEmpresaODBC
		LocDataBaseEmpresaPrinc = glbDataBaseEmpresa


		glbSQL = "DELETE from " & locTabelaImprime

		If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, dsOpenDynaset, glbPlataforma) Then
		End If

		' Starts at index 1; entries with an empty campo1 are skipped.
		For locY = 1 To UBound6(locEmpresas, 1)

			If locEmpresas(locY).campo1 <> "" Then

				glbItemSelect = Abre_EmpresaSYSALIA(locEmpresas(locY).campo1)


				' Only companies that pass the version and date checks are processed; any other
				' returned text skips that company without a message.
				If glbItemSelect = "" Then


					locContador = 0

					' Points the global company handles at this company, so the selection helpers
					' and the print routine read its data.
					glbDataBaseEmpresa = LocDataBaseEmpresa
					glbDatabaseEmpresaODBC = LocDataBaseEmpresaODBC

					locTabelaWork = "Funcionario"
					If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then

						locTabelaWork = "Work" & Format6(Timer6(), "000000")

						subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
					End If


					glbSQL = "Select Pessoa.*,"

					glbSQL = glbSQL & "Funcionario.*, Funcionario.cdCargo as cargo, "

					glbSQL = glbSQL & " CdCargo, Lotacao.cdOrganograma, "
					glbSQL = glbSQL & " Lotacao.CdLotacao "

					glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao, VinculoEmpregaticio "


					glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"

					glbSQL = glbSQL & " AND Funcionario.CdLocal = Lotacao.cdLocal"


					glbSQL = glbSQL & " and VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio"

					glbSQL = glbSQL & " and (tpINSS = 'E' Or tpINSS = 'T' or tpINSS = '2')"

					glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma


					glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)


					glbSQL = glbSQL & " ORDER BY "

					' Cargo goes before lotação or after it, depending on which sequence flag is
					' set together with inOpcaoQuebraCargo; the bitwise And counts as true when it
					' is nonzero.
					If CInt(dadosSelecaoFuncionario.inOpcaoQuebraCargo) And CInt(dadosSelecaoFuncionario.inSeqCargoLotacao) Then
						glbSQL = glbSQL & "Funcionario.CdCargo,"
					End If

					' When header levels are used, rows are also ordered by the lotação prefix of
					' locTamanhoMascara characters.
					If locNivelCabecalho > 0 Then

						glbSQL = glbSQL & "Lotacao.cdLotacao, left(Lotacao.cdLotacao, " & locTamanhoMascara & "), "

					End If

					If CInt(dadosSelecaoFuncionario.inOpcaoQuebraCargo) And CInt(dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
						glbSQL = glbSQL & "Funcionario.CdCargo,"
					End If


					If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
						glbSQL = glbSQL & " Pessoa.NmFuncionario, Funcionario.cdmatricula, Funcionario.SqContrato"
					Else
						glbSQL = glbSQL & " Funcionario.cdmatricula, Funcionario.SqContrato "
					End If

					'Verifica se utiliza um work de movimentação mensal de funcionários
					If locTabelaWork <> "Funcionario" Then
						glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
					End If

					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dsOpenStatic, glbPlataforma, snpFuncionario) Then Exit Sub


					' An empty employee list for one company shows the message and ends the whole
					' run, including the remaining companies.
					If snpFuncionario.EOF Then


						supSMsgBox("Não existem dados para impressão.", vbExclamation)
						Exit Sub
					End If


					pnlAviso.FloodPercent = 0
					locContador = 0
					pnlAviso.FloodShowPct = True
					pnlAviso.FloodType = 1
					pnlAviso.Visible = True
					cmdCancelaProcesso.Visible = True
					pnlAviso.FloodColor = System.Drawing.Color.Blue
					pnlAviso.ForeColor = System.Drawing.Color.Blue
					pnlAviso.BackColor = VB6Support.FromOleColor6(&H80FFFF)

					If snpFuncionario.RecordCount > 0 Then
						locPercentual = 100 / snpFuncionario.RecordCount
					End If

					locCancelaProcesso = False

					Do While Not snpFuncionario.EOF

						locContador = locContador + 1

						If locCancelaProcesso Then Exit Sub

						pnlAviso.FloodPercent = locContador * locPercentual
						If locContador > snpFuncionario.RecordCount / 2 Then
							pnlAviso.ForeColor = VB6Support.FromOleColor6(&H80FFFF)
						End If

						DoEvents6()

						' Each employee is printed through processaImpressaoFuncionariosSYSALIA,
						' and snpHistorico is closed before moving to the next record.
						processaImpressaoFuncionariosSYSALIA()

						snpHistorico.Close()
						snpFuncionario.MoveNext()
					Loop
					snpFuncionario.Close()
				End If
			End If
		Next


		' Puts back the handles saved on entry; this runs only when the loop finishes, not on the
		' Exit Sub paths above.
		glbDataBaseEmpresa = LocDataBaseEmpresaPrinc
		glbDatabaseEmpresaODBC = LocDataBaseEmpresaODBCPrinc

	End Sub
End Class
