' Loads one row of the MotivoAfastamentoIntervalo table into the form and decides which of its
' controls can be edited. LeituraIntervalo picks the row with the highest sqIntervalo whose
' nrDiasDe is at or below the entered minimum. It then reads the rows at sqIntervalo minus one and
' plus one, reusing the shared glbSQL string and the snpMotAfasIntervalo recordset. The chosen row
' sets the values shown on the form. The preceding row locks any flag it already marks "S". The
' three queries are nested, so the display and delete-button steps run only when all three
' recordsets open.
Imports SULibrary
Imports SULIB = SULibrary.modSULIB
Imports SUSQL = SULibrary.modSUSQL

Partial Public Class clrMotivoAfastamento
	Inherits SULibrary.SUControlador

	''' <summary>
	''' Fills the form from the interval matching the code in mskcdAfastamento and the day count in
	''' mskvlMesesMinimo. It reads three rows into typIntervalo_01 (the chosen interval),
	''' typIntervalo_00 (the one before it) and typIntervalo_02 (the one after it).
	''' </summary>
	Private Sub LeituraIntervalo()

		' All three holders are built before any query, so a holder whose query finds no row keeps
		' the values given by the TypIntervalos(True) constructor.
		Dim typIntervalo_01 As New TypIntervalos(True)
		Dim typIntervalo_00 As New TypIntervalos(True)
		Dim typIntervalo_02 As New TypIntervalos(True)
		' Save is allowed only when supPermiteGravacao grants it for this form. Delete is granted
		' separately, near the end and only after a full load.
		sbbButtonBar.Buttons("Grava").Enabled = SULIB.supPermiteGravacao(Me.Form, False, False)
		' The code field and the four navigation buttons are disabled first. Nothing in this
		' routine turns them back on, so they stay off even when a query fails.
		mskcdAfastamento.Enabled = False
		cmdPrimeiroAfastamento.Enabled = False
		cmdAfastamentoAnterior.Enabled = False
		cmdProximoAfastamento.Enabled = False
		cmdUltimoAfastamento.Enabled = False
		' These three holiday checkboxes start enabled. The per-flag checks below and the final
		' earlier-absence check may turn them off again.
		chkInSuspendeFerias.Enabled = True
		chkInterrompeFerias.Enabled = True
		chkinPerdeFerias.Enabled = True
		'******** DECIDE QUAL DIA VAI LER_/
		mskvlMesesMaximo.Text = DecideDiaAte(Val(mskvlMesesMinimo.Text),Val(mskcdAfastamento.Text))
		' Each value is concatenated through Val, so only numbers reach the SQL text. Sorting by
		' sqIntervalo descending puts the qualifying interval with the highest sequence first.
		' Example: rows (sq 1, nrDiasDe 0), (sq 2, 15), (sq 3, 120) with a minimum of 30 qualify
		' sq 1 and 2, and sq 2 is read.
		glbSQL = "Select * from MotivoAfastamentoIntervalo "
		glbSQL &= " where MotivoAfastamentoIntervalo.CdAfastamento = " & Val(mskcdAfastamento.Text)
		glbSQL &= " and MotivoAfastamentoIntervalo.nrDiasDe <= " & Val(mskvlMesesMinimo.Text)
		glbSQL &= " order by sqIntervalo desc"
		' Not result = 0 holds only when supCreateRecordset returns True (-1), so every later step
		' depends on this query opening.
		If (Not SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, suSnapShot, glbPlataforma, snpMotAfasIntervalo)) = 0 Then
			If Not snpMotAfasIntervalo.EOF Then
				' Only the first row is read; the lower-sequence rows returned by the same query
				' are ignored.
				typIntervalo_01.cdAfastamento = CInt(snpMotAfasIntervalo("cdAfastamento").Value)
				typIntervalo_01.sqIntervalo = CInt(snpMotAfasIntervalo("sqIntervalo").Value)
				typIntervalo_01.NrDiasDe = CInt(snpMotAfasIntervalo("NrDiasDe").Value)
				typIntervalo_01.inPagaProporcionalV.Value = snpMotAfasIntervalo("inPagaProporcionalV").Value
				typIntervalo_01.inPerdeValeTransporte.Value = snpMotAfasIntervalo("inPerdeValeTransporte").Value
				typIntervalo_01.InPerdeTempoServico.Value = snpMotAfasIntervalo("InPerdeTempoServico").Value
				typIntervalo_01.inPerdeFerias.Value = snpMotAfasIntervalo("inPerdeFerias").Value
				typIntervalo_01.inInterrompeFerias.Value = snpMotAfasIntervalo("inInterrompeFerias").Value
				typIntervalo_01.inSuspendeFerias.Value = snpMotAfasIntervalo("inSuspendeFerias").Value
				typIntervalo_01.InPerde13Sal.Value = snpMotAfasIntervalo("InPerde13Sal").Value
				typIntervalo_01.inPagaProporcional.Value = snpMotAfasIntervalo("inPagaProporcional").Value
				typIntervalo_01.inPerdeAdiantamento.Value = snpMotAfasIntervalo("inPerdeAdiantamento").Value
				typIntervalo_01.inPerdeContribSindical.Value = snpMotAfasIntervalo("inPerdeContribSindical").Value
				typIntervalo_01.inGeraVacancia.Value = snpMotAfasIntervalo("inGeraVacancia").Value
				typIntervalo_01.inDeduzHorasTrab.Value = snpMotAfasIntervalo("inDeduzHorasTrab").Value
				typIntervalo_01.inAvaliacao.Value = snpMotAfasIntervalo("inAvaliacao").Value
				typIntervalo_01.cdRAIS = CInt(snpMotAfasIntervalo("cdRAIS").Value)
				typIntervalo_01.cdFGTS.Value = snpMotAfasIntervalo("cdFGTS").Value 'Incluido 12/11/2019
				typIntervalo_01.cdFGTSRetorno.Value = snpMotAfasIntervalo("cdFGTSRetorno").Value 'Incluido 12/11/2019
				typIntervalo_01.cdVerbaHorasDia = CInt(snpMotAfasIntervalo("cdVerbaHorasDia").Value) 'Incluido 02/07/2018
				typIntervalo_01.cdVerbaHorasExced = CInt(snpMotAfasIntervalo("cdVerbaHorasExced").Value) 'Incluido 02/07/2018
				typIntervalo_01.cdVerbaHorasNot = CInt(snpMotAfasIntervalo("cdVerbaHorasNot").Value) 'Incluido 02/07/2018
				typIntervalo_01.cdVerbaHorasNotExced = CInt(snpMotAfasIntervalo("cdVerbaHorasNotExced").Value) 'Incluido 02/07/2018
				typIntervalo_01.inContaAte31 = CInt(snpMotAfasIntervalo("inContaAte31").Value) 'Incluido 29/05/2019
				typIntervalo_01.inContaFevAte30 = CInt(snpMotAfasIntervalo("inContaFevAte30").Value) 'Incluido 29/05/2019
                ' A null inNaoAlteraPeriodoFerias is read as 0 before CInt. The other CInt reads
                ' here have no such null check.
                typIntervalo_01.inNaoAlteraPeriodoFerias = CInt(If(IsNull(snpMotAfasIntervalo("inNaoAlteraPeriodoFerias").Value), 0, snpMotAfasIntervalo("inNaoAlteraPeriodoFerias").Value)) 'Incluido 20/10/2020
			End If
			' The recordset is closed before reuse, because the next supCreateRecordset call fills
			' the same snpMotAfasIntervalo variable.
			snpMotAfasIntervalo.Close()
			glbSQL = "Select * from MotivoAfastamentoIntervalo "
			glbSQL &= " where MotivoAfastamentoIntervalo.CdAfastamento = " & Val(mskcdAfastamento.Text)
			' The neighbour is found by sequence number, not by day count. In the example above,
			' sq 2 leads to sq 1 here and to sq 3 in the third query.
			glbSQL &= " and MotivoAfastamentoIntervalo.sqIntervalo =" & typIntervalo_01.sqIntervalo - 1
			' If this query fails, none of the later reads, checkbox updates or the delete-button
			' step run.
			If (Not SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, suSnapShot, glbPlataforma, snpMotAfasIntervalo)) = 0 Then
				If Not snpMotAfasIntervalo.EOF Then
					typIntervalo_00.cdAfastamento = CInt(snpMotAfasIntervalo("cdAfastamento").Value)
					typIntervalo_00.sqIntervalo = CInt(snpMotAfasIntervalo("sqIntervalo").Value)
					typIntervalo_00.NrDiasDe = CInt(snpMotAfasIntervalo("NrDiasDe").Value)
					typIntervalo_00.inPagaProporcionalV.Value = snpMotAfasIntervalo("inPagaProporcionalV").Value
					typIntervalo_00.inPerdeValeTransporte.Value = snpMotAfasIntervalo("inPerdeValeTransporte").Value
					typIntervalo_00.InPerdeTempoServico.Value = snpMotAfasIntervalo("InPerdeTempoServico").Value
					typIntervalo_00.inPerdeFerias.Value = snpMotAfasIntervalo("inPerdeFerias").Value
					typIntervalo_00.inInterrompeFerias.Value = snpMotAfasIntervalo("inInterrompeFerias").Value
					typIntervalo_00.inSuspendeFerias.Value = snpMotAfasIntervalo("inSuspendeFerias").Value
					typIntervalo_00.InPerde13Sal.Value = snpMotAfasIntervalo("InPerde13Sal").Value
					typIntervalo_00.inPagaProporcional.Value = snpMotAfasIntervalo("inPagaProporcional").Value
					typIntervalo_00.inPerdeAdiantamento.Value = snpMotAfasIntervalo("inPerdeAdiantamento").Value
					typIntervalo_00.inPerdeContribSindical.Value = snpMotAfasIntervalo("inPerdeContribSindical").Value
					typIntervalo_00.inGeraVacancia.Value = snpMotAfasIntervalo("inGeraVacancia").Value
					typIntervalo_00.inDeduzHorasTrab.Value = snpMotAfasIntervalo("inDeduzHorasTrab").Value
					typIntervalo_00.inAvaliacao.Value = snpMotAfasIntervalo("inAvaliacao").Value
					typIntervalo_00.cdRAIS = CInt(snpMotAfasIntervalo("cdRAIS").Value)
                    typIntervalo_00.inNaoAlteraPeriodoFerias = CInt(If(IsNull(snpMotAfasIntervalo("inNaoAlteraPeriodoFerias").Value), 0, snpMotAfasIntervalo("inNaoAlteraPeriodoFerias").Value))
					typIntervalo_00.cdFGTS.Value = snpMotAfasIntervalo("cdFGTS").Value 'Incluido 12/11/2019
					typIntervalo_00.cdFGTSRetorno.Value = snpMotAfasIntervalo("cdFGTSRetorno").Value 'Incluido 12/11/2019
					typIntervalo_00.cdVerbaHorasDia = CInt(snpMotAfasIntervalo("cdVerbaHorasDia").Value) 'Incluido 02/07/2018
					typIntervalo_00.cdVerbaHorasExced = CInt(snpMotAfasIntervalo("cdVerbaHorasExced").Value) 'Incluido 02/07/2018
					typIntervalo_00.cdVerbaHorasNot = CInt(snpMotAfasIntervalo("cdVerbaHorasNot").Value) 'Incluido 02/07/2018
					typIntervalo_00.cdVerbaHorasNotExced = CInt(snpMotAfasIntervalo("cdVerbaHorasNotExced").Value) 'Incluido 02/07/2018
					typIntervalo_00.inContaAte31 = CInt(snpMotAfasIntervalo("inContaAte31").Value) 'Incluido 29/05/2019
					typIntervalo_00.inContaFevAte30 = CInt(snpMotAfasIntervalo("inContaFevAte30").Value) 'Incluido 29/05/2019
				End If
				snpMotAfasIntervalo.Close()
				glbSQL = "Select * from MotivoAfastamentoIntervalo "
				glbSQL &= " where MotivoAfastamentoIntervalo.CdAfastamento = " & Val(mskcdAfastamento.Text)
				' If the chosen interval is the last one, no sq + 1 row exists and typIntervalo_02
				' keeps its constructor values.
				glbSQL &= " and MotivoAfastamentoIntervalo.sqIntervalo =" & typIntervalo_01.sqIntervalo + 1

				If (Not SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, suSnapShot, glbPlataforma, snpMotAfasIntervalo)) = 0 Then
					If Not snpMotAfasIntervalo.EOF Then
						typIntervalo_02.cdAfastamento = CInt(snpMotAfasIntervalo("cdAfastamento").Value)
						typIntervalo_02.sqIntervalo = CInt(snpMotAfasIntervalo("sqIntervalo").Value)
						typIntervalo_02.NrDiasDe = CInt(snpMotAfasIntervalo("NrDiasDe").Value)
						typIntervalo_02.inPagaProporcionalV.Value = snpMotAfasIntervalo("inPagaProporcionalV").Value
						typIntervalo_02.inPerdeValeTransporte.Value = snpMotAfasIntervalo("inPerdeValeTransporte").Value
						typIntervalo_02.InPerdeTempoServico.Value = snpMotAfasIntervalo("InPerdeTempoServico").Value
						typIntervalo_02.inPerdeFerias.Value = snpMotAfasIntervalo("inPerdeFerias").Value
						typIntervalo_02.inInterrompeFerias.Value = snpMotAfasIntervalo("inInterrompeFerias").Value
						typIntervalo_02.inSuspendeFerias.Value = snpMotAfasIntervalo("inSuspendeFerias").Value
						typIntervalo_02.InPerde13Sal.Value = snpMotAfasIntervalo("InPerde13Sal").Value
						typIntervalo_02.inPagaProporcional.Value = snpMotAfasIntervalo("inPagaProporcional").Value
						typIntervalo_02.inPerdeAdiantamento.Value = snpMotAfasIntervalo("inPerdeAdiantamento").Value
						typIntervalo_02.inPerdeContribSindical.Value = snpMotAfasIntervalo("inPerdeContribSindical").Value
						typIntervalo_02.inGeraVacancia.Value = snpMotAfasIntervalo("inGeraVacancia").Value
						typIntervalo_02.inDeduzHorasTrab.Value = snpMotAfasIntervalo("inDeduzHorasTrab").Value
						typIntervalo_02.inAvaliacao.Value = snpMotAfasIntervalo("inAvaliacao").Value
						typIntervalo_02.cdRAIS = CInt(snpMotAfasIntervalo("cdRAIS").Value)
						typIntervalo_02.inNaoAlteraPeriodoFerias = CInt(If(IsNull(snpMotAfasIntervalo("inNaoAlteraPeriodoFerias").Value), 0, snpMotAfasIntervalo("inNaoAlteraPeriodoFerias").Value)) 
						typIntervalo_02.cdFGTS.Value = snpMotAfasIntervalo("cdFGTS").Value 'Incluido 12/11/2019
						typIntervalo_02.cdFGTSRetorno.Value = snpMotAfasIntervalo("cdFGTSRetorno").Value 'Incluido 12/11/2019
						typIntervalo_02.cdVerbaHorasDia = CInt(snpMotAfasIntervalo("cdVerbaHorasDia").Value) 'Incluido 02/07/2018
						typIntervalo_02.cdVerbaHorasExced = CInt(snpMotAfasIntervalo("cdVerbaHorasExced").Value) 'Incluido 02/07/2018
						typIntervalo_02.cdVerbaHorasNot = CInt(snpMotAfasIntervalo("cdVerbaHorasNot").Value) 'Incluido 02/07/2018
						typIntervalo_02.cdVerbaHorasNotExced = CInt(snpMotAfasIntervalo("cdVerbaHorasNotExced").Value) 'Incluido 02/07/2018
						typIntervalo_02.inContaAte31 = CInt(snpMotAfasIntervalo("inContaAte31").Value) 'Incluido 29/05/2019
						typIntervalo_02.inContaFevAte30 = CInt(snpMotAfasIntervalo("inContaFevAte30").Value) 'Incluido 29/05/2019
					End If
					' From here each checkbox shows the chosen interval's "S"/other flag as 1/0.
					' It is disabled when the preceding interval already has "S" for that flag.
					' Example: sq 1 pays proportional "S" and sq 2 "N" gives an unchecked box that
					' cannot be changed.
					snpMotAfasIntervalo.Close()
					' Any value other than "S", including an empty one, leaves the box unchecked.
					chkPagaProporcionalV.Value = IIf(typIntervalo_01.inPagaProporcionalV.Value = "S", 1, 0)
					If typIntervalo_00.inPagaProporcionalV.Value = "S" Then
						chkPagaProporcionalV.Enabled = False
					Else
						chkPagaProporcionalV.Enabled = True
					End If
					chkinPerdeValeTransporte.Value = IIf(typIntervalo_01.inPerdeValeTransporte.Value = "S", 1, 0)
					If typIntervalo_00.inPerdeValeTransporte.Value = "S" Then
						chkinPerdeValeTransporte.Enabled = False
					Else
						chkinPerdeValeTransporte.Enabled = True
					End If
					chkinPerdeTempoServico.Value = IIf(typIntervalo_01.InPerdeTempoServico.Value = "S", 1, 0)
					If typIntervalo_00.InPerdeTempoServico.Value = "S" Then
						chkinPerdeTempoServico.Enabled = False
					Else
						chkinPerdeTempoServico.Enabled = True
					End If
					chkinPerdeFerias.Value = IIf(typIntervalo_01.inPerdeFerias.Value = "S", 1, 0)
					If typIntervalo_00.inPerdeFerias.Value = "S" Then
						chkinPerdeFerias.Enabled = False
					Else
						chkinPerdeFerias.Enabled = True
					End If
					chkInterrompeFerias.Value = IIf(typIntervalo_01.inInterrompeFerias.Value = "S", 1, 0)
					If typIntervalo_00.inInterrompeFerias.Value = "S" Then
						chkInterrompeFerias.Enabled = False
					Else
						chkInterrompeFerias.Enabled = True
					End If
					chkInSuspendeFerias.Value = IIf(typIntervalo_01.inSuspendeFerias.Value = "S", 1, 0)
					If typIntervalo_00.inSuspendeFerias.Value = "S" Then
						chkInSuspendeFerias.Enabled = False
					Else
						chkInSuspendeFerias.Enabled = True
					End If
					chkinPerde13Sal.Value = IIf(typIntervalo_01.InPerde13Sal.Value = "S", 1, 0)
					If typIntervalo_00.InPerde13Sal.Value = "S" Then
						chkinPerde13Sal.Enabled = False
					Else
						chkinPerde13Sal.Enabled = True
					End If
					chkPagaProporcional.Value = IIf(typIntervalo_01.inPagaProporcional.Value = "S", 1, 0)
					If typIntervalo_00.inPagaProporcional.Value = "S" Then
						chkPagaProporcional.Enabled = False
					Else
						chkPagaProporcional.Enabled = True
					End If
					chkPerdeAdiantamento.Value = IIf(typIntervalo_01.inPerdeAdiantamento.Value = "S", 1, 0)
					If typIntervalo_00.inPerdeAdiantamento.Value = "S" Then
						chkPerdeAdiantamento.Enabled = False
					Else
						chkPerdeAdiantamento.Enabled = True
					End If
					chkInPerdeContribSindical.Value = IIf(typIntervalo_01.inPerdeContribSindical.Value = "S", 1, 0)
					If typIntervalo_00.inPerdeContribSindical.Value = "S" Then
						chkInPerdeContribSindical.Enabled = False
					Else
						chkInPerdeContribSindical.Enabled = True
					End If
					chkinGeraVacancia.Value = IIf(typIntervalo_01.inGeraVacancia.Value = "S", 1, 0)
					If typIntervalo_00.inGeraVacancia.Value = "S" Then
						chkinGeraVacancia.Enabled = False
					Else
						chkinGeraVacancia.Enabled = True
					End If
					chkInDeduzHorasTrab.Value = IIf(typIntervalo_01.inDeduzHorasTrab.Value = "S", 1, 0)
					If typIntervalo_00.inDeduzHorasTrab.Value = "S" Then
						chkInDeduzHorasTrab.Enabled = False
					Else
						chkInDeduzHorasTrab.Enabled = True
					End If
					chkAvaliacao.Value = IIf(typIntervalo_01.inAvaliacao.Value = "S", 1, 0)
					If typIntervalo_00.inAvaliacao.Value = "S" Then
						chkAvaliacao.Enabled = False
					Else
						chkAvaliacao.Enabled = True
					End If
					
					' The period-change checkbox depends on the holiday-loss checkbox just set
					' above. It must come after that line, or it would read a stale value.
					If chkinPerdeFerias.Value = 1 Then
						' This field is stored as -1 for checked, unlike the "S" flags above. A
						' null in the database was already mapped to 0, which shows as unchecked.
						chkAlteracaoDtPeriodoAquisitivo.Value = If(typIntervalo_01.inNaoAlteraPeriodoFerias = -1, 1, 0)
						If typIntervalo_00.inNaoAlteraPeriodoFerias = 1 Then
							chkAlteracaoDtPeriodoAquisitivo.Enabled = False
						Else
							chkAlteracaoDtPeriodoAquisitivo.Enabled = True
						End If
					Else
						' Without holiday loss, the period-change option is forced off and cannot
						' be edited.
						chkAlteracaoDtPeriodoAquisitivo.Value = 0
						chkAlteracaoDtPeriodoAquisitivo.Enabled = False
					End If

					' The RAIS code always shows the chosen interval's value. It can be edited
					' only when sqIntervalo is 2 or lower.
					mskcdRais.Text = CInt(typIntervalo_01.cdRAIS)
					If typIntervalo_01.sqIntervalo > 2 Then
						mskcdRais.Enabled = False
					Else
						mskcdRais.Enabled = True
					End If
					'Inicio - Incluido 12/11/2019
					If Me.ChkInConsideraSEFIP.Value Then
						Me.txtcdFGTS.Enabled = True
						Me.txtcdRetornoSefip.Enabled = True
						Me.mskReincidenciaSefip.Enabled = True
					Else
						Me.txtcdFGTS.Enabled = False
						Me.txtcdRetornoSefip.Enabled = False
						Me.mskReincidenciaSefip.Enabled = False
					End If
					' Trim drops padding from the stored FGTS codes before they are shown.
					Me.txtcdFGTS.Text = Trim(typIntervalo_01.cdFGTS.Value)
					Me.txtcdRetornoSefip.Text = Trim(typIntervalo_01.cdFGTSRetorno.Value)
					'Fim - 12/11/2019
					
					'Inicio Inclusão 02/07/2018
					mskcdVerba0.Text = CInt(typIntervalo_01.cdVerbaHorasDia)
					' The four verba code fields come from the chosen interval's four verba
					' columns, in the order day, excess, night and night-excess.
					mskcdVerba1.Text = CInt(typIntervalo_01.cdVerbaHorasExced)
					mskcdVerba2.Text = CInt(typIntervalo_01.cdVerbaHorasNot)
					mskcdVerba3.Text = CInt(typIntervalo_01.cdVerbaHorasNotExced)

					' Procuraverba with "C" returns a category letter for the first verba. The
					' label briefly holds that raw letter until the mapping below replaces it.
					lblCategoria.Caption = Procuraverba(mskcdVerba0.Text, "C")

					' The letters P, D, F and V become the words shown. Any other result,
					' including no match, clears the label.
					If lblCategoria.Caption = "P" Then
						lblCategoria.Caption = "Provento"
					ElseIf lblCategoria.Caption = "D" Then
						lblCategoria.Caption = "Desconto"
					ElseIf lblCategoria.Caption = "F" Then
						lblCategoria.Caption = "Formadora"
					ElseIf lblCategoria.Caption = "V" Then
						lblCategoria.Caption = "Vantagem"
					Else
						lblCategoria.Caption = ""
					End If

					' The same lookup with "D" fills each verba field's description from its code.
					mskcdVerba0.Description = Procuraverba(mskcdVerba0.Text, "D")
					mskcdVerba1.Description = Procuraverba(mskcdVerba1.Text, "D")
					mskcdVerba2.Description = Procuraverba(mskcdVerba2.Text, "D")
					mskcdVerba3.Description = Procuraverba(mskcdVerba3.Text, "D")
					'fim inclusão
					
					chkinContaAte31.Value = If(typIntervalo_01.inContaAte31 = -1, 1, 0)
					chkinContaFevAte30.Value = If(typIntervalo_01.inContaFevAte30 = -1, 1, 0)
					'FIM - Incluido 29/05/2019
					LocCdVerbaSalMaternidade = typIntervalo_01.cdVerbaHorasDia 'Incluido 13/09/2021
					' Delete is offered only after all three queries succeed, and then only when
					' supPermiteExclusao allows it for this form.
					sbbButtonBar.Buttons("Exclui").Enabled = SULIB.supPermiteExclusao(Me.Form, False, False)
					' This check runs last so that it overrides the per-interval enabling above.
					' When ProcuraAfastamentoAnterior returns -1, the holiday checkboxes and the
					' period-change checkbox are locked whatever the interval flags say.
					If ProcuraAfastamentoAnterior(mskcdAfastamento.Text) = -1 Then
						chkInSuspendeFerias.Enabled = False
						chkInterrompeFerias.Enabled = False
						chkinPerdeFerias.Enabled = False
						chkAlteracaoDtPeriodoAquisitivo.Enabled = False
					End If
				End If
			End If
		End If

	End Sub


End Class
