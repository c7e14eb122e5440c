Option Strict Off
Option Explicit On

Imports VBLibrary

Partial Module modCALCULO

#Region " Constantes "

#End Region


#Region " Funções Auxiliares "

	''' <summary>
	''' Esta função tem por finalidade localizar um determinado calendario de acordo com os códigos de
	''' parametros passados. O retorno indicará o índice na matriz onde o elemento foi localizado
	''' 
	''' Parametros obrigatórios:
	''' -------------------------
	''' PtpCalendario
	''' PAusencia
	''' 
	''' Parametros Opcionais
	''' ----------------------
	''' PsqIntervalo
	''' PdtCompetencia
	''' </summary>
	''' <returns></returns>
	''' <remarks>
	''' Este retorno corresponde ao indice que deverá ser utilizado para identificar o elemento na matriz da escala</remarks>
	Public Function Calendario_Index(ByVal PtpCalendario As Short,
									 ByVal PAusencia As Short,
									 ByVal PVerba As Short,
									 Optional ByVal PsqIntervalo As Object = 0,
									 Optional ByVal PdtCompetencia As Object = "") As Short
		Dim lTamanho As Short
		Dim lContador As Short
		Dim lIndexEncontrado As Short

		' A zero interval and an empty competence switch those filters off.
		If VB6VariantMethods.IsMissing6(PsqIntervalo) Then PsqIntervalo = 0
		If VB6VariantMethods.IsMissing6(PdtCompetencia) Then PdtCompetencia = ""

		'-- Recupera tamanho da matriz
		lTamanho = VB6ArrayMethods.UBound6(MatrizInstalacaoCalendario, 1)

		lIndexEncontrado = 0
		' Starts at 1, so position 0 is never returned as a match; a zero result means nothing
		' matched. The first match wins, so later duplicates are never returned.
		For lContador = 1 To lTamanho
			' With no absence code, only calendar type and, when PVerba is above zero, the pay
			' item decide; interval and competence are ignored.
			If PAusencia = 0 Then
				If MatrizInstalacaoCalendario(lContador).tpCalendario = PtpCalendario Then
					If PVerba > 0 Then
						If PVerba = MatrizInstalacaoCalendario(lContador).cdVerbaHorasDia Then
							lIndexEncontrado = lContador
							Exit For
						End If
					Else
						lIndexEncontrado = lContador
						Exit For
					End If
				End If
			Else
				' Competence is checked only together with an interval above zero; a competence
				' given alone falls through to the type-and-absence match below.
				If PsqIntervalo > 0 And PdtCompetencia <> "" Then
					If MatrizInstalacaoCalendario(lContador).tpCalendario = PtpCalendario And _
					   MatrizInstalacaoCalendario(lContador).cdSituacao = PAusencia And _
					   MatrizInstalacaoCalendario(lContador).sqIntervalo = PsqIntervalo And _
					   MatrizInstalacaoCalendario(lContador).dtCompetenciaIntervalo = PdtCompetencia Then
						lIndexEncontrado = lContador
						Exit For
					End If
				ElseIf PsqIntervalo > 0 Then
					If MatrizInstalacaoCalendario(lContador).tpCalendario = PtpCalendario And _
					   MatrizInstalacaoCalendario(lContador).cdSituacao = PAusencia And _
					   MatrizInstalacaoCalendario(lContador).sqIntervalo = PsqIntervalo Then
						lIndexEncontrado = lContador
						Exit For
					End If
				Else
					If MatrizInstalacaoCalendario(lContador).tpCalendario = PtpCalendario And _
					   MatrizInstalacaoCalendario(lContador).cdSituacao = PAusencia Then
						lIndexEncontrado = lContador
						Exit For
					End If
				End If
			End If
		Next

		'-- Retorno da função
		Return lIndexEncontrado
	End Function

#End Region

End Module
