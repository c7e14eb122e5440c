Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary


Partial Public Class frmDecretoOrcamentario
	Inherits SUControls.SUForm
	
	'==============================================================
	'Programa: frmdecreto.frm
	'Descricao: Acompanha dos Limites de empenho do Decreto com
	'           a execu vigente.
	'
	'Data: 25 / 02 / 2000
	'==============================================================
	'Parametros: gloCodigoOrgao               - Codigo do Orgao Selecionado
	'            gloRelatorioOriginal         - Se True, utiliza o PPA ORIGINAL
	'            gloAnoRelatorio              - Ano Orcamentario para Pesquisa
	'            gloTipoRelatorio             - tipo de relatorio:
	' 1 - Selecao de Orgao e Unidade                 /   formPESQUNIDADE
	' 2 - Analitico (Dotacao)                        /   formEXTRATOORCAMENTARIO
	' 3 - Selecao de Orgao, Funcao e Subfuncao      /   formPESQUNIDADE_FUNCAO
	' 4 - Analitico (Dotacao)                        /   formDETALHADA_FUNCAO_SUBFUNCAO
	' 5 - Selecao de Orgao e Unidade                 /   formPESQUNIDADE
	' 6 - Selecao de Unidade                         /   formCONSOLIDADOUNIDADE
	' 7 - Selecao de Projeto                         /   formCONSOLIDADO_PROJETO
	'
	' glbParametroNegativo         - Imprimir Valores Negativos
	' gloOperacao                  - Sintetico / Analitico
	'==============================================================
	
	'    Handle                          - Handle do Relatorio
	'    Error                           - Erro Rotina
	'    snpCategoriaAux                 - Snapshorts de Consulta
	'    snpCategoria                    - Categorias do Orçamento
	'    snpValores                      - Valores do Orçamento
	'    snpSubProjetoSubAtividade       - busca auxiliar
	'    locCategoriaNivel1Ant           - Variaveis auxiliares
	'    locCategoriaNivel2Ant           - Variaveis auxiliares
	'    locCategoriaNivel3Ant           - Variaveis auxiliares
	'    locSQLAux2                      - Variavel caracter Auxiliar
	'    locOrgao                        - Codigo do Orgao
	'    locUnidade                      - Codigo da Unidade
	'    locFuncao                       - Codigo de Funcao
	'    locPrograma                     - Codigo de Programa
	'    locSubprograma                  - Codigo de Subprograma
	'    locProjetoAtividade             - Codigo de Projeto/Atividade
	'    locSubProjetoSubAtividade       - Codigo de SubProjeto/SubAtividade
	'    locdsOrgaoAnterior              - Nome do Orgao Anterior
	'    locdsUnidadeAnterior            - Nome da Unidade Anterior
	'    locdsFuncaoAnterior             - Nome da Funcao Anterior
	'    locdsSubfuncaoAnterior          - Nome da Subfuncao Anterior
	'    locdsOrgaoUnidade               - Nome do Orgao ou Unidade Orçamentaria
	'    locVlOrcado                     - Valor Orcado
	'    locTrimestre1                   - Valor Programação Trimestre 1
	'    locTrimestre2                   - Valor Programação Trimestre 2
	'    locTrimestre3                   - Valor Programação Trimestre 3
	'    locTrimestre4                   - Valor Programação Trimestre 4
	'    locLinha                        - Montagem da Linha
	'    locChavePrev                    - Chave do Registro Anterior
	'    locMesReferencia                - Mes de Referencia do Relatorio
	'    snpOrgao                        - Hierarquia da Estrutura do Orçamento
	'    locCategoriaPrincipal           - Categoria de Valores anteriores para Linha principal
	'    locSnapShotValoresAberto        - Guarda se suprecordset snpValores está aberto
	
	Private Sub funTotalizaNivel5()
		
		locVlOrcado = 0
		locTrimestre1 = 0
		locTrimestre2 = 0
		locTrimestre3 = 0
		locTrimestre4 = 0
		
		locChavePrev = ""
		
		If Not snpValores.EOF Then
			' The position is saved before summing because the loop moves past the group, and the
			' caller still needs the starting row.
			locChavePrev = VB6Support.CloneArray6(Of Byte)(snpValores.Bookmark, False)
			Do While True
				
				' Rows are summed only while they match every level of locCategoriaPrincipal and
				' the current body keys, so matching rows must be consecutive; the ORDER BY in
				' funTotalizaOrgao keeps them so. For "31901100" the levels read are Nivel1 3,
				' Nivel2 1, Nivel3 90, Nivel4 11 and Nivel5 0.
				If snpValores.Item("Nivel1").Value <> Val(Mid(locCategoriaPrincipal, 1, 1)) Or snpValores.Item("Nivel2").Value <> Val(Mid(locCategoriaPrincipal, 2, 1)) Or snpValores.Item("Nivel3").Value <> Val(Mid(locCategoriaPrincipal, 3, 2)) Or snpValores.Item("Nivel4").Value <> Val(Mid(locCategoriaPrincipal, 5, 2)) Or snpValores.Item("Nivel5").Value <> Val(Mid(locCategoriaPrincipal, 7, 2)) Or locOrgao <> snpValores.Item("cdOrgao").Value Or locUnidade <> snpValores.Item("cdUnidade").Value Or locFuncao <> snpValores.Item("cdFuncao").Value Or locPrograma <> snpValores.Item("cdPrograma").Value Or locSubprograma <> snpValores.Item("cdSubprograma").Value Or locProjetoAtividade <> (snpValores.Item("cdDestino").Value & snpValores.Item("cdProjetoAtividade").Value & snpValores.Item("cdSubprojetoSubatividade").Value) Then
					Exit Do
				End If
				' A null amount counts as zero, so one empty field does not make the whole total
				' null.
				locVlOrcado = locVlOrcado + (If(IsNull(snpValores.Item("ValorOrcado").Value), 0, snpValores.Item("ValorOrcado").Value))
				locTrimestre1 = locTrimestre1 + (If(IsNull(snpValores.Item("Trimestre1").Value), 0, snpValores.Item("Trimestre1").Value))
				locTrimestre2 = locTrimestre2 + (If(IsNull(snpValores.Item("Trimestre2").Value), 0, snpValores.Item("Trimestre2").Value))
				locTrimestre3 = locTrimestre3 + (If(IsNull(snpValores.Item("Trimestre3").Value), 0, snpValores.Item("Trimestre3").Value))
				locTrimestre4 = locTrimestre4 + (If(IsNull(snpValores.Item("Trimestre4").Value), 0, snpValores.Item("Trimestre4").Value))
				
				snpValores.MoveNext()
				
				If snpValores.EOF Then
					Exit Do
				End If
			Loop 
			' Going back to the saved row means this total leaves the caller's cursor where it
			' was.
			snpValores.Bookmark = VB6Support.CloneArray6(locChavePrev)
		End If

        ' The category code is masked into 15 characters at column 1, and the description is cut
        ' to 40 characters at column 17.
        SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(locCategoriaPrincipal, "&&&&&&.&&.&&.&&", 0, 0), 15, "E", 1)

        If IsNull(snpCategoria.Item("dsCategoria").Value) Then
            SULibrary.modSUPRINT.supMontaLinha(locLinha, "Categoria não cadastrada", 40, "E", 17)
        Else
            SULibrary.modSUPRINT.supMontaLinha(locLinha, Mid(snpCategoria.Item("dsCategoria").Value, 1, 40), 40, "E", 17)
        End If
		
	End Sub
	
	
	Private Sub funTotalizaNivel6()
		
		locVlOrcado = 0
		locTrimestre1 = 0
		locTrimestre2 = 0
		locTrimestre3 = 0
		locTrimestre4 = 0
		
		locChavePrev = ""
		If Not snpValores.EOF Then
			locChavePrev = VB6Support.CloneArray6(Of Byte)(snpValores.Bookmark, False)
			Do While True
				
				' This is the same test as the level 5 total, with Nivel6 also read from positions
				' 9 and 10 of locCategoriaPrincipal.
				If snpValores.Item("Nivel1").Value <> Val(Mid(locCategoriaPrincipal, 1, 1)) Or snpValores.Item("Nivel2").Value <> Val(Mid(locCategoriaPrincipal, 2, 1)) Or snpValores.Item("Nivel3").Value <> Val(Mid(locCategoriaPrincipal, 3, 2)) Or snpValores.Item("Nivel4").Value <> Val(Mid(locCategoriaPrincipal, 5, 2)) Or snpValores.Item("Nivel5").Value <> Val(Mid(locCategoriaPrincipal, 7, 2)) Or snpValores.Item("Nivel6").Value <> Val(Mid(locCategoriaPrincipal, 9, 2)) Or locOrgao <> snpValores.Item("cdOrgao").Value Or locUnidade <> snpValores.Item("cdUnidade").Value Or locFuncao <> snpValores.Item("cdFuncao").Value Or locPrograma <> snpValores.Item("cdPrograma").Value Or locSubprograma <> snpValores.Item("cdSubprograma").Value Or locProjetoAtividade <> (snpValores.Item("cdDestino").Value & snpValores.Item("cdProjetoAtividade").Value & snpValores.Item("cdSubprojetoSubatividade").Value) Then
					Exit Do
				End If
				locVlOrcado = locVlOrcado + (If(IsNull(snpValores.Item("ValorOrcado").Value), 0, snpValores.Item("ValorOrcado").Value))
				locTrimestre1 = locTrimestre1 + (If(IsNull(snpValores.Item("Trimestre1").Value), 0, snpValores.Item("Trimestre1").Value))
				locTrimestre2 = locTrimestre2 + (If(IsNull(snpValores.Item("Trimestre2").Value), 0, snpValores.Item("Trimestre2").Value))
				locTrimestre3 = locTrimestre3 + (If(IsNull(snpValores.Item("Trimestre3").Value), 0, snpValores.Item("Trimestre3").Value))
				locTrimestre4 = locTrimestre4 + (If(IsNull(snpValores.Item("Trimestre4").Value), 0, snpValores.Item("Trimestre4").Value))
				
				snpValores.MoveNext()
				
				If snpValores.EOF Then
					Exit Do
				End If
			Loop 
			snpValores.Bookmark = VB6Support.CloneArray6(locChavePrev)

            ' The code is written only when snpValores has a current row, but the description
            ' below is written either way.
            SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(locCategoriaPrincipal, "&&&&&&.&&.&&.&&", 0, 0), 15, "E", 1)

        End If

        If IsNull(snpCategoria.Item("dsCategoria").Value) Then
            SULibrary.modSUPRINT.supMontaLinha(locLinha, "Categoria não cadastrada", 40, "E", 17)
        Else
            SULibrary.modSUPRINT.supMontaLinha(locLinha, Mid(snpCategoria.Item("dsCategoria").Value, 1, 40), 40, "E", 17)
        End If

    End Sub
	
	Private Sub funTotalizaOrgao()
		
		locVlOrcado = 0
		locTrimestre1 = 0
		locTrimestre2 = 0
		locTrimestre3 = 0
		locTrimestre4 = 0
		
		' The recordset from the previous body is closed first, because snpValores is reused for
		' each body.
		If locSnapShotValoresAberto Then
			Call snpValores.Close()
		End If
		
		If Not snpOrgao.EOF Then
			glbSQL = "SELECT queryValores.cdOrgao AS cdOrgao, queryValores.cdUnidade AS cdUnidade,"
			glbSQL = glbSQL & " queryValores.cdDepartamento AS cdDepartamento,"
			glbSQL = glbSQL & " queryValores.cdFuncao AS cdFuncao, queryValores.cdPrograma AS cdPrograma,"
			glbSQL = glbSQL & " queryValores.cdSubPrograma AS cdSubPrograma,"
			glbSQL = glbSQL & " queryValores.cdDestino AS cdDestino, queryValores.cdProjetoAtividade AS cdProjetoAtividade,"
			glbSQL = glbSQL & " queryValores.cdSubProjetoSubAtividade AS cdSubProjetoSubAtividade,"
			glbSQL = glbSQL & " queryValores.Nivel1 AS Nivel1, queryValores.Nivel2 AS Nivel2,"
			glbSQL = glbSQL & " queryValores.Nivel3 AS Nivel3, queryValores.Nivel4 AS Nivel4,"
			glbSQL = glbSQL & " queryValores.Nivel5 AS Nivel5, queryValores.Nivel6 AS Nivel6,"
			glbSQL = glbSQL & " queryValores.Nivel7 AS Nivel7, queryValores.ValorOrcado AS ValorOrcado,"
			glbSQL = glbSQL & " queryValores.Trimestre1 AS Trimestre1,"
			glbSQL = glbSQL & " queryValores.Trimestre2 AS Trimestre2,"
			glbSQL = glbSQL & " queryValores.Trimestre3 AS Trimestre3,"
			glbSQL = glbSQL & " queryValores.Trimestre4 AS Trimestre4, queryValores.cdDespesa as cdDespesa"
			glbSQL = glbSQL & " FROM queryValores"
			glbSQL = glbSQL & " WHERE queryValores.cdOrgao = " & snpOrgao.Item("cdOrgao").Value
			' Ordering by body keys and then by Nivel1 to Nivel7 keeps every group consecutive,
			' which the level totals depend on.
			glbSQL = glbSQL & " ORDER BY queryValores.cdOrgao, queryValores.cdUnidade,"
			glbSQL = glbSQL & " queryValores.cdDepartamento,"
			glbSQL = glbSQL & " queryValores.cdFuncao, queryValores.cdPrograma,"
			glbSQL = glbSQL & " queryValores.cdSubPrograma, queryValores.cdDestino, queryValores.cdProjetoAtividade,"
			glbSQL = glbSQL & " queryValores.cdSubProjetoSubAtividade, queryValores.Nivel1,"
			glbSQL = glbSQL & " queryValores.Nivel2, queryValores.Nivel3, queryValores.Nivel4,"
			glbSQL = glbSQL & " queryValores.Nivel5, queryValores.Nivel6, queryValores.Nivel7, QueryValores.cdDespesa"

			' When the open fails, the mouse pointer is restored and the routine exits with all
			' totals at zero and nothing printed.
			If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, _
                      TipoRecordset.TIPO_DYNASET, glbPlataforma, snpValores) Then
				
				VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			
			locSnapShotValoresAberto = True
			
		End If
		
		locChavePrev = ""
		
		If Not snpValores.EOF Then
			locChavePrev = VB6Support.CloneArray6(Of Byte)(snpValores.Bookmark, False)
			' The query is already filtered to one body, so in practice this loop runs to EOF. The
			' cdOrgao test only stops it at a row from a different body.
			locOrgao = snpValores.Item("cdOrgao").Value
			
			'Guarda a chave do registro
			
			Do Until locOrgao <> snpValores.Item("cdOrgao").Value
				locVlOrcado = locVlOrcado + (If(IsNull(snpValores.Item("ValorOrcado").Value), 0, snpValores.Item("ValorOrcado").Value))
				locTrimestre1 = locTrimestre1 + (If(IsNull(snpValores.Item("Trimestre1").Value), 0, snpValores.Item("Trimestre1").Value))
				locTrimestre2 = locTrimestre2 + (If(IsNull(snpValores.Item("Trimestre2").Value), 0, snpValores.Item("Trimestre2").Value))
				locTrimestre3 = locTrimestre3 + (If(IsNull(snpValores.Item("Trimestre3").Value), 0, snpValores.Item("Trimestre3").Value))
				locTrimestre4 = locTrimestre4 + (If(IsNull(snpValores.Item("Trimestre4").Value), 0, snpValores.Item("Trimestre4").Value))
				
				snpValores.MoveNext()
				
				If snpValores.EOF Then
					Exit Do
				End If
			Loop 
			snpValores.Bookmark = VB6Support.CloneArray6(locChavePrev)
		End If
		
		' The bookmark was restored to the body's first row, so the code printed here is that
		' row's cdOrgao, right-aligned in two digits.
		Call supMontaLinha(locLinha, VB6Methods.Format6(snpValores.Item("cdOrgao").Value, "00", 0, 0), 2, "D", 1)
		
		Call supImprimeLinha(locLinha, "")
		
		' The line is cleared to 132 spaces after printing, so the next line starts blank.
		locLinha = VB6Methods.String6(132, " ")
		' The header is repeated when the print moved to a new page.
		If glbSaltouPagina Then
			Call funImprimeCabecalho()
		End If
		
		'*** BUSCA DE ORGAO PARA IMPRESSAO ***
		'Montagem da Linha de Impressao
		locdsOrgaoUnidade = funBuscaOrgaoUnidade(snpValores.Item("cdOrgao").Value, 0, 9999, False)
		
		' An empty description is printed as an uncadastred body, and any other description is cut
		' to 37 characters.
		If locdsOrgaoUnidade = "" Then
			Call supMontaLinha(locLinha, "Órgão não Cadastrado", 37, "E", 1)
		Else
			Call supMontaLinha(locLinha, Mid(locdsOrgaoUnidade, 1, 37), 37, "E", 1)
		End If
		
		Call funImprimeLinha()
		'** FIM BUSCA DE ORGAO PARA IMPRESSAO ***
		
		'** INICIALIZACAO DE VARIAVEIS ***
		locCategoriaNivel1Ant.Value = snpValores.Item("Nivel1").Value
		locCategoriaNivel2Ant.Value = snpValores.Item("Nivel2").Value
		locCategoriaNivel3Ant.Value = snpValores.Item("Nivel3").Value
		
	End Sub
End Class
