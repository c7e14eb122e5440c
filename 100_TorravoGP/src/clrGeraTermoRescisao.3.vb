' Drives a screen that lists employees and prints their employment termination documents. The edit
' grid is backed by the 1-based array locEmissao, which holds each row's registration, contract,
' pension percentage and remarks. Form_Load needs a rescission installation record. It also saves
' a copy of the default printer's settings, which Form_Unload and the report routine later
' restore. ImpressaoNormal goes through the report rows one by one. It matches each row against
' the grid array and prints the requested number of copies of each selected document.
Imports GP.DAO
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GP.Dominio
Imports ModuloGPFE

Partial Public Class clrGeraTermoRescisao
	Inherits SUControlador
	
	'01/12/04-ini
    '01/12/04-fim

	Private Sub excluilinha()
        ' Deletes the current grid row by moving every later element of locEmissao down one slot.
        ' The loop reads up to index Rows, so the array's upper bound must be at least the grid's
        ' row count. For example, deleting row 2 of 3 copies element 3 into 2, and the bound drops
        ' from 3 to 2.
        If trgmatricula.RowIndex > 0 Then
            For locContador = trgmatricula.RowIndex + 1 To trgmatricula.Rows
                locEmissao(locContador - 1).cdMatricula = locEmissao(locContador).cdMatricula
                locEmissao(locContador - 1).Sqcontrato = locEmissao(locContador).Sqcontrato
                locEmissao(locContador - 1).nmFuncionario = locEmissao(locContador).nmFuncionario
                locEmissao(locContador - 1).PcPensaoAlimenticia = locEmissao(locContador).PcPensaoAlimenticia
                locEmissao(locContador - 1).DsObservacao = locEmissao(locContador).DsObservacao
            Next
            ' Only the five fields copied above move; the shrink then drops the duplicate last
            ' element.
            ReDim Preserve locEmissao(VB6ArrayMethods.UBound6(locEmissao, 1) - 1)
            ' Index 0 is unused, so an upper bound of 0 means the list is empty and a blank row is
            ' added instead of showing zero rows.
            If VB6ArrayMethods.UBound6(locEmissao, 1) = 0 Then
                IncluiNovaLinha()
            Else
                trgmatricula.Rows = VB6ArrayMethods.UBound6(locEmissao, 1)
                trgmatricula.Refresh()
            End If
        End If
    End Sub

	Public Sub Form_Load()
		Try
            ajustaPropriedadesPadrao(Form)

            glbSQL = "InstalacaoRescisao"

            ' Without the installation recordset the form cannot work, so loading stops here;
            ' errors thrown later go to supTrataErro.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, SnpInstalacaoRescisao) Then
                Exit Sub
            End If
			
			If SnpInstalacaoRescisao.RecordCount = 0 Then
				' With no installation record, a Ctrl+F4 keystroke is sent to close the window;
				' Form_Unload then shows the warning.
				modRotinas.SendKeys("^{F4}", False)
			End If
			
			locVerba174 = 0
			locVerba174 = funVerbaPersonalizada("P", CStr(174), "V")
			
            trgmatricula.Visible = True
			If supAmbienteDesktop Then
                ' On desktop the data grid is placed exactly over the matricula grid so the two
                ' occupy the same area.
                CObj(trgDataControl).Top = CObj(trgmatricula).Top
                CObj(trgDataControl).Left = CObj(trgmatricula).Left
                CObj(trgDataControl).Width = CObj(trgmatricula).Width
                CObj(trgDataControl).Height = CObj(trgmatricula).Height

            End If

            For wcontador As Short = 1 To trgDataControl.Columns
                trgDataControl.Column(wcontador).FetchAttributes = True
            Next
			trgDataControl.ColumnVisible(1) = True
			trgDataControl.ColumnVisible(2) = True
			trgDataControl.ColumnVisible(3) = True
			trgDataControl.ColumnVisible(4) = True
			trgDataControl.ColumnVisible(5) = True
            CboTipoCalculo.AddItem("Rescisão")
            CboTipoCalculo.AddItem("Rescisão Complementar")
            CboTipoCalculo.ListIndex = 0
			trgmatricula.Column(1).HelpButton = True
			' The termination sheet date comes from the global reference date, as dd/mm/yyyy text.
			locdtFichaRescisao = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy")
			LimpaForm()
			' Copy-count fields start disabled.
			mskNrViasTRCT.Enabled = False
			chkImprimeTudo.Enabled = False
			mskNrViasQuitacao.Enabled = False
			mskNrViasHomo.Enabled = False
			'-----------------------------------------------------------------------
			' BUSCA IMPRESSORA PADRAO PARA IMPRESSAO NO SISTEMA
			If Not supNomeImpressoraPadrao(locnmImpressoraPadrao) Then
				Exit Sub
			End If
			
			'-----------------------------------------------------------------------
			' BUSCA PARAMETROS DE IMPRESSAO E GUARDA NUMA CÓPIA
			If Not supSalvaParametrosImpressora(locnmImpressoraPadrao, locParametrosImpressoraPadrao) Then
				Exit Sub
			End If
			
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			dadosSelecaoFuncionario.inOrganogramaQuebra = True
            ' Makes ImpressaoNormal use the Stimulsoft route whenever this form has loaded.
            glfUsarTermoRecisaoStimulsoft = True
            ' Employees chosen before opening the form are loaded into the list right away.
            If VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1) > 0 Then
                subMontaListaFuncionarios()
            End If
		Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
	
	Public Sub Form_Unload(ByRef Cancel As Short)
		
		' Printer settings are restored before anything else, so the missing-installation path
		' also puts them back.
		supRestauraParametrosImpressora(locnmImpressoraPadrao, locParametrosImpressoraPadrao)

        If SnpInstalacaoRescisao.RecordCount = 0 Then
            supSMsgBox("Falta instalação da rescisão.", vbExclamation)
            SnpInstalacaoRescisao.Close()
            modRotinas.SendKeys("^{F4}", False)
            Exit Sub
        Else
            'com a declaração OnError Resume Next, estamos informando
            'para o compilador que caso ocorra erro de programação
            'quando da execução da codificação abaixo, o sistema
            'deve ignorar o erro e ir para o próximo comando
            On Error Resume Next
            SnpInstalacaoRescisao.Close()
			' Cleanup errors are ignored; the organogram-break flag is cleared and the temporary
			' table is dropped.
			dadosSelecaoFuncionario.inOrganogramaQuebra = 0
			TabelaTempDestroi()
		End If
	End Sub
	
	Private Sub ImpressaoNormal()

        If glfUsarTermoRecisaoStimulsoft Then
            ImpressaoNormalStimulsoft()
            Exit Sub
        End If

        glbSQL = "SELECT * FROM ParametrosRelatorio  "
		glbSQL = glbSQL & " where cdRelatorio=75"
		
		' Not applied to a successful result gives False, which equals 0, so this block runs only
		' when the query succeeds.
		If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma)) = 0 Then
			If Not glbSnapShot.EOF Then
				' Pages shorter than 94 lines are raised to 94 and the change is saved. For report
				' 75, 94 is the minimum lines per page.
				If glbSnapShot.Item("nrLinhasPagina").Value < 94 Then
					locLinhasPorPagina = 94
					glbSQL = "UPDATE ParametrosRelatorio SET "
					glbSQL = glbSQL & "nrLinhasPagina = 94"
					glbSQL = glbSQL & " WHERE "
                    glbSQL = glbSQL & " cdRelatorio=75"

                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Grava_Altera, glbPlataforma) Then
                    End If
				Else
                    locLinhasPorPagina = glbSnapShot.Item("nrLinhasPagina").Value
                End If
				' Extra lines beyond 94 are added to a base of 39. For example, 100 lines per page
				' gives 6 extra and locDimenssionamento 45, while 94 lines gives 39.
				locAux5 = locLinhasPorPagina - 94
				locDimenssionamento = 39 + locAux5
			End If
			' The saved printer settings are restored before the report starts, so each print
			' begins from the default printer's state.
			If supRestauraParametrosImpressora(locnmImpressoraPadrao, locParametrosImpressoraPadrao) AndAlso supInicializaRelatorio(75, "<SR>") Then
                locCabecalho.Value = "DESCRIÇÃO" & VB6Methods.String6(26, " ") & "R         VALOR" & VB6Methods.String6(9, " ") & "PROVENTOS" & VB6Methods.String6(13, " ") & "DESCRIÇÃO" & VB6Methods.String6(26, " ") & "R         VALOR"

                locInObs = 0

                ' One pass per employee row; a cancel request is checked before and after the
                ' branch and address lookups.
                Do While Not SnpRelatorio.EOF

                    glfValorLiquido = "0"


                    If glbRelatorioCancelado = True Then
                        Exit Do
                    End If

                    Call PreparaVariaveis()
                    ' Salary priority: Busca174 first, then BuscaSalario with -1, then with 0, and
                    ' finally the band salary if the fixed salary is still zero.
                    locSlrFixo = Busca174
                    If locSlrFixo = 0 Then
                        BuscaSalario(SnpRelatorio.Item("cdMatricula").Value, SnpRelatorio.Item("Sqcontrato").Value, SnpRelatorio.Item("cdEscalaTrabalho").Value, -1, locdtFichaRescisao, locTpPagto, locSlrFixo, locSlrFaixa, locDiasMes, locDiasSlrFixo, locDiasSlrFaixa, locDiasValidade, glbSlrFixoFaixaMes)
                        If locSlrFixo = 0 Then
                            BuscaSalario(SnpRelatorio.Item("cdMatricula").Value, SnpRelatorio.Item("Sqcontrato").Value, SnpRelatorio.Item("cdEscalaTrabalho").Value, 0, locdtFichaRescisao, locTpPagto, locSlrFixo, locSlrFaixa, locDiasMes, locDiasSlrFixo, locDiasSlrFaixa, locDiasValidade, glbSlrFixoFaixaMes)
                        End If
                        If locSlrFixo = 0 Then
                            locSlrFixo = locSlrFaixa
                        End If
                    End If
                    locCdFilial = SnpRelatorio.Item("cdFilial").Value

                    Call LeFilial()

                    ' A positive street code selects the position-based address lookup; otherwise
                    ' the branch's own address is read.
                    If LocCdLogradouro > 0 Then
                        LeituraPosicaoLogrFilial()
                    Else
                        Call LeituraEnderecoFilial()
                    End If

                    LocNmCidade = LeMunicipio(loccdpais, loccdUF, locCdMunicipio)
                    If glbRelatorioCancelado = True Then
                        Exit Do
                    End If
                    locPcPensao = 0
                    locobs.Value = ""
                    For LocX = 1 To VB6ArrayMethods.UBound6(locEmissao, 1)
                        If Trim(locEmissao(LocX).cdMatricula) <> "" Then
                            ' Builds a number from the grid registration with its second-to-last
                            ' character removed, so "12345" becomes 1235, and compares it with the
                            ' report's registration and contract. If several rows match, the last
                            ' one supplies the pension percentage and remarks.
                            Loccdpessoa = CDbl(Mid(locEmissao(LocX).cdMatricula, 1, VB6Methods.Len6(locEmissao(LocX).cdMatricula) - 2) & Mid(locEmissao(LocX).cdMatricula, VB6Methods.Len6(locEmissao(LocX).cdMatricula), 1))
                            If Loccdpessoa = Val(LoccdMatricula) And locEmissao(LocX).Sqcontrato = CStr(locSqcontrato) Then
                                If locEmissao(LocX).PcPensaoAlimenticia <> "" Then
                                    locPcPensao = Val(locEmissao(LocX).PcPensaoAlimenticia)
                                End If
                                locobs.Value = locEmissao(LocX).DsObservacao
                            End If
                        End If
                    Next LocX
                    Call Letipo()
                    Call leIntervalo()

                    If ChkTermoRescisao.Value = 1 Then
                        ' Each document prints as many copies as its copy field says; an empty
                        ' field gives Val 0, so nothing is printed. Every copy ends with Chr(12),
                        ' a form feed, so the next one starts on a new page.
                        For locContaQntidade = 1 To Val(mskNrViasTRCT.Text)

                            Call ImpressaoNormalCabecalho()
                            Call ImpressaoNormalVerbas()
                            supImprimeLinha(VB6VariantMethods.Chr6(12S))
                        Next
                    End If
                    If ChkTermoQuitacao.Value = 1 Then
                        For locContaQntidade = 1 To Val(mskNrViasQuitacao.Text)
                            Call ImpressaoNormalQuitacao()
                            supImprimeLinha(VB6VariantMethods.Chr6(12S))
                        Next
                    End If

                    If ChkTermoHomo.Value = 1 Then
                        For locContaQntidade = 1 To Val(mskNrViasHomo.Text)
                            Call ImpressaoNormalHomologacao()
                            supImprimeLinha(VB6VariantMethods.Chr6(12S))
                        Next
                    End If
                    SnpRelatorio.MoveNext()
                    ' The column header is reset for the next employee.
                    locCabecalho.Value = "DESCRIÇÃO" & VB6Methods.String6(26, " ") & "R         VALOR" & VB6Methods.String6(9, " ") & "PROVENTOS" & VB6Methods.String6(13, " ") & "DESCRIÇÃO" & VB6Methods.String6(26, " ") & "R         VALOR"
                Loop

                ' Runs even when the loop ended because of cancellation.
                supFinalizaRelatorio()
            End If
		End If
		
	End Sub
End Class
