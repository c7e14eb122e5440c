' A paginated grid user control that loads records into two containers, a full set in glfDados and
' a filtered set in glfDadosFiltrados, and then derives the page count, the current page and the
' totals from the filtered set. AtualizaDados sets the order: fill the filtered container,
' recompute pages and totals, fill the full container, resize, then raise FiltroDados. The filter
' combo lists the grid columns and keeps each grid column index in ItemData, and typed comparisons
' decide whether a record passes a filter. Custom buttons are new elements of the ofbCadastraNovo
' control array, tracked with their shortcut keys in two containers. Most methods send errors to
' sugTrataErroASComponentes instead of rethrowing.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VBA
Imports VBLibrary.VBRUN
Partial Public Class asGridPaginada
	Inherits SUControls.SUUserControl

	''' <summary>
	''' Rebuilds cboCampos from grid columns 1 to Columns, skipping CPF/CNPJ-typed, hidden and
	''' unnamed columns. Each entry's ItemData keeps its grid column index so other methods can map
	''' the entry back to the column. The entry whose column name equals parCampoFiltroDefault
	''' becomes the selection.
	''' </summary>
	Private Sub subCarregaCboCampos(ByVal parLimparFiltro As Boolean, ByVal parCampoFiltroDefault As String)

		Dim intCont As Short
		Dim intIndice As Short
        Dim strFiltro As String = ""

		Try

            intIndice = -1

			cboCampos.Clear()

			For intCont = 1 To trgDados.Columns

				If Not trgDados.ColumnDataType(intCont) = SUGridColumnDataType.sugCPFCNPJ Then

					If trgDados.ColumnVisible(intCont) Then

						If Not String.IsNullOrEmpty(trgDados.ColumnName(intCont)) Then
							cboCampos.AddItem(trgDados.ColumnName(intCont))
							cboCampos.ItemData(cboCampos.NewIndex) = intCont

							' Only indexes up to QtdeColunas are checked against the default name,
							' so a column past that count is listed but is never selected by
							' default.
							If intCont <= QtdeColunas Then
								If RetornaNomeColuna(intCont) = parCampoFiltroDefault Then
									intIndice = cboCampos.NewIndex
								End If
							End If

						End If
					End If
				End If

			Next

			' With no match, clearing falls back to the first entry. Without clearing, the combo
			' stays unselected at -1.
			If intIndice = -1 And cboCampos.ListCount > 0 And parLimparFiltro Then intIndice = 0

			' The typed filter text is captured before ListIndex changes and written back
			' afterwards when not clearing, so the selection change cannot lose what the user
			' typed.
			strFiltro = mskFiltro.Text

			cboCampos.ListIndex = intIndice

			If parLimparFiltro = False Then mskFiltro.Text = strFiltro

			' With no selected field there is no field type to show, so the type icon and its
			' tooltip are cleared.
			If intIndice = -1 Then
				picTipoCampo.Picture = Nothing
				picTipoCampo.ToolTipText = Nothing
			End If

			If parLimparFiltro Then mskFiltro.Text = Nothing

		Catch ex As Exception
			sugTrataErroASComponentes(Err, "subCarregaCboCampos")
		End Try
	End Sub

	''' <summary>
	''' Page count is the ceiling of filtered records over records per page, with 0 per page treated
	''' as 1. For example, 45 records at 20 per page gives 2.25, and Int(2.25) &lt;&gt; 2.25, so 3
	''' pages. 40 records gives exactly 2, so 2 pages. 0 records gives 0 pages.
	''' </summary>
	Private Sub subAtualizaNumeroPaginas()
		Try
			Dim dblDiv As Double

            dblDiv = QtdeRegistrosFiltrados / IIf(glfRegistrosPorPagina = 0, 1, glfRegistrosPorPagina)
			glfNumeroPaginas = If(Int(dblDiv) = dblDiv, dblDiv, Int(dblDiv) + 1)
            lblNumeroPaginas.Caption = glfNumeroPaginas

		Catch ex As Exception
			sugTrataErroASComponentes(Err, "subAtualizaNumeroPaginas")
		End Try
	End Sub

	''' <summary>
	''' Pages are recomputed before the page index is reset, and the current page is refilled last.
	''' Page -1 marks that neither container holds a record.
	''' </summary>
	Private Sub subAtualizaDados()
		subAtualizaNumeroPaginas()

        If QtdeRegistrosFiltrados > 0 OrElse QtdeRegistros > 0 Then
			glfPagina = 1
		Else
			glfPagina = -1
		End If

		subPreencheDadosAtuais()
	End Sub
	''' <summary>
	''' Permite ajustar o tamanho de determinada coluna do grid conforme a necessidade
	''' </summary>
	''' <param name="parColuna">Nome da coluna</param>
	''' <param name="parTamanho">Tamanho em pixels que deseja ajustar a coluna</param>
	''' <remarks>
	''' <code>
	''' 'Ajustando o tamanho da coluna Nome
	''' gridPaginada.AtualizaTamanhoColuna("Nome", 2000)
	''' </code>
	''' </remarks>
	Public Sub AtualizaTamanhoColuna(ByVal parColuna As String, ByVal parTamanho As Short, Optional ByVal parMontarGrid As Boolean = True)

		Try
            ' A column name that is not found is ignored silently and nothing is changed.
            If Not Me.ExisteColuna(parColuna) Then Exit Sub
            trgDados.ColumnWidth(Me.funRetornaIndiceColuna(parColuna)) = parTamanho
			' Passing False lets a caller make several column changes and refresh once at the end,
			' for example through MontaGrid.
			If parMontarGrid Then
				trgDados.Refresh(sugGridRefreshIconHeaderDefault)
			End If

		Catch ex As Exception
			sugTrataErroASComponentes(Err, "AtualizaTamanhoColuna")
		End Try
	End Sub
	''' <summary>
	''' Permite alterar o título de determinada coluna do grid conforme a necessidade
	''' </summary>
	''' <param name="parColuna">Nome da coluna</param>
	''' <param name="parTitulo">Novo título</param>
	''' <remarks>
	''' <code>
	''' 'Alterando o titulo da coluna de manchete
	''' gridPaginada.AtualizaTituloColuna("dsManchete", "Manchete")
	''' </code>
	''' </remarks>
	Public Sub AtualizaTituloColuna(ByVal parColuna As String, ByVal parTitulo As String, Optional ByVal parMontarGrid As Boolean = True)
        Dim intCont As Short

		Try
            If Not Me.ExisteColuna(parColuna) Then Exit Sub

            trgDados.ColumnName(funRetornaIndiceColuna(parColuna)) = parTitulo

			' The matching combo entry is found through ItemData (its grid column index),
			' comparing the column name case-insensitively, and only the first match is renamed.
			' Entries whose index exceeds QtdeColunas are never compared.
			For intCont = 0 To cboCampos.ListCount - 1
				If cboCampos.ItemData(intCont) <= QtdeColunas Then
					If StrComp(Me.RetornaNomeColuna(cboCampos.ItemData(intCont)), parColuna, vbTextCompare) = 0 Then
						cboCampos.List(intCont) = parTitulo
						Exit For
					End If
				End If
			Next

			If parMontarGrid Then
				trgDados.Refresh(sugGridRefreshIconHeaderDefault)
			End If

		Catch ex As Exception
			sugTrataErroASComponentes(Err, "AtualizaTituloColuna")
		End Try

	End Sub
	''' <summary>
	''' Permite atualizar o grid caso necessario (metodo em desuso)
	''' </summary>
	''' <remarks>
	''' <code>
	''' gridPaginada.MontaGrid()
	''' </code>
	''' </remarks>
	Public Sub MontaGrid()
		Try
			trgDados.Refresh(sugGridRefreshIconHeaderDefault)
		Catch ex As Exception
			sugTrataErroASComponentes(Err, "MontaGrid")
		End Try
	End Sub
	''' <summary>
	''' Shows the filtered record count with a plural suffix: 1 gives "1 Registro", while 0 or 2
	''' give "Registros". It then raises AtualizaValorTotal with the sum of glfCampoTotal over the
	''' filtered container. With no total field the event carries 0 and lblValorTotal is left
	''' unchanged.
	''' </summary>
	Private Sub subAtualizaTotal()
		Dim curValor As Decimal
		curValor = 0
		Try
            lblTotalRegistros.Caption = QtdeRegistrosFiltrados & " Registro" & If(QtdeRegistrosFiltrados = 1, Nothing, "s")

			If Not glfCampoTotal = String.Empty Then
				' The condition "1=1" puts no restriction on the sum, so every filtered record
				' counts.
				curValor = glfDadosFiltrados.SumWhere(glfCampoTotal, "1=1")
				RaiseEvent AtualizaValorTotal(curValor)

				lblValorTotal.Caption = Format6(curValor, "###,###,##0.00")
			Else
				RaiseEvent AtualizaValorTotal(curValor)
			End If
		Catch ex As Exception
			sugTrataErroASComponentes(Err, "subAtualizaTotal")
		End Try
	End Sub
	''' <summary>
	''' Permite limpar todos os dados utilizados pelo grid alem de remover as colunas e selecoes
	''' </summary>
	''' <remarks>
	''' <code>
	''' gridPaginada.Limpa()
	''' </code>
	''' </remarks>
	Public Sub Limpa()

		Try
			' Both containers are emptied before the filter is cleared and the data recomputed, so
			' the grid ends with 0 pages, page -1 and a zero record count. The clear-filter button
			' handler is called directly, as if it had been clicked.
			glfDados.DeleteAll()
			glfDadosFiltrados.DeleteAll()
			Call ofbLimpaFiltro_Click()
			subAtualizaDados()
			subAtualizaTotal()
		Catch ex As Exception
			sugTrataErroASComponentes(Err, "Limpa")
		End Try
	End Sub
	''' <summary>
	''' Permite limpar a selecao atual do grid
	''' </summary>
	''' <remarks>
	''' <code>
	''' gridPaginada.LimpaSelecao()
	''' </code>
	''' </remarks>
	Public Sub LimpaSelecao()
		Try
			trgDados.RowIndex = 0
		Catch ex As Exception
			sugTrataErroASComponentes(Err, "LimpaSelecao")
		End Try
	End Sub
	''' <summary>
	''' Permite atualizar os dados do grid a partir de uma SQL
	''' Este processo consiste em executar a instrução sql informada
	''' e atualizar os dados do grid com o seu resultado
	''' </summary>
	''' <param name="parSQL">instrução SELECT válida</param>
	''' <remarks>
	''' <code>
	''' 'SQL que deve retornar todas as colunas e todas as linhas que serao exibidas
	''' gridPaginada.AtualizaDadosSQL("SELECT * FROM tabela")
	''' </code>
	''' </remarks>
	Public Sub AtualizaDadosSQL(ByVal parSQL As String)
		Dim conDados As SULibrary.clsContainer
		Try
			conDados = New SULibrary.clsContainer
			' The SQL result goes through the same AtualizaDados path as a caller-supplied
			' container. The local reference is released on both the success path and the error
			' path.
			conDados.LoadFromSQL(parSQL)
			Call Me.AtualizaDados(conDados)
			conDados = Nothing
		Catch ex As Exception
			sugTrataErroASComponentes(Err, "AtualizaDadosSQL")
			conDados = Nothing
		End Try
	End Sub
	''' <summary>
	''' Permite atualizar as informacoes atuais do grid forcando uma nova exibicao dos dados
	''' </summary>
	''' <param name="parDados">Container com as informacoes a serem exibidas pelo grid</param>
	''' <remarks>
	''' O container nao deve ser null e apresentar pelo menos um registro data em parDados
	''' <code>
	''' gridPaginada.AtualizaDados(conDadosGrid)
	''' </code>
	''' </remarks>
	Public Sub AtualizaDados(ByVal parDados As SULibrary.clsContainer)

		Try
			' The filtered container is filled first because subAtualizaDados and subAtualizaTotal
			' read QtdeRegistrosFiltrados and glfDadosFiltrados. The full container is filled only
			' after pages and totals are computed.
			Call ExibeMensagemAtualizacao("Atualizando os dados...", False)
            Call subCarregaRegistrosContainer(parDados, glfDadosFiltrados)
            Call subAtualizaDados()
            Call subAtualizaTotal()

            Call subCarregaRegistrosContainer(parDados, glfDados)
            UserControl_Resize(True)
			' The update message is hidden on both the success and error paths, so it is never
			' left on screen after an exception.
			Call OcultaMensagemAtualizacao()
			' FiltroDados is raised only after a load with no error.
			RaiseEvent FiltroDados()
		Catch ex As Exception
			sugTrataErroASComponentes(Err, "AtualizaDados")
			Call OcultaMensagemAtualizacao()
		End Try
	End Sub
	''' <summary>
	''' Este metodo nao pode ser invocado diretamente pelo usuario
	''' </summary>
	Public Sub AtualizaGrid()
		' There is no error handler here, so an exception from Refresh reaches the caller.
		trgDados.Refresh(sugGridRefreshIconHeaderDefault)
	End Sub

	''' <summary>
	''' Reads the named field of the container's current record with the accessor that matches its
	''' DataType, then hands the value to ConteudoFiltroPassouComparacao with that same type. Memo
	''' and YesNo fields are read as booleans.
	''' </summary>
	Private Function FiltraDadosContainer(ByVal parContainer As SULibrary.clsContainer, ByVal parCampo As String, ByVal parOperador As SULibrary.enuContainerComparisonOperator, ByVal parValorFiltro As Object) As Boolean
		Dim objValor As Object

		Select Case parContainer.FieldByName(parCampo).DataType
			Case SULibrary.enuContainerDataType.ctnString
				objValor = parContainer.FieldByName(parCampo).AsString
			Case SULibrary.enuContainerDataType.ctnInteger
				objValor = parContainer.FieldByName(parCampo).AsInteger
			Case SULibrary.enuContainerDataType.ctnCurrency
				objValor = parContainer.FieldByName(parCampo).AsCurrency
			Case SULibrary.enuContainerDataType.ctnDate
				objValor = parContainer.FieldByName(parCampo).AsDate
			Case SULibrary.enuContainerDataType.ctnBoolean, SULibrary.enuContainerDataType.ctnMemo, SULibrary.enuContainerDataType.ctnYesNo
				objValor = parContainer.FieldByName(parCampo).AsBoolean
			Case Else
				objValor = parContainer.FieldByName(parCampo).AsObject
		End Select

		FiltraDadosContainer = Me.ConteudoFiltroPassouComparacao(objValor, parContainer.FieldByName(parCampo).DataType, parOperador, parValorFiltro)

	End Function
	Private Function ConteudoFiltroPassouComparacao(ByVal parValor As Object, ByVal parDataType As SULibrary.enuContainerDataType, ByVal parOperador As SULibrary.enuContainerComparisonOperator, ByVal parValorFiltro As Object) As Boolean
		Dim blnRetorno As Boolean
		blnRetorno = False
		Try
			' Pattern and list operators force a string comparison whatever the field type. For
			' example, an integer 1230 tested with ctnLike against "23" is compared as text and
			' passes.
			Select Case parOperador
				Case SULibrary.enuContainerComparisonOperator.ctnEndsLike, SULibrary.enuContainerComparisonOperator.ctnLike, SULibrary.enuContainerComparisonOperator.ctnStartsLike, SULibrary.enuContainerComparisonOperator.ctnListHas, SULibrary.enuContainerComparisonOperator.ctnListHasNot
					parDataType = enuContainerDataType.ctnString
			End Select

			Select Case parDataType
				Case SULibrary.enuContainerDataType.ctnString
					Dim strValor As String
					Dim strValorFiltro As String

					' Both sides are stripped of punctuation and leading zeros before comparing.
					' For example, "012.345" becomes "12345" and is ctnEqual to a filter of
					' "12345".
					strValor = funRemoveCaracteresEspeciais(CStr(parValor))
					strValorFiltro = funRemoveCaracteresEspeciais(CStr(parValorFiltro))
					Select Case parOperador
						Case SULibrary.enuContainerComparisonOperator.ctnEqual
							blnRetorno = StrComp(strValor, strValorFiltro, vbTextCompare) = 0
						Case SULibrary.enuContainerComparisonOperator.ctnNotEqual
							blnRetorno = StrComp(strValor, strValorFiltro, vbTextCompare) <> 0
						Case SULibrary.enuContainerComparisonOperator.ctnGreaterThan
							blnRetorno = StrComp(strValor, strValorFiltro, vbTextCompare) > 0
						Case SULibrary.enuContainerComparisonOperator.ctnLessThan
							blnRetorno = StrComp(strValor, strValorFiltro, vbTextCompare) < 0
						Case SULibrary.enuContainerComparisonOperator.ctnGreaterEqual
							blnRetorno = StrComp(strValor, strValorFiltro, vbTextCompare) >= 0
						Case SULibrary.enuContainerComparisonOperator.ctnLessEqual
							blnRetorno = StrComp(strValor, strValorFiltro, vbTextCompare) <= 0
						Case SULibrary.enuContainerComparisonOperator.ctnStartsLike
							' Prefix match: the left part of the value, sized by Len6 of the
							' filter, is compared case-insensitively with the filter.
							blnRetorno = StrComp(Strings.Left(strValor, Len6(strValorFiltro)), strValorFiltro, vbTextCompare) = 0
						Case SULibrary.enuContainerComparisonOperator.ctnLike
							' Substring match: the record passes when the filter occurs anywhere
							' in the value, ignoring case.
							blnRetorno = InStr(1, strValor, strValorFiltro, vbTextCompare) > 0
						Case SULibrary.enuContainerComparisonOperator.ctnEndsLike
							blnRetorno = StrComp(Strings.Right(strValor, Len6(strValorFiltro)), strValorFiltro, vbTextCompare) = 0
						Case SULibrary.enuContainerComparisonOperator.ctnListHas
							' Both strings are wrapped in commas before the containment test, so
							' the value has to appear between delimiters and not merely inside
							' another item.
							blnRetorno = InStr(1, "," & strValorFiltro & ",", "," & strValor & ",", vbTextCompare) > 0
						Case SULibrary.enuContainerComparisonOperator.ctnListHasNot
							blnRetorno = InStr(1, "," & strValorFiltro & ",", "," & strValor & ",", vbTextCompare) = 0
					End Select
				' Numeric, date and boolean branches support only the six relational operators.
				' Any other operator leaves the result False.
				Case SULibrary.enuContainerDataType.ctnInteger
					Dim lngValor As Long
					Dim lngValorFiltro As Long

					' A filter text that cannot convert to Long throws here. The handler then
					' reports it and the record fails the filter.
					lngValor = CLng(parValor)
					lngValorFiltro = CLng(parValorFiltro)
					Select Case parOperador
						Case SULibrary.enuContainerComparisonOperator.ctnEqual
							blnRetorno = lngValor = lngValorFiltro
						Case SULibrary.enuContainerComparisonOperator.ctnNotEqual
							blnRetorno = lngValor <> lngValorFiltro
						Case SULibrary.enuContainerComparisonOperator.ctnGreaterThan
							blnRetorno = lngValor > lngValorFiltro
						Case SULibrary.enuContainerComparisonOperator.ctnLessThan
							blnRetorno = lngValor < lngValorFiltro
						Case SULibrary.enuContainerComparisonOperator.ctnGreaterEqual
							blnRetorno = lngValor >= lngValorFiltro
						Case SULibrary.enuContainerComparisonOperator.ctnLessEqual
							blnRetorno = lngValor <= lngValorFiltro
					End Select
				Case SULibrary.enuContainerDataType.ctnCurrency
					Dim decValor As Decimal
					Dim decValorFiltro As Decimal

					' Currency values are compared as Decimal, so there is no floating-point
					' rounding in equality tests.
					decValor = CDec(parValor)
					decValorFiltro = CDec(parValorFiltro)
					Select Case parOperador
						Case SULibrary.enuContainerComparisonOperator.ctnEqual
							blnRetorno = decValor = decValorFiltro
						Case SULibrary.enuContainerComparisonOperator.ctnNotEqual
							blnRetorno = decValor <> decValorFiltro
						Case SULibrary.enuContainerComparisonOperator.ctnGreaterThan
							blnRetorno = decValor > decValorFiltro
						Case SULibrary.enuContainerComparisonOperator.ctnLessThan
							blnRetorno = decValor < decValorFiltro
						Case SULibrary.enuContainerComparisonOperator.ctnGreaterEqual
							blnRetorno = decValor >= decValorFiltro
						Case SULibrary.enuContainerComparisonOperator.ctnLessEqual
							blnRetorno = decValor <= decValorFiltro
					End Select
				Case SULibrary.enuContainerDataType.ctnDate
					Dim datValor As Date
					Dim datValorFiltro As Date

					' Both sides go through CDate6 before comparing, so a filter given as text is
					' compared as a date.
					datValor = CDate6(parValor)
					datValorFiltro = CDate6(parValorFiltro)
					Select Case parOperador
						Case SULibrary.enuContainerComparisonOperator.ctnEqual
							blnRetorno = datValor = datValorFiltro
						Case SULibrary.enuContainerComparisonOperator.ctnNotEqual
							blnRetorno = datValor <> datValorFiltro
						Case SULibrary.enuContainerComparisonOperator.ctnGreaterThan
							blnRetorno = datValor > datValorFiltro
						Case SULibrary.enuContainerComparisonOperator.ctnLessThan
							blnRetorno = datValor < datValorFiltro
						Case SULibrary.enuContainerComparisonOperator.ctnGreaterEqual
							blnRetorno = datValor >= datValorFiltro
						Case SULibrary.enuContainerComparisonOperator.ctnLessEqual
							blnRetorno = datValor <= datValorFiltro
					End Select
				Case SULibrary.enuContainerDataType.ctnBoolean, SULibrary.enuContainerDataType.ctnMemo, SULibrary.enuContainerDataType.ctnYesNo
					Dim blnValor As Boolean
					Dim blnValorFiltro As Boolean

					blnValor = CBool(parValor)
					blnValorFiltro = CBool(parValorFiltro)
					Select Case parOperador
						Case SULibrary.enuContainerComparisonOperator.ctnEqual
							blnRetorno = blnValor = blnValorFiltro
						Case SULibrary.enuContainerComparisonOperator.ctnNotEqual
							blnRetorno = blnValor <> blnValorFiltro
						Case SULibrary.enuContainerComparisonOperator.ctnGreaterThan
							blnRetorno = blnValor > blnValorFiltro
						Case SULibrary.enuContainerComparisonOperator.ctnLessThan
							blnRetorno = blnValor < blnValorFiltro
						Case SULibrary.enuContainerComparisonOperator.ctnGreaterEqual
							blnRetorno = blnValor >= blnValorFiltro
						Case SULibrary.enuContainerComparisonOperator.ctnLessEqual
							blnRetorno = blnValor <= blnValorFiltro
					End Select
			End Select

			' A DataType outside the five handled groups matches no case and returns False, so
			' such records never pass a filter.
			ConteudoFiltroPassouComparacao = blnRetorno
		Catch ex As Exception
			sugTrataErroASComponentes(Err, "ConteudoFiltroPassouComparacao")
			ConteudoFiltroPassouComparacao = False
		End Try
	End Function

	''' <summary>
	''' Normalises text for filter comparisons. It removes . : / \ ? - * , ; and then strips leading
	''' zeros. For example, "00.1-2" becomes "0012" and then "12". On error it returns an empty
	''' string.
	''' </summary>
	Private Function funRemoveCaracteresEspeciais(ByVal parValor As String) As String

		Try
			Dim strRetorno As String

            strRetorno = parValor
            strRetorno = Replace(strRetorno, ".", Nothing)
            strRetorno = Replace(strRetorno, ":", Nothing)
            strRetorno = Replace(strRetorno, "/", Nothing)
            strRetorno = Replace(strRetorno, "\", Nothing)
            strRetorno = Replace(strRetorno, "?", Nothing)
            strRetorno = Replace(strRetorno, "-", Nothing)
            strRetorno = Replace(strRetorno, "*", Nothing)
            strRetorno = Replace(strRetorno, ",", Nothing)
            strRetorno = Replace(strRetorno, ";", Nothing)

			' The loop runs until the first character is no longer "0", so an all-zero value such
			' as "000" becomes an empty string.
			While Strings.Left(strRetorno, 1) = "0" 'Remove zeros do inicio
				strRetorno = Mid(strRetorno, 2)
			End While

            funRemoveCaracteresEspeciais = strRetorno
        Catch ex As Exception
            sugTrataErroASComponentes(Err, "funRemoveCaracteresEspeciais")
            funRemoveCaracteresEspeciais = String.Empty
        End Try

    End Function
    ''' <summary>
    ''' Appends a line to mskTempo with parMensagem followed by the elapsed time since
    ''' parMilisegundos, formatted as hh:mm:ss:ms. For example, 3723456 ms gives 3723 s with 456 ms
    ''' left, which is 1 h, 2 min, 3 s, shown as "01:02:03:456". The milliseconds are not
    ''' zero-padded, and the message is joined to the time with no separator.
    ''' </summary>
    Public Sub subAdicionaMensagemTempo(ByVal parMensagem As String, ByRef parMilisegundos As Integer)
        Dim lngDiferenca As Integer
        Dim lngSegundos As Integer
        Dim lngHoras As Integer
        Dim lngMinutos As Integer

        Try
            lngDiferenca = GetTickCount - parMilisegundos
            ' Because the parameter is ByRef, the caller's variable is reset to now, so successive
            ' calls time consecutive steps.
            parMilisegundos = GetTickCount

            lngSegundos = CInt(Fix(lngDiferenca / 1000))

            ' Keeps only the milliseconds left over after the whole seconds were taken out above.
            lngDiferenca = lngDiferenca - CInt(Fix(lngDiferenca / 1000)) * 1000

            lngHoras = CInt(Fix(lngSegundos / 3600))
            lngMinutos = CInt(Fix((lngSegundos Mod 3600) / 60))
            lngSegundos = (lngSegundos Mod 3600) Mod 60

            If Not String.IsNullOrEmpty(mskTempo.Text) Then mskTempo.Text &= vbNewLine
            mskTempo.Text &= parMensagem & Format6(lngHoras, "00") & ":" & Format6(lngMinutos, "00") & ":" & Format6(lngSegundos, "00") & ":" & lngDiferenca

        Catch ex As Exception
            sugTrataErroASComponentes(Err, "subAdicionaMensagemTempo")
        End Try
    End Sub

    ''' <summary>
    ''' Permite adicionar botões com funcoes personalizadas ao grid
    ''' </summary>
    ''' <param name="parNmBotao">Nome para identificação do botão</param>
    ''' <param name="parToolTipText">Texto que será exibido ao passar o mouse sobre o botão</param>
    ''' <param name="parImagem">Ícone exibido pelo botão</param>
    ''' <param name="parTeclaAtalho">Tecla de Atalho</param>
    ''' <param name="parImagemDesabilitado">Ícone exibido, caso o parHabilitado seja = False</param>
    ''' <param name="parHabilitado">Habilita ou nao o botao</param>
    ''' <remarks>
    ''' <para>Exemplo de utilização:</para><code>gridPaginada.AdicionaBotaoPersonalizado("cmdTeste", "Botão de Teste", Resources.Error)</code>
    ''' </remarks>
    Public Sub AdicionaBotaoPersonalizado(ByVal parNmBotao As String, ByVal parToolTipText As String, ByVal parImagem As System.Drawing.Image, Optional ByVal parTeclaAtalho As VBRUN.KeyCodeConstants = VBRUN.KeyCodeConstants.vbKeyControl, Optional ByVal parImagemDesabilitado As System.Drawing.Image = Nothing, Optional ByVal parHabilitado As Boolean = True)
        ' Custom buttons are extra elements of the ofbCadastraNovo control array. Each one's name,
        ' array index and optional shortcut are recorded in glfBotoesPersonalizados, and shortcuts
        ' are also recorded in glfTeclasAtalho so they cannot repeat.
        Dim sngLeft As Single
        Dim intTabIndex As Short

        Try
            ' Err.Raise jumps to the Catch block, which reports the message and leaves no button
            ' added.
            If parNmBotao = Nothing Then Err.Raise(65500, , "É necessário informar um nome para o botão.")
            sngLeft = 0

            ' The first button is placed after ofbConsultaEstendida, or after ofbCadastraNovo(0)
            ' when that is shown, because the later check overrides the earlier one. If neither is
            ' shown, Left and TabIndex start at 0. Each later button follows the last one
            ' registered.
            If glfBotoesPersonalizados.Count = 0 Then
                If glfExibeConsultaEstendida = True Then
                    sngLeft = ofbConsultaEstendida.Left + ofbConsultaEstendida.Width
                    intTabIndex = ofbConsultaEstendida.TabIndex
                End If

                If glfExibeCadastraNovo = True Then
                    sngLeft = ofbCadastraNovo(0).Left + ofbCadastraNovo(0).Width
                    intTabIndex = ofbCadastraNovo(0).TabIndex
                End If
            Else
                glfBotoesPersonalizados.MoveLast()
                sngLeft = ofbCadastraNovo(glfBotoesPersonalizados.FieldByName("Indice").AsInteger).Left + ofbCadastraNovo(glfBotoesPersonalizados.FieldByName("Indice").AsInteger).Width
                intTabIndex = ofbCadastraNovo(glfBotoesPersonalizados.FieldByName("Indice").AsInteger).TabIndex
            End If

            ' The new button takes the next tab stop and sits CONST_ESPACAMENTOBOTOES to the right
            ' of the previous control.
            intTabIndex = intTabIndex + 1
            sngLeft += CONST_ESPACAMENTOBOTOES

            glfBotoesPersonalizados.Insert()
            glfBotoesPersonalizados.FieldByName("nmBotao").AsString = parNmBotao
            ' Indice comes from the container's Count right after Insert, and that value is the
            ' element loaded into the control array below.
            glfBotoesPersonalizados.FieldByName("Indice").AsInteger = glfBotoesPersonalizados.Count

            ' vbKeyControl is the default and means no shortcut. Otherwise a key already held by
            ' another button is rejected, and the error message names that button.
            If parTeclaAtalho <> VBRUN.KeyCodeConstants.vbKeyControl Then
                If glfTeclasAtalho.Locate("TeclaAtalho", parTeclaAtalho) Then Err.Raise(65500, , "A Tecla de Atalho informada não pode ser utilizada pois ela já é utilizada pelo seguinte botão:" & vbNewLine & glfTeclasAtalho.FieldByName("dsBotao").AsString)
                glfBotoesPersonalizados.FieldByName("TeclaAtalho").AsInteger = parTeclaAtalho
                glfTeclasAtalho.Insert()
                glfTeclasAtalho.FieldByName("TeclaAtalho").AsInteger = parTeclaAtalho
                ' The shortcut's owner is described by its tooltip, or by the button name when the
                ' tooltip is empty.
                glfTeclasAtalho.FieldByName("dsBotao").AsString = If(parToolTipText <> String.Empty, parToolTipText, parNmBotao)
            End If

            ' The array element is loaded, given its images and position, and moved into
            ' fraBotoesPersonalizados before being shown. The frame is then resized to fit it.
            ofbCadastraNovo.Load(glfBotoesPersonalizados.FieldByName("Indice").AsInteger)
            ofbCadastraNovo(glfBotoesPersonalizados.FieldByName("Indice").AsInteger).ToolTipText = parToolTipText
            ofbCadastraNovo(glfBotoesPersonalizados.FieldByName("Indice").AsInteger).Picture = parImagem
            ofbCadastraNovo(glfBotoesPersonalizados.FieldByName("Indice").AsInteger).DisabledPicture = parImagemDesabilitado

            ofbCadastraNovo(glfBotoesPersonalizados.FieldByName("Indice").AsInteger).Left = sngLeft
            ofbCadastraNovo(glfBotoesPersonalizados.FieldByName("Indice").AsInteger).Container = fraBotoesPersonalizados
            ofbCadastraNovo(glfBotoesPersonalizados.FieldByName("Indice").AsInteger).Enabled = parHabilitado
            ofbCadastraNovo(glfBotoesPersonalizados.FieldByName("Indice").AsInteger).Visible = True
            ofbCadastraNovo(glfBotoesPersonalizados.FieldByName("Indice").AsInteger).TabIndex = intTabIndex
            subRedimensionaFrameBotoesPersonalizados()

        Catch ex As Exception
            sugTrataErroASComponentes(Err, "AdicionaBotaoPersonalizado")
        End Try

    End Sub
    ''' <summary>
    ''' Permite obter o objeto de botao do grid (usado para alterar informacoes do botao por exemplo)
    ''' </summary>
    ''' <param name="parNmBotao">Nome do botao</param>
    ''' <remarks>
    ''' <code>
    ''' 'Obtendo a referencia do botao
    ''' cmd = gridPaginada.BotaoPersonalizado("cmdTeste")
    ''' 'Alterando o tooltiptext do botao
    ''' cmd.ToolTipText = "Descrição do botão"
    ''' </code>
    ''' </remarks>
    Public Function BotaoPersonalizado(ByVal parNmBotao As String) As Object
        Try
            If glfBotoesPersonalizados.Locate("nmBotao", parNmBotao) Then
                BotaoPersonalizado = ofbCadastraNovo(glfBotoesPersonalizados.FieldByName("Indice").AsInteger)
                Exit Function
            End If

        Catch ex As Exception
            sugTrataErroASComponentes(Err, "BotaoPersonalizado")
        End Try

        BotaoPersonalizado = Nothing
    End Function

    ''' <summary>
    ''' Releasing the control's resources is delegated to UserControl_Terminate_VB6.
    ''' </summary>
    Private Sub ClearDisposableFields()

        Me.UserControl_Terminate_VB6()

    End Sub

End Class
