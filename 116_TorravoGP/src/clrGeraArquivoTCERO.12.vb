' Checks the pay items found in the financial records of a chosen period and prints a critique
' line for each item that has no external item mapping or no law number. It also sums
' thirteenth-salary payments for one contract and month, and formats money values and toggles the
' toolbar. The critique routine relies on the shared employee selection, which it may alter, and
' on period masks on the form. The thirteenth-salary sum takes its item codes from a helper that
' builds a comma list.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports VBLibrary
Imports SULibrary

Partial Public Class clrGeraArquivoTCERO
		Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Codes for the total groups, numbered 1 to 5, with overtime and shifts set apart at 99.
	''' </summary>
	Enum enuTipoSomatorio
		PisoSalarial = 1
		Gratificacoes = 2
		Gratificacoes_Funcao_Cargo_Comissionado = 3
		Auxilios_Indenizacoes = 4
		Outras_Verbas = 5
		HorasExtras_Plantoes = 99
	End Enum
	
	''' <summary>
	''' Shared employee selection criteria. The critique routine reads its organogram, levels, end
	''' date and flags from here, and may fill in the organogram.
	''' </summary>
	Dim dadosSelecaoFuncionario As New Seleciona
	Dim glfNmCidade As String = ""
	
	Dim glfUF As New VB6FixedString(2)
	
	''' <summary>
	''' Fifty-character fixed buffer for the location mask of the selected organogram.
	''' </summary>
	Dim glfMascara As New VB6FixedString(50)
	Dim glfNmArquivoXMLSub As String = ""
	Dim glfGrauDependenciaIDs As String = ""
	
	Public Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub
	
	''' <summary>
	''' Starts as True and becomes False once any critique is printed. If the recordset cannot be
	''' created it exits early and still returns True.
	''' </summary>
	Private Function RelatorioCriticas_FichaFinanceira() As Boolean
		Dim msgCritica As String
        Dim rb As DAORecordset

        Dim strSQL As String = ""
		
		RelatorioCriticas_FichaFinanceira = True
		msgCritica = ""
		
        Try

            ' Zero means no organogram was chosen. The main one is stored back into the shared
            ' selection, so later callers see it too.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            'Monta o cMascara com base no cd Organograma
            glfMascara.Value = modComum.ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            'Calcula o tamanho da Mascara
            Dim vMaiorNivel As Short = dadosSelecaoFuncionario.nrNivelTotalizacao
            ' The mask length comes from the deeper of the two levels. For example, totalization
            ' level 2 with page-break level 3 uses 3.
            If dadosSelecaoFuncionario.nrNivelSaltoPagina > dadosSelecaoFuncionario.nrNivelTotalizacao Then
                vMaiorNivel = dadosSelecaoFuncionario.nrNivelSaltoPagina
            End If

            ' When neither level is set, the mask length stays 0.
            glfTamanhoMascara = 0
            If vMaiorNivel > 0 Then
                glfTamanhoMascara =
                    VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, vMaiorNivel))
            End If

            Dim WorkFuncionario As Object = "Funcionario"

            ' A month other than the reference month, or a set ceding or function flag, needs a
            ' temporary work table. Its name is "Work" followed by six timer digits.
            If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> VB6Methods.Format6(glbDtRef, "mm/yyyy") _
                Or dadosSelecaoFuncionario.inCedencia _
                Or dadosSelecaoFuncionario.inFuncao Then

                WorkFuncionario = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000")
                subTabWorkFuncionarioCriacao(WorkFuncionario, dadosSelecaoFuncionario,
                    False, False, False)
            End If

            ' The year of the start period. Contracts ended in an earlier year are left out below.
            glfDtMovimento = Year(CDate(mskPeriodo.FormattedText))

            '28676
            strSQL = " SELECT distinct VTC.CdVerba AS CODIGODAVERBAPARAOTCE, VERBA.CdVerba, Verba.DsVerba, X.NrleiVerba, VERBA.TpCategoria "
            strSQL = strSQL & " FROM VERBA "
            strSQL = strSQL & "      inner join FICHAFINANCEIRA Ficha on (FICHA.cdVerba = Verba.CdVerba )"
            strSQL = strSQL & "      INNER JOIN FUNCIONARIO FUNC"
            strSQL = strSQL & "                     ON ( FUNC.cdMatricula = FICHA.cdMatricula"
            strSQL = strSQL & "                         AND FUNC.SqContrato = FICHA.sqContrato )"
            strSQL = strSQL & " LEFT JOIN PELDEVEXVerbasGPTC X ON (X.CdVerbaGP = VERBA.CdVerba)    "
            strSQL = strSQL & " LEFT JOIN PELDEVEXVerbas VTC ON (X.CDVerbaTC = VTC.CdVerba)                   "

            ' Each period mask is prefixed with "01/" to give the first day of its month, written
            ' as a # date literal.
            strSQL = strSQL & " WHERE FICHA.dtCompetencia BETWEEN #" & VB6Methods.Format6("01/" & mskPeriodo.FormattedText, "MM/DD/YYYY") & "# "
            strSQL = strSQL & "                           AND #" & VB6Methods.Format6("01/" & mskPeriodoAte.FormattedText, "MM/DD/YYYY") & "# "
            strSQL = strSQL & "  and (dtRescisao is null or Year(dtRescisao) >= " & glfDtMovimento & ")  "

            'Monta a parte de condição da Seleção
            strSQL = strSQL & funSQLSelecao(WorkFuncionario, dadosSelecaoFuncionario)

            ' The selection clause refers to the employee or work table by name. Both prefixes are
            ' rewritten to the FUNC alias used in the joins.
            strSQL = Replace(strSQL, "Funcionario.", "FUNC.")
            strSQL = Replace(strSQL, WorkFuncionario & ".", "FUNC.")

            strSQL = strSQL & "  ORDER BY CODIGODAVERBAPARAOTCE, CdVerba"

            ' Only a work table run needs its name substituted back into the finished query.
            If WorkFuncionario <> "Funcionario" Then
                strSQL = subTabWorkFuncionarioSubstituicao(WorkFuncionario, strSQL)
            End If

            If Not supCreateRecordset(strSQL,
                      0,
                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                      TipoRecordset.forward_or_static, glbPlataforma, rb) Then

                Exit Function

            End If

            With rb

                Do While Not .EOF

                    ' A null here means the left joins found no mapped external item for this
                    ' item.
                    If IsNull(rb("CODIGODAVERBAPARAOTCE").Value) Then
                        'Imprime a observação
                        msgCritica = ""
                        supImprimeLinha(msgCritica)

                        msgCritica = "    -> Verba do PELDEVEX não parametrizada para a verba " & rb("cdVerba").Value & " - " & rb("DsVerba").Value
                        supImprimeLinha(msgCritica)
                        RelatorioCriticas_FichaFinanceira = False

                    End If


                    ' A missing or blank law number is a critique only for categories other than
                    ' "F".
                    If (IsNull(rb("NrleiVerba").Value) OrElse Trim(rb("NrleiVerba").Value) = "") And rb("TpCategoria").Value <> "F" Then
                        'Imprime a observação
                        msgCritica = ""
                        supImprimeLinha(msgCritica)

                        msgCritica = "    -> Número da Lei do PELDEVEX não parametrizada para a verba " & rb("cdVerba").Value & " - " & rb("DsVerba").Value
                        supImprimeLinha(msgCritica)
                        RelatorioCriticas_FichaFinanceira = False

                    End If

                    .MoveNext()

                Loop
            End With

        Finally
            ' There is no Catch, so errors reach the caller, but the recordset is still closed.
            If Not rb Is Nothing Then rb.Close()
        End Try


        'Teste que englobam a parte de ficha financeira será tratado dentro das funçoes que pecorrem a Ficha Financeira
        '---------------------------------------------------------------------------------------------------------------

    End Function
	
	''' <summary>
	''' The value is first formatted with the "R$" pattern and then passed to the American-format
	''' converter. The current culture chooses the separators.
	''' </summary>
	Private Function GetValorMoeda(ByVal Valor As Double) As String
		GetValorMoeda = supConverteNumeroFormatoAmericano(Valor.ToString("R$ #,###.00"))
	End Function
	
	''' <summary>
	''' All four toolbar buttons are switched together.
	''' </summary>
	Private Sub HabilitaBarraBotoes(ByVal PHabilita As Boolean)
		sbbButtonBar.Buttons("Seleciona").Enabled = PHabilita
		sbbButtonBar.Buttons("Grava").Enabled = PHabilita
		sbbButtonBar.Buttons("Gera").Enabled = PHabilita
		sbbButtonBar.Buttons("Limpa").Enabled = PHabilita
	End Sub
	
	''' <summary>
	''' Adds up vlMensal for one contract and competence date, limited to the thirteenth-salary
	''' destination items of the given employment link.
	''' </summary>
	Private Function BuscaPagamento13(ByVal matricula As Long, ByVal seqContrato As Short, ByVal competencia As DateTime, ByVal VinculoEmpregaticio As Short) As Double
		Dim strSQL As String = ""
		Dim rb As DAORecordset
		
		Try
			strSQL = String.Format("Select COALESCE(sum(FF.vlMensal),0) as total
                        from FichaFinanceira FF
                         Where ff.cdMatricula = {0}
                         and FF.sqContrato  = {1}
                         and FF.dtCompetencia = '{2}'
                         and FF.cdVerba in  ({3}
                                             ) ", matricula, seqContrato, VB6Methods.Format6(competencia.ToShortDateString, "yyyy-mm-dd"), RetornaVerbasDestinoDecimoTerceiroSalarioVinculoEmpregaticio(VinculoEmpregaticio))
			
			' When the flag is False, only the payroll and advance calculation types are summed.
			' Otherwise the three EBC types are summed.
			If glfNaoTransita13Folha = False Then
				strSQL = strSQL & String.Format(" and FF.tpcalculo in ( {0}, {1} )", Val(TipoCalculo.Folha), Val(TipoCalculo.Adiantamento))
			Else
				strSQL = strSQL & String.Format(" And FF.tpcalculo In ( {0}, {1}, {2} )", Val(TipoCalculo.Folha_EBC), Val(TipoCalculo.Adiantamento_EBC), Val(TipoCalculo.Folha_EBC_F))
			End If

            funCreateRecordsetEx(strSQL, 512, glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC, TipoRecordset.forward_or_static, 2, rb)
			
			' COALESCE makes the sum return a row with 0 when nothing matches.
			If Not rb.EOF Then
				BuscaPagamento13 = rb("total").Value
			Else
				BuscaPagamento13 = 0
			End If
		Catch ex As Exception
			' After the error is handled, the function returns its default of 0.
			Call supTrataErro(Err)
		End Try
	End Function
	
	''' <summary>
	''' Returns the destination items for the listed origin items, taken from the given link and
	''' from link 0, as a comma list.
	''' </summary>
	Private Function RetornaVerbasDestinoDecimoTerceiroSalarioVinculoEmpregaticio(ByVal VinculoEmpregaticio As Short) As String
		Dim strSQL As String = ""
		Dim rb As DAORecordset
		
		Try
			strSQL = String.Format("Select distinct cdVerbaDestino
                    From vinculoempregaticioverba
                    Where cdVinculoEmpregaticio In ( {0}, 0)
                        And cdverbaorigem in (1136, 1137, 1138, 1139, 1142, 1143, 1250, 1251) 
                    ORDER BY CDVERBADESTINO DESC ", VinculoEmpregaticio)

            funCreateRecordsetEx(strSQL, 512, glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC, TipoRecordset.forward_or_static, 2, rb)
			
			' The list starts with "0," so it is never empty. For example, destinations 7 and 4,
			' read in descending order, give "0,7,4" once the trailing comma is cut.
			strSQL = "0,"
			Do While Not rb.EOF
				strSQL = strSQL + (rb("cdVerbaDestino").Value & ",")
				
				rb.MoveNext()
			Loop 
			
			RetornaVerbasDestinoDecimoTerceiroSalarioVinculoEmpregaticio = CStr(VB6Methods.Left6(strSQL, VB6Methods.Len6(strSQL) - 1))
		Catch ex As Exception
			Call supTrataErro(Err)
		End Try
	End Function
End Class
