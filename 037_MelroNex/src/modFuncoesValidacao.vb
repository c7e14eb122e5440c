' Validation findings go into a shared error log as a report framed by a header and a footer. The
' first call to sugGravaLogStatusRel writes the header, using glbNomeCabecalho and
' glbTipoCabecalho, so callers must set both before logging the first line. sugGravaRodape closes
' the block and resets the state for the next report. The module also pads text to a fixed width,
' reads a bank return-occurrence text and a funding-source description through the shared
' glbSnapShot recordset, builds WHERE fragments that pick PPA/LDO record types, and drops sets of
' suffixed views.
Option Strict Off
Option Explicit On
Imports VBLibrary
Imports SULibrary
Imports Torravo.CP

Partial Module modFuncoesValidacao

	''' <summary>
	''' Log sink shared by the whole module: each header, detail and footer line goes to it with
	''' code 99999.
	''' </summary>
	Public glbObjLogErros As New ValidacaoTceCM
	''' <summary>
	''' Name shown after "Início:" in the header and before "..." in the footer, so it must be set
	''' before the first logged line.
	''' </summary>
	Public glbNomeCabecalho As String = ""
	''' <summary>
	''' Set to True once the header is written and back to False by sugGravaRodape; it keeps each
	''' report block to a single header.
	''' </summary>
	Public glbImprimiuCabecalho As Boolean
	''' <summary>
	''' Chooses the column-heading block the header adds; 0, set by sugGravaRodape, or any value
	''' other than 1 to 4 gives only the common header lines.
	''' </summary>
	Public glbTipoCabecalho As Short

	''' <summary>
	''' Writes the header only while glbImprimiuCabecalho is False, through sugGravaLogStatusRel
	''' with the report category.
	''' </summary>
	Public Sub subGravaCabecalho()
		'Verifica se já foi impresso cabeçalho
		If glbImprimiuCabecalho = False Then
			'Indica que já foi imresso o cabeçalho
			glbImprimiuCabecalho = True
			' The flag is set before the first write because sugGravaLogStatusRel calls this
			' routine again; setting it afterwards would make every header line trigger another
			' header without end.
			sugGravaLogStatusRel("", False)
			sugGravaLogStatusRel("====================================================================================================================================", False)
			sugGravaLogStatusRel("Início: " & glbNomeCabecalho, False)
			sugGravaLogStatusRel("Exercício: " & glbExercicio & " - Período: " & glbNmMesInicial & " a " & glbNmMesFinal, False)
			sugGravaLogStatusRel("", False)
			' Case 2 adds only a hint line and no column headings; the other cases also write
			' fixed-width column titles that callers align their detail lines against, for example
			' with fugMontaLinha.
			Select Case glbTipoCabecalho
				Case 1 'PPA/LDO/LOA
					sugGravaLogStatusRel("Metas elaboradas sem Categoria Econômica e/ou Fonte de Recurso", False)
					sugGravaLogStatusRel("", False)
					sugGravaLogStatusRel("Programa Destino Proj/Ativ/Op.Esp Subproj/Subativ Órgão Unidade Departamento Função Subfunção", False)
				Case 2
					sugGravaLogStatusRel("Verificar o cadastro de Categorias Economicas para ajustar as ocorrências abaixo.", False)
					sugGravaLogStatusRel("", False)
				Case 3 'PAO-Analise
					sugGravaLogStatusRel("Alterações Adicionais - Código de Exclusão inválido", False)
					sugGravaLogStatusRel("", False)
					sugGravaLogStatusRel(" UG   Sequência        Data         Despesa      Nr. Fundamento Legal   Tipo   Ementa                Valor", False)
				Case 4 'Bordero-Analise
					sugGravaLogStatusRel("Conciliação Bancária - Tipo inválido", False)
					sugGravaLogStatusRel("", False)
					sugGravaLogStatusRel("  UG     Conta   Data Concilição  Data Lançamento    Seqüência                  Valor", False)
			End Select
		End If
	End Sub

	Public Sub sugGravaRodape()

		' Without a header there is nothing to close, so no footer is written, but the state below
		' is still reset.
		If glbImprimiuCabecalho = True Then
			' These calls go through sugGravaLogStatusRel, which checks the flag; it is still True
			' here, so no second header appears.
			sugGravaLogStatusRel("", False)
			sugGravaLogStatusRel("Fim: " & glbNomeCabecalho & " ...", False)
			sugGravaLogStatusRel("====================================================================================================================================", False)
		End If
		'Indica que não foi impresso cabeçalho
		glbImprimiuCabecalho = False
		' Resetting after the footer lines matters: if the flag were cleared first, writing the
		' footer would open a new header.
		glbTipoCabecalho = 0

	End Sub

	''' <summary>
	''' Writes the header lazily, then logs the line with category "REL" by default or an empty
	''' category when parMensagemInformativa is True.
	''' </summary>
	Public Sub sugGravaLogStatusRel(ByVal sDescricao As String, Optional ByVal parMensagemInformativa As Boolean = False)

		'Grava Cabeçalho, se ainda não foi gravado
		subGravaCabecalho()

		'Grava detalhe
		If parMensagemInformativa = True Then
			glbObjLogErros.registraLogErros(99999, sDescricao, "")
		Else
			glbObjLogErros.registraLogErros(99999, sDescricao, "REL")
		End If

	End Sub

	''' <summary>
	''' Pads parDescricao with spaces to parTamanho characters: "D" puts the spaces on the left
	''' (right-aligned), any other value on the right. Text already at or over the width comes back
	''' unchanged, not cut; e.g. "AB", 5, "D" gives "   AB", and "ABCDEF", 5 gives "ABCDEF".
	''' </summary>
	Public Function fugMontaLinha(ByVal parDescricao As String, ByVal parTamanho As Short, ByVal parAlinhamento As String) As String

		'Monta linha com espaços
		fugMontaLinha = parDescricao
		If VB6Methods.Len6(parDescricao) < parTamanho Then
			If parAlinhamento = "D" Then
				fugMontaLinha = VB6Methods.String6(parTamanho - VB6Methods.Len6(parDescricao), " ") & parDescricao
			Else
				fugMontaLinha = parDescricao & VB6Methods.String6(parTamanho - VB6Methods.Len6(parDescricao), " ")
			End If
		End If

	End Function

	''' <summary>
	''' Returns an empty string when the recordset cannot be created, the fixed "not registered"
	''' text when no row matches, and otherwise the description from the first matching row.
	''' </summary>
	Public Function funBusca_OBE_OcorrenciaRetorno(ByVal pcdBanco As Integer, ByVal pidTipoLeiaute As Short, ByVal pnrVersaoLeiaute As String, ByVal pcdOcorrenciaRetorno As String) As String
		'----------------------------------------------------------------------------------------------------------------------------------------------------------------
		'-- Função que retorna o texto de uma determinada Ocorrência de Retorno.
		'----------------------------------------------------------------------------------------------------------------------------------------------------------------
		funBusca_OBE_OcorrenciaRetorno = ""

		'monta select
		glbSQL = "SELECT dsOcorrenciaRetorno FROM OBE_OcorrenciaRetorno "


		' The lookup is limited to the unit held in glbCdUgCriacao, so the same bank and code can
		' give different texts under another unit.
		glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & glbCdUgCriacao
		glbSQL = glbSQL & " AND cdBanco = " & pcdBanco
		glbSQL = glbSQL & " AND idTipoLeiaute = " & pidTipoLeiaute
		' The string values are put in double quotes after passing through supDuplicaAspas; the
		' numeric keys are appended as they are.
		glbSQL = glbSQL & " AND nrVersaoLeiaute = """ & supDuplicaAspas(pnrVersaoLeiaute) & """"
		glbSQL = glbSQL & " AND cdOcorrenciaRetorno = """ & supDuplicaAspas(pcdOcorrenciaRetorno) & """"

		'cria recordset com consulta sql
		If supCreateRecordset(glbSQL, 0, Nothing, glbDataBasePAODBC, TipoRecordset.eRecordset, glbPlataforma) Then

			' glbSnapShot is the module-wide recordset filled by supCreateRecordset, so it is read
			' and closed here before any other query can replace it.
			If Not glbSnapShot.EOF Then
				funBusca_OBE_OcorrenciaRetorno = glbSnapShot("dsOcorrenciaRetorno").Value
			Else
				funBusca_OBE_OcorrenciaRetorno = "Ocorrência de retorno não cadastrada."
			End If
			glbSnapShot.Close()

		End If

	End Function

	''' <summary>
	''' Finds the description of a funding source as it was in force for a given year. The inner
	''' query takes, for each source, the latest dtVigencia with year up to parDtAnoLDO and
	''' idSituacao 0, and joins back to get its row. NOT EXISTS then drops the match when any later
	''' row for that source, of any situation, also falls within the year, so a newer inactive row
	''' yields "".
	''' </summary>
	Public Function funBuscaFonteRecursoVigenciaLDO(ByVal parDtAnoLDO As Short, ByVal parcdFonteRecurso As Integer) As String

		funBuscaFonteRecursoVigenciaLDO = ""

		' A year of 0 falls back to 2010; for example, 0 with source 1 looks for versions dated up
		' to 2010.
		If Val(parDtAnoLDO) = 0 Then
			parDtAnoLDO = 2010
		End If

		'Cria recordset com consulta sql
		If (Not supCreateRecordset("SELECT PPAFonteRecurso.dsFonteRecurso FROM ( " & _
				 "SELECT FR.cdFonteRecurso, MAX(FR.dtVigencia) dtVigencia " & _
				 "FROM PPAFonteRecurso FR " & _
				 "WHERE YEAR(FR.dtVigencia) <= " & parDtAnoLDO & "AND FR.idSituacao = 0 " & _
				 "GROUP BY FR.cdFonteRecurso ) FONTE " & _
				 "INNER JOIN PPAFonteRecurso " & _
				 "ON PPAFonteRecurso.cdFonteRecurso = FONTE.cdFonteRecurso " & _
				 "AND PPAFonteRecurso.dtVigencia = FONTE.dtVigencia " & _
				 "WHERE PPAFonteRecurso.cdFonteRecurso=" & parcdFonteRecurso & " " & _
				 "AND PPAFonteRecurso.idSituacao = 0 " & _
				 "AND NOT EXISTS ( SELECT 1 FROM PPAFonteRecurso PPA1 " & _
				 "WHERE PPA1.cdFonteRecurso = PPAFonteRecurso.cdFonteRecurso " & _
				 "AND PPA1.dtVigencia > PPAFonteRecurso.dtVigencia " & _
				 "AND Year(PPA1.DTVIGENCIA) <= " & parDtAnoLDO & ") ", 0, Nothing, glbDataBasePAODBC, TipoRecordset.eRecordset, glbPlataforma)) = 0 Then
			' Only the first row is read; with no row the function keeps the empty string set at
			' the top.
			If Not glbSnapShot.EOF Then
				funBuscaFonteRecursoVigenciaLDO = glbSnapShot("dsFonteRecurso").Value
			End If
			glbSnapShot.Close()
		End If

	End Function

	'Esta funcao retorna apenas os dados da PPA para ajustar a posicao do WHERE
	Private Function funPosicaoDadosCondicaoPPA(ByVal parcdPPA As Integer, ByVal parnrVersao As Integer, ByVal paridStatusPPA As Short, ByVal parinPosicaoDados As enuPosicaoDados, ByVal parnmTabela As String) As String

		' Builds the record-type filter for parnmTabela from where the data sits and the PPA
		' status; a position matching none of the four branches returns "".
		funPosicaoDadosCondicaoPPA = ""

		If parinPosicaoDados = enuPosicaoDados.pddDadosPPA Then
			' For the plan's own data, a plan not in elaboration reads effective records and one
			' in elaboration reads elaboration records.
			If paridStatusPPA <> enuStatusPPA.spaElaboracao Then 'Se nao estiver em elaboracao, pega apenas os dados da versao corrente  
				funPosicaoDadosCondicaoPPA = funPosicaoDadosCondicaoPPA & "WHERE " & parnmTabela & ".idTipoRegistro = " & enuTipoRegistro.trgDadosEfetivos
			Else 'Estando e elaboracao, pega apenas os dados em elaboração  
				funPosicaoDadosCondicaoPPA = funPosicaoDadosCondicaoPPA & "WHERE " & parnmTabela & ".idTipoRegistro = " & enuTipoRegistro.trgElaboracao
			End If
		ElseIf parinPosicaoDados = enuPosicaoDados.pddDadosComparacao Then
			' For comparison data outside elaboration, the filter keeps elaboration records of
			' other versions plus effective records of version parnrVersao. It names PPAVersao
			' qualified by glbPrefixoPPA and "PPA.dbo", so the caller's query must include that
			' table.
			If paridStatusPPA <> enuStatusPPA.spaElaboracao Then 'Se nao estiver em elaboracao, pega os dados em elaboração de versoes diferente da corrente e pega os dados da versao corrente  
				funPosicaoDadosCondicaoPPA = funPosicaoDadosCondicaoPPA & "WHERE ((" & glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao <> " & parnrVersao & " "
				funPosicaoDadosCondicaoPPA = funPosicaoDadosCondicaoPPA & "AND " & parnmTabela & ".idTipoRegistro = " & enuTipoRegistro.trgElaboracao & ")"
				funPosicaoDadosCondicaoPPA = funPosicaoDadosCondicaoPPA & "OR (" & glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = " & parnrVersao & " "
				funPosicaoDadosCondicaoPPA = funPosicaoDadosCondicaoPPA & "AND " & parnmTabela & ".idTipoRegistro = " & enuTipoRegistro.trgDadosEfetivos & ")) "
			Else 'Na elaboracao ... pega apenas os dados em elaboração  
				' This fragment begins with AND, not WHERE, so it only fits a query that already
				' has its own WHERE clause.
				funPosicaoDadosCondicaoPPA = funPosicaoDadosCondicaoPPA & "AND " & parnmTabela & ".idTipoRegistro = " & enuTipoRegistro.trgElaboracao
			End If
		ElseIf parinPosicaoDados = enuPosicaoDados.pddLDO Then
			'LDO -> pega apenas os dados em elaboração  
			funPosicaoDadosCondicaoPPA = funPosicaoDadosCondicaoPPA & "WHERE " & parnmTabela & ".idTipoRegistro = " & enuTipoRegistro.trgElaboracao
		ElseIf parinPosicaoDados = enuPosicaoDados.pddLOA Then
			'LOA -> Pega apenas aos dados  
			funPosicaoDadosCondicaoPPA = funPosicaoDadosCondicaoPPA & "WHERE " & parnmTabela & ".idTipoRegistro = " & enuTipoRegistro.trgElaboracao
		End If
	End Function

	''' <summary>
	''' Builds the same fragments as funPosicaoDadosCondicaoPPA, branch for branch, including the
	''' comparison filter on PPAVersao and the AND-prefixed elaboration case.
	''' </summary>
	Private Function funPosicaoDadosCondicaoLDO(ByVal parDtReferencia As Date, ByVal parnrVersao As Integer, ByVal paridStatusPPA As Short, ByVal parinPosicaoDados As enuPosicaoDados, ByVal parnmTabela As String) As String

		funPosicaoDadosCondicaoLDO = ""

		If parinPosicaoDados = enuPosicaoDados.pddDadosPPA Then
			If paridStatusPPA <> enuStatusPPA.spaElaboracao Then 'Se nao estiver em elaboracao, pega apenas os dados da versao corrente  
				funPosicaoDadosCondicaoLDO = funPosicaoDadosCondicaoLDO & "WHERE " & parnmTabela & ".idTipoRegistro = " & enuTipoRegistro.trgDadosEfetivos
			Else 'Estando e elaboracao, pega apenas os dados em elaboração  
				funPosicaoDadosCondicaoLDO = funPosicaoDadosCondicaoLDO & "WHERE " & parnmTabela & ".idTipoRegistro = " & enuTipoRegistro.trgElaboracao
			End If
		ElseIf parinPosicaoDados = enuPosicaoDados.pddDadosComparacao Then
			If paridStatusPPA <> enuStatusPPA.spaElaboracao Then 'Se nao estiver em elaboracao, pega os dados em elaboração de versoes diferente da corrente e pega os dados da versao corrente  
				funPosicaoDadosCondicaoLDO = funPosicaoDadosCondicaoLDO & "WHERE ((" & glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao <> " & parnrVersao & " "
				funPosicaoDadosCondicaoLDO = funPosicaoDadosCondicaoLDO & "AND " & parnmTabela & ".idTipoRegistro = " & enuTipoRegistro.trgElaboracao & ")"
				funPosicaoDadosCondicaoLDO = funPosicaoDadosCondicaoLDO & "OR (" & glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = " & parnrVersao & " "
				funPosicaoDadosCondicaoLDO = funPosicaoDadosCondicaoLDO & "AND " & parnmTabela & ".idTipoRegistro = " & enuTipoRegistro.trgDadosEfetivos & ")) "
			Else 'Na elaboracao ... pega apenas os dados em elaboração  
				funPosicaoDadosCondicaoLDO = funPosicaoDadosCondicaoLDO & "AND " & parnmTabela & ".idTipoRegistro = " & enuTipoRegistro.trgElaboracao
			End If
		ElseIf parinPosicaoDados = enuPosicaoDados.pddLDO Then
			'LDO -> pega apenas os dados em elaboração 
			funPosicaoDadosCondicaoLDO = funPosicaoDadosCondicaoLDO & "WHERE " & parnmTabela & ".idTipoRegistro = " & enuTipoRegistro.trgElaboracao
		ElseIf parinPosicaoDados = enuPosicaoDados.pddLOA Then
			'LOA -> Pega apenas aos dados 
			funPosicaoDadosCondicaoLDO = funPosicaoDadosCondicaoLDO & "WHERE " & parnmTabela & ".idTipoRegistro = " & enuTipoRegistro.trgElaboracao
		End If
	End Function

	'Em geral, o parnmView foi montado como source, quando do restante do nome das views tivesse já sido truncado.
	Public Sub subExcluiViewsPPA(ByVal parnmView As String)

		'Monta query
		glbSQL = "DROP VIEW QueryPPAEstimativaReceita" & parnmView
		' Each view is first dropped through the PAO connection and, if that fails, through the
		' movement connection; a failure on both is ignored and the routine goes on, so views that
		' don't exist cause no error.
		If Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.eQuery, glbPlataforma) Then
			If Not supCreateRecordset(glbSQL, 128, Nothing, glbDatabaseMvtoODBC, TipoRecordset.eQuery, glbPlataforma) Then
				'Sem Ação
			End If
		End If

		' The same two-step drop repeats for each of the eight view names, each built from the
		' fixed prefix plus parnmView and placed in the shared glbSQL.
		glbSQL = "DROP VIEW QueryPPADefinicaoProjAtividade" & parnmView
		If Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.eQuery, glbPlataforma) Then
			If Not supCreateRecordset(glbSQL, 128, Nothing, glbDatabaseMvtoODBC, TipoRecordset.eQuery, glbPlataforma) Then
				'Sem Ação
			End If
		End If

		glbSQL = "DROP VIEW QueryPPADefinicaoProjAtividadeItens" & parnmView
		If Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.eQuery, glbPlataforma) Then
			If Not supCreateRecordset(glbSQL, 128, Nothing, glbDatabaseMvtoODBC, TipoRecordset.eQuery, glbPlataforma) Then
				'Sem Ação
			End If
		End If

		glbSQL = "DROP VIEW QueryPPAValor" & parnmView
		If Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.eQuery, glbPlataforma) Then
			If Not supCreateRecordset(glbSQL, 128, Nothing, glbDatabaseMvtoODBC, TipoRecordset.eQuery, glbPlataforma) Then
				'Sem Ação
			End If
		End If

		glbSQL = "DROP VIEW QueryPPAOrgaoUnidade" & parnmView
		If Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.eQuery, glbPlataforma) Then
			If Not supCreateRecordset(glbSQL, 128, Nothing, glbDatabaseMvtoODBC, TipoRecordset.eQuery, glbPlataforma) Then
				'Sem Ação
			End If
		End If

		glbSQL = "DROP VIEW QueryPPAPrograma" & parnmView
		If Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.eQuery, glbPlataforma) Then
			If Not supCreateRecordset(glbSQL, 128, Nothing, glbDatabaseMvtoODBC, TipoRecordset.eQuery, glbPlataforma) Then
				'Sem Ação
			End If
		End If

		glbSQL = "DROP VIEW QueryPPAIndicadores" & parnmView
		If Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.eQuery, glbPlataforma) Then
			If Not supCreateRecordset(glbSQL, 128, Nothing, glbDatabaseMvtoODBC, TipoRecordset.eQuery, glbPlataforma) Then
				'Sem Ação
			End If
		End If

		glbSQL = "DROP VIEW QueryPPAProjetoAtividade" & parnmView
		If Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.eQuery, glbPlataforma) Then
			If Not supCreateRecordset(glbSQL, 128, Nothing, glbDatabaseMvtoODBC, TipoRecordset.eQuery, glbPlataforma) Then
				'Sem Ação
			End If
		End If
	End Sub
	'Em geral, o parnmView foi montado como source, quando do restante do nome das views tivesse já sido truncado.
	Public Sub subExcluiViewsLDO(ByVal parnmView As String)

		'Monta query
		glbSQL = "DROP VIEW QueryLDOEstimativaReceita" & parnmView
		' The first four views carry the LDO prefix; the last four use the same PPA names as
		' subExcluiViewsPPA, so running both with one suffix tries those drops twice and the
		' second attempt fails silently.
		If Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.eQuery, glbPlataforma) Then
			If Not supCreateRecordset(glbSQL, 128, Nothing, glbDatabaseMvtoODBC, TipoRecordset.eQuery, glbPlataforma) Then
				'Sem Ação
			End If
		End If

		glbSQL = "DROP VIEW QueryLDODefinicaoProjAtividade" & parnmView
		If Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.eQuery, glbPlataforma) Then
			If Not supCreateRecordset(glbSQL, 128, Nothing, glbDatabaseMvtoODBC, TipoRecordset.eQuery, glbPlataforma) Then
				'Sem Ação
			End If
		End If

		glbSQL = "DROP VIEW QueryLDODefinicaoProjAtividadeItens" & parnmView
		If Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.eQuery, glbPlataforma) Then
			If Not supCreateRecordset(glbSQL, 128, Nothing, glbDatabaseMvtoODBC, TipoRecordset.eQuery, glbPlataforma) Then
				'Sem Ação
			End If
		End If

		glbSQL = "DROP VIEW QueryLDOValor" & parnmView
		If Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.eQuery, glbPlataforma) Then
			If Not supCreateRecordset(glbSQL, 128, Nothing, glbDatabaseMvtoODBC, TipoRecordset.eQuery, glbPlataforma) Then
				'Sem Ação
			End If
		End If

		' From here the names match the PPA routine exactly, so an LDO cleanup also removes those
		' PPA views for the same suffix.
		glbSQL = "DROP VIEW QueryPPAOrgaoUnidade" & parnmView
		If Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.eQuery, glbPlataforma) Then
			If Not supCreateRecordset(glbSQL, 128, Nothing, glbDatabaseMvtoODBC, TipoRecordset.eQuery, glbPlataforma) Then
				'Sem Ação
			End If
		End If

		glbSQL = "DROP VIEW QueryPPAPrograma" & parnmView
		If Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.eQuery, glbPlataforma) Then
			If Not supCreateRecordset(glbSQL, 128, Nothing, glbDatabaseMvtoODBC, TipoRecordset.eQuery, glbPlataforma) Then
				'Sem Ação
			End If
		End If

		glbSQL = "DROP VIEW QueryPPAIndicadores" & parnmView
		If Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.eQuery, glbPlataforma) Then
			If Not supCreateRecordset(glbSQL, 128, Nothing, glbDatabaseMvtoODBC, TipoRecordset.eQuery, glbPlataforma) Then
				'Sem Ação
			End If
		End If

		' glbSQL is left holding this last DROP statement when the routine returns.
		glbSQL = "DROP VIEW QueryPPAProjetoAtividade" & parnmView
		If Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.eQuery, glbPlataforma) Then
			If Not supCreateRecordset(glbSQL, 128, Nothing, glbDatabaseMvtoODBC, TipoRecordset.eQuery, glbPlataforma) Then
				'Sem Ação
			End If
		End If
	End Sub

End Module
