' Builds the fixed-width "00" header record and handles this screen's field checks and per-level
' total lines for the employee report. GravaRegistro00 appends each field to the shared
' locRegistro string, reading from snpRelatorio, SnpResponsavel and the emission date, and leaves
' the finished line in LocRegistro00. CompletaComZero appends its zero-padded value to that same
' locRegistro, so it is only meaningful while a record is being assembled.
' Inicializar_Array_De_Niveis resets or loads one entry of locTabNiveis from the current
' snpControleQuebra row, and Imprimir_Totais_Por_Nivel later prints that entry's name and count.
' The Leave handlers reject dates before 1753 and, when chkEmAtraso is checked, empty or zero FGTS
' and fine indices.
Option Strict Off
Option Explicit On

Imports SUControls
Imports VBLibrary
Imports SULibrary
Imports Torravo.GPeSocial

Partial Public Class clrEmissaoGRFC
	Inherits SULibrary.SUControlador
	
	Private dadosSelecaoFuncionario As Seleciona = New Seleciona ''Obtem dados da Seleção de Funcionarios
	
	Private LocCdMovimentacao As String = ""   ''variavel com codigo da movimentacao 62
	Private LocTpAvisoPrevio As String = ""   ''Tipo do aviso previo
	
	Private LocEndereco As String = ""   ''Endereco da empresa
	Private LocBairro As String = ""   ''Bairro da empresa
	Private LocCep As String = ""   ''CEP da empresa
	Private locUF As String = ""
	Private LocCidade As String = ""   ''Cidade da empresa
	Private LocDDD As String = ""   ''DDD da empresa
	Private LocFone As String = ""   ''Telefone da empresa
	Private locNmEmpresa As String = "" ''Nome da empresa
	Private locInscricao As String = ""  ''Numero da inscricao da empresa
	Private LocMascara As String = ""
	
	Private locLinhadetalhe As String = ""
	
	''' <summary>
	''' Working buffer for the record being built; GravaRegistro00 restarts it with "00" and
	''' CompletaComZero appends to it directly.
	''' </summary>
	Private locRegistro As String = "" ''' armazena as linhas que serão gravada no arquivo
	Private LocRegistro00 As String = ""
	Private LocRegistro10 As String = ""
	Private LocRegistro40 As String = ""
	Private locNome As String = ""
	Private locString As String = ""
	Private LocNomeTabelaTomador As String = ""
	Private locCodigoSaque As String = ""
	Private locnmArquivo As String = ""
	Private locTpInscricaoQuebra As String = ""
	Private locInscricaoQuebra As String = ""
	
	Public WithEvents mskdtCompetencia As SUControls.ISUMask
	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	Public WithEvents cmdCancela As SUControls.ISUCommandButton
	Public WithEvents pnlProcesso As SUControls.SUSSPanel
	Public WithEvents pnlProgresso As SUControls.SUSSPanel
	Public WithEvents MskNrVias As SUControls.ISUMask
	Public WithEvents lblGrau As SUControls.ISULabel
	Public WithEvents fraAtraso As SUControls.ISUFrame
	
	Public Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub
	
	Private Sub GravaRegistro00()
		On Error Resume Next
		
		
		' With On Error Resume Next, a failing lookup or null field skips only that step, so the
		' record can come out shorter with its later fields shifted.
		locRegistro = "00"
		locRegistro = locRegistro & Space(51)
		locRegistro = locRegistro & "2"
		locRegistro = locRegistro & Trim(Str6(snpRelatorio("tpInscricao").Value))
		' The registration number is formatted to 14 digits with leading zeros.
		locRegistro = locRegistro & Format6(snpRelatorio("nrInscricao").Value, "00000000000000")
		
		''' Nome do Empregador
		locNome = ""
		locNome = funTiraAcentuacao(locNmEmpresa)
		locNome = Trim(Left(LimpaDados(locNome, 0), 30))
		' Text fields are accent-stripped, cut to their width and right-padded with spaces, so a
		' 12-character name fills 30 positions with 18 trailing blanks.
		locRegistro = locRegistro & Mid(locNome, 1, 30) & Space(30 - Len6(Mid(locNome, 1, 30)))
		'
		'' Nome do responsavel
		locNome = ""
		locNome = funTiraAcentuacao(CStr(SnpResponsavel("nmResponsavel").Value))
		locNome = Trim(Left(LimpaDados(locNome, 0), 20))
		locRegistro = locRegistro & Mid(locNome, 1, 20) & Space(20 - Len6(Mid(locNome, 1, 20)))
		
		If SnpResponsavel("cdLogradouro").Value <> 0 Then
			LocEndereco = ProcuraLogradouro(SnpResponsavel("cdPais").Value, SnpResponsavel("cdUF").Value, SnpResponsavel("cdMunicipio").Value, SnpResponsavel("cdLogradouro").Value)
		Else
			LocEndereco = SnpResponsavel("DsEndereco").Value
		End If
		locNome = ""
		locNome = funTiraAcentuacao(LocEndereco)
		locNome = Trim(Left(LimpaDados(locNome, 1), 50))
		' The street number is appended after trimming to 50, so the name plus number can exceed
		' 50; the branch below keeps only the first 50 characters in that case.
		locNome = locNome & " " & SnpResponsavel("NrEndereco").Value
		If Len6(locNome) > 50 Then
			locRegistro = locRegistro & Mid(locNome, 1, 50)
		Else
			locRegistro = locRegistro & Mid(locNome, 1, 50) & Space(50 - Len6(Mid(locNome, 1, 50)))
		End If
		
		LocBairro = ProcuraBairro(SnpResponsavel("cdPais").Value, SnpResponsavel("cdUF").Value, SnpResponsavel("cdMunicipio").Value, SnpResponsavel("cdBairro").Value)
		locNome = ""
		locNome = funTiraAcentuacao(LocBairro)
		locNome = Trim(Left(LimpaDados(locNome, 1), 20))
		locRegistro = locRegistro & Mid(locNome, 1, 20) & Space(20 - Len6(Mid(locNome, 1, 20)))
		
		locString = SnpResponsavel("cdCep").Value
		' Appends the CEP to locRegistro, not to locString: "1234" becomes "00001234", and a value
		' of 8 or more characters is appended unchanged.
		Call CompletaComZero(locString, 8)
		
		LocCidade = ProcuraMunicipio(SnpResponsavel("cdPais").Value, SnpResponsavel("cdUF").Value, SnpResponsavel("cdMunicipio").Value)
		locNome = funTiraAcentuacao(LocCidade)
		locNome = Trim(Left(LimpaDados(locNome, 1), 20))
		locRegistro = locRegistro & Mid(locNome, 1, 20) & Space(20 - Len6(Mid(locNome, 1, 20)))
		
		' The UF lookup result is placed in the global glbItemSelect, and supRetiraRetorno's value
		' is what gets appended here.
		SULibrary.modSULIB.glbItemSelect = ProcuraUF(SnpResponsavel("cdPais").Value, SnpResponsavel("cdUF").Value)
		locRegistro = locRegistro & supRetiraRetorno
		
		
		locString = SnpResponsavel("NrDDDRespons").Value
		' DDD and phone are appended zero-padded to 4 and 8 digits by the same routine as the CEP.
		Call CompletaComZero(locString, 4)
		locString = SnpResponsavel("NrFoneRespons").Value
		Call CompletaComZero(locString, 8)
		
		locRegistro = locRegistro & Mid(Trim(SnpResponsavel("dsEmailRespons").Value), 1, 60) & Space(60 - Len6(Mid(Trim(SnpResponsavel("dsEmailRespons").Value), 1, 60)))
		
		
		locRegistro = locRegistro & Format6(mskdtEmissao.FormattedText, "ddmmyyyy") 'DSEmissao
		locRegistro = locRegistro & String6(60, " ") '' complemento do registro com branco
		locRegistro = locRegistro & "*" '' Final do registro
		glbParametro = locRegistro
		' TiraEnter works on the global glbParametro, so the record is copied out, cleaned and
		' copied back before being kept.
		Call TiraEnter()
		locRegistro = glbParametro
		LocRegistro00 = locRegistro
		
		Exit Sub
	End Sub
	
	''' <summary>
	''' Left-pads parCampo with zeros up to parTamanho and appends it to locRegistro; it never
	''' truncates a longer value.
	''' </summary>
	Private Sub CompletaComZero(ByVal parCampo As Object, ByVal parTamanho As Object)
		If Len6(parCampo) < parTamanho Then 
			locRegistro = locRegistro & String6(parTamanho - Len6(parCampo), "0")
			locRegistro = locRegistro + parCampo
		Else 
			locRegistro = locRegistro + parCampo
		End If 
	End Sub
	
	Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
		Dim locLinha As String = ""
		
		
		''''    'Totaliza Por Nivel de Acordo com a selecao feita pelo Usuario
		If Nivel > dadosSelecaoFuncionario.nrNivelTotalizacao Then Exit Sub
		If locTabNiveis(Nivel).reglidos = 0 Then Exit Sub
		If locNivelCabecalho = 0 And locTabNiveis(0).reglidos = 1 Then Exit Sub
		
		'''' ' Verifica se o quebra de página por nivel foi solicitado pelo usuario
		If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not SULibrary.modSUPRINT.glbSaltouPagina) Then
			locSaltarDePagina = True ''Salta Pagina
		End If
		locImprimeCabecalho = True
		' The blank separator line is printed once, before the first total after locImprimeTotal
		' is set, and the flag is then cleared.
		If locImprimeTotal Then
			locLinha = ""
			SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
			locImprimeTotal = False
		End If
		
		SULibrary.modSUPRINT.supImprimeLinha(locTabNiveis(Nivel).nome, "<CR>")
		
		' The count starts after 61 blanks and is formatted with the "@@@@" mask.
		locLinha = Space(61) & "Quantidade de Funcionarios: " & Format6(locTabNiveis(Nivel).reglidos, "@@@@")
		SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
		
	End Sub
	
	''' <summary>
	''' A non-zero ZeraNivel clears the entry; otherwise it is filled from the current
	''' snpControleQuebra row, with the lotação code edited by LocMascara followed by "-" and the
	''' name. Both paths reset the record count.
	''' </summary>
	Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)

			If ZeraNivel Then
				locTabNiveis(Nivel).Nivel = 0
				locTabNiveis(Nivel).cdLotacao = ""
				locTabNiveis(Nivel).nome = ""
			Else
				locTabNiveis(Nivel).Nivel = Nivel
				locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
				locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, LocMascara) & "-" & snpControleQuebra("nmLotacao").Value
			End If
			locTabNiveis(Nivel).reglidos = 0
			
	End Sub
	
	Public Sub mskDtDissidio_Leave()
		Try
			
			If Not supValidaCampo(mskDtDissidio) Then Exit Sub
			' An empty date is accepted; only a filled one is range-checked.
			If mskDtDissidio.FormattedText <> "" Then
				' verificar se valor é manior do que 01/01/1753
				If CDbl(VBLibrary.VB6Methods.Format6(mskDtDissidio.Text, "yyyymm")) < 175302 Then
					SULibrary.modSULIB.supSMsgBox("Data do Dissídio não pode ser menor que 01/01/1753 (" & mskDtDissidio.Text & ").", 48)
					SULibrary.modSULIB.supVoltaCampo(mskDtDissidio)
					Return 
				End If
				' Takes the characters from position 7 on, which is the year in a dd/mm/yyyy text,
				' as a second check against 1753.
				If CDbl(Mid(mskDtDissidio.Text, 7)) < 1753 Then
					SULibrary.modSULIB.supSMsgBox("Data do Dissídio não pode ser menor que 01/01/1753 (" & mskDtDissidio.Text & ").", 48)
					SULibrary.modSULIB.supVoltaCampo(mskDtDissidio)
					Return 
				End If
			End If
		Catch ex As System.Exception
			supTrataErro(Err())
		End Try
	End Sub
	
	Public Sub mskDtEmissao_Leave()
		
		Try
			If Not supValidaCampo(mskdtEmissao) Then Exit Sub
			' Unlike the dissídio date, the emission date must be filled before it is
			' range-checked.
			If Not supCampoPreenchido(mskdtEmissao) Then Exit Sub
			If CDbl(VBLibrary.VB6Methods.Format6(mskdtEmissao.Text, "yyyymm")) < 175302 Then
				SULibrary.modSULIB.supSMsgBox("Data de Emissão não pode ser menor que 01/01/1753 (" & mskdtEmissao.Text & ").", 48)
				SULibrary.modSULIB.supVoltaCampo(mskdtEmissao)
				Return 
			End If
			If CDbl(Mid(mskdtEmissao.Text, 7)) < 1753 Then
				SULibrary.modSULIB.supSMsgBox("Data de Emissão não pode ser menor que 01/01/1753 (" & mskdtEmissao.Text & ").", 48)
				SULibrary.modSULIB.supVoltaCampo(mskdtEmissao)
				Return 
			End If
		Catch ex As System.Exception
			supTrataErro(Err())
		End Try
		
	End Sub
	
	Public Sub txtVlInFGTS_Enter()
		Try
			' The index fields are handled only when the late-payment box is checked; otherwise
			' their text is left untouched.
			If chkEmAtraso.Value = vbUnchecked Then Exit Sub
			
			' Removes the display mask so the raw number can be edited while the field has focus.
			txtVlInFgts.Text = supTiraMascara(txtVlInFgts.Text, locRetorno)
		Catch ex As System.Exception
			supTrataErro(Err())
		End Try
		
	End Sub
	
	Public Sub txtVlInFgts_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
		Try
			
			Call supVerificaTeclasEspeciais((txtVlInFgts), KeyCode)
			
		Catch ex As System.Exception
			supTrataErro(Err())
		End Try
		
	End Sub
	
	Public Sub txtVlInFGTS_Leave()
		Try
			If chkEmAtraso.Value = vbUnchecked Then Exit Sub
			If Not supValidaCampo(txtVlInFgts) Then Exit Sub
			' Both "" and "0,0" count as not informed, so a zero index cannot be stored.
			If txtVlInFgts.Text = "" Or txtVlInFgts.Text = "0,0" Then
				SULibrary.modSULIB.supSMsgBox("Índice do FGTS não informado.", 48)
				SULibrary.modSULIB.supVoltaCampo(txtVlInFgts)
				Exit Sub
			Else 
				If txtVlInFgts.Text = "" Then txtVlInFgts.Text = "0,0"
				
				' The index is parsed from text in the "0,0" style with a comma decimal, and the
				' value is kept for later use.
				LocVlIndiceFGTS = CDbl(txtVlInFgts.Text)
			End If
			
		Catch ex As System.Exception
			supTrataErro(Err())
		End Try
	End Sub
	
	Public Sub txtVlInMulta_Enter()
		Try
			If chkEmAtraso.Value = vbUnchecked Then Exit Sub
			
			txtVlInMulta.Text = supTiraMascara(txtVlInMulta.Text, locRetorno)
		Catch ex As System.Exception
			supTrataErro(Err())
		End Try
	End Sub
	
	Public Sub txtVlInMulta_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
		Try
			
			Call supVerificaTeclasEspeciais((txtVlInMulta), KeyCode)
			
		Catch ex As System.Exception
			supTrataErro(Err())
		End Try
	End Sub
	
	Public Sub txtVlInMulta_Leave()
		Try
			
			If chkEmAtraso.Value = vbUnchecked Then Exit Sub
			If Not supValidaCampo(txtVlInMulta) Then Exit Sub
			If txtVlInMulta.Text = "" Or txtVlInMulta.Text = "0,0" Then
				SULibrary.modSULIB.supSMsgBox("Índice da multa não informado.", 48)
				SULibrary.modSULIB.supVoltaCampo(txtVlInMulta)
				Exit Sub
			Else 
				If txtVlInMulta.Text = "" Then txtVlInMulta.Text = "0,0"
				LocVlIndiceMulta = CDbl(txtVlInMulta.Text)
			End If
		Catch ex As System.Exception
			supTrataErro(Err())
		End Try
		
	End Sub
	
	''' <summary>
	''' Resets the eight value accumulators LocVl25 to LocVl33 to zero.
	''' </summary>
	Private Sub ZeraVariaveisAcumuladoras()
		LocVl25 = 0
		LocVl26 = 0
		LocVl27 = 0
		LocVl28 = 0
		LocVl30 = 0
		LocVl31 = 0
		LocVl32 = 0
		LocVl33 = 0
		
	End Sub
	
	''' <summary>
	''' Converts a fine value to a fraction by dividing by 100 and formatting it to 3 decimals, then
	''' parses it back. For example, 250 becomes 2.5 before formatting.
	''' </summary>
	Private Function FormatarValorMulta(valorMulta As Double) As Double
        Dim valorFormatadoMulta As Double
        ' Zero is returned as 0 without calling funFormataValor.
        If (valorMulta = 0) Then
            Return valorFormatadoMulta
        End If
        ' If the formatted text does not parse, TryParse leaves the result at 0, which is what is
        ' returned.
        Double.TryParse(funFormataValor((valorMulta / 100), 3), valorFormatadoMulta)
        Return valorFormatadoMulta
    End Function
End Class
