' Rebuilds SQL views in the CP and movement databases so that fixed object names read the chart of
' accounts and posting subtypes from tables in the database named by glbPrefixoPPA followed by
' "PPA". Each routine first drops the old views and ignores the results. It then builds its CREATE
' VIEW text in the shared glbSQL and runs it through supCreateRecordset, whose True/False result
' decides whether the next step runs. Where a user table still holds one of these names, it is
' renamed with a BKP suffix so that a view can take the name. The year of glbDtMovimento is
' written into the view text as a literal, so the views reflect only the year that was current
' when they were created.
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Module modQuery


	''' <summary>
	''' Returns True only when every view below was created. Any failed CREATE or rename skips the
	''' remaining steps and returns False, and views created before the failure stay in place.
	''' </summary>
	Public Function funCriaViewPlanoConta()
		Dim booProcesso As Object

		booProcesso = False

		' Drop results are not checked, so a view that does not exist yet, as on a first run, does
		' not stop the process. The CREATE statements below would fail if these drops had not
		' cleared the names.
		supCreateRecordset("DROP VIEW QueryPlanoConta", citSQL, glbDatabaseCP, glbDataBaseCPODBC, citSnapshot, glbPlataforma)
		supCreateRecordset("DROP VIEW QueryPlanoContaAnalitica", citSQL, glbDatabaseCP, glbDataBaseCPODBC, citSnapshot, glbPlataforma)
		supCreateRecordset("DROP VIEW QueryPlanoConta", citSQL, glbDatabaseMvto, glbDatabaseMvtoODBC, citSnapshot, glbPlataforma)
		supCreateRecordset("DROP VIEW QueryPlanoContaAnalitica", citSQL, glbDatabaseMvto, glbDatabaseMvtoODBC, citSnapshot, glbPlataforma)


		' For each account, picks the occurrence with the latest dtAlteracao up to the movement
		' year. The Max subquery does not filter on idSituacao. So an account whose latest
		' occurrence has an idSituacao other than 0 is left out entirely, rather than falling back
		' to an older active occurrence. Two occurrences sharing the latest date both appear.
		glbSQL = "CREATE VIEW QueryPlanoConta AS "
		glbSQL = glbSQL & " SELECT OCORRENCIA.*, PC.cdUnidadeGestora, PC.cdUGCriacao, PC.cdNivelContabil, PC.cdContaContabilPai, PC.idPlanoContaNivel FROM "
		glbSQL = glbSQL & " (SELECT PCO.* FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaOcorrencia PCO"
		glbSQL = glbSQL & " WHERE Year(PCO.dtAlteracao) <= " & Year(glbDtMovimento)
		glbSQL = glbSQL & " AND idSituacao = 0 AND dtAlteracao = (SELECT Max(dtAlteracao) FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaOcorrencia PO"
		glbSQL = glbSQL & " WHERE PO.cdContaContabil = PCO.cdContaContabil AND Year(PO.dtAlteracao) <= " & Year(glbDtMovimento) & ")"
		glbSQL = glbSQL & " ) OCORRENCIA"
		glbSQL = glbSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta PC"
		glbSQL = glbSQL & " ON PC.cdContaContabil = OCORRENCIA.cdContaContabil  "
		' TOP 1 with ORDER BY dtReferencia DESC keeps only the newest vigencia whose year is not
		' after the movement year. The inner join then drops accounts tied to any other vigencia,
		' and if no vigencia qualifies the view is empty.
		glbSQL = glbSQL & " INNER JOIN (SELECT TOP 1 PCV.idPlanoContaVigencia "
		glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaVigencia PCV"
		glbSQL = glbSQL & " WHERE Year(PCV.dtReferencia) <= " & Year(glbDtMovimento)
		glbSQL = glbSQL & " ORDER BY dtReferencia DESC) VIGENCIA"
		glbSQL = glbSQL & " ON PC.idPlanoContaVigencia = VIGENCIA.idPlanoContaVigencia"


		' The view is created in CP first, then in the movement database from the same text. A
		' failure in CP skips the movement database and everything after it.
		If supCreateRecordset(glbSQL, citFowardOnly, glbDatabaseCP, glbDataBaseCPODBC, citSnapshot, glbPlataforma) = True Then
			If supCreateRecordset(glbSQL, citFowardOnly, glbDatabaseMvto, glbDatabaseMvtoODBC, citSnapshot, glbPlataforma) = True Then


				' Same as QueryPlanoConta, but limited to occurrences whose idTipoConta is 'A'.
				glbSQL = "CREATE VIEW QueryPlanoContaAnalitica AS "
				glbSQL = glbSQL & " SELECT OCORRENCIA.*, PC.cdUnidadeGestora, PC.cdUGCriacao, PC.cdNivelContabil, PC.cdContaContabilPai, PC.idPlanoContaNivel FROM "
				glbSQL = glbSQL & " (SELECT PCO.* FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaOcorrencia PCO"
				glbSQL = glbSQL & " WHERE Year(PCO.dtAlteracao) <= " & Year(glbDtMovimento)
				glbSQL = glbSQL & " AND idSituacao = 0 AND idTipoConta = 'A'"
				glbSQL = glbSQL & " AND dtAlteracao = (SELECT Max(dtAlteracao) FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaOcorrencia PO"
				glbSQL = glbSQL & " WHERE PO.cdContaContabil = PCO.cdContaContabil AND Year(PO.dtAlteracao) <= " & Year(glbDtMovimento) & ")"
				glbSQL = glbSQL & " ) OCORRENCIA"
				glbSQL = glbSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta PC"
				glbSQL = glbSQL & " ON PC.cdContaContabil = OCORRENCIA.cdContaContabil "
				glbSQL = glbSQL & " INNER JOIN (SELECT TOP 1 PCV.idPlanoContaVigencia "
				glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaVigencia PCV"
				glbSQL = glbSQL & " WHERE Year(PCV.dtReferencia) <= " & Year(glbDtMovimento)
				glbSQL = glbSQL & " ORDER BY dtReferencia DESC) VIGENCIA"
				glbSQL = glbSQL & " ON PC.idPlanoContaVigencia = VIGENCIA.idPlanoContaVigencia"

				If supCreateRecordset(glbSQL, citFowardOnly, glbDatabaseCP, glbDataBaseCPODBC, citSnapshot, glbPlataforma) = True Then
					If supCreateRecordset(glbSQL, citFowardOnly, glbDatabaseMvto, glbDatabaseMvtoODBC, citSnapshot, glbPlataforma) = True Then

						' Checks whether ContaContabil exists as a user table (XTYPE 'U'). If it
						' exists only as a view, it is not matched here and is removed by the DROP
						' VIEW below instead.
						glbSQL = "SELECT TOP 1 1 FROM SYSOBJECTS WHERE NAME = 'ContaContabil' AND XTYPE='U'"

						If supCreateRecordset(glbSQL, citSQL, glbDatabaseCP, glbDataBaseCPODBC, citDynaset, glbPlataforma) = True Then
							' The check's rows are read from glbSnapShot, which is closed on both
							' branches before the next supCreateRecordset call.
							If Not glbSnapShot.EOF Then
								glbSnapShot.Close
								' sp_rename keeps the table's data under ContaContabilBKP and
								' frees the name for the view. If ContaContabilBKP already exists,
								' the rename fails and the function returns False.
								glbSQL = "SP_RENAME 'ContaContabil', 'ContaContabilBKP'"

								If supCreateRecordset(glbSQL, citFowardOnly, glbDatabaseCP, glbDataBaseCPODBC, citSnapshot, glbPlataforma) = True Then
									GoTo subCriaContaContabil
								Else
									GoTo subSaidaSemProcesso
								End If
							Else
								glbSnapShot.Close
							End If


' Reached both after a successful rename and by falling through when no table was found.
subCriaContaContabil:
							supCreateRecordset("DROP VIEW ContaContabil", citSQL, glbDatabaseCP, glbDataBaseCPODBC, citSnapshot, glbPlataforma)
							supCreateRecordset("DROP VIEW QueryContaContabil", citSQL, glbDatabaseMvto, glbDatabaseMvtoODBC, citSnapshot, glbPlataforma)
							supCreateRecordset("DROP VIEW QueryContaContabilAnalitica", citSQL, glbDatabaseMvto, glbDatabaseMvtoODBC, citSnapshot, glbPlataforma)
							Dim strConta As String

							strConta = "ContaContabil"
							' Pass 1 creates ContaContabil in CP, and pass 2 creates
							' QueryContaContabil in the movement database. Both use identical
							' SELECT text; only the view name and the target database change.
							For index1 As Short = 1 To 2
								If index1 = 2 Then strConta = "QueryContaContabil"
								glbSQL = "CREATE VIEW " & strConta & " AS "
								glbSQL = glbSQL & " SELECT OCORRENCIA.cdContaContabil, idTipoConta as idContaContabil, dsConta as dsContaContabil,"
								glbSQL = glbSQL & " idContaCorrente, idSistemaConta, idNaturezaSaldo as idNaturezaConta, idInversaoSaldo,"
								glbSQL = glbSQL & " idContaDeposito, idOperacao, cdGrupoUG as cdGrupoUnidadeGestora, cdUGVinculada,"
								glbSQL = glbSQL & " cdFonteRecurso, cdAplicacao, idTipoContaTC, idContaContabilTC, cdElencoPadraoTC,"
								glbSQL = glbSQL & " idSubTipoLancamento as cdSubtipoLancamento,"
								' An idorigemconta of 3 maps to 'N'. Any other value, including
								' NULL, maps to 'S'.
								glbSQL = glbSQL & " case when idorigemconta = 3 then 'N' else 'S' end AS idcontaoriginaltc,"
								' Dots are stripped here, so 1.2.3 becomes 123.
								' cdNivelContabilFormatado below exposes the same column with its
								' dots kept.
								glbSQL = glbSQL & " cdUnidadeGestora, cdUGCriacao, convert(varchar(250),replace(cdnivelcontabil,'.',''))  as cdnivelcontabil, cdContaContabilOriginal as cdContaOriginal,"
								glbSQL = glbSQL & " cdOrigemDestino, idContaTransito, idContaRetificadora,"
								' These columns have no source in the joined tables. They get
								' constant values, 0 or 'N', on every row so that the view still
								' exposes these names.
								glbSQL = glbSQL & " 0 as cdGrupoContabil,"
								glbSQL = glbSQL & " 'N' as idVerificaLancamento,"
								glbSQL = glbSQL & " 'N' as idEventoAutomatico,"
								glbSQL = glbSQL & " 0 as cdContraAutomatica,"
								glbSQL = glbSQL & " 0 as cdContaContabilPNAFM,"
								glbSQL = glbSQL & " 0 as cdCategoriaNivel1,"
								glbSQL = glbSQL & " 0 as cdCategoriaNivel2,"
								glbSQL = glbSQL & " 0 as cdCategoriaNivel3,"
								glbSQL = glbSQL & " 0 as cdCategoriaNivel4,"
								glbSQL = glbSQL & " 0 as cdCategoriaNivel5,"
								glbSQL = glbSQL & " 0 as cdCategoriaNivel6,"
								glbSQL = glbSQL & " 0 as cdCategoriaNivel7,"
								glbSQL = glbSQL & " 0 as cdCategoriaNivel8,"
								glbSQL = glbSQL & " 0 as dtAnoCriacao,"
								glbSQL = glbSQL & " 0 as dtMesCriacao, "
								glbSQL = glbSQL & " PC.idPlanoContaVigencia, "
								glbSQL = glbSQL & " PC.idPlanoContaNivel, Ocorrencia.idIndicadorSuperavit "
								glbSQL = glbSQL & " , cdnivelcontabil as cdNivelContabilFormatado"
								glbSQL = glbSQL & " FROM "
								glbSQL = glbSQL & " (SELECT PCO.* FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaOcorrencia PCO"
								glbSQL = glbSQL & " WHERE Year(PCO.dtAlteracao) <= " & Year(glbDtMovimento)
								glbSQL = glbSQL & " AND idSituacao = 0 AND dtAlteracao = (SELECT Max(dtAlteracao) FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaOcorrencia PO"
								glbSQL = glbSQL & " WHERE PO.cdContaContabil = PCO.cdContaContabil AND Year(PO.dtAlteracao) <= " & Year(glbDtMovimento) & ")"
								glbSQL = glbSQL & " ) OCORRENCIA"
								glbSQL = glbSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta PC"
								glbSQL = glbSQL & " ON PC.cdContaContabil= OCORRENCIA.cdContaContabil  "
								glbSQL = glbSQL & " INNER JOIN (SELECT TOP 1 PCV.idPlanoContaVigencia "
								glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaVigencia PCV"
								glbSQL = glbSQL & " WHERE YEAR(PCV.dtReferencia) <= " & Year(glbDtMovimento)
								glbSQL = glbSQL & " ORDER BY dtReferencia DESC) VIGENCIA"
								glbSQL = glbSQL & " ON PC.idPlanoContaVigencia = VIGENCIA.idPlanoContaVigencia"

								If index1 = 1 Then
									If Not supCreateRecordset(glbSQL, citFowardOnly, glbDatabaseCP, glbDataBaseCPODBC, citSnapshot, glbPlataforma) Then
										GoTo subSaidaSemProcesso
									End If
								Else
									If Not supCreateRecordset(glbSQL, citFowardOnly, glbDatabaseMvto, glbDatabaseMvtoODBC, citSnapshot, glbPlataforma) Then
										GoTo subSaidaSemProcesso
									End If
								End If
							Next index1

							' Created only in the movement database. Unlike QueryContaContabil, it
							' exposes idOrigemConta unchanged as idContaOriginalTC and keeps the
							' dots in cdNivelContabil. It also has no idPlanoContaVigencia or
							' idPlanoContaNivel columns and keeps only idTipoConta 'A'.
							glbSQL = "CREATE VIEW QueryContaContabilAnalitica AS "
							glbSQL = glbSQL & " SELECT OCORRENCIA.cdContaContabil, idTipoConta as idContaContabil, dsConta as dsContaContabil,"
							glbSQL = glbSQL & " idContaCorrente, idSistemaConta, idNaturezaSaldo as idNaturezaConta, idInversaoSaldo,"
							glbSQL = glbSQL & " idContaDeposito, idOperacao, cdGrupoUG as cdGrupoUnidadeGestora, cdUGVinculada,"
							glbSQL = glbSQL & " cdFonteRecurso, cdAplicacao, idTipoContaTC, idContaContabilTC, cdElencoPadraoTC,"
							glbSQL = glbSQL & " idSubTipoLancamento as cdSubtipoLancamento,"
							glbSQL = glbSQL & " idOrigemConta as idContaOriginalTC,"
							glbSQL = glbSQL & " cdUnidadeGestora, cdUGCriacao, cdNivelContabil, cdContaContabilOriginal as cdContaOriginal,"
							glbSQL = glbSQL & " cdOrigemDestino, idContaTransito, idContaRetificadora,"
							glbSQL = glbSQL & " 0 as cdGrupoContabil,"
							glbSQL = glbSQL & " 'N' as idVerificaLancamento,"
							glbSQL = glbSQL & " 'N' as idEventoAutomatico,"
							glbSQL = glbSQL & " 0 as cdContraAutomatica,"
							glbSQL = glbSQL & " 0 as cdContaContabilPNAFM,"
							glbSQL = glbSQL & " 0 as cdCategoriaNivel1,"
							glbSQL = glbSQL & " 0 as cdCategoriaNivel2,"
							glbSQL = glbSQL & " 0 as cdCategoriaNivel3,"
							glbSQL = glbSQL & " 0 as cdCategoriaNivel4,"
							glbSQL = glbSQL & " 0 as cdCategoriaNivel5,"
							glbSQL = glbSQL & " 0 as cdCategoriaNivel6,"
							glbSQL = glbSQL & " 0 as cdCategoriaNivel7,"
							glbSQL = glbSQL & " 0 as cdCategoriaNivel8,"
							glbSQL = glbSQL & " 0 as dtAnoCriacao,"
							glbSQL = glbSQL & " 0 as dtMesCriacao, Ocorrencia.idIndicadorSuperavit"
							glbSQL = glbSQL & " , cdnivelcontabil as cdNivelContabilFormatado"
							glbSQL = glbSQL & " FROM "
							glbSQL = glbSQL & " (SELECT PCO.* FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaOcorrencia PCO"
							glbSQL = glbSQL & " WHERE Year(PCO.dtAlteracao) <= " & Year(glbDtMovimento)
							glbSQL = glbSQL & " AND idSituacao = 0 AND idTipoConta = 'A'"
							glbSQL = glbSQL & " AND dtAlteracao = (SELECT Max(dtAlteracao) FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaOcorrencia PO"
							glbSQL = glbSQL & " WHERE PO.cdContaContabil = PCO.cdContaContabil AND Year(PO.dtAlteracao) <= " & Year(glbDtMovimento) & ")"
							glbSQL = glbSQL & " ) OCORRENCIA"
							glbSQL = glbSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta PC"
							glbSQL = glbSQL & " ON PC.cdContaContabil = OCORRENCIA.cdContaContabil "
							glbSQL = glbSQL & " INNER JOIN (SELECT TOP 1 PCV.idPlanoContaVigencia "
							glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaVigencia PCV"
							glbSQL = glbSQL & " WHERE Year(PCV.dtReferencia) <= " & Year(glbDtMovimento)
							glbSQL = glbSQL & " ORDER BY dtReferencia DESC) VIGENCIA"
							glbSQL = glbSQL & " ON PC.idPlanoContaVigencia = VIGENCIA.idPlanoContaVigencia"

							' Only this final CREATE sets the result to True.
							If supCreateRecordset(glbSQL, citFowardOnly, glbDatabaseMvto, glbDatabaseMvtoODBC, citSnapshot, glbPlataforma) Then
								booProcesso = True
							Else
								GoTo subSaidaSemProcesso
							End If
						End If
					End If
				End If
			End If
		End If

' Every failure jump lands here with booProcesso still False.
subSaidaSemProcesso:

		Return booProcesso

	End Function


	''' <summary>
	''' Only drops QueryPlanoContaGrupo from the movement database. The drop result is ignored and
	''' True is returned in every case, so a caller cannot tell whether a view was removed.
	''' </summary>
	Public Function funCriaViewPlanoContaGrupo() As Boolean

		supCreateRecordset("DROP VIEW QueryPlanoContaGrupo", citSQL, glbDatabaseMvto, glbDatabaseMvtoODBC, citSnapshot, glbPlataforma)

		Return True

	End Function


	''' <summary>
	''' Follows the ContaContabil pattern: a SubtipoLancamento user table in CP is renamed to
	''' SubtipoLancamentoBKP, then a view with that name is created over PPASubtipoLancamento.
	''' Returns False if the existence check, the rename or the CREATE fails.
	''' </summary>
	Private Function funCriaViewSubtipoLancamento()
		Dim booProcesso As Object

		booProcesso = False

		glbSQL = "SELECT TOP 1 1 FROM SYSOBJECTS WHERE NAME = 'SubtipoLancamento' AND XTYPE = 'U'"

		If supCreateRecordset(glbSQL, citSQL, glbDatabaseCP, glbDataBaseCPODBC, citDynaset, glbPlataforma) = True Then
			If Not glbSnapShot.EOF Then
				glbSnapShot.Close
				glbSQL = "SP_RENAME 'SubtipoLancamento', 'SubtipoLancamentoBKP'"

				If supCreateRecordset(glbSQL, citFowardOnly, glbDatabaseCP, glbDataBaseCPODBC, citSnapshot, glbPlataforma) = True Then
					GoTo subCriaSubtipoLancamento
				Else
					GoTo subSaidaSemProcesso
				End If
			Else
				glbSnapShot.Close
			End If

subCriaSubtipoLancamento:
			' Runs whether or not a table was renamed, clearing any earlier view so the CREATE
			' below can succeed.
			supCreateRecordset("DROP VIEW SubtipoLancamento", citSQL, glbDatabaseCP, glbDataBaseCPODBC, citSnapshot, glbPlataforma)

			glbSQL = "CREATE VIEW SubtipoLancamento AS "
			' SELECT * fixes the column list at creation time, so columns added later to
			' PPASubtipoLancamento do not appear until the view is rebuilt.
			glbSQL = glbSQL & "SELECT * "
			glbSQL = glbSQL & "FROM " & glbPrefixoPPA & "PPA.dbo.PPASubtipoLancamento"

			If supCreateRecordset(glbSQL, citFowardOnly, glbDatabaseCP, glbDataBaseCPODBC, citSnapshot, glbPlataforma) Then
				booProcesso = True
			End If
		End If

subSaidaSemProcesso:

		Return booProcesso

	End Function

End Module
