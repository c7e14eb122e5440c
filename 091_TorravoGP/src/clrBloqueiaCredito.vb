' A report controller that prints employee lines grouped by cargo and by nested levels, and
' handles the leave and click events of its filter screen. The report loop is expected to position
' snpControleQuebra on the current record, then pass its cargo to Analisar_Quebra_De_Cargo and its
' level to Analisar_Quebra_De_Nivel. Those two routines share locCdCargoAnterior,
' locVlrTotalCargo, locIndNivel, locTabNiveis and ArrayValorVerbas, and they print and reset
' subtotals as breaks occur. The event handlers validate controls through supValidaCampo, fill
' default dates or toggle frames, and send every exception to supTrataErro.
Option Strict Off
Option Explicit On

Partial Public Class clrBloqueiaCredito
	Inherits SULibrary.SUControlador
	
	'DECLARACAO DE VARIAVEIS
	'Tipo de movimento retroativo
	Dim locSqMovimento As Short
	''' <summary>
	''' Cargo of the previous record, compared with each new cargo to detect a cargo break.
	''' </summary>
	Dim locCdCargoAnterior As Short
	''' <summary>
	''' Running quantity for the current cargo, printed as the cargo total and set back to 0 on each
	''' break.
	''' </summary>
	Dim locVlrTotalCargo As Double
	Dim locSaltarDePagina As Short
	Dim locQuebrouCargo As Short
	''' <summary>
	''' Its current record supplies nrNivel and cdLotacao to both break routines, so it must already
	''' sit on the record being processed.
	''' </summary>
	Dim snpControleQuebra As VBLibrary.DAORecordset
	''' <summary>
	''' Holds level and lotação per depth, indexed by locIndNivel, which is the depth currently
	''' open.
	''' </summary>
	Dim locTabNiveis() As GlbTotais
	Dim locIndNivel As Short
	Dim locImprimeCabecalho As Short
	Dim locTpCalculo As Short
	Dim locTpCalculoImprime As Short
	Dim snpDsVerba As VBLibrary.DAORecordset
	Dim locRetorno As Short
	Dim LocTamanhoMascara As Short 'quanto
	Dim locNivelCabecalho As Short
	Dim loccheca As Short
	Dim locContador As Short
	Dim locContador2 As Short
	Dim locMotivo As Short
	Dim locExisteSalario As Short
	Private LocCdCargo As Short
	Private ArrayDescricaoVerbas() As modFixedString.VB6FixedString_20
	''' <summary>
	''' First index is the level depth and second runs from 1 to its upper bound; the five campo
	''' fields hold numbers as strings, so each must parse with CDbl before it is summed.
	''' </summary>
	Private ArrayValorVerbas(,) As typQualquer
	Private locLen As Short
	Private locCancelaProcesso As Short 'SERVE PARA CONTROLAR O FLUXO DO PROCESSAMENTO
	Private LocInCalculoFechado As Short
	Private PrimeiraVez As Short 'vERIFICA SE É A PRIMEIRA VEZ QUE ABRE A
	Private LocmatriculaAnt As Integer
	Private LocFuncDuplicado As Short
	Dim LocMantemFormAberto As Boolean
	Dim locNrDocto As Double
	
	' Declarações de API
	Private Declare Function GetSystemMetrics Lib "user32" (ByVal nIndex As Short) As Short

	Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario
	Public WithEvents chkBloqueado As SUControls.ISUCheckBox
	Public WithEvents chkCancela_000 As SUControls.ISUCheckBox
	Public WithEvents chkCancela_001 As SUControls.ISUCheckBox
	Public WithEvents chkData_000 As SUControls.ISUCheckBox
	Public WithEvents chkData_001 As SUControls.ISUCheckBox
	Public WithEvents chkData_002 As SUControls.ISUCheckBox
	Public WithEvents chkData_003 As SUControls.ISUCheckBox
	Public WithEvents mskDtDe As SUControls.ISUMask
	Public WithEvents mskdtCompetencia As SUControls.ISUMask
	Public WithEvents chkEnviado As SUControls.ISUCheckBox
	Public WithEvents frmDe As SUControls.ISUFrame
	Public WithEvents frmPara As SUControls.ISUFrame
	Public WithEvents CmdBotaoConsultaEspecificaData_000 As SUControls.ISUCommandButton
	Public WithEvents chkImprimeDt_000 As SUControls.ISUCheckBox
	Friend WithEvents pnlAviso As SUControls.SUSSPanel
	
	''' <summary>
	''' Acts only when the cargo changes. It prints the finished cargo total if one was accumulated,
	''' may request a page jump, and then starts tracking the new cargo.
	''' </summary>
	Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
		Dim vBuffer As String
		
		If locCdCargoAnterior <> CargoLido Then
			If locVlrTotalCargo > 0 Then
				' -1 is the VB True value, used here as a flag.
				locQuebrouCargo = - 1
				vBuffer = ""
				Call SULibrary.modSUPRINT.supImprimeLinha(vBuffer, "")
				vBuffer = "                   Total do Cargo "
				Call SULibrary.modSUPRINT.supImprimeLinha(vBuffer, "<CR>")
				' Sixty-one spaces of padding; the "@@@@" format right-aligns the total in four
				' characters, so a total of 12 prints as "  12".
				vBuffer = VBLibrary.VB6Methods.String6(61, " ") & "Quantidade ==> " & VBLibrary.VB6Methods.Format6(locVlrTotalCargo, "@@@@")
				Call SULibrary.modSUPRINT.supImprimeLinha(vBuffer, "")
			End If
			' A page jump is requested when the record's level is at or above the configured jump
			' level, or when the per-cargo jump option is on, but not if a page was just jumped.
			If (snpControleQuebra.Fields("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not SULibrary.modSUPRINT.glbSaltouPagina Then
				locSaltarDePagina = - 1
			Else
			End If
			locCdCargoAnterior = CargoLido
			locVlrTotalCargo = 0
		End If
	End Sub
	
	''' <summary>
	''' Compares the level read with the open depth. A deeper level opens a new slot. The same level
	''' with a new lotação folds the slot into its parent, prints it and clears it. A shallower
	''' level unwinds every open depth down to the level read.
	''' </summary>
	Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
		Dim locLoop, locLoop2 As Short
		
		If locTabNiveis(locIndNivel).Nivel < NivelLido Then
			'Indica que um novo nivel foi identificado. Este nivel so tera' os totais dentro do perido
			locIndNivel = locIndNivel + 1
			Call Inicializar_Array_De_Niveis(locIndNivel, 0)
		Else
			If locTabNiveis(locIndNivel).Nivel = NivelLido Then
				'Indica que o nivel anterior tera' outros totais a serem considerados
				If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra.Fields("cdLotacao").Value Then
					For locLoop = 1 To VBLibrary.VB6ArrayMethods.UBound6(ArrayValorVerbas, 2)
						ArrayValorVerbas(locIndNivel - 1, locLoop).campo1 = CStr(CDbl(ArrayValorVerbas(locIndNivel - 1, locLoop).campo1) + CDbl(ArrayValorVerbas(locIndNivel, locLoop).campo1))
						ArrayValorVerbas(locIndNivel - 1, locLoop).campo2 = CStr(CDbl(ArrayValorVerbas(locIndNivel - 1, locLoop).campo2) + CDbl(ArrayValorVerbas(locIndNivel, locLoop).campo2))
						ArrayValorVerbas(locIndNivel - 1, locLoop).campo3 = CStr(CDbl(ArrayValorVerbas(locIndNivel - 1, locLoop).campo3) + CDbl(ArrayValorVerbas(locIndNivel, locLoop).campo3))
						ArrayValorVerbas(locIndNivel - 1, locLoop).campo4 = CStr(CDbl(ArrayValorVerbas(locIndNivel - 1, locLoop).campo4) + CDbl(ArrayValorVerbas(locIndNivel, locLoop).campo4))
						ArrayValorVerbas(locIndNivel - 1, locLoop).campo5 = CStr(CDbl(ArrayValorVerbas(locIndNivel - 1, locLoop).campo5) + CDbl(ArrayValorVerbas(locIndNivel, locLoop).campo5))
					Next locLoop
					
					Call Imprimir_Totais_Por_Nivel(locIndNivel)
					
					Call Inicializar_Array_De_Niveis(locIndNivel, 0)
				End If
			Else
				'Indica que mudou o nivel de pagamento diversas vezes
				For locLoop = locIndNivel To NivelLido Step -1
					' Level 0 has no parent slot, so its totals are printed without being rolled
					' up.
					If locLoop > 0 Then
						For locLoop2 = 1 To VBLibrary.VB6ArrayMethods.UBound6(ArrayValorVerbas, 2)
							ArrayValorVerbas(locLoop - 1, locLoop2).campo1 = CStr(CDbl(ArrayValorVerbas(locLoop - 1, locLoop2).campo1) + CDbl(ArrayValorVerbas(locLoop, locLoop2).campo1))
							ArrayValorVerbas(locLoop - 1, locLoop2).campo2 = CStr(CDbl(ArrayValorVerbas(locLoop - 1, locLoop2).campo2) + CDbl(ArrayValorVerbas(locLoop, locLoop2).campo2))
							ArrayValorVerbas(locLoop - 1, locLoop2).campo3 = CStr(CDbl(ArrayValorVerbas(locLoop - 1, locLoop2).campo3) + CDbl(ArrayValorVerbas(locLoop, locLoop2).campo3))
							ArrayValorVerbas(locLoop - 1, locLoop2).campo4 = CStr(CDbl(ArrayValorVerbas(locLoop - 1, locLoop2).campo4) + CDbl(ArrayValorVerbas(locLoop, locLoop2).campo4))
							ArrayValorVerbas(locLoop - 1, locLoop2).campo5 = CStr(CDbl(ArrayValorVerbas(locLoop - 1, locLoop2).campo5) + CDbl(ArrayValorVerbas(locLoop, locLoop2).campo5))
						Next locLoop2
					End If
					
					Call Imprimir_Totais_Por_Nivel(locLoop)
					
					' Depths deeper than the level read are reset with -1, while the level read
					' itself is reset with 0.
					If locLoop > NivelLido Then
						Call Inicializar_Array_De_Niveis(locLoop, - 1)
					Else
						Call Inicializar_Array_De_Niveis(locLoop, 0)
					End If
				Next locLoop
				
				' When NivelLido is 0, the loop ends at -1, so the open depth falls back to 0.
				If locLoop >= 0 Then
					locIndNivel = locLoop + 1
				Else
					locIndNivel = 0
				End If
			End If
		End If
	End Sub
	
	Private Sub Cabecalho()
		' Builds the header in the shared glbSQL buffer; the fixed column widths must match the
		' detail lines printed under it.
		SULibrary.modSULIB.glbSQL = "Nome                           Matricula Dt.Ref.   Dt.Inicio  Dt.Fim     Motivo                                                  Dt.Geração"
		Call SULibrary.modSUPRINT.supImprimeLinha(SULibrary.modSULIB.glbSQL, "")
	End Sub
	
	''' <summary>
	''' Returns True only when pDtRef is a date and FichaFinanceira holds at least one row with that
	''' competence date. Any other case, including a failed query, returns False.
	''' </summary>
	Private Function ValidaCompetencia(ByVal pDtRef As Object) As Boolean
		ValidaCompetencia = False
		
		If Not VBLibrary.VB6Methods.IsDate6(pDtRef) Then Exit Function
		
		SULibrary.modSULIB.glbSQL = "SELECT distinct DtCompetencia "
		SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " FROM FichaFinanceira "
		SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where DtCompetencia = #"
		' The date goes between # delimiters in month/day/year order, as Jet-style SQL date
		' literals require.
		SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & VBLibrary.VB6Methods.Format6(pDtRef, "mm/dd/yyyy") & "#"
		If SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, SULibrary.modSUSQL.glbPlataforma) = True Then
			If Not SULibrary.modSUSQL.glbSnapShot.EOF Then
				If VBLibrary.VB6Methods.IsDate6(SULibrary.modSUSQL.glbSnapShot.Fields("DtCompetencia").Value) Then
					ValidaCompetencia = True
				End If
			End If
			' The shared snapshot is closed only when the recordset was created.
			Call SULibrary.modSUSQL.glbSnapShot.Close()
		End If
	End Function
	
	''' <summary>
	''' After the field validates, the file is reopened only when chkSubstitui is unchecked.
	''' </summary>
	Public Sub chkBloqueado_Leave()
		Try 
			If Not SULibrary.modSULIB.supValidaCampo(chkBloqueado) Then Exit Sub
			
			If chkSubstitui.Value = 0 Then
				Call ReabreArquivo()
			End If
			
		Catch excpErro As Exception
			
			' Passes the VB Err object, not excpErro, so error details come from Err.
			modRotinas.supTrataErro(Err, vbNullString)
			
		End Try
	End Sub
	
	
	''' <summary>
	''' Runs field validation only and ignores its result.
	''' </summary>
	Public Sub chkCancela_000_Leave()
		
		Try 
			
			Call SULibrary.modSULIB.supValidaCampo(chkCancela_000)
			
		Catch excpErro As Exception
			
			modRotinas.supTrataErro(Err, vbNullString)
			
		End Try
		
	End Sub
	
	Public Sub chkCancela_001_Leave()
		Try 
			Call SULibrary.modSULIB.supValidaCampo(chkCancela_001)
		Catch excpErro As Exception
			modRotinas.supTrataErro(Err, vbNullString)
		End Try
		
	End Sub
	
	''' <summary>
	''' Each chkData handler passes its own index to subSaidaCheckData.
	''' </summary>
	Public Sub chkData_000_Leave()
		Try 
			If Not SULibrary.modSULIB.supValidaCampo(chkData_000) Then Exit Sub
			Call subSaidaCheckData(0)
		Catch excpErro As Exception
			modRotinas.supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	Public Sub chkData_001_Leave()
		Try 
			If Not SULibrary.modSULIB.supValidaCampo(chkData_001) Then Exit Sub
			Call subSaidaCheckData(1)
		Catch excpErro As Exception
			modRotinas.supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	Public Sub chkData_002_Leave()
		Try 
			If Not SULibrary.modSULIB.supValidaCampo(chkData_002) Then Exit Sub
			Call subSaidaCheckData(2)
		Catch excpErro As Exception
			modRotinas.supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	Public Sub chkData_003_Leave()
		Try 
			If Not SULibrary.modSULIB.supValidaCampo(chkData_003) Then Exit Sub
			Call subSaidaCheckData(3)
		Catch excpErro As Exception
			modRotinas.supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	''' <summary>
	''' Whatever Index is received, the body only checks chkData_000. When it is set, an invalid
	''' mskDtDe is replaced with glbDtRef. If chkSubstitui is also set, mskdtCompetencia gets the
	''' month and year of mskDtDe.
	''' </summary>
	Private Sub subSaidaCheckData(ByRef Index As Short)
		Try 
			If chkData_000.Value = 1 Then
				If Not VBLibrary.VB6Methods.IsDate6(mskDtDe.Text) Then
					mskDtDe.Text = modComum.glbDtRef
				End If
				If chkSubstitui.Value = 1 And VBLibrary.VB6Methods.IsDate6(mskDtDe.Text) And chkData_000.Value = 1 Then
					If VBLibrary.VB6Methods.IsDate6(mskDtDe.Text) Then
						mskdtCompetencia.Text = VBLibrary.VB6Methods.Format6(mskDtDe.Text, "mm/yyyy")
					End If
				End If
			End If
		Catch excpErro As Exception
			modRotinas.supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	Public Sub chkEnviado_Leave()
		Try 
			Call SULibrary.modSULIB.supValidaCampo(chkEnviado)
		Catch excpErro As Exception
			modRotinas.supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	''' <summary>
	''' Acts only while optSeleciona is selected. Unchecking enables the source frame. Checking
	''' clears chkSubstitui, switches to the target frame, and enables the competence field and its
	''' lookup button.
	''' </summary>
	Public Sub chkGera_Click()
		Try 
			If optSeleciona.Value Then
				If chkgera.Value = 0 Then
					frmDe.Enabled = True
					frmPara.Enabled = False
				Else
					chkSubstitui.Value = 0
					frmDe.Enabled = False
					frmPara.Enabled = True
					mskdtCompetencia.Enabled = True
					CmdBotaoConsultaEspecificaData_000.Enabled = True
				End If
			End If
		Catch excpErro As Exception
			modRotinas.supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	''' <summary>
	''' Runs validation only, so the frame toggling lives in chkGera_Click.
	''' </summary>
	Public Sub chkgera_Leave()
		Try 
			Call SULibrary.modSULIB.supValidaCampo(chkgera)
		Catch excpErro As Exception
			modRotinas.supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	Public Sub chkImprimeDt_000_Leave()
		Try 
			Call SULibrary.modSULIB.supValidaCampo(chkImprimeDt_000)
		Catch excpErro As Exception
			modRotinas.supTrataErro(Err, vbNullString)
		End Try
		
	End Sub
End Class
