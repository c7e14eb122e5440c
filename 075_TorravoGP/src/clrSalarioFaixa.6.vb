' Loads the salary ranges of one salary structure into the grid TrgLotacao and keeps a baseline
' copy for later comparison. leLotacao first checks the typed code. It then queries SalarioFaixa,
' either for the code and every code that starts with it, or for the whole structure. It fills
' glfArrayFaixa row by row and can check each row with VerificaFaixa. It copies the rows into
' glfArrayFaixaAnterior and records the header values as read. While it runs, glfPodeFecharForm is
' False and a notice panel with a cancel button is shown. The verification loop stops early once
' glbRelatorioCancelado becomes True.
Option Strict Off
Option Explicit On
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrSalarioFaixa
	Inherits SULibrary.SUControlador

	'Variaveis internas
	Private glfDataValidadeAnt As Object

	''' <summary>
	''' These three controls are made visible only while leLotacao is processing.
	''' </summary>
	Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton
	Public WithEvents lblAviso As SUControls.ISULabel
	Public WithEvents picAviso As SUControls.ISUPictureBox


	Private Sub leLotacao()
		Try
			' The Finally at the end restores the default pointer on every exit, including each
			' Exit Sub.
			Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

			' Cleared so that a cancel from an earlier run does not cut this load short.
			glbRelatorioCancelado = False

			' Reset so that the indicator lookup at the end runs only if a row at glfUltimoNivel
			' sets a new value.
			Me.mskcdIndicador.Text = "0"

			If Me.txtcdLotacao.Text <> "" Then
				If funCriticaLotacao(Me.mskcdEstrutura.Text, Me.txtcdLotacao.Text, Me.mskcdnivel.Text) = False Then
					supSMsgBox("Nível Anterior não cadastrado.", vbExclamation)
					supVoltaCampo(Me.txtcdLotacao)
					Exit Sub
				End If

				If funCriticaLotacao(Me.mskcdEstrutura.Text, Me.txtcdLotacao.Text, Me.mskcdnivel.Text) = False Then
					supSMsgBox(Trim(funDescricaoNivel(Me.mskcdEstrutura.Text, If(Me.mskcdnivel.Text <> "1", CDbl(Me.mskcdnivel.Text) - 1, 1))) & " inexistente.", vbExclamation)
					supVoltaCampo(Me.txtcdLotacao)
					Exit Sub
				End If

				' With a code typed, grid columns 1 to 3 get style 16 and change to 8208 only for
				' level 1. Without a code the choice is reversed.
				Me.TrgLotacao.ColumnStyle(1) = 16
				Me.TrgLotacao.ColumnStyle(2) = 16
				Me.TrgLotacao.ColumnStyle(3) = 16

				If VerificaMascaraZerada(Me.txtcdLotacao.Text) Then
					supSMsgBox("Máscara inválida.", vbExclamation)
					supVoltaCampo(Me.txtcdLotacao)
					Exit Sub
				End If

				' InStr returns a position, so any code containing a dot counts as True and must
				' have a parent found from its unmasked form.
				If InStr(Me.txtcdLotacao.Text, ".") Then
					If ProcuraOrgaoPai(supTiraMascara(Me.txtcdLotacao.Text, glfRetorno)) = 0 Then
						supSMsgBox("Não existe Lotação em nível superior a este.", vbExclamation)
						supVoltaCampo(Me.txtcdLotacao)
						Exit Sub
					End If
				End If

				If Me.mskcdnivel.Text <> "" Then
					If Me.mskcdnivel.Text = "1" Then
						Me.TrgLotacao.ColumnStyle(1) = 8208
						Me.TrgLotacao.ColumnStyle(2) = 8208
						Me.TrgLotacao.ColumnStyle(3) = 8208
					End If
				End If
			Else
				If Me.mskcdnivel.Text <> "" Then
					If Me.mskcdnivel.Text = "1" Then
						Me.TrgLotacao.ColumnStyle(1) = 16
						Me.TrgLotacao.ColumnStyle(2) = 16
						Me.TrgLotacao.ColumnStyle(3) = 16
					Else
						Me.TrgLotacao.ColumnStyle(1) = 8208
						Me.TrgLotacao.ColumnStyle(2) = 8208
						Me.TrgLotacao.ColumnStyle(3) = 8208
					End If
				Else
					Me.TrgLotacao.ColumnStyle(1) = 8208
					Me.TrgLotacao.ColumnStyle(2) = 8208
					Me.TrgLotacao.ColumnStyle(3) = 8208
				End If
			End If

			' Blocks closing the form while processing. It is set back to True at the normal end
			' and when the first query fails.
			glfPodeFecharForm = False

			'Novo aviso
			Me.lblAviso.Caption = "Aguarde... Processando a consulta."
			Me.picAviso.Visible = True
			Me.cmdCancelaProcesso.Visible = True
			' Lets the notice panel paint before the queries start.
			DoEvents6()

			'Seta variaveis para nao vacilar
			glfIndicadorLeitura = 0
			glfMotivoEvolucaoAnt = 0
			glfHorasReferenciaAnt = 0
			glfIndicadorEconomicoAnt = 0
			glfDataValidadeAnt = ""

			' Index 0 stays unused, so rows start at 1 and UBound6 equals the number of loaded
			' rows.
			ReDim glfArrayFaixa(0)

			If Me.txtcdLotacao.Text <> "" Then

				' glfTeste holds the unmasked code and is reused as the filter for both queries.
				glfTeste = supTiraMascara(Me.txtcdLotacao.Text, glfRetorno)

				' Exact match on the unmasked code, used only to show the description. Single
				' quotes are doubled for the SQL literal.
				If Not supCreateRecordset("SELECT * " & vbCrLf _
					& "                    FROM SalarioFaixa " & vbCrLf _
					& "                    WHERE cdEstruturaSalarial = " & Val(Me.mskcdEstrutura.Text) & vbCrLf _
					& "                        AND cdFaixaSalarial = '" & Replace(glfTeste, "'", "''") & "' " & vbCrLf _
					& "                    ORDER BY cdFaixaSalarial", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpSalarioFaixa) Then

					glfPodeFecharForm = True
					Exit Sub

				End If

				Try
					If snpSalarioFaixa.EOF Then
						Me.txtcdLotacao.Description = ""
					Else
						Me.txtcdLotacao.Description = snpSalarioFaixa("dsFaixaSalarial").Value
					End If

				Finally
					snpSalarioFaixa.Close()
				End Try

				' The LIKE prefix also returns every code below the typed one. chkGrupoSeq
				' switches the ordering to group and then sequence.
				glbParametro = " ORDER BY cdFaixaSalarial"
				If Me.chkGrupoSeq.Checked = True Then
					glbParametro = " ORDER BY cdGrupoFaixaSalarial,nrSequenciaFaixa"
				End If

				If Not supCreateRecordset("SELECT * " & vbCrLf _
			   & "                    FROM SalarioFaixa " & vbCrLf _
			   & "                    WHERE cdEstruturaSalarial = " & Val(Me.mskcdEstrutura.Text) & " " & vbCrLf _
			   & "                        AND cdFaixaSalarial LIKE '" & Replace(glfTeste, "'", "''") & "%' " & vbCrLf _
																	& "                " & glbParametro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpSalarioFaixa) Then
					glfPodeFecharForm = False
				End If

			Else

				' Without a code, every range of the structure is read.
				If Not supCreateRecordset("SELECT * " & vbCrLf _
				& "                    FROM SalarioFaixa " & vbCrLf _
				& "                    WHERE cdEstruturaSalarial = " & Val(Me.mskcdEstrutura.Text) & " " & vbCrLf _
					  & "                    ORDER BY cdFaixaSalarial", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpSalarioFaixa) Then
					glfPodeFecharForm = False
					Exit Sub
				End If
			End If

			Try
				If Not snpSalarioFaixa.EOF Then

					glfConta = 0
					' Moving to the end and back makes RecordCount the full count before the loop
					' uses it as its bound.
					snpSalarioFaixa.MoveLast(0)
					snpSalarioFaixa.MoveFirst()

					For Me.glfContador = 1 To snpSalarioFaixa.RecordCount
						Me.lblAviso.Caption = "Processando " & glfContador & " de " & snpSalarioFaixa.RecordCount

						' Masking and then unmasking normalises the code and refreshes glfRetorno,
						' which is then compared with the requested level.
						Me.glfTeste = supEditaMascara(snpSalarioFaixa("cdFaixaSalarial").Value, glfMascara)
						Me.glfTeste = supTiraMascara(Me.glfTeste, glfRetorno)
						' With a level given, only rows whose glfRetorno equals that level go into
						' the array. Header fields can still be taken from any row.
						If Val(Me.mskcdnivel.Text) > 0 Then

							If glfRetorno = Val(Me.mskcdnivel.Text) Then
								glfConta = glfConta + 1
								ReDim Preserve glfArrayFaixa(UBound6(glfArrayFaixa, 1) + 1)

								glfArrayFaixa(glfConta).campo1 = supEditaMascara(snpSalarioFaixa("cdFaixaSalarial").Value, glfMascara)
								glfArrayFaixa(glfConta).campo8 = glfTeste
								glfArrayFaixa(glfConta).campo2 = "" & snpSalarioFaixa("dsFaixaSalarial").Value
								If IsNullOrSpace(snpSalarioFaixa("sgFaixaSalarial").Value) Then
									glfArrayFaixa(glfConta).campo3 = ""
								Else
									glfArrayFaixa(glfConta).campo3 = snpSalarioFaixa("sgFaixaSalarial").Value
								End If
								' A null value becomes 0 and is shown with four decimals, so
								' 1234.5 becomes "1,234.5000".
								glfArrayFaixa(glfConta).campo4 = Format6(If(IsNull(snpSalarioFaixa("vlFaixaSalarial").Value),
									0, snpSalarioFaixa("vlFaixaSalarial").Value), "###,##0.0000", 0, 0)
								glfArrayFaixa(glfConta).campo9 = snpSalarioFaixa("cdGrupoFaixaSalarial").Value
								glfArrayFaixa(glfConta).campo10 = snpSalarioFaixa("nrSequenciaFaixa").Value

								' Only the first four characters are kept, so a value whose text
								' is "123456" is stored as "1234".
								If CStr(snpSalarioFaixa("nrMesesProgressao").Value).Length > 4 Then
									glfArrayFaixa(glfConta).campo11 = CStr(snpSalarioFaixa("nrMesesProgressao").Value).Substring(0, 4)
								Else
									glfArrayFaixa(glfConta).campo11 = snpSalarioFaixa("nrMesesProgressao").Value
								End If

								glfArrayFaixa(glfConta).campo6 = supEditaMascara(snpSalarioFaixa("cdFaixaSalarial").Value, glfMascara)

								glfArrayFaixa(glfConta).campo7 = snpSalarioFaixa("nrNivelSalarial").Value
								' The cdSalario column is copied only when level 1 was requested
								' and the value is not null.
								If Val(Me.mskcdnivel.Text) = 1 Then
									If isNull(snpSalarioFaixa("cdSalario").Value) = False Then
										glfArrayFaixa(glfConta).campo13 = snpSalarioFaixa("cdSalario").Value
									End If
								End If
							End If

							' Rows at glfUltimoNivel fill the header fields. When several rows
							' qualify, the last one read wins.
							If snpSalarioFaixa("nrNivelSalarial").Value = glfUltimoNivel Then
								Me.mskcdIndicador.Text = snpSalarioFaixa("cdIndicadorEconomico").Value
								glfcdIndicador = Me.mskcdIndicador.Text

								Me.mskCdMotivoReajuste.Text = If(IsNull(snpSalarioFaixa("cdMotivoReajuste").Value),
																		0, snpSalarioFaixa("cdMotivoReajuste").Value)

								Me.txtnrHorasReferencia.Text = Format6(If(IsNull(snpSalarioFaixa("nrHorasReferencia").Value), 0, _
																		snpSalarioFaixa("nrHorasReferencia").Value), "0.00", 0, 0)
								glfnrHorasReferencia = Val(Me.txtnrHorasReferencia.Text)

								If Not IsNull(snpSalarioFaixa("dtInicioValidade").Value) Then
									' A null validity date leaves the field as it was. Otherwise
									' it shows month and year only.
									Me.mskDataValidade.Text = Format6(snpSalarioFaixa("dtInicioValidade").Value, "mm/yyyy", 0, 0)
								End If

							End If

						Else

							' Without a level filter every row is added, but the value column is
							' filled only for rows at glfUltimoNivel.
							glfConta = glfConta + 1
							ReDim Preserve glfArrayFaixa(UBound6(glfArrayFaixa, 1) + 1)

							glfArrayFaixa(glfConta).campo1 = supEditaMascara(snpSalarioFaixa("cdFaixaSalarial").Value, glfMascara)
							glfArrayFaixa(glfConta).campo8 = glfTeste
							glfArrayFaixa(glfConta).campo2 = "" & snpSalarioFaixa("dsFaixaSalarial").Value
							If IsNullOrSpace(snpSalarioFaixa("sgFaixaSalarial").Value) Then
								glfArrayFaixa(glfConta).campo3 = ""
							Else
								glfArrayFaixa(glfConta).campo3 = snpSalarioFaixa("sgFaixaSalarial").Value
							End If
							If snpSalarioFaixa("nrNivelSalarial").Value = glfUltimoNivel Then
								glfArrayFaixa(glfConta).campo4 = Format6(If(IsNull(snpSalarioFaixa("vlFaixaSalarial").Value),
									0, snpSalarioFaixa("vlFaixaSalarial").Value), "###,##0.0000", 0, 0)
							Else
								glfArrayFaixa(glfConta).campo4 = ""
							End If
							glfArrayFaixa(glfConta).campo9 = snpSalarioFaixa("cdGrupoFaixaSalarial").Value
							glfArrayFaixa(glfConta).campo10 = snpSalarioFaixa("nrSequenciaFaixa").Value
							glfArrayFaixa(glfConta).campo11 = snpSalarioFaixa("nrMesesProgressao").Value
							glfArrayFaixa(glfConta).campo7 = snpSalarioFaixa("nrNivelSalarial").Value

						End If
						snpSalarioFaixa.MoveNext()
					Next 'glfContador

					' Because index 0 is unused, the row count equals the number of loaded ranges.
					Me.TrgLotacao.Rows = UBound6(glfArrayFaixa, 1)
					If UBound6(glfArrayFaixa, 1) > 0 Then Me.TrgLotacao.RowIndex = 1
					Me.TrgLotacao.Refresh(0)

				End If
			Finally
				snpSalarioFaixa.Close()
			End Try

			If Val(Me.mskcdIndicador.Text) > 0 Then
				Me.mskcdIndicador.Description = BuscaIndicador(Me.mskcdIndicador.Text)
			End If

			If Val(Me.mskCdMotivoReajuste.Text) > 0 Then LeituraMotivoReajuste()

			' The baseline array is sized to match, with its index 0 left unused as well.
			ReDim glfArrayFaixaAnterior(UBound6(glfArrayFaixa, 1))

			Dim i As Short

			For i = 1 To UBound6(glfArrayFaixa, 1)

				' Processes pending events so a cancel can set glbRelatorioCancelado between rows.
				DoEvents6()
				If glbRelatorioCancelado Then Exit For

				Me.lblAviso.Caption = "Verificando " & i & " de " & UBound6(glfArrayFaixa, 1)

				' campo12 is "S" only when chkVerifica is checked and VerificaFaixa returns True.
				' Otherwise it is "N".
				If Me.chkVerifica.Checked = False Then
					glfArrayFaixa(i).campo12 = "N"
				Else
					If Not VerificaFaixa(Me.mskcdEstrutura.Text, glfArrayFaixa(i).campo8, Val(Me.mskcdnivel.Text), glfArrayFaixa(i).campo9, glfArrayFaixa(i).campo10) Then
						glfArrayFaixa(i).campo12 = "N"
					Else
						glfArrayFaixa(i).campo12 = "S"
					End If
				End If
				' campo6 is reset to the formatted code before the row is stored as its baseline.
				glfArrayFaixa(i).campo6 = glfArrayFaixa(i).campo1

				glfArrayFaixaAnterior(i) = glfArrayFaixa(i)
			Next i

			' After a cancel, every row is set to "N" and stored again, so rows the loop never
			' reached still get a baseline.
			If glbRelatorioCancelado = True Then
				For i = 1 To UBound6(glfArrayFaixa, 1)
					Me.lblAviso.Caption = "Retornando " & i & " de " & UBound6(glfArrayFaixa, 1)
					glfArrayFaixa(i).campo12 = "N"
					glfArrayFaixa(i).campo6 = glfArrayFaixa(i).campo1
					glfArrayFaixaAnterior(i) = glfArrayFaixa(i)
				Next i
			End If

			' Runs after both arrays are filled. Rows is assigned again after IncluiNovaLinha so
			' the grid follows the array's size at that point.
			MontaContainerAntesSalvar()

			If glbRelatorioCancelado = True Then
				' Unchecking shows that the verification was not completed.
				Me.chkVerifica.Checked = False
			End If

			Call IncluiNovaLinha()
			Me.TrgLotacao.Rows = UBound6(glfArrayFaixa, 1)

			supTGPosicionaUltimaLinha(Me.TrgLotacao)

			' The key fields are locked so the loaded set cannot change while the grid holds it.
			Me.mskcdEstrutura.Enabled = False
			Me.mskcdnivel.Enabled = False
			Me.txtcdLotacao.Enabled = False

			supVoltaCampo(Me.TrgLotacao)

			subHabilitaBotoes()

			' These record the header values as loaded. Empty hours count as 0.
			glfIndicadorLeitura = Val(Me.mskcdIndicador.Text)
			glfMotivoEvolucaoAnt = Val(Me.mskCdMotivoReajuste.Text)
			glfHorasReferenciaAnt = If(Trim(Me.txtnrHorasReferencia.Text) <> "", Me.txtnrHorasReferencia.Text, 0)
			glfIndicadorEconomicoAnt = Val(Me.mskcdIndicador.Text)
			' "01/" plus the "mm/yyyy" text gives a first-of-month date in the form "01/mm/yyyy".
			glfDataValidadeAnt = "01/" & Me.mskDataValidade.FormattedText

			' On normal completion the notice is hidden and the form may close again.
			Me.picAviso.Visible = False
			Me.cmdCancelaProcesso.Visible = False
			glfPodeFecharForm = True

		Finally
			Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		End Try
	End Sub

End Class
