' Form logic for an annual payroll statement. Analisar_Quebra_De_Nivel drives level-break totals:
' it moves down the hierarchy, and when the lotação changes or levels close it rolls each level's
' totals, verbas and date history into the parent. It then prints that level's totals and resets
' the level. The combo and checkbox handlers keep shared state (locTpCalculo, LocTipoValor, the
' cboSqCalculo list) in step with what the user picks. ClassificaArray reorders locVerbasAux with
' gap-based compare-and-swap passes.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports System.Math
Imports System.Drawing.Printing
Imports GP.Comum
Imports SUControls
Imports SULibrary.modSULIB
Imports GP.Dominio

Partial Public Class frmDemonstrativoFolhaAnual
	Inherits frmBase
	
	''' <summary>
	''' NivelLido is the level of the record just read, and locIndNivel is the deepest level
	''' currently open. A deeper level opens a new slot. The same level with a new lotação closes
	''' only the current slot. A shallower level closes every slot from locIndNivel back to
	''' NivelLido.
	''' </summary>
	Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short, Optional ByVal parDataDe As Object = "(Missing Value)" & vbVerticalTab & vbFormFeed, Optional ByVal parDataAte As Object = "(Missing Value)" & vbVerticalTab & vbFormFeed, Optional ByVal heUltimaLotacao As Boolean = False) ''GP54252
		VB6VariantMethods.FixOptionalParameter6(parDataDe, parDataAte)
		Dim i, j, k As Short
		
		' Going deeper needs no totals, because nothing has closed yet; the new slot is just
		' initialised.
		If locTabNiveis(locIndNivel).Nivel < NivelLido Then
			locIndNivel = locIndNivel + 1
			Call Inicializar_Array_De_Niveis(locIndNivel, 0)
			Exit Sub
		ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then 
			' At the same level and the same lotação with heUltimaLotacao False, nothing is done
			' and totals keep accumulating in the current slot. heUltimaLotacao forces a close so
			' the final lotação still gets printed.
			If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Or _
				heUltimaLotacao = True Then ''GP54252
				
				' The child slot is added into its parent, so the parent's totals cover every
				' lotação closed under it.
				locTabNiveis(locIndNivel - 1).Valor(1) = locTabNiveis(locIndNivel - 1).Valor(1) + locTabNiveis(locIndNivel).Valor(1)
                locTabNiveis(locIndNivel - 1).regLidos = locTabNiveis(locIndNivel - 1).regLidos + locTabNiveis(locIndNivel).regLidos
				locTabNiveis(locIndNivel - 1).qtde1 = locTabNiveis(locIndNivel - 1).qtde1 + locTabNiveis(locIndNivel).qtde1
				
				locLiquidoNivel(locIndNivel - 1).valor1 = locLiquidoNivel(locIndNivel - 1).valor1 + locLiquidoNivel(locIndNivel).valor1
				locLiquidoNivel(locIndNivel - 1).valor2 = locLiquidoNivel(locIndNivel - 1).valor2 + locLiquidoNivel(locIndNivel).valor2
				locLiquidoNivel(locIndNivel - 1).valor3 = locLiquidoNivel(locIndNivel - 1).valor3 + locLiquidoNivel(locIndNivel).valor3
				locLiquidoNivel(locIndNivel - 1).valor4 = locLiquidoNivel(locIndNivel - 1).valor4 + locLiquidoNivel(locIndNivel).valor4
                locLiquidoNivel(locIndNivel - 1).Valor(1) = locLiquidoNivel(locIndNivel - 1).Valor(1) + locLiquidoNivel(locIndNivel).Valor(1)
				
				' Only verba slots with cdVerba > 0 are rolled up. The parent takes the code, type
				' and a description cut to 22 characters from the child, and adds the values.
				For i = 1 To UBound(LocVerbasNivel, 1)
					If LocVerbasNivel(i, locIndNivel).cdVerba > 0 Then
						LocVerbasNivel(i, locIndNivel - 1).cdVerba = LocVerbasNivel(i, locIndNivel).cdVerba
						LocVerbasNivel(i, locIndNivel - 1).dsVerba = VB.Left(LocVerbasNivel(i, locIndNivel).dsVerba, 22) ''GP54508
						LocVerbasNivel(i, locIndNivel - 1).tpVerba = LocVerbasNivel(i, locIndNivel).tpVerba
						LocVerbasNivel(i, locIndNivel - 1).vlVerba = LocVerbasNivel(i, locIndNivel - 1).vlVerba + LocVerbasNivel(i, locIndNivel).vlVerba
						'GP38246:GP38245 - Nao acumular os vlComplementoNr de todas as rubricas Com FALTA
						If LocVerbasNivel(i, locIndNivel).tpVerba <> "F" Then
							LocVerbasNivel(i, locIndNivel - 1).vlComplementoNr = LocVerbasNivel(i, locIndNivel - 1).vlComplementoNr + LocVerbasNivel(i, locIndNivel).vlComplementoNr
						Else
							LocVerbasNivel(i, locIndNivel - 1).vlComplementoNr = LocVerbasNivel(i, locIndNivel).vlComplementoNr
						End If
						LocVerbasNivel(i, locIndNivel - 1).vlRetificacao(1) = LocVerbasNivel(i, locIndNivel - 1).vlRetificacao(1) + LocVerbasNivel(i, locIndNivel).vlRetificacao(1)
						LocVerbasNivel(i, locIndNivel - 1).vlRetificacao(2) = LocVerbasNivel(i, locIndNivel - 1).vlRetificacao(2) + LocVerbasNivel(i, locIndNivel).vlRetificacao(2)
					End If
				Next i
				
				''GP41928 - faz a mesma coisa para trabalhadores acumulados do mês
				If chkSepararDemitidos.Value = VBRUN.CheckBoxConstants.vbChecked Then
					locLiquidoNivelD(locIndNivel - 1).valor1 = locLiquidoNivelD(locIndNivel - 1).valor1 + locLiquidoNivelD(locIndNivel).valor1
					locLiquidoNivelD(locIndNivel - 1).valor2 = locLiquidoNivelD(locIndNivel - 1).valor2 + locLiquidoNivelD(locIndNivel).valor2
					locLiquidoNivelD(locIndNivel - 1).valor3 = locLiquidoNivelD(locIndNivel - 1).valor3 + locLiquidoNivelD(locIndNivel).valor3
					locLiquidoNivelD(locIndNivel - 1).valor4 = locLiquidoNivelD(locIndNivel - 1).valor4 + locLiquidoNivelD(locIndNivel).valor4
                    locLiquidoNivelD(locIndNivel - 1).Valor(1) = locLiquidoNivelD(locIndNivel - 1).Valor(1) + locLiquidoNivelD(locIndNivel).Valor(1)
					
					For i = 1 To UBound(LocVerbasNivel, 1)
						If LocVerbasNivelD(i, locIndNivel).cdVerba > 0 Then
							LocVerbasNivelD(i, locIndNivel - 1).cdVerba = LocVerbasNivelD(i, locIndNivel).cdVerba
							LocVerbasNivelD(i, locIndNivel - 1).dsVerba = VB.Left(LocVerbasNivelD(i, locIndNivel).dsVerba, 22) ''GP54508
							LocVerbasNivelD(i, locIndNivel - 1).tpVerba = LocVerbasNivelD(i, locIndNivel).tpVerba
							LocVerbasNivelD(i, locIndNivel - 1).vlVerba = LocVerbasNivelD(i, locIndNivel - 1).vlVerba + LocVerbasNivelD(i, locIndNivel).vlVerba
							'GP38246:GP38245 - Nao acumular os vlComplementoNr de todas as rubricas Com FALTA
							If LocVerbasNivelD(i, locIndNivel).tpVerba <> "F" Then
								LocVerbasNivelD(i, locIndNivel - 1).vlComplementoNr = LocVerbasNivelD(i, locIndNivel - 1).vlComplementoNr + LocVerbasNivelD(i, locIndNivel).vlComplementoNr
							Else
								LocVerbasNivelD(i, locIndNivel - 1).vlComplementoNr = LocVerbasNivelD(i, locIndNivel).vlComplementoNr
							End If
							LocVerbasNivelD(i, locIndNivel - 1).vlRetificacao(1) = LocVerbasNivelD(i, locIndNivel - 1).vlRetificacao(1) + LocVerbasNivelD(i, locIndNivel).vlRetificacao(1)
							LocVerbasNivelD(i, locIndNivel - 1).vlRetificacao(2) = LocVerbasNivelD(i, locIndNivel - 1).vlRetificacao(2) + LocVerbasNivelD(i, locIndNivel).vlRetificacao(2)
						End If
					Next i
				End If
				
				' Date-history cells whose campo1 reads as a positive number are added into the
				' parent through Val. campo2 to campo4 are overwritten with the child's text, so
				' the last child closed wins.
				For i = 0 To UBound(locHistoricoDatasNivel, 1)
					For j = 0 To UBound(locHistoricoDatasNivel, 2)
						If Val(locHistoricoDatasNivel(i, j, locIndNivel).campo1) > 0 Then
							locHistoricoDatasNivel(i, j, locIndNivel - 1).campo1 = Val(locHistoricoDatasNivel(i, j, locIndNivel - 1).campo1) + Val(locHistoricoDatasNivel(i, j, locIndNivel).campo1)
							locHistoricoDatasNivel(i, j, locIndNivel - 1).campo2 = locHistoricoDatasNivel(i, j, locIndNivel).campo2
							locHistoricoDatasNivel(i, j, locIndNivel - 1).campo3 = locHistoricoDatasNivel(i, j, locIndNivel).campo3
							locHistoricoDatasNivel(i, j, locIndNivel - 1).campo4 = locHistoricoDatasNivel(i, j, locIndNivel).campo4
						End If
					Next j
				Next i
				
				' Totals are printed before the slot is reset, because printing reads the slot
				' that Inicializar_Array_De_Niveis then clears.
				Call Imprimir_Totais_Por_Nivel(locIndNivel, parDataDe, parDataAte)
				Call Inicializar_Array_De_Niveis(locIndNivel, 0)
				Exit Sub
			End If
		Else
			' Closes levels from the deepest open one up to NivelLido. For example, with
			' locIndNivel 3 and NivelLido 1, slots 3, 2 and 1 are each added into 3 minus 1, 2
			' minus 1 and 1 minus 1 in turn, and printed. Slots 3 and 2 are initialised with -1
			' and slot 1 with 0.
			For i = locIndNivel To NivelLido Step -1
				' Slot 0 has no parent, so it is printed and reset without a roll-up.
				If i > 0 Then
					locTabNiveis(i - 1).Valor(1) = locTabNiveis(i - 1).Valor(1) + locTabNiveis(i).Valor(1)
	                locTabNiveis(i - 1).regLidos = locTabNiveis(i - 1).regLidos + locTabNiveis(i).regLidos
					locTabNiveis(i - 1).qtde1 = locTabNiveis(i - 1).qtde1 + locTabNiveis(i).qtde1
					
					locLiquidoNivel(i - 1).valor1 = locLiquidoNivel(i - 1).valor1 + locLiquidoNivel(i).valor1
					locLiquidoNivel(i - 1).valor2 = locLiquidoNivel(i - 1).valor2 + locLiquidoNivel(i).valor2
					locLiquidoNivel(i - 1).valor3 = locLiquidoNivel(i - 1).valor3 + locLiquidoNivel(i).valor3
					locLiquidoNivel(i - 1).valor4 = locLiquidoNivel(i - 1).valor4 + locLiquidoNivel(i).valor4
	                locLiquidoNivel(i - 1).Valor(1) = locLiquidoNivel(i - 1).Valor(1) + locLiquidoNivel(i).Valor(1)
					
					For j = 1 To UBound(LocVerbasNivel, 1)
						If LocVerbasNivel(j, i).cdVerba > 0 Then
							LocVerbasNivel(j, i - 1).cdVerba = LocVerbasNivel(j, i).cdVerba
	                        LocVerbasNivel(j, i - 1).dsVerba = VB.Left(LocVerbasNivel(j, i).dsVerba, 22) ''GP54508
	                        LocVerbasNivel(j, i - 1).tpVerba = LocVerbasNivel(j, i).tpVerba
							LocVerbasNivel(j, i - 1).vlVerba = LocVerbasNivel(j, i - 1).vlVerba + LocVerbasNivel(j, i).vlVerba
							'GP38246:GP38245 - Nao acumular os vlComplementoNr de todas as rubricas Com FALTA
							If LocVerbasNivel(j, i).tpVerba <> "F" Then
								LocVerbasNivel(j, i - 1).vlComplementoNr = LocVerbasNivel(j, i - 1).vlComplementoNr + LocVerbasNivel(j, i).vlComplementoNr
							Else
								LocVerbasNivel(j, i - 1).vlComplementoNr = LocVerbasNivel(j, i).vlComplementoNr
							End If
							LocVerbasNivel(j, i - 1).vlRetificacao(1) = LocVerbasNivel(j, i - 1).vlRetificacao(1) + LocVerbasNivel(j, i).vlRetificacao(1)
							LocVerbasNivel(j, i - 1).vlRetificacao(2) = LocVerbasNivel(j, i - 1).vlRetificacao(2) + LocVerbasNivel(j, i).vlRetificacao(2)
						End If
					Next j
					
					If chkSepararDemitidos.Value = VBRUN.CheckBoxConstants.vbChecked Then
						locLiquidoNivelD(i - 1).valor1 = locLiquidoNivelD(i - 1).valor1 + locLiquidoNivelD(i).valor1
						locLiquidoNivelD(i - 1).valor2 = locLiquidoNivelD(i - 1).valor2 + locLiquidoNivelD(i).valor2
						locLiquidoNivelD(i - 1).valor3 = locLiquidoNivelD(i - 1).valor3 + locLiquidoNivelD(i).valor3
						locLiquidoNivelD(i - 1).valor4 = locLiquidoNivelD(i - 1).valor4 + locLiquidoNivelD(i).valor4
	                    locLiquidoNivelD(i - 1).Valor(1) = locLiquidoNivelD(i - 1).Valor(1) + locLiquidoNivelD(i).Valor(1)
						
						For j = 1 To UBound(LocVerbasNivel, 1)
							If LocVerbasNivelD(j, i).cdVerba > 0 Then
								LocVerbasNivelD(j, i - 1).cdVerba = LocVerbasNivelD(j, i).cdVerba
	                            LocVerbasNivelD(j, i - 1).dsVerba = VB.Left(LocVerbasNivelD(j, i).dsVerba, 22) ''GP54508
	                            LocVerbasNivelD(j, i - 1).tpVerba = LocVerbasNivelD(j, i).tpVerba
								LocVerbasNivelD(j, i - 1).vlVerba = LocVerbasNivelD(j, i - 1).vlVerba + LocVerbasNivelD(j, i).vlVerba
								'GP38246:GP38245 - Nao acumular os vlComplementoNr de todas as rubricas Com FALTA
								If LocVerbasNivelD(j, i - 1).tpVerba <> "F" Then
									LocVerbasNivelD(j, i - 1).vlComplementoNr = LocVerbasNivelD(j, i - 1).vlComplementoNr + LocVerbasNivelD(j, i).vlComplementoNr
								Else
									LocVerbasNivelD(j, i - 1).vlComplementoNr = LocVerbasNivelD(j, i).vlComplementoNr
								End If
								LocVerbasNivelD(j, i - 1).vlRetificacao(1) = LocVerbasNivelD(j, i - 1).vlRetificacao(1) + LocVerbasNivelD(j, i).vlRetificacao(1)
								LocVerbasNivelD(j, i - 1).vlRetificacao(2) = LocVerbasNivelD(j, i - 1).vlRetificacao(2) + LocVerbasNivelD(j, i).vlRetificacao(2)
							End If
						Next j
					End If
					
					For j = 0 To UBound(locHistoricoDatasNivel, 1)
						For k = 0 To UBound(locHistoricoDatasNivel, 2)
							If Val(locHistoricoDatasNivel(j, k, i).campo1) > 0 Then
								locHistoricoDatasNivel(j, k, i - 1).campo1 = Val(locHistoricoDatasNivel(j, k, i - 1).campo1) + Val(locHistoricoDatasNivel(j, k, i).campo1)
								locHistoricoDatasNivel(j, k, i - 1).campo2 = locHistoricoDatasNivel(j, k, i).campo2
								locHistoricoDatasNivel(j, k, i - 1).campo3 = locHistoricoDatasNivel(j, k, i).campo3
								locHistoricoDatasNivel(j, k, i - 1).campo4 = locHistoricoDatasNivel(j, k, i).campo4
							End If
						Next k
					Next j
				End If
				Call Imprimir_Totais_Por_Nivel(i, parDataDe, parDataAte)
				' Levels above NivelLido get -1 and NivelLido itself gets 0, since the new record
				' continues at NivelLido.
				If i > NivelLido Then
					Call Inicializar_Array_De_Niveis(i, -1)
				Else
					Call Inicializar_Array_De_Niveis(i, 0)
				End If
			Next i
			' When the loop ends, i is NivelLido minus 1, so locIndNivel becomes NivelLido, or 0
			' when i has fallen below zero.
			locIndNivel = IIf(i >= 0, i + 1, 0)
		End If
	End Sub
	
    ''' <summary>
    ''' On entry the form is repainted and pending events are processed, and then the sequence list
    ''' is loaded for the current locTpCalculo and the mskDtDe date.
    ''' </summary>
    Private Sub cboSqCalculo_Enter() Handles cboSqCalculo.Enter
        Try
            Me.Refresh()
            VB6Methods.DoEvents6()

            cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskDtDe.FormattedText)
        Catch ex As Exception
            ' Errors on entry are shown in a critical message box, while the Leave handlers pass
            ' them to supTrataErro.
            supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Sub
	
	Private Sub cboSqCalculo_Leave() Handles cboSqCalculo.Leave
		
		Try
			cboSqCalculo.Refresh()
		Catch ex As Exception
            supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub cboTipoValor_Leave() Handles cboTipoValor.Leave

        Try
            ' Only the first entry gives "VlMensal". Any other index, including no selection,
            ' gives "VlIntegral".
            If cboTipoValor.ListIndex = 0 Then
                LocTipoValor = "VlMensal"
            Else
                LocTipoValor = "VlIntegral"
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
	End Sub
	
	Private Sub cboTpCalculo_Enter() Handles cboTpCalculo.Enter
		
        Try
            ' Clearing the sequence list on entry means a stale list from the previous calculation
            ' type cannot stay selected. The list is rebuilt on Leave.
            cboSqCalculo.Clear()
        Catch ex As Exception
            supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
	End Sub
	
	Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave
		
		Try
			If cboTpCalculo.Text = "Todos" Then
				locTpCalculo = TodosTiposCalculo
			Else
				cboTpCalculoApurarCodigo(cboTpCalculo.Text, locTpCalculo)
				cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskDtDe.FormattedText)
			End If
			
			If locTpCalculo = CalculoSimulado Then
				lblSimulada.Visible = True
			Else
				lblSimulada.Visible = False
			End If
			
		Catch ex As Exception
            supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub chkFormadora_Leave() Handles chkFormadora.Leave
		
		Try
			supValidaCampo(chkFormadora)
		Catch ex As Exception
            supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub chkSepararDemitidos_Leave() Handles chkSepararDemitidos.Leave
		
		Try
			supValidaCampo(chkSepararDemitidos)
		Catch ex As Exception
            supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' PTipo is compared with the first character of campo2. Only entries of that type are tested
	''' as the left side of a pair, and the partner at L + MaiorValor is not type-checked. Entries
	''' run from index 1 to UBound.
	''' </summary>
	Private Sub ClassificaArray(ByVal PTipo As Object)
		Dim MaiorValor As Short
        Dim I As Short
		Dim J As Short
		Dim K As Short
		Dim L As Short
		Dim Qtde As Short
		Dim CmpWork As Short
		Dim Troca As Short
		
		' An upper bound of 0 means only slot 0 exists, so there is nothing to order.
		If UBound(locVerbasAux) = 0 Then Exit Sub
		'Ordena o Array Verbas Utilizando o Metodo Sheeler para aumentar a
		'performance
		
        Qtde = UBound(locVerbasAux)
		ReDim ArrayWork(1)
		
		' The first gap is (Qtde + 1) / 2 rounded up. For Qtde 5 it is 3, and for Qtde 4 it is 3.
		If Int((Qtde + 1) / 2) = (Qtde + 1) / 2 Then
			MaiorValor = Int((Qtde + 1) / 2)
		Else
			MaiorValor = Int((Qtde + 1) / 2) + 1
		End If
		
		Do 
			If Int((Qtde + 1) / MaiorValor) = (Qtde + 1) / MaiorValor Then
				I = (Qtde + 1) / MaiorValor
			Else
				I = ((Qtde + 1) / MaiorValor) + 1
			End If
			
			J = 1
			For K = 1 To I - 1
				CmpWork = (J + MaiorValor) - 1
				' The block end is clamped to Qtde minus MaiorValor so that L + MaiorValor never
				' passes Qtde. For Qtde 5 and gap 3 the pairs are (1,4) and (2,5). For gap 2 they
				' are (1,3), (2,4) and (3,5). For gap 1 they are the adjacent pairs (1,2) through
				' (4,5).
				If CmpWork > Qtde - MaiorValor Then
					CmpWork = Qtde - MaiorValor
				End If
				
				For L = J To CmpWork
					If Mid(locVerbasAux(L).campo2, 1, 1) = PTipo Then
						Troca = False
						' Entries with an empty campo1 are never moved as the left side, but an
						' empty campo1 on the partner counts as 0 in the numeric comparison.
						If locVerbasAux(L).campo1 <> "" Then
							' locOrdemF 1 compares campo3 case-insensitively. Every other value
							' compares campo1 as a number.
							Select Case locOrdemF
								Case 0
									If CDbl(If(locVerbasAux(L).campo1 = "", 0, locVerbasAux(L).campo1)) > CDbl(If(locVerbasAux(L + MaiorValor).campo1 = "", 0, locVerbasAux(L + MaiorValor).campo1)) Then Troca = True ''GP50000
								Case 1
									If UCase(locVerbasAux(L).campo3) > UCase(locVerbasAux(L + MaiorValor).campo3) Then Troca = True
								Case Else
									If CDbl(If(locVerbasAux(L).campo1 = "", 0, locVerbasAux(L).campo1)) > CDbl(If(locVerbasAux(L + MaiorValor).campo1 = "", 0, locVerbasAux(L + MaiorValor).campo1)) Then Troca = True ''GP50000
							End Select
							' The pair L and L + MaiorValor is passed through the Move helpers,
							' with ArrayWork, resized above, as the work area.
							If Troca <> False Then
								Troca = False
								MoveArrayWork(L)
								MoveArrayArray(L, L + MaiorValor)
								MoveWorkArray(L + MaiorValor)
							End If
						End If
					End If
				Next L
				J = J + MaiorValor
			Next K
			' The gap shrinks by one each pass, with a single sweep per gap, down to the
			' adjacent-pair pass at gap 1.
			MaiorValor = MaiorValor - 1
		Loop Until MaiorValor <= 0
		
	End Sub
End Class
