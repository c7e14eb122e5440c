' Builds the data for up to three Stimulsoft report layouts (.mrt files) per row of SnpRelatorio.
' The layouts are a rescission term, a discharge term and a homologation term, each switched on by
' its own checkbox. InicializaRelatoriosStimulsoft runs once to set each report's file path and
' define or empty its field container. The main loop then loads salary, branch address, pension
' and observation data into shared loc* fields before calling the per-report fill routines.
' funCalculaLiquidoRescisao nets the earning codes against the deduction codes of
' VerbasHomologanet into a formatted string, and subBuscaDataRescisao turns the termination and
' admission dates into a day count.
Option Strict Off
Option Explicit On

Imports SULibrary.clsContainer
Imports SULibrary.clsRelatorioDesenvolvimento
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary.modSULIB
Imports GP.Comum.modComum
Imports Torravo.GP.modSALARIO
Partial Public Class clrGeraTermoRescisao
	Inherits SULibrary.SUControlador
	
	

    ''' <summary>
    ''' Returns proventos minus descontos as formatted text. If any query fails the function is
    ''' never assigned, so it returns Nothing and both totals are discarded.
    ''' </summary>
    Function funCalculaLiquidoRescisao() As String
		
		Dim SnpAux2 As VBLibrary.DAORecordset
		Dim lbValor As Double
		Dim lbTemFerias As Boolean
		Dim dblTotalProventos As Double
		Dim dblTotalDescontos As Double
		Dim StrValor As String

        dblTotalProventos = 0

        dblTotalDescontos = 0

        StrValor = ""
								
		' Codes whose first character is not "1" are treated as earnings. Chr(34) wraps the
		' literal in double quotes, which the target SQL dialect must accept as a string
		' delimiter.
		glbSQL = "SELECT VH.* FROM VerbasHomologanet VH " & " WHERE SUBSTRING(VH.CdVerbaHomologanet,1,1) <> " & Chr(34) & "1" & Chr(34) & " "
		' supCreateRecordset signals success with True; Not True is False, which equals 0 under
		' Option Strict Off. Without a recordset argument the result lands in glbSnapShot.
		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CSUGPReadOnly, glbPlataforma)) = 0 Then
			
			If Not glbSnapShot.EOF Then

                Do While Not (glbSnapShot.EOF)
					
					' Only codes 66 and 67 get the vacation check, and only when
					' GlfnrPeriodosvencidos is positive. For every other code lbTemFerias keeps
					' whatever value it last had.
					If GlfnrPeriodosvencidos > 0 And (glbSnapShot.Item("cdVerbaHomologanet").Value = "66" Or glbSnapShot.Item("cdVerbaHomologanet").Value = "67") Then
						
						lbTemFerias = False
						glbSQL = "SELECT top 1 VH.* FROM VerbasHomologanet VH"
						' LIKE "66.%" looks for any sub-code under the current code. Finding at
						' least one such row is what sets lbTemFerias.
						glbSQL = glbSQL & " where cdverbahomologanet like " & Chr(34) & glbSnapShot.Item("cdVerbaHomologanet").Value & ".%" & Chr(34)
						' The lookup goes into SnpAux2 so the outer loop's glbSnapShot cursor is
						' not replaced mid-iteration.
						If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CSUGPReadOnly, glbPlataforma, SnpAux2)) = 0 Then
							
							If Not SnpAux2.EOF Then
								lbTemFerias = True
							Else
								lbTemFerias = False
							End If
							SnpAux2.Close()
						Else
							' A failed sub-query jumps straight to the exit label, leaving the
							' return value unassigned.
							GoTo funCalculaLiquidoRescisao_Erro
						End If
					End If

                    StrValor = ""

                    ' "P" asks LeValorVerba for the earning side of this code, and StrValor is
                    ' cleared before each call.
                    lbValor = LeValorVerba(CStr(glbSnapShot.Item("cdVerbaHomologanet").Value), "P", StrValor, lbTemFerias)

                    'eSocial
                    If lbValor <> 0 Or chkImprimeTudo.Value = 1 Then

                        dblTotalProventos = dblTotalProventos + lbValor

                    End If

                    glbSnapShot.MoveNext()

                Loop

            End If

            ' The deduction pass selects the complementary set, codes starting with "1". It reuses
            ' glbSnapShot, whose first loop has already run to EOF.
            glbSQL = "SELECT VH.* FROM VerbasHomologanet VH " & " WHERE SUBSTRING(VH.CdVerbaHomologanet,1,1) = " & Chr(34) & "1" & Chr(34) & " "
			If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CSUGPReadOnly, glbPlataforma)) = 0 Then
				
				If Not glbSnapShot.EOF Then

                    Do While Not (glbSnapShot.EOF)

                        StrValor = ""

                        ' Deductions never take the vacation flag, so False is passed explicitly.
                        lbValor = LeValorVerba(CStr(glbSnapShot.Item("cdVerbaHomologanet").Value), "D", StrValor, False)

                        'eSocial
                        If lbValor <> 0 Or chkImprimeTudo.Value = 1 Then

                            dblTotalDescontos = dblTotalDescontos + lbValor

                        End If

                        glbSnapShot.MoveNext()

                    Loop
				End If
				
				' Example: proventos 1500 and descontos 250.5 give 1249.5, which the pattern
				' renders with two decimals and thousand grouping.
				funCalculaLiquidoRescisao = Format6(dblTotalProventos - dblTotalDescontos, "###,###,##0.00", 0, 0)
			End If
		End If
		
		
funCalculaLiquidoRescisao_Erro: 
		
	End Function
	
	''' <summary>
	''' Despite the name, returns a day count as Short, not a date. It reads the current
	''' SnpRelatorio employee and contract. If the query fails the default 0 is returned.
	''' </summary>
	Private Function subBuscaDataRescisao(ByVal parHorasNegativas As String) As Short
		
		Dim snpVerbasNegativas As VBLibrary.DAORecordset
		
		glbSQL = "SELECT dtRescisao,inPagaDiaDesligamento , dtadmissao FROM funcionario"
		' cdMatricula and sqContrato are concatenated unquoted, so both are expected to be
		' numeric.
		glbSQL = glbSQL & " where cdMatricula = " & SnpRelatorio.Item("cdMatricula").Value
		glbSQL = glbSQL & " and sqContrato = " & SnpRelatorio.Item("Sqcontrato").Value
		
		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CSUGPReadOnly, glbPlataforma, snpVerbasNegativas)) = 0 Then
			
			' With inPagaDiaDesligamento = "S" the termination day itself is counted. In the Else
			' branch one day is subtracted for it.
			If snpVerbasNegativas.Item("inPagaDiaDesligamento").Value = "S" Then
				If parHorasNegativas <> "0" Then
					' Example: termination on the 20th with parHorasNegativas "3" gives 17. The
					' string is converted to a number implicitly because Option Strict is Off.
					subBuscaDataRescisao = CShort(Format6(snpVerbasNegativas.Item("dtRescisao").Value, "DD", 0, 0) - parHorasNegativas)
				ElseIf Format6(snpVerbasNegativas.Item("dtAdmissao").Value, "YYYYMM", 0, 0) = Format6(snpVerbasNegativas.Item("dtRescisao").Value, "YYYYMM", 0, 0) Then 
					subBuscaDataRescisao = CShort(Format6(snpVerbasNegativas.Item("dtRescisao").Value, "DD", 0, 0) - Format6(snpVerbasNegativas.Item("dtAdmissao").Value, "DD", 0, 0) + 1)
				Else
					subBuscaDataRescisao = Format6(snpVerbasNegativas.Item("dtRescisao").Value, "DD", 0, 0)
				End If
			Else
				If parHorasNegativas <> "0" Then
					' Example: termination on the 20th with parHorasNegativas "3" gives 16 here,
					' one less than the "S" case.
					subBuscaDataRescisao = CShort(Format6(snpVerbasNegativas.Item("dtRescisao").Value, "DD", 0, 0) - 1 - parHorasNegativas)
				ElseIf Format6(snpVerbasNegativas.Item("dtAdmissao").Value, "YYYYMM", 0, 0) = Format6(snpVerbasNegativas.Item("dtRescisao").Value, "YYYYMM", 0, 0) Then 
					subBuscaDataRescisao = CShort(Format6(snpVerbasNegativas.Item("dtRescisao").Value, "DD", 0, 0) - Format6(snpVerbasNegativas.Item("dtAdmissao").Value, "DD", 0, 0) + 1)
				Else
					' Example: termination on the 20th with no negative hours and an earlier
					' admission month gives 19.
					subBuscaDataRescisao = CShort(Format6(snpVerbasNegativas.Item("dtRescisao").Value, "DD", 0, 0) - 1)
				End If
			End If
		End If
	End Function
	
	''' <summary>
	''' Drives the whole print run. Containers are set up once before the loop, filled per
	''' SnpRelatorio row, and handed over by FinalizaRelatoriosStimulsoft after the last row.
	''' </summary>
	Private Sub ImpressaoNormalStimulsoft()
		
		InicializaRelatoriosStimulsoft()
		
		While SnpRelatorio.EOF = False
			
			' Reset per employee so a previous row's net value cannot carry into this one.
			glfValorLiquido = "0"
			
			PreparaVariaveis()

            ' Busca174 is tried first. BuscaSalario is then tried with -1 and then with 0 as its
            ' fourth argument, and the band salary (locSlrFaixa) is the last fallback when the
            ' fixed salary is still 0.
            locSlrFixo = Busca174()

            If locSlrFixo = 0 Then
                Call BuscaSalario(SnpRelatorio.Item("cdMatricula").Value, SnpRelatorio.Item("Sqcontrato").Value, SnpRelatorio.Item("cdEscalaTrabalho").Value, -1, locdtFichaRescisao, locTpPagto, locSlrFixo, locSlrFaixa, locDiasMes, locDiasSlrFixo, locDiasSlrFaixa, locDiasValidade, glbSlrFixoFaixaMes)

                If locSlrFixo = 0 Then
                    Call BuscaSalario(SnpRelatorio.Item("cdMatricula").Value, SnpRelatorio.Item("Sqcontrato").Value, SnpRelatorio.Item("cdEscalaTrabalho").Value, 0, locdtFichaRescisao, locTpPagto, locSlrFixo, locSlrFaixa, locDiasMes, locDiasSlrFixo, locDiasSlrFaixa, locDiasValidade, glbSlrFixoFaixaMes)
                End If

                If locSlrFixo = 0 Then
                    locSlrFixo = locSlrFaixa
                End If
            End If
			
			' LeFilial must run before the address branch because it loads LocCdLogradouro. The
			' branch reads either the positioned street record or the plain branch address.
			locCdFilial = SnpRelatorio.Item("cdFilial").Value
			LeFilial()
			
			If LocCdLogradouro > 0 Then
				LeituraPosicaoLogrFilial()
			Else
				LeituraEnderecoFilial()
			End If
			
			' Uses the country, state and municipality codes left by the address readers above.
			LocNmCidade = LeMunicipio(loccdpais, loccdUF, locCdMunicipio)
			
			
			' Pension and observation are cleared first, so an employee with no matching
			' locEmissao entry prints none.
			locPcPensao = 0
			
			locobs.Value = ""
			
			' locEmissao is walked from index 1. Every matching entry overwrites the previous one,
			' so the last match wins.
			For LocX = 1 To UBound6(locEmissao, 1)
				If Trim(locEmissao(LocX).cdMatricula) <> "" Then
					' Drops the second-to-last character of cdMatricula before converting.
					' Example: "00123-4" becomes "001234", that is 1234, which is then compared
					' with Val(LoccdMatricula).
					Loccdpessoa = CDbl(Mid(locEmissao(LocX).cdMatricula, 1, Len6(locEmissao(LocX).cdMatricula) - 2) & Mid(locEmissao(LocX).cdMatricula, Len6(locEmissao(LocX).cdMatricula), 1))
					If Loccdpessoa = Val(LoccdMatricula) And locEmissao(LocX).Sqcontrato = CStr(locSqcontrato) Then
						' An empty PcPensaoAlimenticia leaves locPcPensao at 0, but the
						' observation is still taken.
						If locEmissao(LocX).PcPensaoAlimenticia <> "" Then
							locPcPensao = Val(locEmissao(LocX).PcPensaoAlimenticia)
						End If
						locobs.Value = locEmissao(LocX).DsObservacao
					End If
				End If
			Next 
			
			' Letipo and leIntervalo run after all loc* fields are set and before any report
			' routine reads them.
			Letipo()
			
			leIntervalo()
			
			' The header must be filled before the verbas of the same rescission term.
			If ChkTermoRescisao.Value = 1 Then
				
				ImpressaoNormalCabecalhoStimulsoft()
				
				ImpressaoNormalVerbasStimulsoft()
				
			End If
			
			If ChkTermoQuitacao.Value = 1 Then
				ImpressaoNormalQuitacaoStimulsoft()
			End If
			
			If ChkTermoHomo.Value = 1 Then
				ImpressaoNormalHomologacaoStimulsoft()
			End If
			
			SnpRelatorio.MoveNext()
			
		End While
		
		' Called once after the last row so every selected report receives all employees' data.
		FinalizaRelatoriosStimulsoft()
		
	End Sub
	
	''' <summary>
	''' Each report is initialized only when its checkbox is ticked, matching the checks inside the
	''' print loop.
	''' </summary>
	Private Sub InicializaRelatoriosStimulsoft()
		
		If ChkTermoRescisao.Value = 1 Then
			
			InicializaTermoRescisaoStimulsoft()
			
		End If
		
		If ChkTermoQuitacao.Value = 1 Then
			
			InicializaTermoQuitacaoStimulsoft()
			
		End If
		
		If ChkTermoHomo.Value = 1 Then
			
			InicializaTermoHomologacaoStimulsoft()
			
		End If

    End Sub

    Private Sub InicializaTermoRescisaoStimulsoft()

        ' Adds a trailing backslash to App6.Path if missing. When not running as an EXE it climbs
        ' "..\..\" to reach the project's Relatorios folder.
        glfRelatorioTermoRescisao.CaminhoRelatorio = App6.Path & If(Right(App6.Path, 1) <> "\", "\", vbNullString) & If(IsEXE(), vbNullString, "..\..\") & "\Relatorios\GPRETermoRescisao.mrt"

        ' varEmpregadorCnpj serves as the marker that the field set was already defined. Later
        ' runs call DeleteAll instead of adding the fields again.
        If Not glfContainerTermoRescisao.FieldExists("varEmpregadorCnpj") Then

            glfContainerTermoRescisao.AddField("varEmpregadorCnpj", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varEmpregadorRazaoSocial", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varEmpregadorEndereco", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varEmpregadorBairro", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varEmpregadorMunicipio", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varEmpregadorUF", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varEmpregadorCEP", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varEmpregadorCNAE", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varEmpregadorCNPJTomador", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varTrabalhadorPisPasep", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varTrabalhadorNome", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varTrabalhadorEndereco", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varTrabalhadorBairro", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varTrabalhadorMunicipio", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varTrabalhadorUF", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varTrabalhadorCEP", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varTrabalhadorCTPS", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varTrabalhadorCPF", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varTrabalhadorDataNascimento", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varTrabalhadorNomeMae", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varContratoTipoContrato", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varContratoCausaAfastamento", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("VarContratoRemuneracaoMesAnt", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varContratoDataAdmissao", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varContratoDataAvisoPrevio", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varContratoDataAfastamento", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varContratoCodigoAfastamento", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varContratoPensaoAlimTRCT", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varContratoPensaoAlimFGTS", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varContratoCategoriaTrabalhador", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varContratoCodigoSindical", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("varContratoCNPJNomeEntidadeSindical", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("StringDescricoes", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("StringValores", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("TotalDescontos", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("TotalLiquido", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoRescisao.AddField("TotalBruto", SULibrary.enuContainerDataType.ctString)
            ' Defines 18 numbered description/value pairs, rrd1..rrd18 and rrv1..rrv18.
            For I As Short = 1 To 18
                glfContainerTermoRescisao.AddField("rrd" & I, SULibrary.enuContainerDataType.ctString)
                glfContainerTermoRescisao.AddField("rrv" & I, SULibrary.enuContainerDataType.ctString)
            Next

        Else

            ' Reached on every run after the first, when the fields already exist in the
            ' container.
            glfContainerTermoRescisao.DeleteAll()

        End If

    End Sub

    Private Sub InicializaTermoQuitacaoStimulsoft()

        ' The path is built the same way as for the rescission term, pointing at the discharge
        ' layout.
        glfRelatorioTermoQuitacao.CaminhoRelatorio = App6.Path & If(Right(App6.Path, 1) <> "\", "\", vbNullString) & If(IsEXE(), vbNullString, "..\..\") & "\Relatorios\GPRETermoQuitacao.mrt"

        ' Defines 16 fields; varValorLiquido carries the net value that the rescission term keeps
        ' in TotalLiquido.
        If Not glfContainerTermoQuitacao.FieldExists("varEmpregadorCnpj") Then

            glfContainerTermoQuitacao.AddField("varEmpregadorCnpj", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoQuitacao.AddField("varEmpregadorRazaoSocial", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoQuitacao.AddField("varTrabalhadorPisPasep", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoQuitacao.AddField("varTrabalhadorNome", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoQuitacao.AddField("varTrabalhadorCTPS", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoQuitacao.AddField("varTrabalhadorCPF", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoQuitacao.AddField("varTrabalhadorDataNascimento", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoQuitacao.AddField("varTrabalhadorNomeMae", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoQuitacao.AddField("varContratoCausaAfastamento", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoQuitacao.AddField("varContratoDataAdmissao", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoQuitacao.AddField("varContratoDataAvisoPrevio", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoQuitacao.AddField("varContratoDataAfastamento", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoQuitacao.AddField("varContratoCodigoAfastamento", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoQuitacao.AddField("varContratoPensaoAlimFGTS", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoQuitacao.AddField("varContratoCategoriaTrabalhador", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoQuitacao.AddField("varValorLiquido", SULibrary.enuContainerDataType.ctString)

        Else

            ' Same reuse rule as the rescission container: existing fields are kept and DeleteAll
            ' is called.
            glfContainerTermoQuitacao.DeleteAll()

        End If

    End Sub

    Private Sub InicializaTermoHomologacaoStimulsoft()

        ' The path is built the same way, pointing at the homologation layout.
        glfRelatorioTermoHomologacao.CaminhoRelatorio = App6.Path & If(Right(App6.Path, 1) <> "\", "\", vbNullString) & If(IsEXE(), vbNullString, "..\..\") & "\Relatorios\GPRETermoHomolog.mrt"
        ' Defines the discharge term's 16 fields plus the two union fields, 18 in all.
        If Not glfContainerTermoHomologacao.FieldExists("varEmpregadorCnpj") Then

            glfContainerTermoHomologacao.AddField("varEmpregadorCnpj", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoHomologacao.AddField("varEmpregadorRazaoSocial", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoHomologacao.AddField("varTrabalhadorPisPasep", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoHomologacao.AddField("varTrabalhadorNome", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoHomologacao.AddField("varTrabalhadorCTPS", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoHomologacao.AddField("varTrabalhadorCPF", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoHomologacao.AddField("varTrabalhadorDataNascimento", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoHomologacao.AddField("varTrabalhadorNomeMae", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoHomologacao.AddField("varContratoCausaAfastamento", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoHomologacao.AddField("varContratoDataAdmissao", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoHomologacao.AddField("varContratoDataAvisoPrevio", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoHomologacao.AddField("varContratoDataAfastamento", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoHomologacao.AddField("varContratoCodigoAfastamento", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoHomologacao.AddField("varContratoPensaoAlimFGTS", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoHomologacao.AddField("varContratoCategoriaTrabalhador", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoHomologacao.AddField("varValorLiquido", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoHomologacao.AddField("varContratoCodigoSindical", SULibrary.enuContainerDataType.ctString)
            glfContainerTermoHomologacao.AddField("varContratoCNPJNomeEntidadeSindical", SULibrary.enuContainerDataType.ctString)

        Else

            ' Same reuse rule as the other two containers: existing fields are kept and DeleteAll
            ' is called.
            glfContainerTermoHomologacao.DeleteAll()

        End If

    End Sub

End Class
