' Builds the MOVIMENTOMULTIPLOVINCULO table and moves into it the movements for verbas 1039 and
' 1042 held in MOVIMENTOFIXO and MOVIMENTOVARIAVEL. Every statement is built in the shared glbSQL
' string and run through supCreateRecordset. A failure calls subTrataErro and sets blnErro, which
' stops the loops. Fixed movements are copied first as dated periods. Each variable movement is
' then merged in, either as a new one-month period or by splitting the period that covers its
' competence. Only when all of that succeeds are the source rows backed up, trimmed to the last
' closed competence and, for variable ones, deleted; otherwise the new table is dropped.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports GP.Dominio
Imports GP.Comum
Imports GP.Global
Imports GP.DAO
Imports SUControls

Partial Module DatabaseSchemaUpgrades2

	''' <summary>
	''' The order of steps matters. The variable pass looks up and splits the periods written by the
	''' fixed pass, so it must run second. The source tables are changed only after both passes have
	''' finished without error.
	''' </summary>
	Private Sub subCriaTabela_MOVIMENTOMULTIPLOVINCULO()

		' Used for the MOVIMENTOFIXO query and, after being closed, reused for the
		' MOVIMENTOVARIAVEL query of the second pass.
		Dim rsMOVIMENTOFIXO As DAORecordset
		' rsAuxX holds the periods covering a variable movement's competence. rsAuxY holds the
		' existence check of the fixed pass.
		Dim rsAuxX As DAORecordset
		Dim rsAuxY As DAORecordset

		' Set by any failed statement while the table is being built. At the end it decides
		' between dropping the table and cleaning the source tables.
		Dim blnErro As Boolean

		blnErro = False

		' Nothing at all is done when this audit call returns True.
		If Not AuditaBaseDados("GP", "MOVIMENTOMULTIPLOVINCULO", "", "", 0) Then


			'****** Criando tabela MOVIMENTOMULTIPLOVINCULO
			glbSQL = "CREATE TABLE MOVIMENTOMULTIPLOVINCULO("
			' ID is only a surrogate key. The UPDATE statements below find rows by matricula,
			' contract, verba and DT_INICIO instead.
			glbSQL = glbSQL & " ID INT IDENTITY (1,1) NOT NULL,"
			glbSQL = glbSQL & " CD_MATRICULA int NOT NULL,"
			glbSQL = glbSQL & " SQ_CONTRATO smallint NOT NULL,"
			glbSQL = glbSQL & " CD_VERBA smallint NOT NULL,"
			glbSQL = glbSQL & " DT_INICIO date NOT NULL,"
			glbSQL = glbSQL & " DT_TERMINO date NOT NULL,"
			' Both inscription columns are NOT NULL, and every insert in this routine writes 0
			' into them.
			glbSQL = glbSQL & " TP_INSCRICAO smallint NOT NULL,"
			glbSQL = glbSQL & " NR_INSCRICAO float NOT NULL,"
			glbSQL = glbSQL & " VL_REMUNERACAO float NULL,"
			glbSQL = glbSQL & " VL_BASE_INSS float NULL"
			glbSQL = glbSQL & " CONSTRAINT PK_MOVIMENTOMULTIPLOVINCULO PRIMARY KEY (ID))"

			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynamic, glbPlataforma) Then
				subTrataErro()
				blnErro = True
			Else

				' Every row inserted here has 0 in TP_INSCRICAO and NR_INSCRICAO. The index
				' therefore forbids two rows with the same matricula, contract, verba and
				' DT_INICIO. An insert that breaks it fails, sets blnErro and leads to the table
				' being dropped.
				glbSQL = "CREATE UNIQUE INDEX UX_MOVIMENTOMULTIPLOVINCULO ON MOVIMENTOMULTIPLOVINCULO (TP_INSCRICAO, NR_INSCRICAO, CD_MATRICULA, SQ_CONTRATO, CD_VERBA, DT_INICIO)"

				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynamic, glbPlataforma) Then

					subTrataErro()
					blnErro = True

				Else

					glbSQL = "SELECT CdMatricula, SqContrato, CdVerba, DtInicioValidade, DtFinalValidade, DtInicioMovto, VlMovimento, InSuspenso, nrOcorrido "
					glbSQL = glbSQL & " FROM MOVIMENTOFIXO"
					glbSQL = glbSQL & " WHERE CdVerba IN(1039,1042) "
					' Rows sharing matricula, contract, verba and start date come sorted by
					' DtFinalValidade ascending, then DtInicioMovto descending. The row kept by
					' the existence check below is therefore the one with the earliest
					' DtFinalValidade and, among those, the latest DtInicioMovto.
					glbSQL = glbSQL & " ORDER BY CdMatricula, SqContrato, CdVerba, DtInicioValidade, DtFinalValidade, DtInicioMovto DESC"

					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma, rsMOVIMENTOFIXO) Then
						subTrataErro()
						blnErro = True
					Else
						Do While Not rsMOVIMENTOFIXO.EOF

							' Looks for a period with this start date that was already inserted.
							' Any later source row with the same key is skipped, which keeps the
							' unique index from being broken.
							glbSQL = "SELECT 1 FROM MOVIMENTOMULTIPLOVINCULO "
							glbSQL = glbSQL & "WHERE CD_MATRICULA = " & rsMOVIMENTOFIXO("cdMatricula").Value
							glbSQL = glbSQL & "AND SQ_CONTRATO = " & rsMOVIMENTOFIXO("Sqcontrato").Value
							glbSQL = glbSQL & "AND CD_VERBA = " & rsMOVIMENTOFIXO("cdVerba").Value
							' Dates go into the SQL text as #month/day/year# literals, whatever
							' the locale.
							glbSQL = glbSQL & "AND DT_INICIO = " & Chr(35) & VB6Methods.Format6(rsMOVIMENTOFIXO("DtInicioValidade").Value, "MM/DD/YYYY", 0, 0) & Chr(35)

							If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma, rsAuxY) Then
								subTrataErro()
								blnErro = True
								Exit Do
							End If

							If rsAuxY.EOF Then

								glbSQL = "INSERT INTO MOVIMENTOMULTIPLOVINCULO("
								glbSQL = glbSQL & " CD_MATRICULA,"
								glbSQL = glbSQL & " SQ_CONTRATO,"
								glbSQL = glbSQL & " CD_VERBA,"
								glbSQL = glbSQL & " DT_INICIO,"
								glbSQL = glbSQL & " DT_TERMINO,"
								glbSQL = glbSQL & " TP_INSCRICAO,"
								glbSQL = glbSQL & " NR_INSCRICAO,"
								glbSQL = glbSQL & " VL_REMUNERACAO,"
								glbSQL = glbSQL & " VL_BASE_INSS)VALUES("

								glbSQL = glbSQL & rsMOVIMENTOFIXO("cdMatricula").Value
								glbSQL = glbSQL & "," & rsMOVIMENTOFIXO("Sqcontrato").Value
								glbSQL = glbSQL & "," & rsMOVIMENTOFIXO("cdVerba").Value
								glbSQL = glbSQL & ", #" & VB6Methods.Format6(rsMOVIMENTOFIXO("DtInicioValidade").Value, "MM/DD/YYYY", 0, 0) & "#"

								' For suspended movements the end date comes from nrOcorrido
								' rather than DtFinalValidade: start plus nrOcorrido+1 months,
								' minus one day. Example: a start on day 1 with nrOcorrido = 2
								' moves three months ahead, and one day back is the last day of
								' the third month of the period.
								If rsMOVIMENTOFIXO("inSuspenso").Value = "S" Then

									glbSQL = glbSQL & ", #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", CDbl(rsMOVIMENTOFIXO("nrOcorrido").Value + 1), rsMOVIMENTOFIXO("DtInicioValidade").Value)), "mm/dd/yyyy", 0, 0) & "#"

								Else

									glbSQL = glbSQL & ", #" & VB6Methods.Format6(rsMOVIMENTOFIXO("DtFinalValidade").Value, "mm/dd/yyyy", 0, 0) & "#"

								End If

								glbSQL = glbSQL & "," & "0"
								glbSQL = glbSQL & "," & "0"
								' The fixed value becomes VL_REMUNERACAO after passing through
								' supConverteNumeroFormatoAmericano. VL_BASE_INSS is left Null.
								glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(rsMOVIMENTOFIXO("vlMovimento").Value)
								glbSQL = glbSQL & "," & "Null" & ")"

								If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynamic, glbPlataforma) Then
									subTrataErro()
									blnErro = True
									Exit Do
								End If

							End If

							' Closed on every iteration because it is reopened for the next source
							' row.
							rsAuxY.Close()

							rsMOVIMENTOFIXO.MoveNext()

						Loop

						' The variable pass runs only if the fixed pass ended without error.
						If Not blnErro Then

							rsMOVIMENTOFIXO.Close()

							glbSQL = "SELECT CdMatricula, SqContrato, dtCompetencia, CdVerba, VlMovimento"
							glbSQL = glbSQL & " FROM MOVIMENTOVARIAVEL"
							glbSQL = glbSQL & " WHERE CdVerba IN(1039,1042)"
							glbSQL = glbSQL & " And tpCalculo = 9"

							If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma, rsMOVIMENTOFIXO) Then
								subTrataErro()
								blnErro = True
							Else

								Do While Not rsMOVIMENTOFIXO.EOF

									glbSQL = "Select *"
									glbSQL = glbSQL & " From MOVIMENTOMULTIPLOVINCULO"
									glbSQL = glbSQL & " Where CD_MATRICULA = " & rsMOVIMENTOFIXO("cdMatricula").Value
									glbSQL = glbSQL & " And SQ_CONTRATO = " & rsMOVIMENTOFIXO("Sqcontrato").Value
									glbSQL = glbSQL & " And CD_VERBA = " & rsMOVIMENTOFIXO("cdVerba").Value
									' Finds periods of the same matricula, contract and verba
									' whose DT_INICIO to DT_TERMINO range contains the competence
									' date. Between includes both ends.
									glbSQL = glbSQL & " And " & Chr(35) & VB6Methods.Format6(rsMOVIMENTOFIXO("DtCompetencia").Value, "MM/DD/YYYY", 0, 0) & Chr(35) & " Between DT_INICIO And DT_TERMINO"

									If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma, rsAuxX) Then
										subTrataErro()
										blnErro = True
										Exit Do
									End If

									' No period covers the competence, so a period of its own is
									' inserted.
									If rsAuxX.EOF Then

										glbSQL = "INSERT INTO MOVIMENTOMULTIPLOVINCULO("
										glbSQL = glbSQL & " CD_MATRICULA,"
										glbSQL = glbSQL & " SQ_CONTRATO,"
										glbSQL = glbSQL & " CD_VERBA,"
										glbSQL = glbSQL & " DT_INICIO,"
										glbSQL = glbSQL & " DT_TERMINO,"
										glbSQL = glbSQL & " TP_INSCRICAO,"
										glbSQL = glbSQL & " NR_INSCRICAO,"
										glbSQL = glbSQL & " VL_REMUNERACAO,"
										glbSQL = glbSQL & " VL_BASE_INSS) VALUES ("

										glbSQL = glbSQL & rsMOVIMENTOFIXO("cdMatricula").Value
										glbSQL = glbSQL & "," & rsMOVIMENTOFIXO("Sqcontrato").Value
										glbSQL = glbSQL & "," & rsMOVIMENTOFIXO("cdVerba").Value
										glbSQL = glbSQL & ", #" & VB6Methods.Format6(rsMOVIMENTOFIXO("DtCompetencia").Value, "MM/DD/YYYY", 0, 0) & "#"
										' The end is the competence plus one month, minus one day.
										' For a competence on day 1 this is the last day of the
										' same month, so the row covers just that month.
										glbSQL = glbSQL & ", #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, rsMOVIMENTOFIXO("DtCompetencia").Value)), "mm/dd/yyyy", 0, 0) & "#"
										glbSQL = glbSQL & "," & "0"
										glbSQL = glbSQL & "," & "0"
										glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(rsMOVIMENTOFIXO("vlMovimento").Value)
										glbSQL = glbSQL & "," & "Null" & ")"

										If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynamic, glbPlataforma) Then
											subTrataErro()
											blnErro = True
											Exit Do
										End If

									Else

										' Each covering period falls into one of three cases. Only
										' the year and month of the competence are compared, as
										' YYYYMM strings, with those of the period's start and
										' end.
										Do While Not rsAuxX.EOF

											' First case: the period starts and ends in the
											' competence month, so only its value is replaced by
											' the variable one.
											If VB6Methods.Format6(rsMOVIMENTOFIXO("DtCompetencia").Value, "YYYYMM", 0, 0) = VB6Methods.Format6(rsAuxX("DT_INICIO").Value, "YYYYMM", 0, 0) And _
											   VB6Methods.Format6(rsMOVIMENTOFIXO("DtCompetencia").Value, "YYYYMM", 0, 0) = VB6Methods.Format6(rsAuxX("DT_TERMINO").Value, "YYYYMM", 0, 0) Then

												glbSQL = "Update MOVIMENTOMULTIPLOVINCULO Set VL_REMUNERACAO = " & supConverteNumeroFormatoAmericano(rsMOVIMENTOFIXO("vlMovimento").Value)
												glbSQL = glbSQL & " Where CD_MATRICULA = " & rsMOVIMENTOFIXO("cdMatricula").Value
												glbSQL = glbSQL & " And SQ_CONTRATO = " & rsMOVIMENTOFIXO("Sqcontrato").Value
												glbSQL = glbSQL & " And CD_VERBA = " & rsMOVIMENTOFIXO("cdVerba").Value
												glbSQL = glbSQL & " And DT_INICIO = " & Chr(35) & VB6Methods.Format6(rsAuxX("DT_INICIO").Value, "mm/dd/yyyy", 0, 0) & Chr(35)

												If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynamic, glbPlataforma) Then
													subTrataErro()
													blnErro = True
													Exit Do
												End If

											Else

												' Second case: the period starts in the competence
												' month but ends later, so it is split in two.
												' Example: a period from month M to M+5 with
												' competence in M becomes a row for M with the
												' variable value and a row for M+1 to M+5 with the
												' old value.
												If VB6Methods.Format6(rsMOVIMENTOFIXO("DtCompetencia").Value, "YYYYMM", 0, 0) = VB6Methods.Format6(rsAuxX("DT_INICIO").Value, "YYYYMM", 0, 0) Then

													glbSQL = "Update MOVIMENTOMULTIPLOVINCULO Set VL_REMUNERACAO = " & supConverteNumeroFormatoAmericano(rsMOVIMENTOFIXO("vlMovimento").Value)
													' The existing row is cut back to the last day of
													' the competence month and takes the variable value.
													glbSQL = glbSQL & " ,DT_TERMINO = " & Chr(35) & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", +1, rsMOVIMENTOFIXO("DtCompetencia").Value)), "MM/DD/YYYY", 0, 0) & Chr(35)
													glbSQL = glbSQL & " Where CD_MATRICULA = " & rsMOVIMENTOFIXO("cdMatricula").Value
													glbSQL = glbSQL & " And SQ_CONTRATO = " & rsMOVIMENTOFIXO("Sqcontrato").Value
													glbSQL = glbSQL & " And CD_VERBA = " & rsMOVIMENTOFIXO("cdVerba").Value
													glbSQL = glbSQL & " And DT_INICIO = " & Chr(35) & VB6Methods.Format6(rsAuxX("DT_INICIO").Value, "mm/dd/yyyy", 0, 0) & Chr(35)

													If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynamic, glbPlataforma) Then
														subTrataErro()
														blnErro = True
														Exit Do
													End If

													glbSQL = "INSERT INTO MOVIMENTOMULTIPLOVINCULO("
													glbSQL = glbSQL & " CD_MATRICULA,"
													glbSQL = glbSQL & " SQ_CONTRATO,"
													glbSQL = glbSQL & " CD_VERBA,"
													glbSQL = glbSQL & " DT_INICIO,"
													glbSQL = glbSQL & " DT_TERMINO,"
													glbSQL = glbSQL & " TP_INSCRICAO,"
													glbSQL = glbSQL & " NR_INSCRICAO,"
													glbSQL = glbSQL & " VL_REMUNERACAO,"
													glbSQL = glbSQL & " VL_BASE_INSS) VALUES ("

													glbSQL = glbSQL & rsMOVIMENTOFIXO("cdMatricula").Value
													glbSQL = glbSQL & "," & rsMOVIMENTOFIXO("Sqcontrato").Value
													glbSQL = glbSQL & "," & rsMOVIMENTOFIXO("cdVerba").Value
													' The remainder starts one month after the
													' competence. DT_TERMINO and VL_REMUNERACAO come
													' from the rsAuxX row, which carries the original
													' end and value into it.
													glbSQL = glbSQL & ", #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", +1, rsMOVIMENTOFIXO("DtCompetencia").Value), "mm/dd/yyyy", 0, 0) & "#"
													glbSQL = glbSQL & ", #" & VB6Methods.Format6(rsAuxX("DT_TERMINO").Value, "mm/dd/yyyy", 0, 0) & "#"
													glbSQL = glbSQL & "," & "0"
													glbSQL = glbSQL & "," & "0"
													glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(rsAuxX("VL_REMUNERACAO").Value)
													glbSQL = glbSQL & "," & "Null" & ")"

													If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynamic, glbPlataforma) Then
														subTrataErro()
														blnErro = True
														Exit Do
													End If

												Else

													' Third case: the competence month lies after the
													' period's start month. The existing row's end is
													' set to the competence date moved back one month.
													' Two rows are then added: one for the competence
													' month with the variable value, and one from the
													' next month to the original end with the original
													' value.
													glbSQL = "Update MOVIMENTOMULTIPLOVINCULO Set DT_TERMINO = " & Chr(35) & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, rsMOVIMENTOFIXO("DtCompetencia").Value), "MM/DD/YYYY", 0, 0) & Chr(35)
													glbSQL = glbSQL & " Where CD_MATRICULA = " & rsMOVIMENTOFIXO("cdMatricula").Value
													glbSQL = glbSQL & " And SQ_CONTRATO = " & rsMOVIMENTOFIXO("Sqcontrato").Value
													glbSQL = glbSQL & " And CD_VERBA = " & rsMOVIMENTOFIXO("cdVerba").Value
													glbSQL = glbSQL & " And DT_INICIO = " & Chr(35) & VB6Methods.Format6(rsAuxX("DT_INICIO").Value, "mm/dd/yyyy", 0, 0) & Chr(35)

													If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynamic, glbPlataforma) Then
														subTrataErro()
														blnErro = True
														Exit Do
													End If

													glbSQL = "INSERT INTO MOVIMENTOMULTIPLOVINCULO("
													glbSQL = glbSQL & " CD_MATRICULA,"
													glbSQL = glbSQL & " SQ_CONTRATO,"
													glbSQL = glbSQL & " CD_VERBA,"
													glbSQL = glbSQL & " DT_INICIO,"
													glbSQL = glbSQL & " DT_TERMINO,"
													glbSQL = glbSQL & " TP_INSCRICAO,"
													glbSQL = glbSQL & " NR_INSCRICAO,"
													glbSQL = glbSQL & " VL_REMUNERACAO,"
													glbSQL = glbSQL & " VL_BASE_INSS) VALUES ("

													glbSQL = glbSQL & rsMOVIMENTOFIXO("cdMatricula").Value
													glbSQL = glbSQL & "," & rsMOVIMENTOFIXO("Sqcontrato").Value
													glbSQL = glbSQL & "," & rsMOVIMENTOFIXO("cdVerba").Value
													' The middle row spans the competence month, from
													' the competence date to that date plus one month
													' minus one day.
													glbSQL = glbSQL & ", #" & VB6Methods.Format6(rsMOVIMENTOFIXO("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
													glbSQL = glbSQL & ", #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", +1, rsMOVIMENTOFIXO("DtCompetencia").Value)), "MM/DD/YYYY", 0, 0) & "#"
													glbSQL = glbSQL & "," & "0"
													glbSQL = glbSQL & "," & "0"
													glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(rsMOVIMENTOFIXO("vlMovimento").Value)
													glbSQL = glbSQL & "," & "Null" & ")"

													If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynamic, glbPlataforma) Then
														subTrataErro()
														blnErro = True
														Exit Do
													End If

													glbSQL = "INSERT INTO MOVIMENTOMULTIPLOVINCULO("
													glbSQL = glbSQL & " CD_MATRICULA,"
													glbSQL = glbSQL & " SQ_CONTRATO,"
													glbSQL = glbSQL & " CD_VERBA,"
													glbSQL = glbSQL & " DT_INICIO,"
													glbSQL = glbSQL & " DT_TERMINO,"
													glbSQL = glbSQL & " TP_INSCRICAO,"
													glbSQL = glbSQL & " NR_INSCRICAO,"
													glbSQL = glbSQL & " VL_REMUNERACAO,"
													glbSQL = glbSQL & " VL_BASE_INSS) VALUES ("

													glbSQL = glbSQL & rsMOVIMENTOFIXO("cdMatricula").Value
													glbSQL = glbSQL & "," & rsMOVIMENTOFIXO("Sqcontrato").Value
													glbSQL = glbSQL & "," & rsMOVIMENTOFIXO("cdVerba").Value
													' The last row starts one month after the competence
													' and keeps the end and value from the rsAuxX row.
													glbSQL = glbSQL & ", #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", +1, rsMOVIMENTOFIXO("DtCompetencia").Value), "mm/dd/yyyy", 0, 0) & "#"
													glbSQL = glbSQL & ", #" & VB6Methods.Format6(rsAuxX("DT_TERMINO").Value, "mm/dd/yyyy", 0, 0) & "#"
													glbSQL = glbSQL & "," & "0"
													glbSQL = glbSQL & "," & "0"
													glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(rsAuxX("VL_REMUNERACAO").Value)
													glbSQL = glbSQL & "," & "Null" & ")"

													If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynamic, glbPlataforma) Then
														subTrataErro()
														blnErro = True
														Exit Do
													End If

												End If

											End If

											rsAuxX.MoveNext()

										Loop

										' An Exit Do inside the inner loop leaves only that loop.
										' This line carries the error out of the outer loop too.
										If blnErro Then Exit Do

									End If

									' Closed per variable movement, since it is reopened for the
									' next one.
									rsAuxX.Close()

									rsMOVIMENTOFIXO.MoveNext()

								Loop

								If Not blnErro Then
									rsMOVIMENTOFIXO.Close()
								End If

							End If

						End If

					End If

				End If

			End If

			' After a failure the half-built table is dropped so that none of it is left behind.
			' The call passes 128 instead of 0 and its result is ignored.
			If blnErro Then

				'****** Eliminando Tabela
				glbSQL = "DROP TABLE MOVIMENTOMULTIPLOVINCULO"
				If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynamic, glbPlataforma) Then
				End If

			Else

				'****** TABELAS DE BACKUP
				'MOVIMENTOVARIAVEL e MOVIMENTOFIXO não serão eliminadas pela rotina.

				'****** Backup MovimentoFixo
				glbSQL = "Select * into movimentofixo_51601_INSS from movimentofixo where cdVerba in (1039,1042)"
				' SELECT INTO creates the backup table itself. If it cannot, for example because a
				' table of that name already exists, the result is ignored and the upgrade goes
				' on.
				If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynamic, glbPlataforma) Then
					'Não exibe mensagem de erro.
				End If

				'****** Backup MOVIMENTOVARIAVEL
				glbSQL = "Select * into movimentovariavel_51601_INSS from movimentovariavel where cdVerba in (1039,1042)"
				If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynamic, glbPlataforma) Then
					'Não exibe mensagem de erro.
				End If

				'****** MovimentoFixo
				'Apaga os movimentos com início de validade posterior à última competência encerrada.
				glbSQL = "DELETE Movimentofixo WHERE cdverba IN(1039,1042) AND dtInicioValidade > "
				' The subquery returns the most recent dtCompetencia in HABILITACAOCALCULO with
				' inSituacao 'E' and tpCalculo 9. If there is none it yields NULL, the comparison
				' is never true and nothing is deleted.
				glbSQL = glbSQL & "(SELECT TOP 1 dtCompetencia "
				glbSQL = glbSQL & " FROM HABILITACAOCALCULO WHERE inSituacao = 'E' AND tpCalculo = 9" & VB.Chr(32) & " ORDER BY dtcompetencia DESC)"
				' A failure here or in the update reports the error and leaves the sub, skipping
				' the remaining steps. The new table is kept, because blnErro is not set at this
				' point.
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynamic, glbPlataforma) Then
					subTrataErro()
					Exit Sub
				End If

				'Fecha último período informado na historia de cada movimento mantendo histórico de informações porém preparando tabela para transferencia de dados para banco novo.
				glbSQL = "UPDATE MovimentoFixo SET nrOcorrencia = nrOcorrido, dtFinalValidade = "
				glbSQL = glbSQL & "(SELECT TOP 1 dtCompetencia "
				glbSQL = glbSQL & " FROM HABILITACAOCALCULO WHERE inSituacao = 'E' AND tpCalculo = 9" & VB.Chr(32) & " ORDER BY dtcompetencia DESC)"
				glbSQL = glbSQL & " WHERE cdverba IN(1039,1042) AND dtFinalValidade > "
				glbSQL = glbSQL & "(SELECT TOP 1 dtCompetencia "
				glbSQL = glbSQL & " FROM HABILITACAOCALCULO WHERE inSituacao = 'E' AND tpCalculo = 9" & VB.Chr(32) & " ORDER BY dtcompetencia DESC)"
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynamic, glbPlataforma) Then
					subTrataErro()
					Exit Sub
				End If

				'****** MovimentoVariavel
				'Apaga todos os movimentos criados; o backup fica na tabela movimentovariavel_51601_INSS.
				glbSQL = "DELETE FROM MOVIMENTOVARIAVEL WHERE CdVerba IN(1039,1042) And tpCalculo = 9"
				' A failure only reports the error. This is the last step, so the sub ends either
				' way.
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynamic, glbPlataforma) Then
					subTrataErro()
				End If

			End If

		End If

	End Sub


End Module
