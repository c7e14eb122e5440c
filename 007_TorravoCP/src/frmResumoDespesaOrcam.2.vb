' A partial form that holds the period, month, unit and fund-source controls together with helper
' routines for two tasks. The first prints level-1 and level-2 headings from CategoriaEconomica
' when a category's leading digits differ from the previous one. The second keeps the
' locTypFonteRecurso array and the trgFonteRecurso row count in step, so that grid row r matches
' array element r.
Imports Torravo.CP.modConstantesGerais
Imports Torravo.CP.modCP
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports Torravo.CP.modExportaDados
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports SUControls
Imports CP.ExportadorStimulsoft
Imports System.Windows.Forms

Partial Public Class frmResumoDespesaOrcam
	Inherits SUControls.SUForm

	''' <summary>
	''' Controls for the date range, the monthly selector with its spinner and month-name label, the
	''' unit code, the fund-source grid and its listing options.
	''' </summary>
	Public WithEvents fraPeriodo As SUControls.SUFrame
	Public WithEvents mskdtInicial As SUControls.SUMask
	Public WithEvents mskdtFinal As SUControls.SUMask
	Public WithEvents Frame1 As SUControls.SUFrame
	Public WithEvents chkListaCodigoAplicacao As SUControls.SUCheckBox
	Public WithEvents chkListaFonteRecurso As SUControls.SUCheckBox
	Public WithEvents trgFonteRecurso As SUControls.SUGrid
	Public WithEvents Frame3D4 As SUControls.SUFrame
	Public WithEvents mskcdUG As SUControls.SUMask
	Public WithEvents fraMensal As SUControls.SUFrame
	Public WithEvents mskdtMesInicial As SUControls.SUMask
	Public WithEvents SpndtMes As VBLibrary.VB6UpDown
	Public WithEvents lbldsMesExtenso As SUControls.SULabel
	Public WithEvents fraOpcao As SUControls.SUFrame
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
	Public WithEvents fraListar As SUControls.SUFrame
	Public WithEvents chkListaEmpenhadoBruto As SUControls.SUCheckBox

	''' <summary>
	''' Skipped entirely when the first digit is 7, or when it is 9 and the movement year is 2002 or
	''' later. The two heading checks are independent, so one call can print both headings, one of
	''' them, or neither.
	''' </summary>
	Private Sub CatEconSintetico()


		' CatEconSintetico
		'    Descrição: Quando uma Categoria Economica Sintetica estiver associada a uma NE que contenha
		'               itens analiticos, imprime a categoria sintetica. Ex: 1.1.2 - item 01,02  , 1.2.3 - item 03
		'    Parametros: Nenhum
		'    Retorno: Nenhum
		'    Assinatura:  CatEconSintetico

		If Not (Year(VariaveisGlobais.glbDtMovimento) >= 2002 And Val(Mid(locCatEconomica, 1, 1)) = 9) AndAlso Val(Mid(locCatEconomica, 1, 1)) <> 7 Then

			'Verifica SE ELA JA NAO FOI IMPRESSA

			If Mid(locCatEconomica, 1, 1) <> Mid(locCatEconomicaAnt, 1, 1) And ((locidCatDespesa = 3 And Val(Mid(locCatEconomica, 1, 1)) <> 9) Or locidCatDespesa <> 3) Then

				' A level-1 heading is the row whose levels 2 to 7 are all zero.
				glbSQL = "SELECT * FROM CategoriaEconomica"
				glbSQL &= " WHERE cdCategoriaNivel1 = " & Val(Mid(locCatEconomica, 1, 1))
				glbSQL &= " AND cdCategoriaNivel2 = 0"
				glbSQL &= " AND cdCategoriaNivel3 = 0"
				glbSQL &= " AND cdCategoriaNivel4 = 0"
				glbSQL &= " AND cdCategoriaNivel5 = 0"
				glbSQL &= " AND cdCategoriaNivel6 = 0"
				glbSQL &= " AND cdCategoriaNivel7 = 0"

				' If the recordset cannot be created, the routine exits without trying the level-2
				' heading.
				If Not supCreateRecordset(glbSQL, Nothing, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpDynaset, glbPlataforma, snpCatEconomica) Then Exit Sub

				' Prints only when a matching heading row exists. snpCatEconomica is closed after
				' each query so that the next query can reuse it.
				If Not Me.snpCatEconomica.EOF Then
					Call ImprimeCatEconomica()
				End If

				Me.snpCatEconomica.Close()

			End If

			' Only the second character is compared. For example, "3190" after "3390" prints the
			' heading for levels 3 and 1 here, and prints no level-1 heading.
			If Mid(locCatEconomica, 2, 1) <> Mid(locCatEconomicaAnt, 2, 1) And ((locidCatDespesa = 3 And Val(Mid(locCatEconomica, 1, 1)) <> 9) Or locidCatDespesa <> 3) Then

				glbSQL = " SELECT * FROM CategoriaEconomica"
				glbSQL &= " WHERE cdCategoriaNivel1 = " & Val(Mid(locCatEconomica, 1, 1))
				glbSQL &= " AND cdCategoriaNivel2 = " & Val(Mid(locCatEconomica, 2, 1))
				glbSQL &= " AND cdCategoriaNivel3 = 0"
				glbSQL &= " AND cdCategoriaNivel4 = 0"
				glbSQL &= " AND cdCategoriaNivel5 = 0"
				glbSQL &= " AND cdCategoriaNivel6 = 0"
				glbSQL &= " AND cdCategoriaNivel7 = 0"

				If Not supCreateRecordset(glbSQL, Nothing, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpDynaset, glbPlataforma, snpCatEconomica) Then Exit Sub

				If Not Me.snpCatEconomica.EOF Then
					Call ImprimeCatEconomica()
				End If

				Me.snpCatEconomica.Close()

			End If

		End If

	End Sub

	''' <summary>
	''' Growing the array by one and then setting Rows to the new upper bound keeps row r mapped to
	''' element r. For example, an upper bound of 3 becomes 4, and the grid shows 4 rows.
	''' </summary>
	Private Sub IncluiNovaLinha()


		' IncluiNovaLinha
		'    Descrição: Inclui uma linha na grid e redimensiona o vetor que armazena os dados da grid
		'    Parametros: nao ha
		'    Retorno: nao há retorno
		'    Assinatura:  IncluiNovaLinha

		ReDim Preserve locTypFonteRecurso(VBLibrary.VB6ArrayMethods.UBound6(locTypFonteRecurso, 1) + 1)

		trgFonteRecurso.Rows = VBLibrary.VB6ArrayMethods.UBound6(locTypFonteRecurso, 1)

	End Sub

	Private Sub ExcluiLinha()


		' ExcluiLinha
		'    Descrição: Exclui uma linha na grid e redimensiona o vetor que armazena os dados da grid
		'    Parametros: nao ha
		'    Retorno: nao há retorno
		'    Assinatura:  ExcluiLinha

		If Me.trgFonteRecurso.RowIndex > 0 Then

			' Shifts each later element down one slot, copying only cdFonteRecurso and
			' cdAplicacao. With 4 rows and row 2 selected, element 3 is copied to 2 and element 4
			' to 3, and then the array shrinks to 3.
			For Me.locContador = Me.trgFonteRecurso.RowIndex + 1 To Me.trgFonteRecurso.Rows
				locTypFonteRecurso(Me.locContador - 1).cdFonteRecurso = locTypFonteRecurso(Me.locContador).cdFonteRecurso
				locTypFonteRecurso(Me.locContador - 1).cdAplicacao = locTypFonteRecurso(Me.locContador).cdAplicacao
			Next

			ReDim Preserve locTypFonteRecurso(VBLibrary.VB6ArrayMethods.UBound6(locTypFonteRecurso, 1) - 1)

			' When the last row was removed, a blank row is added back so the grid never becomes
			' empty.
			If VBLibrary.VB6ArrayMethods.UBound6(locTypFonteRecurso, 1) = 0 Then

				Call IncluiNovaLinha()

			Else
				Me.trgFonteRecurso.Rows = VBLibrary.VB6ArrayMethods.UBound6(locTypFonteRecurso, 1)
				Me.trgFonteRecurso.Refresh(0)

			End If

		Else

			' With no row selected, nothing is deleted and focus returns to the fund-source
			' checkbox.
			Call supVoltaCampo(Me.chkListaFonteRecurso)

		End If

	End Sub

End Class
