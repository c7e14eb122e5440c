' Derives RAIS data for the employee row currently in snpEmpregados: contracted weekly hours and
' the CBO codes of the cargo or function, written into the glf fields. leituraEscala computes
' hours only when the employee's scale exists, and caps them at 44. HorasSemana asks
' GetUltimoMesReferencia for the latest month in glfAnoBase with tpCalculo 1 or 9 entries on topic
' 18 verbas. GetHorasSemanais then either takes a qtHorasSemana override from RAISAcerto or sums
' qtHorasIntegral for that month, divides by 5 and rounds up. LeituraCargo reads CBO codes from
' CargoFuncao when a function is set, else from Cargo; every recordset is read only when
' supCreateRecordset returns False.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary.modSULib
Imports GP.Comum

Partial Public Class clrGeracaoRais
	Inherits SULibrary.SUControlador

	''' <summary>
	''' Counts the distinct calculation types (1 and 9) stored for the month. Returns True when that
	''' count is not exactly one: both types present (2 rows) or none (0 rows) give True, and a
	''' single type gives False. It also stays False when supCreateRecordset returns True.
	''' </summary>
	Private Function RescisaoTransitaFolhaMensal(ByVal PMatricula As String, ByVal pSqContrato As String, ByVal plocAnoBase As Short, ByVal pUltMesRef As String) As Boolean
		Dim rsLocal As VBLibrary.DAORecordset
		RescisaoTransitaFolhaMensal = False
		If Not SULibrary.modSUSQL.supCreateRecordset(String.Format("SELECT tpCalculo 
                         FROM FichaFinanceira 
                        WHERE cdMatricula          = {0}
                          AND sqContrato           = {1}
                          AND Year(dtcompetencia)  = {2}
                          AND MONTH(dtcompetencia) = {3}
                          AND tpCalculo IN(1,9) 
                     GROUP BY tpCalculo ", PMatricula, pSqContrato, plocAnoBase, pUltMesRef), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 2, SULibrary.modSUSQL.glbPlataforma, rsLocal) Then
			RescisaoTransitaFolhaMensal = rsLocal.RecordCount <> 1
		End If

	End Function

	''' <summary>
	''' Returns the month number as a string, or "0" when the base year has no tpCalculo 1 or 9
	''' entry on a topic 18 verba; HorasSemana relies on that "0" to pick the RAISAcerto-only path.
	''' </summary>
	Private Function GetUltimoMesReferencia(ByVal PMatricula As String, ByVal pSqContrato As String, ByVal plocAnoBase As Short) As String

		Dim rsLocal As VBLibrary.DAORecordset

		'******************************************************************************************************
		'Em situações de demissão através do fluxo de rescisão os eventos calculados na rescisão ficam gravados
		'com as referências da competência real do cálculo, ou seja, gravados com a referência da data da demissão
		'********************************************************************************************************
		If Not SULibrary.modSUSQL.supCreateRecordset(String.Format(" SELECT TOP 1 MONTH(dtCompetencia) mes 
                          FROM FichaFinanceira 
                         WHERE cdMatricula = {0}
                           AND sqContrato  = {1}
                           AND tpCalculo IN(9,1) 
                           AND cdVerba IN (
                                             SELECT cdVerba 
                                               FROM RaisVerbaTopico 
                                              WHERE cdTopico = 18
                                           )
                           AND Year(dtcompetencia) = {2}
                     ORDER BY dtcompetencia DESC ", PMatricula, pSqContrato, plocAnoBase), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 2, SULibrary.modSUSQL.glbPlataforma, rsLocal) Then

			If Not rsLocal.EOF Then
				GetUltimoMesReferencia = rsLocal("mes").Value
			Else
				GetUltimoMesReferencia = "0"
			End If

		End If

	End Function

	''' <summary>
	''' Starts at 0 and keeps it when supCreateRecordset returns True or the recordset is at EOF;
	''' otherwise it holds the monthly (tpCalculo 1) sum of qtHorasIntegral on topic 18 verbas.
	''' </summary>
	Private Function CalculaHorasSemanaisRescisao(ByVal PMatricula As String, ByVal pSqContrato As String, ByVal plocAnoBase As Short, ByVal pUltMesRef As String) As Double

		Dim rsLocal As VBLibrary.DAORecordset

		CalculaHorasSemanaisRescisao = 0

		If Not SULibrary.modSUSQL.supCreateRecordset(String.Format(" SELECT SUM(qtHorasIntegral) HorasSemana
                         FROM FichaFinanceira 
                        WHERE cdMatricula = {0}
                          AND sqContrato  = {1}
                          AND tpCalculo   = 1 
                          AND cdVerba IN (
                                            SELECT cdVerba 
                                              FROM RaisVerbaTopico 
                                             WHERE cdTopico = 18
                                          ) 
                         AND YEAR(dtcompetencia)  = {2}
                         AND MONTH(dtcompetencia) = {3}", PMatricula, pSqContrato, plocAnoBase, pUltMesRef), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 2, SULibrary.modSUSQL.glbPlataforma, rsLocal) Then

			If Not rsLocal.EOF Then
				CalculaHorasSemanaisRescisao = rsLocal("HorasSemana").Value
			End If

		End If

	End Function

	Private Function ArredondaHorasSemenais(ByVal pHorasSemanais As Double) As Short

		Dim pAuxString As String
		Dim locPos As Short

		pAuxString = CStr(pHorasSemanais)
		' InStr with compare mode 1 looks for a comma, which CStr produces as the decimal
		' separator under a culture such as pt-BR; any fraction then rounds up, e.g. 35.3 gives
		' "35,3", so 35 + 1 = 36.
		locPos = InStr(1, pAuxString, ",", 1)
		If locPos Then
			ArredondaHorasSemenais = CShort(Left(pAuxString, locPos - 1)) + 1

		Else
			' Reached when the text has no comma, as with a whole number such as 44. Under a
			' dot-separator culture Math.Round applies instead, using banker's rounding, so 35.3
			' gives 35 and 34.5 gives 34.
			ArredondaHorasSemenais = System.Math.Round(pHorasSemanais)
		End If

	End Function

	Private Function GetHorasSemanais(ByVal pUltimoMesReferencia As String) As Short

		Dim rsLocal As VBLibrary.DAORecordset
		Dim pHorasSemanaisRescisao As Double 'Carrega horas semanais da data de início a final do contrato, normalmente calculado na rescisão

		' "-1" means no payroll month was found, so only the RAISAcerto value for the employee,
		' contract and base year is used; with no acerto row the function returns 0.
		If pUltimoMesReferencia = "-1" Then

			If Not SULibrary.modSUSQL.supCreateRecordset(String.Format(" SELECT qtHorasSemana 
                          FROM RAISAcerto 
                         WHERE nrMatricula = {0}
                           AND sqContrato  = {1}
                           AND dtAnoBase   = {2}", snpEmpregados("cdMatricula").Value, snpEmpregados("sqContrato").Value, glfAnoBase), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 2, SULibrary.modSUSQL.glbPlataforma, rsLocal) Then
				If Not rsLocal.EOF Then
					GetHorasSemanais = rsLocal("QtHorasSemana").Value
				End If
				rsLocal.Close()

			End If

		Else

			' {0}-{2} feed the RAISAcerto subquery, repeated on every row; {3}-{6} select the
			' payroll month, and {7} limits topic 18 verbas to the base year. GROUP BY tpCalculo
			' yields at most two rows, one per type.
			If Not SULibrary.modSUSQL.supCreateRecordset(String.Format("SELECT SUM(qtHorasIntegral) HorasSemana
                              ,tpCalculo, 
                               COALESCE ( 
                                          (
                                            SELECT qtHorasSemana 
                                              FROM RAISAcerto 
                                             WHERE nrMatricula = {0}
                                               AND sqContrato  = {1}
                                               AND dtAnoBase   = {2} 
                                          ),0
                                        ) AS qtHorasSemanaAcertoRais
                         FROM FichaFinanceira 
                        WHERE cdMatricula          = {3}
                          AND sqContrato           = {4}
                          AND YEAR(dtcompetencia)  = {5}
                          AND Month(dtcompetencia) = {6}
                          AND tpCalculo IN (1,9) 
                          AND cdverba   IN (
                                              SELECT cdverba 
                                                FROM raisverbatopico 
                                               WHERE cdtopico  = 18 
                                                 AND dtAnoBase = {7} 
                                            ) 
                          GROUP BY tpCalculo  ", snpEmpregados("cdMatricula").Value, snpEmpregados("sqContrato").Value, glfAnoBase, snpEmpregados("cdMatricula").Value, snpEmpregados("sqContrato").Value, glfAnoBase, pUltimoMesReferencia, glfAnoBase), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 2, SULibrary.modSUSQL.glbPlataforma, rsLocal) Then

				If Not rsLocal.EOF Then

					' A non-zero acerto value overrides the payroll sum entirely; it is read from
					' the first row, which is valid because every row carries the same subquery
					' value.
					If rsLocal("qtHorasSemanaAcertoRais").Value <> 0 Then
						GetHorasSemanais = rsLocal("qtHorasSemanaAcertoRais").Value
					Else
						' With both types present, only the monthly calculation (tpCalculo 1) sum
						' is kept; with a single row, that row's sum is used whichever type it is.
						If rsLocal.RecordCount = 2 Then

							Do While Not rsLocal.EOF
								If rsLocal("tpCalculo").Value = 1 Then
									pHorasSemanaisRescisao = rsLocal("HorasSemana").Value
								End If
								rsLocal.MoveNext()
							Loop

						ElseIf rsLocal.RecordCount = 1 Then
							pHorasSemanaisRescisao = rsLocal("HorasSemana").Value
						End If

						' The summed hours are divided by 5 and rounded up. For example, 220 / 5 =
						' 44 gives 44, and 176.5 / 5 = 35.3 gives 36.
						pHorasSemanaisRescisao = pHorasSemanaisRescisao / 5

						GetHorasSemanais = ArredondaHorasSemenais(pHorasSemanaisRescisao)

					End If

				End If

			End If

		End If

	End Function

	Private Function HorasSemana() As Short

		Dim plocUltimoMesReferencia As String

		plocUltimoMesReferencia = GetUltimoMesReferencia(snpEmpregados("cdMatricula").Value, snpEmpregados("sqContrato").Value, glfAnoBase)

		HorasSemana = 0

		If plocUltimoMesReferencia <> "0" Then
			HorasSemana = GetHorasSemanais(plocUltimoMesReferencia)
		Else
			' The number -1 becomes the string "-1" under Option Strict Off, which selects the
			' RAISAcerto-only branch of GetHorasSemanais.
			HorasSemana = GetHorasSemanais(-1)
		End If

	End Function

	Private Sub LeituraCargo()

		Dim rsLocal As VBLibrary.DAORecordset

		' All four CBO fields are reset so a previous employee's codes never carry over. The 94
		' fields are only reset here.
		glfCBOGrupo = 0
		glfCBOCargo = 0
		glfCBOGrupo94 = 0
		glfCBOCargo94 = 0

		' A function code that is blank or "0" means no function is set, so the codes come from
		' the Cargo table instead.
		If Trim(snpEmpregados("cdFuncaoCargo").Value) <> "" And snpEmpregados("cdFuncaoCargo").Value <> "0" Then

			' cdFuncao is embedded as a quoted literal with inner quotes doubled by
			' supDuplicaAspas, while cdCargo is inserted unquoted as a number.
			If Not SULibrary.modSUSQL.supCreateRecordset(String.Format("SELECT cdGrupoCboFuncao, CdCboFuncao 
                         FROM CargoFuncao
                        WHERE cdCargo  =   {0}
                          AND cdFuncao = ""{1}""", snpEmpregados("cdCargo").Value, SULibrary.modSULIB.supDuplicaAspas(snpEmpregados("cdFuncaoCargo").Value)), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 2, SULibrary.modSUSQL.glbPlataforma, rsLocal) Then

				If Not rsLocal.EOF Then

					' A blank CBO group is stored as 0; otherwise the group goes through Format6
					' with the "000" mask.
					If Trim(rsLocal("CdGrupoCboFuncao").Value) = "" Then
						glfCBOGrupo = 0
					Else
						glfCBOGrupo = Format6(rsLocal("CdGrupoCboFuncao").Value, "000", 0, 0)
					End If

					' Val turns a blank or non-numeric code into 0 before it goes through Format6
					' with the "00" mask.
					glfCBOCargo = Format6(Val(rsLocal("CdCboFuncao").Value), "00", 0, 0)

				End If

				rsLocal.Close()

			End If

		Else

			' Same rules as the CargoFuncao branch, applied to the cargo's own CBO columns.
			If Not SULibrary.modSUSQL.supCreateRecordset("SELECT cdGrupoCboCargo, cdCboCargo 
                        FROM Cargo
                       WHERE cdCargo = " & snpEmpregados("cdCargo").Value, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 2, SULibrary.modSUSQL.glbPlataforma, rsLocal) Then

				If Not rsLocal.EOF Then

					If Trim(rsLocal("cdGrupoCboCargo").Value) = "" Then
						glfCBOGrupo = 0
					Else
						glfCBOGrupo = Format6(rsLocal("cdGrupoCboCargo").Value, "000", 0, 0)
					End If

					glfCBOCargo = Format6(Val(rsLocal("cdCboCargo").Value), "00", 0, 0)

				End If

				rsLocal.Close()

			End If

		End If

	End Sub

	Private Sub leituraEscala()

		Dim snpRaisErrosTMP As VBLibrary.DAORecordset

		glfHorasSemana = 0

		' Only the existence of the scale row matters; none of its columns are read, and the
		' recordset is used just for that check.
		If Not SULibrary.modSUSQL.supCreateRecordset("SELECT * 
                        FROM Escala 
                       WHERE cdEscala = " & snpEmpregados("cdEscalaTrabalho").Value, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 2, SULibrary.modSUSQL.glbPlataforma, snpRaisErrosTMP) Then

			If Not snpRaisErrosTMP.EOF Then

				' HorasSemana runs the full month lookup and hours calculation for the current
				' employee row.
				glfHorasSemana = HorasSemana

			End If

			' The 44-hour ceiling applies to every source, including a RAISAcerto override; for
			' example, a value of 48 is stored as 44.
			If glfHorasSemana > 44 Then
				glfHorasSemana = 44
			End If

			snpRaisErrosTMP.Close()

		End If

	End Sub

End Class
