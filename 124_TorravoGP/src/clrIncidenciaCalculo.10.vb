' Checks and updates the tax incidences of pay items (verbas) for a form-bound controller. Each
' verba code is read from the last four characters of a list entry, so the same Mid/Format6
' extraction appears in several methods. zzzAtualizaIncidenciaTributaria compares the codes in
' glfIncidenciaAnterior with those now in lstVerbaIncidenciaPositivo. It asks glfclseSocialRubrica
' to update each verba that was removed or added. funValidaIncidencia picks a validator from the
' origin incidence code, and funValidaINSS checks the verba's INSS tax code against the accepted
' codes, warning the user on a conflict.
Imports VBLibrary
Imports GP.DAO
Imports SUControls.SUStandardButton
Imports SUControls.SUCommandButton
Imports SULibrary.modSULIB
Imports SUControls.SUMask
Imports SUControls
Imports SUControls.SUDataGrid
Imports LayoutsESocial.BO
Imports LayoutsESocial.BO.eSocial
Imports LayoutsESocial.BO.eSocial.Arquivos

Partial Public Class clrIncidenciaCalculo
	Inherits SULibrary.SUControlador

	'Dados para Seleção de Funcionario
	Private dadosSelecaoFuncionario As Seleciona = New Seleciona

	'---------------------------------------------------------------------------------------
	' Rotinas        : Declarações
	'---------------------------------------------------------------------------------------
	' Descrição      : Declarações Globais
	'---------------------------------------------------------------------------------------

	Private locMsg As String = ""

	Private locIncidenciaWork As String = ""

	Friend Structure glfTypeVerba
		Dim cdVerba As Short
	End Structure


	''' <summary>
	''' Hands the owning form to the SUControlador base.
	''' </summary>
	Public Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub

	''' <summary>
	''' Returns False as soon as any update call fails, leaving later verbas unprocessed; returns
	''' True only when both passes finish.
	''' </summary>
	Private Function zzzAtualizaIncidenciaTributaria() As Boolean
		zzzAtualizaIncidenciaTributaria = False


		Dim locContIncAnt As Int16
		Dim locCont As Int16
		Dim locContVerba As Integer
		Dim locInc14 As Boolean

		' First pass finds previous verbas that are no longer in the list. A zero code counts as
		' found, so it is never updated. With an empty list, every nonzero previous code is
		' updated.
		For locContIncAnt = 0 To VB6ArrayMethods.UBound6(glfIncidenciaAnterior, 1)
			locInc14 = True
			For locCont = 0 To lstVerbaIncidenciaPositivo.ListCount - 1
				' Mid starting at Len-3 for 4 characters takes the last four characters, so an
				' entry such as "HORAS EXTRAS 0150" gives "0150", read as 150.
				locContVerba = VB6Methods.Format6(Trim(Mid(lstVerbaIncidenciaPositivo.List(locCont), VB6Methods.Len6(lstVerbaIncidenciaPositivo.List(locCont)) - 3, 4)), "0000", 0, 0)

				If glfIncidenciaAnterior(locContIncAnt).cdVerba = 0 Or glfIncidenciaAnterior(locContIncAnt).cdVerba = locContVerba Then
					locInc14 = False
					Exit For
				End If
			Next

			If locInc14 Then
				If glfIncidenciaAnterior(locContIncAnt).cdVerba <> 0 Then
					If Not Me.glfclseSocialRubrica.VerbaAtualizaIncidenciaTributaria(glfIncidenciaAnterior(locContIncAnt).cdVerba) Then
						Exit Function
					End If
				End If
			End If
		Next

		' Second pass finds list verbas missing from the previous set, that is, newly added ones.
		For locCont = 0 To lstVerbaIncidenciaPositivo.ListCount - 1
			locInc14 = True
			locContVerba = VB6Methods.Format6(Trim(Mid(lstVerbaIncidenciaPositivo.List(locCont), VB6Methods.Len6(lstVerbaIncidenciaPositivo.List(locCont)) - 3, 4)), "0000", 0, 0)
			For locContIncAnt = 0 To VB6ArrayMethods.UBound6(glfIncidenciaAnterior, 1)
				If glfIncidenciaAnterior(locContIncAnt).cdVerba = locContVerba Then
					locInc14 = False
					Exit For
				End If
			Next
			If locInc14 Then
				If Not Me.glfclseSocialRubrica.VerbaAtualizaIncidenciaTributaria(CShort(locContVerba)) Then
					Exit Function
				End If
			End If
		Next

		Return True

	End Function

	Private Function subContainInArray(ByVal parVerba As Short,
									   ByVal arr() As Short)
		' When glbContVerbasAt is zero, the array is not scanned and the result is False whatever
		' arr holds.
		subContainInArray = False
		If glbContVerbasAt <> 0 Then
			For Each arrCell As Object In arr
				If arrCell = parVerba Then
					subContainInArray = True
					Exit For
				End If
			Next
		End If
	End Function

	Private Function funValidaIncidencia(ByVal parIncOrigem As Int16, ByVal parNmVerba As String) As Boolean

		Dim locClseSocialValida As clseSocialValida = New clseSocialValida
		Dim locCdVerba As Int16

		' Uses the same last-four-character extraction as zzzAtualizaIncidenciaTributaria. The
		' validators look up this numeric code, while the full name is used only in messages and
		' the ignore check.
		locCdVerba = VB6Methods.Format6(Trim(Mid(parNmVerba, VB6Methods.Len6(parNmVerba) - 3, 4)), "0000", 0, 0)

		funValidaIncidencia = False

		' Verbas flagged to ignore incidence pass without any further validation.
		If locClseSocialValida.IgnorarIncidenciaTributaria(parNmVerba) Then
			funValidaIncidencia = True
			Exit Function
		Else
			' Each origin maps to a validator and the tax codes it accepts. For example, origin
			' 3121 sends the verba to funValidaIRRF, which accepts 13, 31, 0 or 1. Origins not
			' listed are accepted.
			Select Case parIncOrigem
				Case 3123	'INSS
					funValidaIncidencia = funValidaINSS(locCdVerba, parNmVerba, 11, 21, 0, 1)
				Case 3159	'INSS SOBRE A PREVIDENCIA
					funValidaIncidencia = funValidaINSS(locCdVerba, parNmVerba, 11, 21, 0, 1)
				Case 3152	'INSS PROVISAO RESCISAO
					funValidaIncidencia = funValidaINSS(locCdVerba, parNmVerba, 11, 0, 1)
				Case 3162	'INSS CUSTO
					funValidaIncidencia = funValidaINSS(locCdVerba, parNmVerba, 11, 21, 0, 1)
				Case 3124	'INSS PROVISAO RESCISAO 13
					funValidaIncidencia = funValidaINSS(locCdVerba, parNmVerba, 12, 22, 0, 1)
				Case 3126	'INSS PROVISAO RESCISAO FERIAS
					funValidaIncidencia = funValidaINSS(locCdVerba, parNmVerba, 12, 22, 0, 1)
				Case 3125	'INSS PROVISAO 13
					funValidaIncidencia = funValidaINSS(locCdVerba, parNmVerba, 11, 21, 0, 1)
				Case 1390	'INSS 13o SALARIO
					funValidaIncidencia = funValidaINSS(locCdVerba, parNmVerba, 22, 0, 1)
				Case 3120	'IRRF
					funValidaIncidencia = funValidaIRRF(locCdVerba, parNmVerba, 11, 31, 0, 1)
				Case 3122	'IRRF PROVISAO RESCISAO 13
					funValidaIncidencia = funValidaIRRF(locCdVerba, parNmVerba, 12, 31, 0, 1)
				Case 3121	'IRRF PROVISAO 13
					funValidaIncidencia = funValidaIRRF(locCdVerba, parNmVerba, 13, 31, 0, 1)
				Case 3127	'IRRF PROVISAO RESCISAO FERIAS
					funValidaIncidencia = funValidaIRRF(locCdVerba, parNmVerba, 15, 31, 0, 1)
				Case 3180	'FGTS
					funValidaIncidencia = funValidaFGTS(locCdVerba, parNmVerba, 11, 0, 1)
				Case 3164	'FGTS PROVISAO RESCISAO
					funValidaIncidencia = funValidaFGTS(locCdVerba, parNmVerba, 11, 0, 1)
				Case 3181	'FGTS 13o SALARIO
					funValidaIncidencia = funValidaFGTS(locCdVerba, parNmVerba, 11, 0, 1)
				Case 3236	'FGTS RESCISORIO
					funValidaIncidencia = funValidaFGTS(locCdVerba, parNmVerba, 11, 0, 1)
				Case 3182	'CUSTO DIRIGENTE SINDICAL
					funValidaIncidencia = funValidaSIND(locCdVerba, parNmVerba, 11, 0, 1)
				Case Else
					funValidaIncidencia = True
			End Select
		End If




	End Function

	Private Function funValidaINSS(ByVal parIncMovida As Int16, ByVal parNmVerba As String, ByVal ParamArray cdCampoOk() As Object) As Boolean

		Dim locTributacao As Short
		Dim locCont As Short

		Dim locClseSocialRubrica As clseSocialRubrica = New clseSocialRubrica

		Try

			' Looks up the verba's INSS tax code by its numeric code, which arrives as
			' parIncMovida.
			locTributacao = locClseSocialRubrica.IncidenciaTributariaINSS(parIncMovida)

			funValidaINSS = False

			' The result is True if the looked-up code equals any of the ParamArray values. With
			' (11, 21, 0, 1), a code of 21 passes and 15 fails.
			For locCont = VB6ArrayMethods.LBound6(cdCampoOk, 1) To VB6ArrayMethods.UBound6(cdCampoOk, 1)
				If cdCampoOk(locCont) = locTributacao Then
					funValidaINSS = True
				End If
			Next

			If Not funValidaINSS Then
				supSMsgBox("A Verba " & parNmVerba & " gera conflito com a Incidência Tributária de Previdência.", SULibrary.SUMensagem.suExclamacao Or SULibrary.SUMensagem.suOK)
			End If

			locClseSocialRubrica = Nothing

		Catch excecao As Exception
			' An exception raised by the lookup leaves the result at the Boolean default False
			' after the translated error is shown.
			supSMsgBox(supRetornaErroTraduzido(Err, True), SULibrary.SUMensagem.suParada Or SULibrary.SUMensagem.suOK)
		End Try


	End Function

End Class
