' Adds up one employee's FGTS amounts for the competence month, handles level breaks for the
' report totals, and records the FGTS collection mark for a month. All three methods read the
' current employee from snpRelatorio, build their SQL in glbSQL and run it through
' supCreateRecordset. AcumulaVerbasPersonalMesAtual reads FichaFinanceira rows for
' locDtCompetencia into the shared totals LocVl26, LocVl27, LocVl28, LocVl31, LocVl32 and LocVl33.
' Analisar_Quebra_De_Nivel keeps locTabNiveis and locIndNivel in step with the level just read and
' prints the totals of each level that closes. AtualizaFGTS updates or inserts the FGTS row with
' TpCalculo 9 for a given date.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN
Imports VBLibrary.VB6Methods
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Class clrEmissaoGRFC
	Inherits SULibrary.SUControlador

    ''' <summary>
    ''' The totals are only added to and never zeroed here, so they keep whatever value they held
    ''' before the call. The calculation type is chosen first, then the FGTS verbas are accumulated,
    ''' and last comes a fallback for 13th-salary verbas.
    ''' </summary>
    Private Sub AcumulaVerbasPersonalMesAtual()

        ' Set to True only for a rescission month that already has tpCalculo 1 rows. It then
        ' steers the main query to tpCalculo 1.
        Dim TemPersonal As Object
        Dim Vl13Deduzir As Double
        Dim Tem13Deduzir As Boolean

        ' ------------------------------------------------------------------------------
        ' Início do Procedimento: AcumulaVerbasPersonalMesAtual
        ' ------------------------------------------------------------------------------

        TemPersonal = False
        ' Tem13Deduzir records that the main query found a verba 181 row not marked "C".
        ' Vl13Deduzir sums the "C" rows of verba 181, which are kept out of LocVl26 until the
        ' fallback.
        Tem13Deduzir = False
        Vl13Deduzir = 0

        ' The tpCalculo 1 check runs only when the employee has a rescission date, so TemPersonal
        ' stays False for everyone else.
        If Not IsNullOrZero(snpRelatorio("dtRescisao").Value) Then

            glbSQL = "Select FichaFinanceira.cdVerba, FichaFinanceira.VlMensal, FichaFinanceira.inRetificacao, FichaFinanceira.TpCalculo "
            glbSQL = glbSQL & " from FichaFinanceira where cdMatricula = " & snpRelatorio("cdMatricula").Value
            glbSQL = glbSQL & " AND sqContrato = " & snpRelatorio("Sqcontrato").Value
            glbSQL = glbSQL & " AND   tpCalculo = 1 "
            glbSQL = glbSQL & " AND DtCompetencia = #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"

            ' A True return ends the procedure before any total is touched.
            If supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpOpenDynamic, glbPlataforma, snpWork) Then Exit Sub

            If Not snpWork.EOF Then
                TemPersonal = True
            End If
            snpWork.Close()
        End If

        glbSQL = "Select CdVerba, VlMensal, vlBaseCalculo, inRetificacao from FichaFinanceira where cdMatricula = " & snpRelatorio("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & snpRelatorio("Sqcontrato").Value
        ' With ListIndex 0, tpCalculo 1 is used if a tpCalculo 1 row was found in a rescission
        ' month, and tpCalculo 9 otherwise. Any other ListIndex uses tpCalculo 2.
        If cboTipoCalculo.ListIndex = 0 Then
            If TemPersonal = True Then
                glbSQL = glbSQL & " AND   tpCalculo = 1 "
            Else
                glbSQL = glbSQL & " AND   tpCalculo = 9 "
            End If
        Else
            glbSQL = glbSQL & " AND   tpCalculo = 2 "
        End If
        glbSQL = glbSQL & " AND DtCompetencia = #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND (CdVerba = " & LocCdVerbaFgtsEfetivoFolha_117
        glbSQL = glbSQL & " OR   CdVerba = " & LocCdVerbaFgtsEfetivo13Slr_118
        glbSQL = glbSQL & " OR   CdVerba = " & LocCdVerbaFgtsTemporario_129
        glbSQL = glbSQL & " OR   CdVerba = " & LocCdVerbaFgtsTemporario13_130
        glbSQL = glbSQL & " OR   CdVerba = " & LocCdVerbaFgtsDeposito_147
        glbSQL = glbSQL & " OR   CdVerba = " & LocCdVerbaFgtsRescisao_148
        glbSQL = glbSQL & " OR   CdVerba = " & LocCdVerbaFgtsIndeniz_164
        glbSQL = glbSQL & " OR   CdVerba = " & LocCdVerbaFgtsRecIndeniza_175
        glbSQL = glbSQL & " OR   CdVerba = " & LocCdVerbaFgts_180
        glbSQL = glbSQL & " OR   CdVerba = " & LocCdVerbaFgts13_181
        glbSQL = glbSQL & " OR   CdVerba = " & LocCdVerbaFgts13Indeniz_236
        glbSQL = glbSQL & " OR   CdVerba = " & LocCdVerbaFgtsEfetIndeniz_237
        glbSQL = glbSQL & " OR   CdVerba = " & LocCdVerbaFgts13TempIndeniz_238
        glbSQL = glbSQL & " OR   CdVerba = " & LocCdVerbaFgtsRecIndeniza_240 & ")"

        ' On failure the mouse pointer is restored before leaving, unlike the earlier check.
        If supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpOpenDynamic, glbPlataforma, snpWork) Then Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub

        Do While Not snpWork.EOF

            Select Case snpWork("cdverba").Value

                Case LocCdVerbaFgts_180

                    ' vlBaseCalculo is preferred, and vlMensal is used when the base is zero. For
                    ' example, base 0 and monthly 1500 adds 1500 to LocVl26.
                    If snpWork("vlBaseCalculo").Value = 0 Then
                        LocVl26 += snpWork("vlMensal").Value
                    Else
                        LocVl26 += snpWork("vlBaseCalculo").Value
                    End If

                Case LocCdVerbaFgts13_181

                    ' "C" rows of verba 181 are held back for deduction and do not set
                    ' Tem13Deduzir. That means a month with only "C" rows still reaches the
                    ' fallback query.
                    If snpWork("inRetificacao").Value = "C" Then
                        Vl13Deduzir += snpWork("vlMensal").Value
                    Else
                        If snpWork("vlBaseCalculo").Value = 0 Then
                            ' A "D" row is subtracted only when its base is zero. When a base is
                            ' present it is added whatever the marker is.
                            If snpWork("inRetificacao").Value = "D" Then
                                LocVl26 -= snpWork("vlMensal").Value
                            Else
                                LocVl26 += snpWork("vlMensal").Value
                            End If
                        Else
                            LocVl26 += snpWork("vlBaseCalculo").Value
                        End If
                        Tem13Deduzir = True
                    End If

                Case LocCdVerbaFgtsIndeniz_164, LocCdVerbaFgts13Indeniz_236

                    ' Both indemnity verbas add their base, not the monthly value, to LocVl27.
                    LocVl27 += snpWork("vlBaseCalculo").Value

                Case LocCdVerbaFgtsDeposito_147

                    ' The deposit verba feeds two totals: its base goes to LocVl28 and its monthly
                    ' value to LocVl33.
                    LocVl28 += snpWork("vlBaseCalculo").Value

                    If snpWork("cdverba").Value = LocCdVerbaFgtsDeposito_147 Then
                        LocVl33 += snpWork("vlMensal").Value
                    End If

                Case LocCdVerbaFgtsEfetivoFolha_117, LocCdVerbaFgtsEfetivo13Slr_118, LocCdVerbaFgtsTemporario_129, LocCdVerbaFgtsTemporario13_130

                    ' Rows marked "D" lower the total and all others raise it. For example,
                    ' monthly 80 marked "D" takes 80 off LocVl31.
                    If snpWork("inRetificacao").Value = "D" Then
                        LocVl31 -= snpWork("vlMensal").Value
                    Else
                        LocVl31 += snpWork("vlMensal").Value
                    End If

                Case LocCdVerbaFgtsEfetIndeniz_237, LocCdVerbaFgtsRecIndeniza_240, LocCdVerbaFgtsRecIndeniza_175, LocCdVerbaFgts13TempIndeniz_238

                    If snpWork("inRetificacao").Value = "D" Then
                        LocVl32 -= snpWork("vlMensal").Value
                    Else
                        LocVl32 += snpWork("vlMensal").Value
                    End If

            End Select

            snpWork.MoveNext()

        Loop

        snpWork.Close()

        ' This fallback runs only when no non-"C" verba 181 row was found. It then reads the
        ' tpCalculo 6 rows of the 13th verbas and adds their monthly values with no retification
        ' check.
        If Not Tem13Deduzir Then

            glbSQL = "Select CdVerba, VlMensal, vlBaseCalculo from FichaFinanceira where cdMatricula = " & snpRelatorio("cdMatricula").Value
            glbSQL = glbSQL & " AND sqContrato = " & snpRelatorio("Sqcontrato").Value
            glbSQL = glbSQL & " AND   tpCalculo = 6 "
            glbSQL = glbSQL & " AND DtCompetencia = #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND (CdVerba = " & LocCdVerbaFgtsEfetivo13Slr_118
            glbSQL = glbSQL & " OR   CdVerba = " & LocCdVerbaFgtsTemporario13_130
            glbSQL = glbSQL & " OR   CdVerba = " & LocCdVerbaFgts13_181 & ")"

            If supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpOpenDynamic, glbPlataforma, snpWork) Then Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub

            Do While Not snpWork.EOF

                Select Case snpWork("cdverba").Value

                    Case LocCdVerbaFgts13_181

                        LocVl26 += snpWork("vlMensal").Value

                    Case LocCdVerbaFgtsEfetivo13Slr_118, LocCdVerbaFgtsTemporario13_130

                        LocVl31 += snpWork("vlMensal").Value

                End Select

                snpWork.MoveNext()

            Loop

            snpWork.Close()

            ' The held-back "C" amounts are subtracted and the result is floored at zero. LocVl31
            ' is then replaced, not added to, at 2% for tpFGTS "T" and 8% for any other value. For
            ' example, 1000 minus 200 gives 800, which yields 16 for "T" and 64 otherwise.
            If Vl13Deduzir > 0 Then
                LocVl26 = LocVl26 - Vl13Deduzir
                If LocVl26 < 0 Then
                    LocVl26 = 0
                End If
                glbItemSelect = BuscaDescricao("VinculoEmpregaticio", snpRelatorio("cdVinculoEmpregaticio").Value, "cdVinculoEmpregaticio", "tpFGTS", "")
                If glbItemSelect = "T" Then
                    LocVl31 = LocVl26 * 0.02
                Else
                    LocVl31 = LocVl26 * 0.08
                End If
            End If

        End If

    End Sub
	
	''' <summary>
	''' locTabNiveis works as a stack of open levels and locIndNivel is its top. A deeper level
	''' opens one new entry. The same level closes and reopens the top entry when cdLotacao changes.
	''' A shallower level closes every entry from the top down to NivelLido.
	''' </summary>
	Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)

		Dim ix As Short
		
		' ------------------------------------------------------------------------------
		'  Posiciona o próximo nível para comparação
		' ------------------------------------------------------------------------------
		If locTabNiveis(locIndNivel).Nivel < NivelLido Then
			' Only one level is pushed per call, whatever the gap between the top level and
			' NivelLido.
			locIndNivel = locIndNivel + 1
			Inicializar_Array_De_Niveis(locIndNivel, 0)
			Exit Sub
		End If
		
		' ------------------------------------------------------------------------------
		'  Se existe correspondência de nível, verifica quebra de nível
		' ------------------------------------------------------------------------------
		If locTabNiveis(locIndNivel).Nivel = NivelLido Then
			If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
				' The count of records read moves up to the parent before printing, so the
				' parent's total includes its children.
				locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
				Imprimir_Totais_Por_Nivel(locIndNivel)
				Inicializar_Array_De_Niveis(locIndNivel, 0)
			End If
			Exit Sub
		Else
			
			' Array indexes and level numbers are compared directly, so index ix stands for level
			' ix.
			For ix = locIndNivel To NivelLido Step -1
				' ------------------------------------------------------------------------------
				'  Regras de Quebra de Nível Superior
				'   -> Imprime Totais de Níveis a partir do último até o nível do empregado
				'   -> Acumula total lidos no nível anterior
				' ------------------------------------------------------------------------------
				If ix > 0 Then locTabNiveis(ix - 1).reglidos = locTabNiveis(ix - 1).reglidos + locTabNiveis(ix).reglidos
				' Imprime os totais do nível que está sendo tratado
				Imprimir_Totais_Por_Nivel(ix)
				' Levels below the one read are reset with -1, and the level read is reset with 0
				' because it reopens. For example, going from top 3 to level 1 prints 3, 2 and 1,
				' resets 3 and 2 with -1, and leaves the loop with ix 0, so locIndNivel becomes 1.
				If ix > NivelLido Then
					Inicializar_Array_De_Niveis(ix, - 1)
				Else
					Inicializar_Array_De_Niveis(ix, 0)
				End If
			Next ix
			' Inicializa variávei auxiliar de quebra de nível
			locIndNivel = IIf(ix >= 0, ix + 1, 0)
		End If
		
	End Sub
	
	''' <summary>
	''' On Error Resume Next lets any runtime error fall through to the next statement, so a failed
	''' query or write ends silently.
	''' </summary>
	Private Sub AtualizaFGTS(ByVal DtPar As Object)

		On Error Resume Next
		
		glbSQL = " SELECT * FROM Fgts Where "
		glbSQL = glbSQL & " cdMatricula = " & snpRelatorio("cdMatricula").Value
		glbSQL = glbSQL & " AND sqContrato = " & snpRelatorio("Sqcontrato").Value
		glbSQL = glbSQL & " AND DtCompetencia = #" & Format6(DtPar, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & " AND SqContrato = " & snpRelatorio("Sqcontrato").Value
		glbSQL = glbSQL & " AND TpCalculo = 9 "

		Dim snp As VBLibrary.DAORecordset
		
		If supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpOpenDynamic, glbPlataforma, snp) Then Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub
		
		' An existing TpCalculo 9 row for the date is marked 'S' with today's date as
		' DtRecolhimento. When none exists, a new row with the same values is inserted.
		If Not snp.EOF Then
			glbSQL = "UPDATE FGTS SET "
			glbSQL = glbSQL & "InMarcaFGTS = 'S', "
			glbSQL = glbSQL & "DtRecolhimento = #" & Format6(Now, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & "WHERE "
			glbSQL = glbSQL & "CdMatricula = " & snpRelatorio("cdMatricula").Value & " AND "
			glbSQL = glbSQL & "SqContrato = " & snpRelatorio("Sqcontrato").Value & " AND "
			glbSQL = glbSQL & "DtCompetencia = #" & Format6(DtPar, "mm/dd/yyyy", 0, 0) & "# and "
			glbSQL = glbSQL & "TpCalculo = 9 "
		Else
			glbSQL = "INSERT INTO FGTS ("
			glbSQL = glbSQL & "CdMatricula, "
			glbSQL = glbSQL & "SqContrato, "
			glbSQL = glbSQL & "DtCompetencia, "
			glbSQL = glbSQL & "TpCalculo, "
			glbSQL = glbSQL & "InMarcaFGTS, "
			glbSQL = glbSQL & "DtRecolhimento) VALUES ("
			glbSQL = glbSQL & snpRelatorio("cdMatricula").Value & ", "
			glbSQL = glbSQL & snpRelatorio("Sqcontrato").Value & ", "
			glbSQL = glbSQL & "#" & Format6(DtPar, "mm/dd/yyyy", 0, 0) & "#, "
			glbSQL = glbSQL & "9, "
			glbSQL = glbSQL & "'S', "
			glbSQL = glbSQL & "#" & Format6(Now, "mm/dd/yyyy", 0, 0) & "#)"
		End If
		
		' The lookup recordset is closed before the update or insert is executed.
		snp.Close()

		' The statement is run with tpExecute, and no recordset is kept.
		If supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpExecute, glbPlataforma) Then Exit Sub
	End Sub

End Class
