' Imports reference tables from an export zip so the local database matches the file. Every
' function follows one path: it reads nmTabela and idDataBase from the glfListaTabelas descriptor,
' extracts "<nmTabela>.expdad" into glfArquivoOrigem, and loads that file as XML into a
' clsContainerDB. It then adjusts ids or derived fields row by row, writes through Executar, and
' usually logs through funIncluiLog using the shared glbFuncao and glbServico. Any failed step
' returns False through Exit Function. A file that fails to load skips all work and still returns
' True. Progress goes to parAtualizaInformacoes when one is given, otherwise sugProcessaEventos
' runs.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System.Environment
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports System.Security.Cryptography
Imports SULibrary
Imports CP.ExportadorStimulsoft
Imports VBLibrary.VB6SpecialMethods
Imports SulibraryConnection
Imports OOPComponent
Imports StringConversion
Imports DateTimeConversion
Imports NumericConversion
Imports ASPTypeLibrary
Imports Microsoft.Office.Interop
Imports GARMETIX.Financeira.Dominio.ControleNumeracao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dados
Imports Torravo.Genericos
Imports GARMETIX.Financeira.Aplicacao
Imports Torravo.CP.EventosContabeis.PesquisaLancamento


Partial Public Module modExportaDados

	''' <summary>
	''' Upserts the PPANaturezaReceitaNivel rows from the file and deletes, for exercises from 2018
	''' on, levels the file no longer lists. It then runs two adjustment routines for each vigencia
	''' in the file. Because the function has no explicit False assignment, every Exit Function
	''' returns the Boolean default, False.
	''' </summary>
	Public Function funImportaNaturezaReceitaNivel(ByVal glfArquivoZip As clsZIP, ByVal glfListaTabelas As SULibrary.clsContainer, ByVal glfArquivoOrigem As String,
												   Optional ByVal parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean

		Dim oclsContainerDB As New clsContainerDB
		Dim oNaturezaReceitaVigencia As New clsContainer

		' This container keeps only the idNaturezaReceitaVigencia column, copied from the loaded
		' rows and grouped on that field. The later loops and the DELETE's IN list therefore work
		' per vigencia rather than per level row.
		oNaturezaReceitaVigencia.AddField("idNaturezaReceitaVigencia", enuContainerDataType.dtTypeLong)

		oclsContainerDB.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.enuTipoParametroImportacao)

		' The archive entry is written to disk under the same name and then read back from that
		' path, so glfArquivoOrigem must be a writable folder.
		glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

		If oclsContainerDB.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False) Then

			If (Not parAtualizaInformacoes Is Nothing) Then
				parAtualizaInformacoes.subSetMaxProgressBarParcial(1, "Atualizando Estrutura das Naturezas das Receitas")
			End If

			oNaturezaReceitaVigencia.LoadFromContainer(oclsContainerDB.Data, , False)

			oNaturezaReceitaVigencia.GroupBy("idNaturezaReceitaVigencia", False)

			oNaturezaReceitaVigencia.MoveFirst()

			' From exercise 2018 on, stale levels are removed before the upsert. For example, the
			' file lists vigencia 5 with level ids 10 and 11, and the database also holds level 12
			' for vigencia 5. Level 12 is deleted only if that vigencia's dtReferencia year is
			' 2018 or later.
			If glbExercicio >= 2018 Then

				Dim lsSQL As String = "DELETE FROM PPANaturezaReceitaNivel WHERE " &
					  "idNaturezaReceitaVigencia IN (" & oNaturezaReceitaVigencia.FieldByName("idNaturezaReceitaVigencia").Join(",") & ")" &
					  " AND idNaturezaReceitaNivel NOT IN (" & oclsContainerDB("idNaturezaReceitaNivel").Join(",") & ")" &
					  " AND idNaturezaReceitaVigencia IN " &
					  "(SELECT idNaturezaReceitaVigencia FROM PPANaturezaReceitaVigencia WHERE YEAR(dtReferencia) >= 2018)"

				' A failed delete returns False before anything is upserted.
				If Not supExecutaSQL(lsSQL, 0, glbDataBasePAODBC) Then Exit Function

			End If

			' Rows are matched on idNaturezaReceitaVigencia plus nrNivel. The id column is named
			' and GeraId is set, so ids come from the container's own mechanism here.
			' funImportaFonteRecurso instead fills its ID column by hand.
			oclsContainerDB.Servico = enumContainerDBServico.enuUpdateInsert
			oclsContainerDB.CamposChave = "idNaturezaReceitaVigencia,nrNivel"
			oclsContainerDB.CampoID = "idNaturezaReceitaNivel"
			oclsContainerDB.GeraId = True

			If Not oclsContainerDB.Executar() Then Exit Function

			' All level adjustments finish for every vigencia before any size adjustment starts.
			' The second argument is True only when a progress object was passed in.
			oNaturezaReceitaVigencia.MoveFirst()

			While Not oNaturezaReceitaVigencia.EOF

				If Not fugAjustaNivelCadastroNaturezaReceita(oNaturezaReceitaVigencia.FieldByName("idNaturezaReceitaVigencia").AsInteger, parAtualizaInformacoes IsNot Nothing) Then Exit Function
				oNaturezaReceitaVigencia.MoveNext()

			End While

			' The first loop leaves the cursor at EOF, so it must be rewound before the second
			' pass.
			oNaturezaReceitaVigencia.MoveFirst()

			While Not oNaturezaReceitaVigencia.EOF

				If Not fugAjustaTamanhoNivelCadastroNaturezaReceita(oNaturezaReceitaVigencia.FieldByName("idNaturezaReceitaVigencia").AsInteger, parAtualizaInformacoes IsNot Nothing) Then Exit Function
				oNaturezaReceitaVigencia.MoveNext()

			End While

			glbFuncao = "Atualização de Informações"
			glbServico = "Inclusão das Estruturas das Naturezas das Receitas"

			If Not funIncluiLog(glbDtMovimento, glbFuncao, glbServico, "A") Then Exit Function

			If (Not parAtualizaInformacoes Is Nothing) Then
				parAtualizaInformacoes.subIncrementaProgressBarParcial()
			Else
				Call sugProcessaEventos()
			End If

		End If

		' sugCarregaParametros runs whether or not the file loaded, so parameters are reloaded
		' after every call that reaches this point.
		oclsContainerDB = Nothing
		oNaturezaReceitaVigencia = Nothing

		Call sugCarregaParametros()

		funImportaNaturezaReceitaNivel = True

	End Function

	''' <summary>
	''' Upserts PPA fonte de recurso rows keyed by cdFonteRecurso and dtVigencia. It assigns each
	''' row's ID column before writing.
	''' </summary>
	Public Function funImportaFonteRecurso(ByVal glfArquivoZip As clsZIP, ByVal glfListaTabelas As SULibrary.clsContainer, ByVal glfArquivoOrigem As String,
										   Optional ByVal parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean

		Dim oclsContainerDB As New clsContainerDB
		Dim lclsFonteRecursoDAO As New FonteRecursoDAO

		funImportaFonteRecurso = False

		oclsContainerDB.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.enuTipoParametroImportacao)

		glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

		If oclsContainerDB.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False) Then

			If (Not parAtualizaInformacoes Is Nothing) Then
				parAtualizaInformacoes.subSetMaxProgressBarParcial(1, "Atualizando Fonte de Recursos")
			End If

			Dim intId As Integer
			' The next free code is read once, before the loop, so new rows get consecutive
			' numbers without another query. For example, with next code 40 and rows A (existing
			' id 7), B and C (both new), the IDs become 7, 40 and 41.
			Dim vlngCodigo As Integer = lclsFonteRecursoDAO.fugObterProximoCodigoFonteRecurso

			oclsContainerDB.Servico = enumContainerDBServico.enuUpdateInsert
			oclsContainerDB.CamposChave = "cdFonteRecurso,dtVigencia"

			oclsContainerDB.Data.MoveFirst()
			While Not oclsContainerDB.Data.EOF

				' A positive id means the (cdFonteRecurso, dtVigencia) pair already exists. In
				' that case the existing id is kept so the upsert updates that row instead of
				' duplicating it.
				intId = lclsFonteRecursoDAO.ObterIdFontedeRecurso(oclsContainerDB.Data.FieldByName("cdFonteRecurso").AsInteger, oclsContainerDB.Data.FieldByName("dtVigencia").AsDate)

				If intId > 0 Then
					oclsContainerDB.Data.FieldByName("ID").AsInteger = intId
				Else
					oclsContainerDB.Data.FieldByName("ID").AsInteger = vlngCodigo
					vlngCodigo += 1
				End If

				oclsContainerDB.Data.MoveNext()

			End While

			' The ID-filling loop leaves the cursor at EOF, so it is rewound before Executar.
			oclsContainerDB.Data.MoveFirst()

			If Not oclsContainerDB.Executar() Then Exit Function

			glbFuncao = "Atualização de Informações"
			glbServico = "Inclusão de fontes de recursos"

			If Not funIncluiLog(glbDtMovimento, glbFuncao, glbServico, "A") Then Exit Function

			If (Not parAtualizaInformacoes Is Nothing) Then
				parAtualizaInformacoes.subIncrementaProgressBarParcial()
			Else
				Call sugProcessaEventos()
			End If

		End If

		oclsContainerDB = Nothing

		funImportaFonteRecurso = True

	End Function

	''' <summary>
	''' Handles both SUBFUNCAO_DESPESA and FUNCAO_DESPESA with one routine. The same file is loaded
	''' twice, and each pass writes only when nmTabela matches its own table name. Since nmTabela
	''' does not change between passes, at most one pass writes. A name matching neither table
	''' writes nothing and still returns True.
	''' </summary>
	Public Function funImportaFuncao(ByVal glfArquivoZip As clsZIP, ByVal glfListaTabelas As SULibrary.clsContainer, ByVal glfArquivoOrigem As String,
									 Optional ByVal parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean

		Dim oclsContainerDB As New clsContainerDB

		funImportaFuncao = False

		oclsContainerDB.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.enuTipoParametroImportacao)

		glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

		If oclsContainerDB.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False) Then

			If glfListaTabelas.FieldByName("nmTabela").AsString = "SUBFUNCAO_DESPESA" Then

				If (Not parAtualizaInformacoes Is Nothing) Then
					parAtualizaInformacoes.subSetMaxProgressBarParcial(1, "Atualizando Subfunções")
				End If

				oclsContainerDB.Servico = enumContainerDBServico.enuUpdateInsert
				' Subfunctions are matched on CD_SUBFUNCAO plus ANO_INICIO_VIGENCIA, so the same
				' code can exist for different starting years.
				oclsContainerDB.CamposChave = "CD_SUBFUNCAO,ANO_INICIO_VIGENCIA"
				If Not oclsContainerDB.Executar() Then Exit Function

				glbFuncao = "Atualização de Informações"
				glbServico = "Inclusão de Subfunções"
				If Not funIncluiLog(glbDtMovimento, glbFuncao, glbServico, "A") Then Exit Function

				If (Not parAtualizaInformacoes Is Nothing) Then
					parAtualizaInformacoes.subIncrementaProgressBarParcial()
				Else
					Call sugProcessaEventos()
				End If

			End If

		End If

		' The container is initialised again and the file re-extracted and reloaded, so the second
		' pass starts from freshly loaded data.
		oclsContainerDB.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.enuTipoParametroImportacao)

		glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

		If oclsContainerDB.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False) Then

			If glfListaTabelas.FieldByName("nmTabela").AsString = "FUNCAO_DESPESA" Then

				If (Not parAtualizaInformacoes Is Nothing) Then
					parAtualizaInformacoes.subSetMaxProgressBarParcial(1, "Atualizando Funções")
				End If

				oclsContainerDB.Servico = enumContainerDBServico.enuUpdateInsert
				' Functions are matched on CD_FUNCAO plus ANO_INICIO_VIGENCIA.
				oclsContainerDB.CamposChave = "CD_FUNCAO,ANO_INICIO_VIGENCIA"
				If Not oclsContainerDB.Executar() Then Exit Function

				glbFuncao = "Atualização de Informações"
				glbServico = "Inclusão de Funções"
				If Not funIncluiLog(glbDtMovimento, glbFuncao, glbServico, "A") Then Exit Function

				If (Not parAtualizaInformacoes Is Nothing) Then
					parAtualizaInformacoes.subIncrementaProgressBarParcial()
				Else
					Call sugProcessaEventos()
				End If

			End If

		End If

		funImportaFuncao = True

	End Function

	''' <summary>
	''' Replaces the PPALiberacaoFuncionalidade rows for the current glbExercicio with the file's
	''' rows, one fugGravaLiberacaoFuncionalidade call per row.
	''' </summary>
	Public Function funImportaLiberacaoFuncionalidade(ByVal glfArquivoZip As clsZIP, ByVal glfListaTabelas As SULibrary.clsContainer, ByVal glfArquivoOrigem As String,
													  Optional ByVal parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean

		Dim oclsContainerDB As New clsContainerDB

		funImportaLiberacaoFuncionalidade = False

		oclsContainerDB.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.enuTipoParametroImportacao)

		glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

		If oclsContainerDB.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False) Then

			If (Not parAtualizaInformacoes Is Nothing) Then
				parAtualizaInformacoes.subSetMaxProgressBarParcial(1, "Atualizando Liberação de Funcionalidades")
			End If

			oclsContainerDB.Data.MoveFirst()

			' An empty file leaves the existing rows for the exercise untouched, but the log entry
			' and progress step still run.
			If Not oclsContainerDB.Data.EOF Then

				' All rows for glbExercicio are deleted before any row is written. A failure
				' partway through the loop therefore leaves the exercise only partly restored.
				If supExecutaSQL("DELETE FROM PPALiberacaoFuncionalidade WHERE dtAnoReferencia = " & CStr(glbExercicio), 0, glbDataBasePAODBC) Then

					While Not oclsContainerDB.Data.EOF

						' idSelecionado 1 maps to True and any other value, such as 0 or 2, maps
						' to False.
						If Not fugGravaLiberacaoFuncionalidade(oclsContainerDB.Data.FieldByName("idFuncionalidade").AsInteger,
															   CBool(If(oclsContainerDB.Data.FieldByName("idSelecionado").AsInteger = 1, 1, 0)), 0) Then Exit Function

						oclsContainerDB.Data.MoveNext()

					End While

				Else
					Exit Function
				End If

			End If

			glbFuncao = "Atualização de Informações"
			glbServico = "Atualização de Liberação de Funcionalidades"

			If Not funIncluiLog(glbDtMovimento, glbFuncao, glbServico, "A") Then Exit Function

			If (Not parAtualizaInformacoes Is Nothing) Then
				parAtualizaInformacoes.subIncrementaProgressBarParcial()
			Else
				Call sugProcessaEventos()
			End If

		End If

		oclsContainerDB = Nothing

		funImportaLiberacaoFuncionalidade = True

	End Function

    ''' <summary>
    ''' Builds PPA DE-PARA links between revenue-nature ids of exercise 2017 (DE) and 2018 (PARA)
    ''' from a file holding their codes. Each code is resolved to an id by querying the current
    ''' database.
    ''' </summary>
    Public Function funImportaRelacionamentoDEPARANaturezasReceitas(ByVal glfArquivoZip As clsZIP, ByVal glfListaTabelas As SULibrary.clsContainer, ByVal glfArquivoOrigem As String,
                                                                    ByRef parTabMsgErro() As typMsgErroAtualiza, ByVal parAtualizaInformacoes As clsAtualizaInformacoes) As Boolean
        Dim oclsContainerDBSource As New clsContainerDB
        Dim oclsContainerDBTarget As New clsContainerDB
        Dim rsTemp As New RecordSetFinanceira
        Dim strSQL As String = ""
		Dim findRelacionamentos As Boolean

		' The import applies only when the exercise is 2018 and the database for 2017 exists.
		' Otherwise it returns True without reading the file.
		If glbExercicio <> 2018 Or Not fugExisteBancoDadosExercicioInformado(glbExercicio - 1) Then Return True

		oclsContainerDBSource.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.enuTipoParametroImportacao)
		' Two string fields are added so the source container can hold the DE and PARA codes read
		' from the file. The resolved ids go into the separately initialised target container.
		oclsContainerDBSource.Data.AddField("cdNaturezaReceitaDE", enuContainerDataType.dtTypeString)
		oclsContainerDBSource.Data.AddField("cdNaturezaReceitaPARA", enuContainerDataType.dtTypeString)

		oclsContainerDBTarget.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.enuTipoParametroImportacao)

		glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

        If oclsContainerDBSource.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False) Then

            ' The progress maximum is one step per source row plus one for the final write. For
            ' example, 3 rows give 4, and an empty file gives 1.
            If Not parAtualizaInformacoes Is Nothing Then parAtualizaInformacoes.subSetMaxProgressBarParcial(If(oclsContainerDBSource.Data.Count = 0, 1, oclsContainerDBSource.Data.Count + 1), "Atualizando Relacionamento das Naturezas das Receitas (DE-PARA)")

			'Excluir todos os relacionamento DEPARA existente referenciando o Exercicio +1
			If Not supExecutaSQL(glfListaTabelas.FieldByName("dsDelete").AsString, 0, glbDataBasePAODBC) Then Exit Function

			' Links are matched on exercise plus the DE and PARA ids, so rerunning the import
			' updates existing links rather than duplicating them.
			oclsContainerDBTarget.Servico = enumContainerDBServico.enuUpdateInsert
			oclsContainerDBTarget.CamposChave = "dtAnoExercicio,idNaturezaReceitaDE,idNaturezaReceitaPARA"

			' DE-PARA 2018
			oclsContainerDBSource.Data.MoveFirst()
			While Not oclsContainerDBSource.Data.EOF

				' idTipoDe stays -1 when the DE code is not found. The type-based refinement below
				' then cannot apply.
				Dim idTipoDe As Short = -1
				'Obter o ID da Natureza da Receita DE / 2017
				strSQL = "SELECT PPANATREC.idNaturezaReceita as idNaturezaReceitaDE, PPAOCOR.idTipo"
				strSQL &= "  FROM PPANATUREZARECEITAOCORRENCIA PPAOCOR"
				strSQL &= "      ,PPANATUREZARECEITA PPANATREC"
				strSQL &= " WHERE PPAOCOR.idNaturezaReceita = PPANATREC.idNaturezaReceita"
				' The correlated subquery picks, for each nature, its latest ocorrencia dated on
				' or before the cutoff. idTipo therefore reflects the state at the end of 2017.
				strSQL &= "   AND PPAOCOR.dtAlteracao = ( SELECT MAX(dtAlteracao)"
				strSQL &= "                                 FROM PPANATUREZARECEITAOCORRENCIA PPAOC"
				strSQL &= "                                WHERE PPAOCOR.idNaturezaReceita = PPAOC.idNaturezaReceita"
				strSQL &= "                                  AND PPAOC.dtAlteracao <= '12/31/2017'"
				strSQL &= "                              )"
				' Single quotes in the code are doubled so the value can be embedded in the SQL
				' string literal.
				strSQL &= "   AND cdNaturezaReceita = '" & Replace(oclsContainerDBSource.Data.FieldByName("cdNaturezaReceitaDE").AsString, "'", "''") & "'"

				' rsTemp is set to Nothing at the end of each iteration, and AutoNew6 is called on
				' it at the start of the next iteration, before setSQL is used.
				AutoNew6(rsTemp)

				rsTemp.setSQL(strSQL)
				If rsTemp.Exec Then
					If Not rsTemp.EOF Then
						idTipoDe = CShort(rsTemp.Item("idTipo"))
						oclsContainerDBTarget.Data.FieldByName("idNaturezaReceitaDE").AsInteger = CInt(rsTemp.Item("idNaturezaReceitaDE"))
					Else
						glfMsg = "Natureza da Receita DE '" & oclsContainerDBSource.Data.FieldByName("cdNaturezaReceitaDE").AsString & "' não cadastrada."
						Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunRelacionamentoNaturezasReceitas, parTabMsgErro, 1)
						' A missing code is recorded in parTabMsgErro and the loop continues, so
						' every missing code is reported in one run. The flag then blocks the
						' final write for the whole batch.
						findRelacionamentos = True
					End If
				Else
					Exit Function
				End If

				Dim idTipoPara As Short = -1
				'Obter o ID da Natureza da Receita PARA / 2018
				strSQL = "SELECT PPANATREC.idNaturezaReceita as idNaturezaReceitaPARA, PPAOCOR.idTipo"
				strSQL &= "  FROM PPANATUREZARECEITAOCORRENCIA PPAOCOR"
				strSQL &= "      ,PPANATUREZARECEITA PPANATREC"
				strSQL &= " WHERE PPAOCOR.idNaturezaReceita = PPANATREC.idNaturezaReceita"
				strSQL &= "   AND PPAOCOR.dtAlteracao = ( SELECT MAX(dtAlteracao)"
				strSQL &= "                                 FROM PPANATUREZARECEITAOCORRENCIA PPAOC"
				strSQL &= "                                WHERE PPAOCOR.idNaturezaReceita = PPAOC.idNaturezaReceita"
				' The PARA lookup uses the same latest-ocorrencia rule with a cutoff at the end of
				' 2018.
				strSQL &= "                                  AND PPAOC.dtAlteracao <= '12/31/2018'"
				strSQL &= "                              )"
				strSQL &= "   AND cdNaturezaReceita = '" & Replace(oclsContainerDBSource.Data.FieldByName("cdNaturezaReceitaPARA").AsString, "'", "''") & "'"

				rsTemp.setSQL(strSQL)
				If rsTemp.Exec Then
					If Not rsTemp.EOF Then
						idTipoPara = CShort(rsTemp.Item("idTipo"))
						oclsContainerDBTarget.Data.FieldByName("idNaturezaReceitaPARA").AsInteger = CInt(rsTemp.Item("idNaturezaReceitaPARA"))
					Else
						glfMsg = "Natureza da Receita PARA '" & oclsContainerDBSource.Data.FieldByName("cdNaturezaReceitaPARA").AsString & "' não cadastrada."
						Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunRelacionamentoNaturezasReceitas, parTabMsgErro, 1)
						findRelacionamentos = True
					End If
				Else
					Exit Function
				End If

				'Verifica se o DE é sintético (Tipo=0) e busca o PARA analitico (Tipo=1 idNaturezaReceitaPai = ao ID Sintetico que está no PPARelacioneNaturezaReceita
				If idTipoDe = 0 And idTipoPara = 1 Then
					'Buscar o ID correto
					strSQL = "SELECT PPANATREC.idNaturezaReceita as idNaturezaReceitaPARA, PPAOCOR.idTipo"
					strSQL &= "  FROM PPANATUREZARECEITAOCORRENCIA PPAOCOR"
					strSQL &= "      ,PPANATUREZARECEITA PPANATREC"
					strSQL &= " WHERE PPAOCOR.idNaturezaReceita = PPANATREC.idNaturezaReceita"
					strSQL &= "   AND PPAOCOR.dtAlteracao = ( SELECT MAX(dtAlteracao)"
					strSQL &= "                                 FROM PPANATUREZARECEITAOCORRENCIA PPAOC"
					strSQL &= "                                WHERE PPAOCOR.idNaturezaReceita = PPAOC.idNaturezaReceita"
					strSQL &= "                                  AND PPAOC.dtAlteracao <= '12/31/2018'"
					strSQL &= "                              )"
					strSQL &= "   AND idNaturezaReceitaPai = " & oclsContainerDBTarget.Data.FieldByName("idNaturezaReceitaPARA").AsInteger

					rsTemp.setSQL(strSQL)
					If rsTemp.Exec Then
						If Not rsTemp.EOF Then
							'Verifica se tem somente 1 conta analitica cadastrada, caso contrário mantém o Sintetico
							If rsTemp.RecordCount = 1 And rsTemp.item("idTipo") = 0 Then
								oclsContainerDBTarget.Data.FieldByName("idNaturezaReceitaPARA").AsInteger = CInt(rsTemp.item("idNaturezaReceitaPARA"))
							End If
						End If
					Else
						Exit Function
					End If
				End If


				' Exercise and ehPadrao are copied from the source row unchanged.
				oclsContainerDBTarget.Data.FieldByName("dtAnoExercicio").AsInteger = oclsContainerDBSource.Data.FieldByName("dtAnoExercicio").AsInteger
				oclsContainerDBTarget.Data.FieldByName("ehPadrao").AsString = oclsContainerDBSource.Data.FieldByName("ehPadrao").AsString

				rsTemp = Nothing
				' Insert is called only when another source row follows. The first link is written
				' into the target's current row, and no blank row is left after the last one.
				oclsContainerDBSource.Data.MoveNext()

				If Not oclsContainerDBSource.Data.EOF Then
					oclsContainerDBTarget.Data.Insert()
				End If

				If Not parAtualizaInformacoes Is Nothing Then parAtualizaInformacoes.subIncrementaProgressBarParcial()

			End While

			' When any DE or PARA code was missing, nothing is written and no log is made. The
			' function still returns True, so callers must inspect parTabMsgErro.
			If Not findRelacionamentos Then
				If Not oclsContainerDBTarget.Executar() Then Exit Function
				If Not parAtualizaInformacoes Is Nothing Then parAtualizaInformacoes.subIncrementaProgressBarParcial()

				'Inclui LOG
				glbFuncao = "Atualização de Informações"
				glbServico = "Inclusão do relacionamento das naturezas das receitas (DE-PARA)"

				If Not funIncluiLog(glbDtMovimento, glbFuncao, glbServico, "A") Then Exit Function

			End If
		End If

		oclsContainerDBSource = Nothing

		funImportaRelacionamentoDEPARANaturezasReceitas = True

	End Function

	''' <summary>
	''' Upserts application codes keyed by cdAplicacao and dtAnoExercicio. It resolves each row's
	''' idCodigoAplicacao and forces cdGrupoUnidadeGestora from global settings.
	''' </summary>
	Public Function funImportaCodigoAplicacao(ByVal glfArquivoZip As clsZIP, ByVal glfListaTabelas As SULibrary.clsContainer, ByVal glfArquivoOrigem As String,
											  Optional ByVal parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean

		Dim oclsContainerDB As New clsContainerDB
		Dim rsTemp As VBLibrary.DAORecordset

		funImportaCodigoAplicacao = False

		oclsContainerDB.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.enuTipoParametroImportacao)

		glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

		If oclsContainerDB.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False) Then

			If (Not parAtualizaInformacoes Is Nothing) Then
				' The label depends on glbidUtilizaAplicacao: enuPPAidAplicacao shows the
				' application-code label, and any other value shows the fonte-detail label.
				parAtualizaInformacoes.subSetMaxProgressBarParcial(1, "Atualizando " & If(glbidUtilizaAplicacao = enuidAplicacao.enuPPAidAplicacao, "Código de Aplicação", "Detalhamento da Fonte de Recursos"))
			End If

			oclsContainerDB.Servico = enumContainerDBServico.enuUpdateInsert
			oclsContainerDB.CamposChave = "cdAplicacao,dtAnoExercicio"

			oclsContainerDB.Data.MoveFirst()

			While Not oclsContainerDB.Data.EOF

				' A query failure returns False before anything is written.
				If Not supConsultaSQL("SELECT idCodigoAplicacao FROM PPACodigoAplicacao " &
									  " WHERE cdAplicacao = " & CStr(oclsContainerDB.Data.FieldByName("cdAplicacao").AsInteger) &
									  "   AND dtAnoExercicio = " & CStr(oclsContainerDB.Data.FieldByName("dtAnoExercicio").AsInteger), 0,
									  glbDataBasePAODBC, rsTemp) Then Exit Function

				If Not rsTemp.EOF Then
					oclsContainerDB.Data.FieldByName("idCodigoAplicacao").AsInteger = CInt(rsTemp("idCodigoAplicacao").Value)
				Else
					' Each unmatched row requests its own number from fugObterProximaNumeracao,
					' unlike funImportaFonteRecurso, which increments a local counter.
					oclsContainerDB.Data.FieldByName("idCodigoAplicacao").AsInteger = fugObterProximaNumeracao(enumProximaNumeracao.enuCodigoAplicacao, 0, -1)
				End If

				' With glbFormaContabilizacao 3, the group is the numeric value of glbCdUgCriacao.
				' For example, "12" becomes 12, and Val yields 0 for non-numeric text. Every other
				' form of accounting uses 9999.
				If glbFormaContabilizacao = 3 Then
					oclsContainerDB.Data.FieldByName("cdGrupoUnidadeGestora").AsInteger = CInt(Val(glbCdUgCriacao))
				Else
					oclsContainerDB.Data.FieldByName("cdGrupoUnidadeGestora").AsInteger = 9999
				End If

				oclsContainerDB.Data.MoveNext()

			End While

			' The fill loop leaves the cursor at EOF, so it is rewound before Executar.
			oclsContainerDB.Data.MoveFirst()

			If Not oclsContainerDB.Executar() Then Exit Function

			If (Not parAtualizaInformacoes Is Nothing) Then
				parAtualizaInformacoes.subIncrementaProgressBarParcial()
			Else
				Call sugProcessaEventos()
			End If

			glbFuncao = "Atualização de Informações"
			glbServico = "Inclusão de código de aplicação"

			If Not funIncluiLog(glbDtMovimento, glbFuncao, glbServico, "A") Then Exit Function

		End If

		oclsContainerDB = Nothing

		funImportaCodigoAplicacao = True

	End Function

	''' <summary>
	''' Runs Executar twice over the same loaded rows, first with enuDelete and then with enuInsert.
	''' Unlike the other importers, it writes no log entry and moves no progress bar.
	''' </summary>
	Public Function funImportaPlanoContaDDR(ByVal glfArquivoZip As clsZIP, ByVal glfListaTabelas As SULibrary.clsContainer, ByVal glfArquivoOrigem As String,
											 Optional ByVal parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean

		Dim oclsContainerDB As New clsContainerDB

		funImportaPlanoContaDDR = False

		oclsContainerDB.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.enuTipoParametroImportacao)

		glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

		If oclsContainerDB.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False) Then

			oclsContainerDB.Servico = enumContainerDBServico.enuDelete
			If Not oclsContainerDB.Executar() Then Exit Function


			oclsContainerDB.Servico = enumContainerDBServico.enuInsert

			' The container's own progress bar is used only when no external progress object was
			' given and the file holds more than 5000 rows. For example, 5001 rows turn it on and
			' 5000 leave it off.
			If (Not parAtualizaInformacoes Is Nothing) Then
				oclsContainerDB.UsaBarraProgresso = False
			Else
				oclsContainerDB.UsaBarraProgresso = (oclsContainerDB.Data.Count > 5000)
			End If

			If Not oclsContainerDB.Executar() Then Exit Function

		End If

		oclsContainerDB = Nothing

		funImportaPlanoContaDDR = True

	End Function

	''' <summary>
	''' Registers each validation rule from the file through RegrasValidacoesServico.CadastraRegra.
	''' There is no bulk write, no log entry and no progress update.
	''' </summary>
	Public Function funImportaRegrasValidacoes(ByVal glfArquivoZip As clsZIP, ByVal glfListaTabelas As SULibrary.clsContainer, ByVal glfArquivoOrigem As String,
											   Optional ByVal parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean

		Dim oclsContainerDB As New clsContainerDB

		funImportaRegrasValidacoes = False

		oclsContainerDB.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.enuTipoParametroImportacao)

		glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

		Dim servico As RegrasValidacoesServico

		If oclsContainerDB.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False) Then

			servico = New RegrasValidacoesServico()
			oclsContainerDB.Data.MoveFirst()
			While Not oclsContainerDB.Data.EOF
				' Line feeds in the message and documentation texts are turned into CR+LF before
				' the rule is registered.
				oclsContainerDB.Data.FieldByName("MensagemCritica").AsString = Replace(oclsContainerDB.Data.FieldByName("MensagemCritica").AsString, vbLf, vbCrLf)
				oclsContainerDB.Data.FieldByName("dsDocumentacao").AsString = Replace(oclsContainerDB.Data.FieldByName("dsDocumentacao").AsString, vbLf, vbCrLf)
				' idDet, cdCodigo and idSituacao are narrowed with CShort, so a value outside
				' -32768 to 32767 throws instead of returning False. Rules registered before a
				' failing row stay registered.
				If Not servico.CadastraRegra(oclsContainerDB.Data.FieldByName("idRegra").AsString, oclsContainerDB.Data.FieldByName("dsRegra").AsString, oclsContainerDB.Data.FieldByName("dtVigencia").AsDate, CShort(oclsContainerDB.Data.FieldByName("idDet").AsInteger), oclsContainerDB.Data.FieldByName("dsDocumentacao").AsString, CShort(oclsContainerDB.Data.FieldByName("cdCodigo").AsInteger), CShort(oclsContainerDB.Data.FieldByName("idSituacao").AsInteger), oclsContainerDB.Data.FieldByName("TipoRegistro").AsInteger, oclsContainerDB.Data.FieldByName("MensagemCritica").AsString, Nothing) Then Exit Function
				oclsContainerDB.Data.MoveNext()
			End While
		End If

		oclsContainerDB = Nothing
		servico = Nothing

		funImportaRegrasValidacoes = True

	End Function

End Module
