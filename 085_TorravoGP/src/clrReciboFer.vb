' Holds the state and helpers for a printed report that breaks its listing by job code and by a
' hierarchy of levels, adding up quantities and printing subtotals through modSUPRINT. Both break
' routines read the current row of snpControleQuebra, and the level routine works on the shared
' locTabNiveis stack, which must be allocated before it is first indexed. The lookup functions all
' reuse the single SnpRelatorio recordset and close it before returning. Leave handlers check the
' checkboxes and the date-range masks, and the button-bar handler passes "Seleciona" on to
' cmdSeleciona_Click.
Option Strict Off
Option Explicit On


Partial Public Class clrReciboFer
	Inherits SULibrary.SUControlador
	Private locTabelaWork As Object 'Como as variáveis .text e .mask não existem no .NET o tipo
	' Object está sendo usado, para não gerar erro no runtime
	Private snpControleQuebra As VBLibrary.DAORecordset
	''' <summary>
	''' One GlbTotais entry per hierarchy level, with the level number used as the array index, so
	''' entry n holds the running total of level n.
	''' </summary>
	Private locTabNiveis() As GlbTotais
	''' <summary>
	''' Index of the deepest level that is currently open in locTabNiveis.
	''' </summary>
	Private locIndNivel As Short
	
	Private LocNrPeriodoAquisicao As Short
	
	'Variáveis comuns a todos os relatórios internalizados
	Private SnpRelatorio As VBLibrary.DAORecordset
	
	Private snpPeriodo As VBLibrary.DAORecordset
	Private snpPeriodoConcessao As VBLibrary.DAORecordset
	Private snpInstalacaoFerias As VBLibrary.DAORecordset
	Private snpEmpresa As VBLibrary.DAORecordset
	Private snpFilial As VBLibrary.DAORecordset
	Private SnpEnderecoFilial As VBLibrary.DAORecordset
	Private SnpPosicaoLogradouro As VBLibrary.DAORecordset
	
	Private LocQtMesesAquisicao As Short
	Private LocImprimiuConcessao As Short
	
	Private locTpCalculo As Short
	Private LocCdMatriculaAux As Integer
	
	Private locprivez As Short
	Private LocSqCalculo As Short
	
	Private loclinhas As Short 'recorrente
	Private snpWk As VBLibrary.DAORecordset 'recorrente
	Private LocBaseFerias As Double 'recorrente
	
	Private LocProventos As Double 'recorrente
	Private LocDescontos As Double 'recorrente
	Private LocVantagens As Double 'recorrente
	Private LocLiquido As Double 'recorrente
	Private locXlinha As Short
	
	Private locCdVerbaAbono As Short
	Private locVias As Short
	Private locCdVerbaAbono1_3 As Short
	Private locAbono As Double
	Private locAbono1_3 As Double
	
	Private locCalculo As Short
	Private locTamanho As Short
	Private locI As Short
	
	''' <summary>
	''' The job code of the previous row and the quantity counted for it, used to detect a job
	''' change and print that job's total.
	''' </summary>
	Private locCdCargoAnterior As Short
	Private locVlrTotalCargo As Double
	''' <summary>
	''' Set when a job break asks for a new page, and only when modSUPRINT has not already moved to
	''' one.
	''' </summary>
	Private locSaltarDePagina As Short
	Private locQuebrouCargo As Short
	Private locImprimeTotal As Short
	Private locImprimeCabecalho As Short
	
	Public WithEvents ChkEmiteAbono As SUControls.ISUCheckBox
	Public WithEvents ChkEmitido As SUControls.ISUCheckBox
	Public WithEvents chkImprimeLotacao As SUControls.ISUCheckBox
	Public WithEvents chkinFormadoras As SUControls.ISUCheckBox
	Public WithEvents chkVerbasMedia As SUControls.ISUCheckBox
	Public WithEvents MskDtAte As SUControls.ISUMask
	Public WithEvents mskDtDe As SUControls.ISUMask
	
	Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
		
		' A job total is printed only if it is positive, but the page-break check and the reset
		' below run on every change of job code.
		If locCdCargoAnterior <> CargoLido Then
			If locVlrTotalCargo > 0 Then
				
				locQuebrouCargo = - 1
				
				SULibrary.modSUPRINT.supImprimeLinha("", "")
				
				locImprimeTotal = False
				SULibrary.modSUPRINT.supImprimeLinha("                   " & "Total do Cargo ", "<CR>")
				' The quantity is indented 61 spaces and formatted into a four-character field.
				SULibrary.modSUPRINT.supImprimeLinha(VBLibrary.VB6Methods.String6(61, " ") & "Quantidade ==> " & VBLibrary.VB6Methods.Format6(locVlrTotalCargo, "@@@@", 0, 0), "")
			End If
			
			If ((snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) Or (dadosSelecaoFuncionario.inCargoSaltaPagina)) And (Not SULibrary.modSUPRINT.glbSaltouPagina) Then
				locSaltarDePagina = True
			End If
			
			' The new code is remembered and the counter is zeroed so that the next job starts
			' counting from nothing.
			locCdCargoAnterior = CargoLido
			
			locVlrTotalCargo = 0
		End If
	End Sub
	
	Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
		Dim indice As Short
		
		' A deeper level opens one new entry. Each call moves the index by only one step, whatever
		' the gap between the levels.
		If locTabNiveis(locIndNivel).Nivel < NivelLido Then
			locIndNivel = locIndNivel + 1
			Inicializar_Array_De_Niveis(locIndNivel, 0)
		Else
			If locTabNiveis(locIndNivel).Nivel = NivelLido Then
				' At the same level, a change of lotação closes the current entry: its totals are
				' added into its parent before it is printed and reset.
				If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
					locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + locTabNiveis(locIndNivel).ValAtu
					locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
					
					Imprimir_Totais_Por_Nivel(locIndNivel)
					Inicializar_Array_De_Niveis(locIndNivel, 0)
				End If
			Else
				' A shallower level closes every level from the deepest up to the level read,
				' rolling each one into its parent as it goes. For example, with locIndNivel=3 and
				' NivelLido=1: level 3 is added into 2, then 2 into 1, then 1 into 0, and each is
				' printed in turn; levels 3 and 2 are reset with True and level 1 with 0.
				For indice = locIndNivel To NivelLido Step -1
					If indice > 0 Then
						locTabNiveis(indice - 1).ValAtu = locTabNiveis(indice - 1).ValAtu + locTabNiveis(indice).ValAtu
						locTabNiveis(indice - 1).reglidos = locTabNiveis(indice - 1).reglidos + locTabNiveis(indice).reglidos
					End If
					
					Imprimir_Totais_Por_Nivel(indice)
					
					If indice > NivelLido Then
						Inicializar_Array_De_Niveis(indice, True)
					Else
						Inicializar_Array_De_Niveis(indice, 0)
					End If
				Next 
				' After the loop, indice is NivelLido-1, so the open index becomes NivelLido (1 in
				' the example above), or 0 when indice went below zero.
				locIndNivel = IIf(indice >= 0, indice + 1, 0)
			End If
		End If
	End Sub
	
	''' <summary>
	''' If the create call fails or no row matches, nothing is assigned, so the function returns
	''' Nothing.
	''' </summary>
	Private Function BuscaGrupo(ByVal PGrupo As Short) As String
		SULibrary.modSULIB.glbSQL = "SELECT dsGrupoFuncional" & " FROM GrupoFuncional" & " WHERE cdGrupoFuncional = " & PGrupo
		If SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, SULibrary.modSUSQL.glbPlataforma, SnpRelatorio) Then
			If Not SnpRelatorio.EOF Then
				BuscaGrupo = SnpRelatorio("dsGrupoFuncional").Value
			End If
			SnpRelatorio.Close()
		End If
	End Function
	
	Private Function BuscaTexto(ByVal Ptexto As Object) As String
		BuscaTexto = ""
		
		' Ptexto is placed into the SQL as it is. Unlike the other lookups, this one starts from
		' "" and tests RecordCount instead of EOF.
		SULibrary.modSULIB.glbSQL = "SELECT DsTexto FROM Texto where cdTexto = " & Ptexto
		If SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, SULibrary.modSUSQL.glbPlataforma, SnpRelatorio) Then
			If SnpRelatorio.RecordCount > 0 Then
				BuscaTexto = SnpRelatorio("dsTexto").Value
			End If
			SnpRelatorio.Close()
		End If
	End Function
	
	Private Function BuscaVinculo(ByVal PVinculoEmpregaticio As Short) As String
		SULibrary.modSULIB.glbSQL = "SELECT dsVinculoEmpregaticio" & " FROM VinculoEmpregaticio" & " WHERE cdVinculoEmpregaticio = " & PVinculoEmpregaticio
		If SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, SULibrary.modSUSQL.glbPlataforma, SnpRelatorio) Then
			If Not SnpRelatorio.EOF Then
				BuscaVinculo = SnpRelatorio("DsVinculoEmpregaticio").Value
			End If
			SnpRelatorio.Close()
		End If
	End Function
	
	
	''' <summary>
	''' Each checkbox Leave handler passes the control to supValidaCampo and sends any exception to
	''' supTrataErro through Err.
	''' </summary>
	Public Sub ChkEmiteAbono_Leave()
		Try
			SULibrary.modSULIB.supValidaCampo(ChkEmiteAbono)
		Catch excecao As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub ChkEmitido_Leave()
		Try
			SULibrary.modSULIB.supValidaCampo(ChkEmitido)
		Catch excecao As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub chkImprimeLotacao_Leave()
		Try
			SULibrary.modSULIB.supValidaCampo(chkImprimeLotacao)
		Catch excecao As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub chkinFormadoras_Leave()
		Try
			SULibrary.modSULIB.supValidaCampo(chkinFormadoras)
		Catch excecao As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub chkVerbasMedia_Leave()
		Try
			SULibrary.modSULIB.supValidaCampo(chkVerbasMedia)
		Catch excecao As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub MskDtAte_Leave()
		Try
			
			If SULibrary.modSULIB.supCampoPreenchido(MskDtAte) Then
				
				' The date is formatted as yyyymm and compared as a number, so 12/1752 gives
				' 175212, which is below 175302 and is rejected.
				If CDbl(VBLibrary.VB6Methods.Format6(MskDtAte.Text, "yyyymm", 0, 0)) < 175302 Then
					SULibrary.modSULIB.supSMsgBox("Até não pode ser menor que 01/01/1753" & " (" & MskDtAte.Text & ").", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
					SULibrary.modSULIB.supVoltaCampo(MskDtAte)
				Else
					' For text in the dd/mm/yyyy shape the message uses, Mid from position 7 takes
					' the four-digit year, which gives a second check on the year by itself.
					If CDbl(Mid(MskDtAte.Text, 7)) < 1753 Then
						SULibrary.modSULIB.supSMsgBox("Até não pode ser menor que 01/01/1753" & " (" & MskDtAte.Text & ").", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
						SULibrary.modSULIB.supVoltaCampo(MskDtAte)
					End If
				End If
				
			End If
			
		Catch excecao As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub mskDtDe_Leave()
		Try
			If SULibrary.modSULIB.supCampoPreenchido(mskDtDe) Then
				' These are the same two checks as the "Até" field, applied to the start of the
				' range.
				If CDbl(VBLibrary.VB6Methods.Format6(mskDtDe.Text, "yyyymm", 0, 0)) < 175302 Then
					SULibrary.modSULIB.supSMsgBox("De não pode ser menor que 01/01/1753" & " (" & mskDtDe.Text & ").", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
					SULibrary.modSULIB.supVoltaCampo(mskDtDe)
				Else
					If CDbl(Mid(mskDtDe.Text, 7)) < 1753 Then
						SULibrary.modSULIB.supSMsgBox("De não pode ser menor que 01/01/1753" & " (" & mskDtDe.Text & ").", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
						SULibrary.modSULIB.supVoltaCampo(mskDtDe)
					End If
				End If
			End If
		Catch excecao As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
		Try
			' Any other event name falls through with no action. Errors are shown as a translated
			' critical message and are not sent to supTrataErro.
			Select Case parEvento
				Case "Seleciona"
					cmdSeleciona_Click()
			End Select
		Catch excecao As Exception
			SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
		End Try
	End Sub
End Class
