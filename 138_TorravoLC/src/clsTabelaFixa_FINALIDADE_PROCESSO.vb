' Builds the fixed FINALIDADE_PROCESSO lookup table in memory, producing one row per process
' purpose for every federation unit returned by the UF repository. GetDados walks the units and
' adds a fixed, ordered set of purposes through Item. Item fills each row's description from the
' enum, a PNCP category id looked up from the category chosen by MapCategoriaPNCPDefault, and a
' contracting type code from MapTipoContratacaoCPDefault. Tabela and CamposKey give the generic
' base class the table name and the three key columns that identify a row.
Imports [AS].Comum

Public Class clsTabelaFixa_FINALIDADE_PROCESSO
	Inherits clsTabelaFixa(Of clsTabelaFixa_FINALIDADE_PROCESSO.clsItem)

	Private _Tabela As String = "FINALIDADE_PROCESSO"
	''' <summary>
	''' These names match the CD_ properties set on every clsItem. Within one unit each purpose is
	''' added once, so rows from the same unit never share a key.
	''' </summary>
	Private _CamposKey() As String = {
				"CD_PAIS", "CD_UF", "CD_FINALIDADE_PROCESSO"
			}

	Public Overrides ReadOnly Property Tabela() As String
		Get
			Return _Tabela
		End Get
	End Property

	Public Overrides ReadOnly Property CamposKey() As String()
		Get
			Return _CamposKey
		End Get
	End Property

	''' <summary>
	''' The list is rebuilt on every call. Each unit yields 24 rows, and MG yields 25, so with N
	''' units the result has 24×N rows, plus one if MG is among them.
	''' </summary>
	Public Overrides Function GetDados() As IEnumerable(Of clsItem)

		Dim Lista As New List(Of clsItem)

		' If the repository returns no units, the loop never runs and an empty list is returned.
		For Each UF In Global.[AS].Comum.clsUnidadeFederacaoRepository.RetornaListaUF()

			With Lista

				' The last argument becomes FL_ATIVA. PROCESSO_JUDICIAL, TELA_ASSEMBLEIA and
				' FISCALIZACAO_COOPERATIVA are still generated for every unit, but they are marked
				' inactive rather than left out.
				.Add(Item(UF.CODIGO_PAIS, UF.CODIGO_UF, modEnuProcessoLC.enuFinalidadeProcesso.PROCESSO_ADMINISTRATIVO, True))
				.Add(Item(UF.CODIGO_PAIS, UF.CODIGO_UF, modEnuProcessoLC.enuFinalidadeProcesso.DECLARACAO_BENEFICIOS_DECLARADOS, True))
				.Add(Item(UF.CODIGO_PAIS, UF.CODIGO_UF, modEnuProcessoLC.enuFinalidadeProcesso.DECLARACAO_BENEFICIOS_RESTITUIDOS, True))
				.Add(Item(UF.CODIGO_PAIS, UF.CODIGO_UF, modEnuProcessoLC.enuFinalidadeProcesso.PROCESSO_JUDICIAL, False))
				.Add(Item(UF.CODIGO_PAIS, UF.CODIGO_UF, modEnuProcessoLC.enuFinalidadeProcesso.TELA_ASSEMBLEIA, False))
				.Add(Item(UF.CODIGO_PAIS, UF.CODIGO_UF, modEnuProcessoLC.enuFinalidadeProcesso.TELA_SEFAZ, True))
				.Add(Item(UF.CODIGO_PAIS, UF.CODIGO_UF, modEnuProcessoLC.enuFinalidadeProcesso.MINISTERIO_PUBLICO, True))
				.Add(Item(UF.CODIGO_PAIS, UF.CODIGO_UF, modEnuProcessoLC.enuFinalidadeProcesso.TELA_INVESTIGADOS, True))
				.Add(Item(UF.CODIGO_PAIS, UF.CODIGO_UF, modEnuProcessoLC.enuFinalidadeProcesso.CADASTRO, True))
				.Add(Item(UF.CODIGO_PAIS, UF.CODIGO_UF, modEnuProcessoLC.enuFinalidadeProcesso.SEPARADOR_PLOTAGEM, True))
				.Add(Item(UF.CODIGO_PAIS, UF.CODIGO_UF, modEnuProcessoLC.enuFinalidadeProcesso.FISCALIZACAO_COOPERATIVA, False))
				.Add(Item(UF.CODIGO_PAIS, UF.CODIGO_UF, modEnuProcessoLC.enuFinalidadeProcesso.PROCESSO_LICITACAO, True))
				.Add(Item(UF.CODIGO_PAIS, UF.CODIGO_UF, modEnuProcessoLC.enuFinalidadeProcesso.CONTRATO, True))

				' Only the unit whose abbreviation equals "MG" gets this purpose. It is inserted
				' between CONTRATO and the training row, so list order differs for that unit.
				If UF.SIGLA_UF = "MG" Then
					.Add(Item(UF.CODIGO_PAIS, UF.CODIGO_UF, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_COMCOM_CASCAR, True))
				End If

				.Add(Item(UF.CODIGO_PAIS, UF.CODIGO_UF, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_TREINAMENTO, True))
				.Add(Item(UF.CODIGO_PAIS, UF.CODIGO_UF, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_GERENCIAL, True))
				.Add(Item(UF.CODIGO_PAIS, UF.CODIGO_UF, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_VISITAS_TECNICAS, True))
				.Add(Item(UF.CODIGO_PAIS, UF.CODIGO_UF, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_ORIENTACOES_ESCRITAS_A_VONTADE_AO_ESCLARECIMENTO, True))
				.Add(Item(UF.CODIGO_PAIS, UF.CODIGO_UF, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_ORIENTACOES_ESCRTAS_A_CONVENIENCIA_DA_FISCALIZACAO, True))
				.Add(Item(UF.CODIGO_PAIS, UF.CODIGO_UF, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_PLANEJAMENTO, True))
				.Add(Item(UF.CODIGO_PAIS, UF.CODIGO_UF, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_FISCALIZACAO, True))
				.Add(Item(UF.CODIGO_PAIS, UF.CODIGO_UF, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_DIVULGACAO, True))
				.Add(Item(UF.CODIGO_PAIS, UF.CODIGO_UF, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_AUTO_REGULARIZACAO, True))
				.Add(Item(UF.CODIGO_PAIS, UF.CODIGO_UF, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_APOIO_TECNICO, True))
				.Add(Item(UF.CODIGO_PAIS, UF.CODIGO_UF, modEnuProcessoLC.enuFinalidadeProcesso.PROCESSO_TRANSITO_JULGAGO, True))

			End With

		Next

		Return Lista

	End Function

	''' <summary>
	''' Builds one row. The PNCP id is derived in two steps: the enum goes through
	''' MapCategoriaPNCPDefault, and that category goes to RetornaIdCategoria. For example,
	''' TELA_SEFAZ maps to Orçamentário, takes that category's id, and gets contracting type 4.
	''' </summary>
	Private Function Item(ByVal codigoPais As Int16, ByVal codigoUF As Int16, ByVal finalidade As modEnuProcessoLC.enuFinalidadeProcesso, ByVal ativa As Boolean) As clsItem
		Return New clsItem() _
			With {.CD_PAIS = codigoPais,
				.CD_UF = codigoUF,
				.CD_FINALIDADE_PROCESSO = finalidade,
				.DS_FINALIDADE_PROCESSO = Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(finalidade),
				.ID_PNCP_CATEGORIA_PROCESSO = clsPNCP_CategoriaProcessoRepository.RetornaIdCategoria(MapCategoriaPNCPDefault(finalidade)),
				.CODIGO_TIPO_CONTRATACAO_CP = MapTipoContratacaoCPDefault(finalidade),
				.FL_ATIVA = ativa
			}
	End Function

	''' <summary>
	''' Picks a default PNCP category per purpose. Every purpose that GetDados adds appears in
	''' exactly one Case. The explicit Desconhecido group returns the same value as Case Else, so
	''' moving a purpose between them changes nothing. A purpose added to GetDados but not listed
	''' here also falls to Desconhecido.
	''' </summary>
	Private Function MapCategoriaPNCPDefault(ByVal finalidade As modEnuProcessoLC.enuFinalidadeProcesso) As modEnuProcessoLC.enuCategoriaProcessoPNCP

		Select Case finalidade
			Case modEnuProcessoLC.enuFinalidadeProcesso.PROCESSO_ADMINISTRATIVO, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_COMCOM_CASCAR, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_VISITAS_TECNICAS, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_AUTO_REGULARIZACAO
				Return modEnuProcessoLC.enuCategoriaProcessoPNCP.Administrativo

			Case modEnuProcessoLC.enuFinalidadeProcesso.DECLARACAO_BENEFICIOS_DECLARADOS, modEnuProcessoLC.enuFinalidadeProcesso.TELA_INVESTIGADOS, modEnuProcessoLC.enuFinalidadeProcesso.CADASTRO, modEnuProcessoLC.enuFinalidadeProcesso.SEPARADOR_PLOTAGEM, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_DIVULGACAO
				Return modEnuProcessoLC.enuCategoriaProcessoPNCP.Cadastral

			Case modEnuProcessoLC.enuFinalidadeProcesso.DECLARACAO_BENEFICIOS_RESTITUIDOS
				Return modEnuProcessoLC.enuCategoriaProcessoPNCP.Precatorio

			Case modEnuProcessoLC.enuFinalidadeProcesso.PROCESSO_JUDICIAL, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_APOIO_TECNICO, modEnuProcessoLC.enuFinalidadeProcesso.PROCESSO_TRANSITO_JULGAGO
				Return modEnuProcessoLC.enuCategoriaProcessoPNCP.Judicial

			Case modEnuProcessoLC.enuFinalidadeProcesso.TELA_SEFAZ
				Return modEnuProcessoLC.enuCategoriaProcessoPNCP.Orçamentário

			Case modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_PLANEJAMENTO
				Return modEnuProcessoLC.enuCategoriaProcessoPNCP.Tributário

			Case modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_FISCALIZACAO
				Return modEnuProcessoLC.enuCategoriaProcessoPNCP.Restituição

			' Licitação and contrato share a category here, but MapTipoContratacaoCPDefault gives
			' them different codes (1 and 2), because the two mappings are independent.
			Case modEnuProcessoLC.enuFinalidadeProcesso.PROCESSO_LICITACAO, modEnuProcessoLC.enuFinalidadeProcesso.CONTRATO
				Return modEnuProcessoLC.enuCategoriaProcessoPNCP.Procedimentos_Administrativos_Fiscais

			Case modEnuProcessoLC.enuFinalidadeProcesso.TELA_ASSEMBLEIA, modEnuProcessoLC.enuFinalidadeProcesso.MINISTERIO_PUBLICO, modEnuProcessoLC.enuFinalidadeProcesso.FISCALIZACAO_COOPERATIVA, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_TREINAMENTO, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_GERENCIAL, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_ORIENTACOES_ESCRITAS_A_VONTADE_AO_ESCLARECIMENTO, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_ORIENTACOES_ESCRTAS_A_CONVENIENCIA_DA_FISCALIZACAO
				Return modEnuProcessoLC.enuCategoriaProcessoPNCP.Desconhecido

			Case Else
				Return modEnuProcessoLC.enuCategoriaProcessoPNCP.Desconhecido

		End Select

	End Function

	''' <summary>
	''' Picks a default contracting type code per purpose. All 25 purposes generated by GetDados are
	''' listed, so the 0 from Case Else never reaches those rows; it applies only to enum members
	''' added later without a Case here.
	''' </summary>
	Private Function MapTipoContratacaoCPDefault(ByVal finalidade As modEnuProcessoLC.enuFinalidadeProcesso) As Int16

		Select Case finalidade
			Case modEnuProcessoLC.enuFinalidadeProcesso.PROCESSO_ADMINISTRATIVO, modEnuProcessoLC.enuFinalidadeProcesso.PROCESSO_LICITACAO, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_COMCOM_CASCAR
				Return 1

			Case modEnuProcessoLC.enuFinalidadeProcesso.DECLARACAO_BENEFICIOS_DECLARADOS, modEnuProcessoLC.enuFinalidadeProcesso.TELA_INVESTIGADOS, modEnuProcessoLC.enuFinalidadeProcesso.CADASTRO, modEnuProcessoLC.enuFinalidadeProcesso.SEPARADOR_PLOTAGEM, modEnuProcessoLC.enuFinalidadeProcesso.CONTRATO, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_VISITAS_TECNICAS, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_PLANEJAMENTO, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_FISCALIZACAO, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_DIVULGACAO
				Return 2

			Case modEnuProcessoLC.enuFinalidadeProcesso.DECLARACAO_BENEFICIOS_RESTITUIDOS, modEnuProcessoLC.enuFinalidadeProcesso.PROCESSO_JUDICIAL, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_APOIO_TECNICO, modEnuProcessoLC.enuFinalidadeProcesso.PROCESSO_TRANSITO_JULGAGO
				Return 3

			Case modEnuProcessoLC.enuFinalidadeProcesso.TELA_ASSEMBLEIA, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_TREINAMENTO, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_GERENCIAL
				Return 11

			Case modEnuProcessoLC.enuFinalidadeProcesso.MINISTERIO_PUBLICO
				Return 12

			Case modEnuProcessoLC.enuFinalidadeProcesso.TELA_SEFAZ
				Return 4

			Case modEnuProcessoLC.enuFinalidadeProcesso.FISCALIZACAO_COOPERATIVA, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_ORIENTACOES_ESCRITAS_A_VONTADE_AO_ESCLARECIMENTO, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_ORIENTACOES_ESCRTAS_A_CONVENIENCIA_DA_FISCALIZACAO, modEnuProcessoLC.enuFinalidadeProcesso.TELA_COMUNICACAO_AUTO_REGULARIZACAO
				' Four purposes share code 99. Three of them come from different PNCP categories,
				' so the code cannot be inferred from the category.
				Return 99

			Case Else
				Return 0

		End Select

	End Function


	''' <summary>
	''' Row shape stored in the fixed table. The first three properties are the key columns named in
	''' CamposKey.
	''' </summary>
	Public Class clsItem
		Public Property CD_PAIS As Int16
		Public Property CD_UF As Int16
		Public Property CD_FINALIDADE_PROCESSO As Int16
		Public Property DS_FINALIDADE_PROCESSO As String
		''' <summary>
		''' Nullable; Item assigns whatever RetornaIdCategoria returns for the mapped category.
		''' </summary>
		Public Property ID_PNCP_CATEGORIA_PROCESSO As Integer?
		''' <summary>
		''' Declared nullable, but Item always sets a value; the lowest possible value is 0, from
		''' the Case Else branch.
		''' </summary>
		Public Property CODIGO_TIPO_CONTRATACAO_CP As Int16?
		''' <summary>
		''' Set from the boolean passed to Item in GetDados; inactive purposes still have rows.
		''' </summary>
		Public Property FL_ATIVA As Boolean
	End Class

End Class
