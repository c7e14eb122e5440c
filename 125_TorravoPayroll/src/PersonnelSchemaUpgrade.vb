' Runs the steps for database version 5060201. AtualizaVersao5060201 calls five step routines in a
' fixed order, then records the version through supAtualizaVersao and AtualizaVersaoEmpresa. Each
' step first checks with AuditaBaseDados or BuscaDescricao and builds SQL only when that check
' comes back False or zero. Every statement is assembled in the shared glbSQL string and run
' through supCreateRecordset against glbDataBaseEmpresa or glbDatabase. The SQL dialect is chosen
' by glbPlataforma, and on platform 1 a TableDefs collection is refreshed after DDL. Most failures
' are logged to locFile and set glbRelatorioCancelado while work continues, but CriaCampos48725
' returns at its first failure.
Imports SULibrary
Imports VBLibrary

Module PersonnelSchemaUpgrade

	''' <summary>
	''' Entry point for this version. The five step routines log their own failures and do not raise
	''' them here, so control reaches the version stamp even when a step failed.
	''' </summary>
	Public Sub AtualizaVersao5060201()

		Dim versaoNova As Integer
		Dim objObjeto As Object

		' This runs before the On Error handler is installed, so an error while reading the
		' reference date is not routed to TrataErro.
		glbDtRef = LeDataReferencia()

		On Error GoTo TrataErro

		' The step order is fixed. The two InstalacaoDependente/DependenteVerba columns come first
		' and CriaCampos48725 runs last, so an early Exit Sub there cannot skip the other steps.
		AtualizaTabelaDependenteVerba_InstalacaoDependente

		Call AtualizaEntidadeExterna

		Call AtualizaTabelaCampoBaseDados5060201

		Call AtualizaTabelaAusencia

		Call CriaCampos48725

		' The version is stamped through two calls, and the routine returns normally only when
		' both return True.
		versaoNova = 5060201
		objObjeto = versaoNova
		' If either call returns False, control falls through into TrataErro and the message box
		' is shown even though no statement raised.
		If supAtualizaVersao(versaoNova, objObjeto) Then
			' objObjeto is set back to versaoNova so the second call starts from the same value
			' the first one received.
			objObjeto = versaoNova
			If AtualizaVersaoEmpresa(versaoNova, objObjeto) Then
				Exit Sub
			End If
		End If

TrataErro:

		' The current Err object is passed through supRetornaErroTraduzido and shown as a critical
		' message box.
		VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)
	End Sub

	''' <summary>
	''' Replaces the catalogue entry for field 1016 and adds entries 1016 to 1021, all on
	''' glbDatabase rather than the company database. Each CampoBaseDados row is paired with a
	''' TipoRelatorioXCampo row for report type 2.
	''' </summary>
	Private Sub AtualizaTabelaCampoBaseDados5060201()

		' The lookup is read into snpWork, which the EOF test below and the Close at the end both
		' depend on.
		glbSQL = "SELECT * from CampoBaseDados Where cdCampo = 1016"
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
			VB6FileMethods.FilePrintLine6(locFile, glbSQL)
			VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
			glbRelatorioCancelado = True
		End If

		' When 1016 is present, its row and its report type 2 link are deleted. The existence
		' check further down then finds nothing, so 1016 is re-inserted with the definition given
		' there.
		If Not snpWork.EOF Then
			glbSQL = "DELETE FROM CampoBaseDados"
			glbSQL = glbSQL & " Where cdCampo = 1016"
			If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execute, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If

			' This select passes no recordset argument, and the following test reads glbSnapShot
			' instead.
			glbSQL = "SELECT * from TipoRelatorioXCampo Where cdTipoRelatorio = 2 AND cdCampo = 1016 "
			If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If

			If Not glbSnapShot.EOF Then
				glbSQL = "DELETE FROM TipoRelatorioXCampo"
				glbSQL = glbSQL & " Where cdTipoRelatorio = 2"
				glbSQL = glbSQL & " AND cdCampo =1016"
				If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execute, glbPlataforma) Then
					VB6FileMethods.FilePrintLine6(locFile, glbSQL)
					VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
					glbRelatorioCancelado = True
				End If
			End If
		End If

		' snpWork is closed on both paths, whether or not field 1016 was found.
		snpWork.Close()

		' Val turns the looked-up text into a number. An empty result gives 0 and leads to an
		' insert, while "1016" gives 1016 and the block is skipped. The same test guards each of
		' the six field codes below.
		If Val(BuscaDescricao("CampoBaseDados", 1016, "cdCampo", "cdCampo", "")) = 0 Then
			glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
			' Per the column list: type 'N', size 8, 0 decimals, no foreign key, single-space
			' argument and SQL-columns values, idRepeticao 'N', and zero variable codes.
			glbSQL = glbSQL & " values (1016, 'Código Indicador Funcional','GP','IndicadorFuncionalFuncionario','cdIndicador', 'N', 8, 0, 0, ' ', ' ', 'N', 0, 0)"
			If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execute, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If

			' The report link is inserted even if the CampoBaseDados insert above failed, because
			' that failure is only logged.
			glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
			glbSQL = glbSQL & " values (2, 1016)"
			If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execute, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If
		End If

		If Val(BuscaDescricao("CampoBaseDados", 1021, "cdCampo", "cdCampo", "")) = 0 Then
			glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
			' This entry uses type 'A' with size 20, unlike the 'N'/8 entries for 1016, 1017 and
			' 1018.
			glbSQL = glbSQL & " values (1021, 'Descr. Indicador Funcional','GP','IndicadorFuncional','dsIndicador', 'A', 20, 0, 0, ' ', ' ', 'N', 0, 0)"
			If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execute, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If

			glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
			glbSQL = glbSQL & " values (2, 1021)"
			If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execute, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If
		End If

		If Val(BuscaDescricao("CampoBaseDados", 1017, "cdCampo", "cdCampo", "")) = 0 Then
			glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
			glbSQL = glbSQL & " values (1017, 'Código Grupo Ind. Funcional','GP','IndicadorFuncional','cdGrupoIndicador', 'N', 8, 0, 0, ' ', ' ', 'N', 0, 0)"
			If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execute, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If

			glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
			glbSQL = glbSQL & " values (2, 1017)"
			If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execute, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If
		End If

		If Val(BuscaDescricao("CampoBaseDados", 1020, "cdCampo", "cdCampo", "")) = 0 Then
			' This statement has no leading space and puts no spaces between column names, but its
			' column order matches the other inserts.
			glbSQL = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
			glbSQL = glbSQL & " VALUES(1020,'Descr. Grupo Ind. Funcional','GP','IndicadorFuncionalGrupo','dsGrupoIndicador','A',30,0,0,' ',' ','N',0,0)"
			If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execute, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If

			glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
			glbSQL = glbSQL & " values (2, 1020)"
			If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execute, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If
		End If

		If Val(BuscaDescricao("CampoBaseDados", 1018, "cdCampo", "cdCampo", "")) = 0 Then
			glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
			glbSQL = glbSQL & " values (1018, 'Código Seq. Indicador','GP','IndicadorFuncionalFuncionario','nrSequencia', 'N', 8, 0, 0, ' ', ' ', 'N', 0, 0)"
			If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execute, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If

			glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
			glbSQL = glbSQL & " values (2, 1018)"
			If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execute, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If
		End If

		' Field 1019 is the last of the six. Codes are handled in the order 1016, 1021, 1017,
		' 1020, 1018, 1019, and each is checked on its own.
		If Val(BuscaDescricao("CampoBaseDados", 1019, "cdCampo", "cdCampo", "")) = 0 Then
			glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
			glbSQL = glbSQL & " values (1019, 'Descr. Seq. Indicador','GP','IndicadorFuncionalSequencia','dsSequencia', 'A', 30, 0, 0, ' ', ' ', 'N', 0, 0)"
			If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execute, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If

			glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
			glbSQL = glbSQL & " values (2, 1019)"
			If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execute, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If
		End If

	End Sub

	''' <summary>
	''' Adds the inCooperativa column to EntidadeExterna and fills the existing rows with 0.
	''' </summary>
	Private Sub AtualizaEntidadeExterna()
		If Not AuditaBaseDados("GP", "EntidadeExterna", "inCooperativa", " ", 0) Then
			' The same ADD COLUMN statement is used on every platform.
			glbSQL = "ALTER TABLE EntidadeExterna ADD COLUMN inCooperativa SMALLINT"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If

			' The refresh runs even when the ALTER failed, since it sits outside the success
			' branch.
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If

			' The backfill is limited to null rows. Right after the ADD, that includes every
			' existing row.
			glbSQL = "UPDATE EntidadeExterna set inCooperativa = 0"
			glbSQL = glbSQL & " where inCooperativa is null"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If
		End If
	End Sub

	''' <summary>
	''' Adds the single-character inProporcionalInicio column to InstalacaoDependente and to
	''' DependenteVerba. Each table has its own guard, so one can be updated while the other is
	''' skipped.
	''' </summary>
	Public Sub AtualizaTabelaDependenteVerba_InstalacaoDependente()

		If Not AuditaBaseDados("GP", "InstalacaoDependente", "inProporcionalInicio", " ", 0) Then

			' Platform 1 uses ADD COLUMN with text(1); every other platform uses ADD with
			' Varchar(1).
			If glbPlataforma = 1 Then
				glbSQL = "ALTER TABLE InstalacaoDependente ADD COLUMN inProporcionalInicio text(1)"
			Else
				glbSQL = "ALTER TABLE InstalacaoDependente ADD inProporcionalInicio Varchar(1)"
			End If

			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				glbRelatorioCancelado = True
			Else
				' After a successful ALTER on the company connection, the refresh is applied to
				' glbDatabase's TableDefs.
				If glbPlataforma = 1 Then
					glbDatabase.TableDefs.Refresh()
				End If
			End If


			' Runs even when the ALTER failed. Existing rows then read 'N' rather than null.
			glbSQL = "Update InstalacaoDependente set inProporcionalInicio = 'N' where inProporcionalInicio is null"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If

		End If
		' This is the same sequence as above for DependenteVerba, with its own independent check.
		If Not AuditaBaseDados("GP", "DependenteVerba", "inProporcionalInicio", " ", 0) Then

			If glbPlataforma = 1 Then
				glbSQL = "ALTER TABLE DependenteVerba ADD COLUMN inProporcionalInicio text(1)"
			Else
				glbSQL = "ALTER TABLE DependenteVerba ADD inProporcionalInicio Varchar(1)"
			End If

			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				glbRelatorioCancelado = True
			Else
				If glbPlataforma = 1 Then
					glbDatabase.TableDefs.Refresh()
				End If
			End If


			glbSQL = "Update DependenteVerba set inProporcionalInicio = 'N' where inProporcionalInicio is null"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If

		End If
	End Sub

	''' <summary>
	''' Creates five FaixaTempo* tables with primary keys and adds the inGrupo column to FaixaTempo.
	''' Any failure in the table section returns at once, without logging or setting
	''' glbRelatorioCancelado, and the remaining tables and the inGrupo column are left for a later
	''' run.
	''' </summary>
	Private Sub CriaCampos48725()

		' Column and extra arguments are passed as " ", so this check is on the table itself.
		If Not AuditaBaseDados("GP", "FaixaTempoEvento", " ", " ", 0) Then
			glbSQL = "CREATE TABLE FaixaTempoEvento ("
			glbSQL = glbSQL & "nrSeq INTEGER not null,"
			glbSQL = glbSQL & "cdEvento INTEGER,"
			glbSQL = glbSQL & "cdOcorrencia INTEGER,"
			glbSQL = glbSQL & "cdNivel INTEGER,"
			glbSQL = glbSQL & "nrDias INTEGER)"

			' The create runs with option 0 and the key statement with 512; the inGrupo statements
			' below use 128.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
				Exit Sub
			Else
				If glbPlataforma = 1 Then
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If
			End If

			' Primary key syntax by platform: 1 uses CREATE INDEX PrimaryKey ... WITH PRIMARY, 2
			' uses the T-SQL clustered constraint on filegroup [PRIMARY], and any other value uses
			' plain ALTER TABLE ADD PRIMARY KEY.
			If glbPlataforma = 1 Then
				glbSQL = "CREATE INDEX PrimaryKey ON FaixaTempoEvento"
				glbSQL = glbSQL & "(nrSeq) WITH PRIMARY"
			ElseIf glbPlataforma = 2 Then
				glbSQL = "ALTER TABLE FaixaTempoEvento WITH NOCHECK ADD"
				glbSQL = glbSQL & " CONSTRAINT PK_FaixaTempoEvento PRIMARY KEY CLUSTERED"
				glbSQL = glbSQL & "(nrSeq)"
				glbSQL = glbSQL & " ON [PRIMARY]"
			Else
				glbSQL = "ALTER TABLE FaixaTempoEvento ADD PRIMARY KEY (nrSeq)"
			End If

			' The key is added only after the table exists. If this fails the routine returns,
			' leaving the table in place without its key.
			If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
				Exit Sub
			Else
				If glbPlataforma = 1 Then
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If
			End If
		End If

		' The key is cdGrupo alone, so each group code can appear only once.
		If Not AuditaBaseDados("GP", "FaixaTempoGrupo", " ", " ", 0) Then
			glbSQL = "CREATE TABLE FaixaTempoGrupo ("
			glbSQL = glbSQL & "cdGrupo INTEGER not null,"
			glbSQL = glbSQL & "dsGrupo TEXT(30),"
			glbSQL = glbSQL & "inPerdePeriodo INTEGER,"
			glbSQL = glbSQL & "inSuspendePeriodo INTEGER)"

			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
				Exit Sub
			Else
				If glbPlataforma = 1 Then
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If
			End If

			If glbPlataforma = 1 Then
				glbSQL = "CREATE INDEX PrimaryKey ON FaixaTempoGrupo"
				glbSQL = glbSQL & "(cdGrupo) WITH PRIMARY"
			ElseIf glbPlataforma = 2 Then
				glbSQL = "ALTER TABLE FaixaTempoGrupo WITH NOCHECK ADD"
				glbSQL = glbSQL & " CONSTRAINT PK_FaixaTempoGrupo PRIMARY KEY CLUSTERED"
				glbSQL = glbSQL & "(cdGrupo)"
				glbSQL = glbSQL & " ON [PRIMARY]"
			Else
				glbSQL = "ALTER TABLE FaixaTempoGrupo ADD PRIMARY KEY (cdGrupo)"
			End If

			If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
				Exit Sub
			Else
				If glbPlataforma = 1 Then
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If
			End If
		End If

		' The composite key (cdGrupo, tpItem, cdItem) allows many items per group, but the same
		' type and item cannot repeat within one group.
		If Not AuditaBaseDados("GP", "FaixaTempoGrupoItem", " ", " ", 0) Then
			glbSQL = "CREATE TABLE FaixaTempoGrupoItem ("
			glbSQL = glbSQL & "cdGrupo INTEGER not null,"
			glbSQL = glbSQL & "tpItem INTEGER not null,"
			glbSQL = glbSQL & "cdItem INTEGER not null)"

			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
				Exit Sub
			Else
				If glbPlataforma = 1 Then
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If
			End If

			If glbPlataforma = 1 Then
				glbSQL = "CREATE INDEX PrimaryKey ON FaixaTempoGrupoItem"
				glbSQL = glbSQL & "(cdGrupo,tpItem,cdItem) WITH PRIMARY"
			ElseIf glbPlataforma = 2 Then
				glbSQL = "ALTER TABLE FaixaTempoGrupoItem WITH NOCHECK ADD"
				glbSQL = glbSQL & " CONSTRAINT PK_FaixaTempoGrupoItem PRIMARY KEY CLUSTERED"
				glbSQL = glbSQL & "(cdGrupo,tpItem,cdItem)"
				glbSQL = glbSQL & " ON [PRIMARY]"
			Else
				glbSQL = "ALTER TABLE FaixaTempoGrupoItem ADD PRIMARY KEY (cdGrupo,tpItem,cdItem)"
			End If

			If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
				Exit Sub
			Else
				If glbPlataforma = 1 Then
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If
			End If
		End If

		If Not AuditaBaseDados("GP", "FaixaTempoGrupoItemDia", " ", " ", 0) Then
			glbSQL = "CREATE TABLE FaixaTempoGrupoItemDia ("
			glbSQL = glbSQL & "cdGrupo INTEGER not null,"
			glbSQL = glbSQL & "nrSequencia INTEGER not null,"
			' The two day-count columns are declared LONG, unlike the INTEGER columns in the other
			' tables.
			glbSQL = glbSQL & "NrDiasAte LONG,"
			glbSQL = glbSQL & "NrDiasTabela LONG)"

			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
				Exit Sub
			Else
				If glbPlataforma = 1 Then
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If
			End If

			' The key is (cdGrupo, nrSequencia), so sequence numbers must be unique within a
			' group.
			If glbPlataforma = 1 Then
				glbSQL = "CREATE INDEX PrimaryKey ON FaixaTempoGrupoItemDia"
				glbSQL = glbSQL & "(cdGrupo,nrSequencia) WITH PRIMARY"
			ElseIf glbPlataforma = 2 Then
				glbSQL = "ALTER TABLE FaixaTempoGrupoItemDia WITH NOCHECK ADD"
				glbSQL = glbSQL & " CONSTRAINT PK_FaixaTempoGrupoItemDia PRIMARY KEY CLUSTERED"
				glbSQL = glbSQL & "(cdGrupo,nrSequencia)"
				glbSQL = glbSQL & " ON [PRIMARY]"
			Else
				glbSQL = "ALTER TABLE FaixaTempoGrupoItemDia ADD PRIMARY KEY (cdGrupo,nrSequencia)"
			End If

			If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
				Exit Sub
			Else
				If glbPlataforma = 1 Then
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If
			End If
		End If


		' The key is (cdFaixa, cdGrupo), so a faixa/grupo pair can be stored only once.
		If Not AuditaBaseDados("GP", "FaixaTempoGrupoFXA", " ", " ", 0) Then
			glbSQL = "CREATE TABLE FaixaTempoGrupoFXA ("
			glbSQL = glbSQL & "cdFaixa INTEGER not null,"
			glbSQL = glbSQL & "cdGrupo INTEGER not null)"

			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
				Exit Sub
			Else
				If glbPlataforma = 1 Then
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If
			End If

			If glbPlataforma = 1 Then
				glbSQL = "CREATE INDEX PrimaryKey ON FaixaTempoGrupoFXA"
				glbSQL = glbSQL & "(cdFaixa,cdGrupo) WITH PRIMARY"
			ElseIf glbPlataforma = 2 Then
				glbSQL = "ALTER TABLE FaixaTempoGrupoFXA WITH NOCHECK ADD"
				glbSQL = glbSQL & " CONSTRAINT PK_FaixaTempoGrupoFXA PRIMARY KEY CLUSTERED"
				glbSQL = glbSQL & "(cdFaixa,cdGrupo)"
				glbSQL = glbSQL & " ON [PRIMARY]"
			Else
				glbSQL = "ALTER TABLE FaixaTempoGrupoFXA ADD PRIMARY KEY (cdFaixa,cdGrupo)"
			End If

			If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
				Exit Sub
			Else
				If glbPlataforma = 1 Then
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If
			End If
		End If

		' Unlike the tables above, a failure in this block is logged and work continues instead of
		' returning.
		If Not AuditaBaseDados("GP", "FaixaTempo", "inGrupo", " ", 0) Then
			' Platform 1 declares INTEGER and the others SMALLINT.
			If glbPlataforma = 1 Then
				glbSQL = "ALTER TABLE FaixaTempo ADD COLUMN inGrupo INTEGER"
			Else
				glbSQL = "ALTER TABLE FaixaTempo ADD inGrupo SMALLINT"
			End If
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				glbRelatorioCancelado = True
			Else
				If glbPlataforma = 1 Then
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If
			End If

			' The update has no WHERE clause. It runs only right after the column is added, when
			' every row is still unset.
			glbSQL = "Update FaixaTempo set inGrupo = 0"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				glbRelatorioCancelado = True
			End If

		End If

TrataErro:
	End Sub

	''' <summary>
	''' Adds qtLimiteFaltas and dtLimiteFaltas to Ausencia. Only qtLimiteFaltas is checked, so
	''' dtLimiteFaltas is added only on the run that adds qtLimiteFaltas.
	''' </summary>
	Private Sub AtualizaTabelaAusencia()

		If Not AuditaBaseDados("GP", "Ausencia", "qtLimiteFaltas", " ", 0) Then
			If glbPlataforma = 1 Then
				glbSQL = "ALTER TABLE Ausencia ADD COLUMN qtLimiteFaltas INTEGER"
			Else
				glbSQL = "ALTER TABLE Ausencia ADD qtLimiteFaltas SMALLINT"
			End If

			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				glbRelatorioCancelado = True
			Else
				If glbPlataforma = 1 Then
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If
			End If

			' Null limits become 0, so existing absence rows end up with a numeric limit.
			glbSQL = "UPDATE Ausencia SET qtLimiteFaltas = 0  WHERE qtLimiteFaltas is null"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				glbRelatorioCancelado = True
			Else
				If glbPlataforma = 1 Then
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If
			End If

			' Both branches build the same DATETIME column and differ only in the COLUMN keyword.
			' No backfill follows, so existing rows keep null dates.
			If glbPlataforma = 1 Then
				glbSQL = "ALTER TABLE Ausencia ADD COLUMN dtLimiteFaltas DATETIME"
			Else
				glbSQL = "ALTER TABLE Ausencia ADD dtLimiteFaltas DATETIME"
			End If

			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
				glbRelatorioCancelado = True
				' This is the last step in the block, so returning here has the same effect as
				' reaching End Sub.
				Exit Sub
			Else
				If glbPlataforma = 1 Then
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If
			End If
		End If

	End Sub
End Module
