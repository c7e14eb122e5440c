' Partial controller for job-function movements: it loads contract situations into an array
' indexed by code, fills LocMovimento grid rows from the holder's Funcionario record when a row
' names a substituted holder, looks up formatted lotação codes, and drives report breaks. The
' break routines share state through fields: Analisar_Quebra_De_Cargo compares each cargo with
' locCdCargoAnterior, prints locVlrTotalCargo and may set locSaltarDePagina, while
' Analisar_Quebra_De_Nivel keeps locTabNiveis as a stack of per-level totals topped by
' locIndNivel. Both read the current snpControleQuebra row, so that recordset must be positioned
' before they are called. Database calls go through supCreateRecordset, whose False result is
' treated as success.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentoFuncao
	Inherits SULibrary.SUControlador

	Dim locPrimeiraVez As Short
	Dim snpInstalacaoGeral As VBLibrary.DAORecordset
	Dim snpFuncionario As VBLibrary.DAORecordset
	Dim snpMovimentoFuncao As VBLibrary.DAORecordset
	Private LocCdCargo As Short
	Private locNrNivel As Short
	Private locRetorno As Short
	Private LocNivel As Short
	Private locContador As Short
	Private LocVlSalarioAnterior As Double
	Private locLen As Short
	Private LocnrNivelQuadroLotacao As Short
	Private locUtilizaAtoLegal As Short
	Private snpAto As VBLibrary.DAORecordset
	Private LocAux As Short
	Private locCdMatriculaSubstituto As Integer
	Private locsqContratoSubstituto As Short
	Private locCdCargoAnterior As Short
	''' <summary>
	''' Count accumulated for the current cargo; reset to 0 on every cargo change and printed only
	''' when above 0.
	''' </summary>
	Private locVlrTotalCargo As Double
	''' <summary>
	''' Set to True (-1) by a cargo break that calls for a page skip.
	''' </summary>
	Private locSaltarDePagina As Short
	Private locQuebrouCargo As Short
	Private snpControleQuebra As VBLibrary.DAORecordset
	Private snpDataControl As VBLibrary.DAORecordset
	Private snpMovimentoGera As VBLibrary.DAORecordset
	Private locImprimeCabecalho As Short
	''' <summary>
	''' Stack of per-level totals; locIndNivel is the index of its deepest open entry.
	''' </summary>
	Private locTabNiveis() As Torravo.GP.GlbTotais
	Private locIndNivel As Short
	Private locImprimeTotal As Short
	Private locNivelCabecalho As Short
	Private LocTamanhoMascara As Short
	Private locCancelaProcesso As Boolean
	Private LocMantemFormAberto As Boolean
	Private locLinha As Double
	Private LoccdMatricula As Double
	Private locMensagem As Double
	Private locPossuiIntegracaoEDUSoft As Boolean
	Private objEDUSoftIntegracao As Torravo.GP.clsEDUAlteracoesCadastrais

	'   ---------------------------------------------------------------------------
	'   -                               PROPERTYS                                 -
	'   ---------------------------------------------------------------------------

	'   ---------------------------------------------------------------------------
	'    propriedade SelecaoFuncionario (Object)
	'    Classe para seleção dos funcionarios
	Private WithEvents SelecaoFuncionario As Torravo.GP.clsSelecionarFuncionario

	Dim lofChamouSeleciona, lofEfetuouLeitura As Boolean
	Dim ArraySituacaoContrato() As SituacaoContrato
	Dim LocMovimento() As typMovimento
	Dim LocMovimentoSeq() As typMovimento
	Dim ArrayAnterior() As typMovimento
	Dim glfHistorico As clsHistorico
	Dim glfQuadroVagas As clsQuadroVagas

	Public WithEvents trgMovimentoFuncao As SUControls.ISUGrid

	Public ReadOnly Property QuadroVagas() As clsQuadroVagas
		Get
			Return glfQuadroVagas
		End Get
	End Property

	Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)

		' Nothing happens while the cargo repeats; on a change the old cargo's total is printed
		' first, then the tracker moves to the new cargo and the count restarts.
		If locCdCargoAnterior <> CargoLido Then
			If locVlrTotalCargo > 0 Then
				locQuebrouCargo = True
				locImprimeTotal = 0
				Call modSUPRINT.supImprimeLinha("                   Total do Cargo ", "<CR>")
				' The quantity is right-aligned in a four-character field after 61 spaces.
				Call modSUPRINT.supImprimeLinha(VB6Methods.String6(61, " ") & "Quantidade ==> " & VB6Methods.Format6(locVlrTotalCargo, "@@@@", 0, 0), "")
				Call modSUPRINT.supImprimeLinha("", "")
			End If

			' Antes era igual se passar neste ponto vinha forçando salto de pagina
			' Por isto foi alterada para As <= 
			' Agora por necessidade de salto antes de imprimir o total já era necessario imprimir
			' rodapé e nivel se chegava a outra lotação
			' Modificado o construtu para enxergar o flag glbSaltouPagina colocando o sinal de not junto
			' Onde  glbSaltou = -1 e Notglbsaltou = 0
			'                         ...  = 0      Notglbsaltou < > 0
			If ((snpControleQuebra![nrNivel].Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) Or (dadosSelecaoFuncionario.inCargoSaltaPagina)) And Not glbSaltouPagina Then
				' A skip is requested when the current level is numerically at most the configured
				' skip level, or when every cargo change skips, but never right after a page was
				' skipped, since glbSaltouPagina is -1 then and Not gives 0.
				locSaltarDePagina = True
			End If
			locCdCargoAnterior = CargoLido
			locVlrTotalCargo = 0
		End If

	End Sub

	Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
		Dim X As Short

		' Deeper level than the top: push a fresh entry. Same level: close the entry only if the
		' lotação changed, adding its read count into the parent. Shallower level: unwind the
		' stack.
		If locTabNiveis(locIndNivel).Nivel < NivelLido Then
			locIndNivel = locIndNivel + 1
			Call Inicializar_Array_De_Niveis(locIndNivel, 0)
		Else
			If locTabNiveis(locIndNivel).Nivel = NivelLido Then
				If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra![cdLotacao].Value Then
					locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
					Call Imprimir_Totais_Por_Nivel(locIndNivel)
					Call Inicializar_Array_De_Niveis(locIndNivel, 0)
				End If
			Else

				' Walks indices from the top down to NivelLido, adding each entry's count into the
				' one above, printing it and reinitialising it; entries past NivelLido get -1, the
				' one at NivelLido gets 0.
				For X = locIndNivel To NivelLido Step -1
					If X > 0 Then
						locTabNiveis(X - 1).reglidos = locTabNiveis(X - 1).reglidos + locTabNiveis(X).reglidos
					End If
					Call Imprimir_Totais_Por_Nivel(X)
					If X > NivelLido Then
						Call Inicializar_Array_De_Niveis(X, -1)
					Else
						Call Inicializar_Array_De_Niveis(X, 0)
					End If
				Next X
				' After the loop X is NivelLido - 1, so the top becomes NivelLido; e.g.
				' locIndNivel 3 and NivelLido 1 print entries 3, 2, 1 and leave locIndNivel at 1,
				' while NivelLido 0 ends with X at -1 and the top at 0.
				locIndNivel = IIf(X >= 0, X + 1, 0)
			End If
		End If
	End Sub

	Private Function BuscaLotacao(ByVal PLocal As Object) As String
		Dim rdoCargos As VBLibrary.DAORecordset

		' A single space is returned when the query fails or finds no lotação.
		BuscaLotacao = " "

		glbSQL = " Select * from " & "lotacao where cdLocal = " & PLocal

		glbSQL = glbSQL & " anD cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

		If Not supCreateRecordset((glbSQL), False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Tipo_dbOpenSnapshot, glbPlataforma, rdoCargos) Then
			If Not rdoCargos.EOF Then
				' Only the first matching row is used; its cdLotacao is formatted with the
				' organograma's dsMascara.
				BuscaLotacao = supEditaMascara(CStr(rdoCargos("cdLotacao").Value), BuscaDescricao("Organograma", dadosSelecaoFuncionario.cdOrganograma, "cdOrganograma", "dsMascara", ""))

				rdoCargos.Close()

			End If
		End If

	End Function

	Private Sub CamposTitular(ByVal pLinha As Object)
		Dim codTitular As Integer
		Dim rdoDados As VBLibrary.DAORecordset

		'Se o Movimento foi gerado pela rotina de Assume Substituto
		If Trim(LocMovimento(pLinha).campo15) <> "" Then
			' A holder code with a hyphen is rebuilt by dropping the last two characters and
			' appending the last one, so "1234-5" becomes "12345" before it is assigned to the
			' Integer; without a hyphen Val reads the leading number.
			If InStr(LocMovimento(pLinha).campo15, "-") Then
				codTitular = Mid(LocMovimento(pLinha).campo15, 1, Len(LocMovimento(pLinha).campo15) - 2) & Mid(LocMovimento(pLinha).campo15, Len(LocMovimento(pLinha).campo15), 1)
			Else
				codTitular = Val(LocMovimento(pLinha).campo15)
			End If

			glbSQL = "SELECT Funcionario.cdLocal,  Funcionario.cdCargo, Funcionario.sqVaga "

			glbSQL = glbSQL & " FROM Funcionario "

			glbSQL = glbSQL & " WHERE cdMatricula = " & codTitular
			' campo16 carries the holder's contract sequence, paired with the matricula to find
			' one contract.
			glbSQL = glbSQL & " AND sqContrato = " & Val(LocMovimento(pLinha).campo16)

			If Not supCreateRecordset((glbSQL), False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Tipo_dbOpenSnapshot, glbPlataforma, rdoDados) Then
				If Not rdoDados.EOF Then
					' The row's cargo code, cargo text from LeituraCargo, local and campo13 are
					' overwritten with the holder's data, then the grid is refreshed so the change
					' shows.
					LocMovimento(pLinha).campo1 = CStr(rdoDados("cdCargo").Value)
					LocMovimento(pLinha).campo2 = LeituraCargo(CStr(CShort(rdoDados("cdCargo").Value)))
					LocMovimento(pLinha).campo12 = CStr(rdoDados("cdlocal").Value)
					LocMovimento(pLinha).campo13 = "0"
					trgMovimentoFuncao.Refresh(0)
				End If

				rdoDados.Close()

			End If
		End If

	End Sub

	Private Sub CamposTitularSeq(ByVal pLinha As Object)
		Dim codTitular As Integer
		Dim rdoDados As VBLibrary.DAORecordset

		'Se o Movimento foi gerado pela rotina de Assume Substituto
		If Trim(LocMovimentoSeq(pLinha).campo15) <> "" Then
			If InStr(LocMovimentoSeq(pLinha).campo15, "-") Then
				' Same holder code decoding as CamposTitular, applied to LocMovimentoSeq.
				codTitular = Mid(LocMovimentoSeq(pLinha).campo15, 1, Len(LocMovimentoSeq(pLinha).campo15) - 2) & Mid(LocMovimentoSeq(pLinha).campo15, Len(LocMovimentoSeq(pLinha).campo15), 1)
			Else
				codTitular = Val(LocMovimentoSeq(pLinha).campo15)
			End If

			glbSQL = "SELECT Funcionario.cdLocal,  Funcionario.cdCargo, Funcionario.sqVaga "

			glbSQL = glbSQL & " FROM Funcionario "

			glbSQL = glbSQL & " WHERE cdMatricula = " & codTitular
			glbSQL = glbSQL & " AND sqContrato = " & Val(LocMovimentoSeq(pLinha).campo16)

			If Not supCreateRecordset((glbSQL), False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Tipo_dbOpenSnapshot, glbPlataforma, rdoDados) Then

				rdoDados.Close()

			End If
		End If

	End Sub

	Private Sub CarregaSituacaoContrato()
		' Reset to one empty slot so an empty table still leaves a valid array.
		ReDim ArraySituacaoContrato(0)
		' Descending order puts the highest code first, so the array is sized once from that row
		' and every later code fits as a direct index; codes with no row keep default entries.
		glbSQL = "Select * from " & "SituacaoContrato order by cdSituacaoContrato desc"

		If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Tipo_dbOpenSnapshot, glbPlataforma) Then
			With glbSnapShot
				If Not .EOF Then
					ReDim Preserve ArraySituacaoContrato(!cdSituacaoContrato.Value)
					Do Until .EOF
						ArraySituacaoContrato(!cdSituacaoContrato.Value).dsSituacaoContrato = !dsSituacaoContrato.Value
						' A stored 1 becomes -1, the VB True value, so it tests as True in
						' Boolean-style checks; other values are kept as read.
						ArraySituacaoContrato(!cdSituacaoContrato.Value).inSubstitui = If(!inSubstitui.Value = 1, -1, !inSubstitui.Value)
						ArraySituacaoContrato(!cdSituacaoContrato.Value).inLiberaVaga = !inLiberaVaga.Value
						.MoveNext()
					Loop
				End If
				.Close()
			End With
		End If
	End Sub

End Class
