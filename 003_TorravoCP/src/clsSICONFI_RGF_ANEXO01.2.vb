' Produces a personnel-expense report for a range of months and fills the class's glf fields that
' the printing routines use. First it copies the parameters into those fields and sets the value
' formulas and number masks. It then reads the layout settings and can refresh stored personnel
' data through objGastosPessoal. Next it builds one large UNION query into snpRelatorio and adds
' up the patronal contribution into glfVlContribPatronal from three separate queries. Finally it
' sends printing to one ImprimeXLS routine chosen by glbExercicio and parImpressaoAnalitico, and
' closes snpRelatorio only after that routine returns.
Imports Torravo.CP.modRelatorios
Imports System.Runtime.InteropServices
Imports VBLibrary.modVBDatabase
Imports VBLibrary.VB6Constants
Imports VBLibrary.VB6Functions
Imports VBLibrary.modVB
Imports VBLibrary.VB6Collection
Imports VBLibrary.VB6Exceptions

Imports VBLibrary.VBRUN
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports VisualBasic6_Support

Partial Public Class clsSICONFI_RGF_ANEXO01

    ''' <summary>
    ''' Every parameter is stored in a class-level glf field before any query runs, because later
    ''' steps and the print routines read those fields. The method ends early, with no report,
    ''' whenever supCreateRecordset returns False for the configuration query, the main query or one
    ''' of the contribution queries.
    ''' </summary>
    Public Sub GerarRelatorio(parChkMilharesValue As Short, pardtMesInicial As Integer, pardtMesFinal As Integer, parCdUG As Short, parDsUG As String, parDsTela As String, parCdRelatorio As Short, parIsExecutivo As Boolean, parIsLegislativo As Boolean, parIsConsolidado As Boolean, parInstituicao As Short, parCdOrgaoCamara As Short, parCdUGCamara As Short, parImpressaoAnalitico As Boolean, parUGRPPS As String, parTotalMeses As clsContainer, parValores As clsContainer, parRelatorio As clsContainer, parGeracaoRelatorio As Boolean, Optional parDespesa As clsContainer = Nothing, Optional parApuracao As clsContainer = Nothing, Optional parDivergenciaRCL As clsContainer = Nothing, Optional parContainerAnalitico As clsContainer = Nothing, Optional parContainerRF As Boolean = False, Optional parValoresRCLPadrao As Boolean = False)

        ' Both month numbers are narrowed to Short. They bound every month filter below, with
        ' glfDtMesInicial as the lower bound of the period and glfDtMesFinal as the upper bound.
        glfDtMesInicial = CShort(pardtMesInicial)
        glfDtMesFinal = CShort(pardtMesFinal)
        glfCdRelatorio = parCdRelatorio
        glfIsExecutivo = parIsExecutivo
        glfIsLegislativo = parIsLegislativo
        glfIsConsolidado = parIsConsolidado
        glfChkMilharesValue = parChkMilharesValue
        glfCdUG = parCdUG
        glfDsUG = parDsUG
        glfInstituicao = parInstituicao
        glfUGRPPS = parUGRPPS
        glfCdOrgaoCamara = parCdOrgaoCamara

        glfGeracaoRelatorio = parGeracaoRelatorio

        ' The optional containers are stored as given, so their glf fields hold Nothing when the
        ' caller leaves them out.
        glfClsTotalMeses = parTotalMeses
        glfClsValores = parValores
        glfClsRelatorio = parRelatorio
        glfClsDespesa = parDespesa
        glfClsApuracao = parApuracao
        glfDivergenciasRCL = parDivergenciaRCL
        glfClsAnalitico = parContainerAnalitico

        glfValoresRCLPadrao = parValoresRCLPadrao


        ' This call uses the same arguments as the call at the end of the method, so the two calls
        ' bracket the personnel data that objGastosPessoal writes below.
        If funControlaGastosPessoal() Then
            Call subExcluirGastosPessoal("0", Year(glbDtMovimento), ConstantesRGFAnexo01.EnumTipoDespesaComPessoal.LiquidadoDevido, ConstantesRGFAnexo01.EnumContaGastosComPessoal.Empenhados)
        End If

        ' These formulas show the raw totals by default and are replaced when values are shown in
        ' thousands.
        parTotalMeses.FieldByName("TotalLiquidoFormula").Formula = "TotalLiquido"
        parTotalMeses.FieldByName("vlLiquidacaoFormula").Formula = "vlLiquidacao"

        glfValor = 1
        glfMascara = "####,###,###,##0.00"
        glfMascaraXLS = 3

        ' In thousands mode the totals are divided by 1000 and the mask has no decimal places. For
        ' example, a TotalLiquido of 1234567.89 becomes 1234.56789 and is shown as a whole number
        ' of thousands. glfValor holds the divisor that matches the formulas.
        If glfChkMilharesValue = 1 Then
            parTotalMeses.FieldByName("TotalLiquidoFormula").Formula = "TotalLiquido / 1000"
            parTotalMeses.FieldByName("vlLiquidacaoFormula").Formula = "vlLiquidacao / 1000"

            glfValor = 1000
            glfMascara = "####,###,###,##0"
            glfMascaraXLS = 1
        End If

        ' The closing status is looked up only for December. Any other final month leaves it at 0,
        ' which skips the closing-balance query further down.
        glfIDEncerramento = 0
        If glfDtMesFinal = 12 Then
            glfIDEncerramento = fugExercicioEncerradoUG(glfCdUG, "")
        End If

        ' For later exercises, the captions of rows V and VII are replaced with the wording that
        ' has the emendas deduction. Chr(167) inserts the section sign into the caption.
        If glbExercicio > 2019 Then
            glfLinhaTransferenciasObrigatoriasUniao = " (-) Transferências obrigatórias da União relativas às emendas individuais (art. 166-A, " & Chr(167) & "1º, da CF) (V)"
            glfLinhaRCLAjustada = " = RECEITA CORRENTE LÍQUIDA AJUSTADA PARA CÁLCULO DOS LIMITES DA DESPESA " & vbLf & "    COM PESSOAL (VII) = (IV - V - VI)"
        End If

        ' These globals carry the screen description and a status text that names the first month.
        glbFuncao = parDsTela
        glbServico = "Relatório: mes " & glfDtMesInicial

        glbSQL = "SELECT * FROM ConfiguracaoRelatorio "
        glbSQL = glbSQL & "WHERE ConfiguracaoRelatorio.cdRelatorio = " & glfCdRelatorio

        ' If the configuration recordset cannot be created, the method returns before any data
        ' work is done.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpConfiguracaoRelatorio) Then Exit Sub

        ' When no configuration row exists for the report code, the layout fields keep whatever
        ' values they already had.
        If Not (snpConfiguracaoRelatorio.EOF) Then
            glfNrSaltoLinhas = snpConfiguracaoRelatorio!nrLinhasSalto.Value
            glfDsComentario1 = snpConfiguracaoRelatorio!dsComentario1.Value
            glfDsComentario2 = snpConfiguracaoRelatorio!dsComentario2.Value
            glfDsComentario3 = snpConfiguracaoRelatorio!dsComentario3.Value
            ' Only an idRodape of 1 turns the footer on, as "S". Any other value gives "N".
            glfIdImprimeRodape = If(snpConfiguracaoRelatorio!idRodape.Value = 1, "S", "N")
            glfNrMargemSuperior = snpConfiguracaoRelatorio!nrLinhasMargemSuperior.Value
            glfNrMargemEsquerda = snpConfiguracaoRelatorio!nrEspacosMargemEsquerda.Value
        End If

        snpConfiguracaoRelatorio.Close()

        ' The busy cursor is shown only when a report is being generated, and it is set back to
        ' the default after the contribution queries.
        If glfGeracaoRelatorio Then Screen6.MousePointer = vbHourglass

        ' From here on, a runtime error in any statement does not stop the method. Execution
        ' simply continues with the next statement.
        On Error Resume Next

        Dim clsGastosPessoal As objGastosPessoal

        ' The refresh runs only when funControlaGastosPessoal is True, which is also the condition
        ' for both exclusion calls.
        If funControlaGastosPessoal() Then

            clsGastosPessoal = New objGastosPessoal

            With clsGastosPessoal
                .UnidadeGestora = glfCdUG
                .Ano = Year(glbDtMovimento)

                ' For a municipality or institution 2, data is loaded and saved per power.
                ' Legislative gives one pass for Legislative. Consolidated saves Legislative first
                ' and then Executive. Any other choice saves Executive only. For every other
                ' institution type, a single pass runs with enumPoder_TODOS.
                If glbTipoInstituicao = enumTipoInstituicao.enumTipoInstituicao_MUNICIPIO Or parInstituicao = 2
                    If glfIsLegislativo
                        .Poder = enumPoder.enumPoder_LEGISLATIVO
                    Else
                        If glfIsConsolidado Then
                            .Poder = enumPoder.enumPoder_LEGISLATIVO
                            Call .CarregarDadosMemoria()
                            Call .GravarValoresBanco(False)
                        End If

                        .Poder = enumPoder.enumPoder_EXECUTIVO
                    End If
                Else
                    .Poder = enumPoder.enumPoder_TODOS
                End If
                ' This saves the data for whichever power was set last in the branch above.
                .CarregarDadosMemoria()
                .GravarValoresBanco(False)

                ' Poder is set to the view the user asked for. If none of the three flags is True,
                ' Poder keeps the value it had after the last save.
                If glfIsExecutivo Then
                    .Poder = enumPoder.enumPoder_EXECUTIVO
                ElseIf glfIsLegislativo Then
                    .Poder = enumPoder.enumPoder_LEGISLATIVO
                ElseIf glfIsConsolidado Then
                    .Poder = enumPoder.enumPoder_CONSOLIDADO
                End If

            End With

        End If

        Dim strDespesaPessoal As String

        ' The function returns the name of a temporary table. That table is the driving source for
        ' the first UNION branch.
        strDespesaPessoal = funCriaTemporariaDespesaPessoal("TMP2", 0)


        ' The first branch sums liquidated amounts from SaldoDespesa. When the final month is
        ' before December, Valor counts only the chosen months and ValorAno counts every month up
        ' to the final one. For example, months 4 to 6 give Valor for 4 to 6 and ValorAno for all
        ' months up to 6.
        glbSQL = "SELECT idTipo, cdConta, "

        If glfDtMesFinal < 12 Then
            glbSQL = glbSQL & "SUM(iif(dtMesMovimento BETWEEN " & glfDtMesInicial & " AND " & glfDtMesFinal & ", vlLiquidado,0)) AS Valor, "

            glbSQL &= "SUM(vlLiquidado) AS ValorAno, "
        Else
            glbSQL &= "SUM(vlLiquidado) AS Valor, "
            glbSQL &= "SUM(vlLiquidado) AS ValorAno, "
        End If

        ' In December the unprocessed amount is empenhado minus the sum of anulado and liquidado.
        ' For example, 100 - (10 + 70) = 20. In any other month the column is 0.
        If glfDtMesFinal = 12 Then
            glbSQL &= " SUM(SaldoDespesa.vlEmpenhado - (SaldoDespesa.vlAnulado + SaldoDespesa.vlLiquidado)) AS vlNaoProcessado, "
        Else
            glbSQL &= " 0 AS vlNaoProcessado, "
        End If

        ' ValorAnt is set to 0 so that this branch has the same five columns as the other UNION
        ' branches.
        glbSQL &= " 0 as ValorAnt "

        glbSQL = glbSQL & " FROM " & strDespesaPessoal & ", SaldoDespesa, RelLRFDespesaPessoal "

        glbSQL = glbSQL & " WHERE " & strDespesaPessoal & ".cdDespesa = SaldoDespesa.cdDespesa"
        glbSQL = glbSQL & " AND " & strDespesaPessoal & ".cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "
        ' cdNivel is turned into text with STR and LTRIM, then cut into pieces: position 1 for
        ' level 1, position 2 for level 2, positions 3-4 for level 3 and positions 5-6 for level
        ' 4. These four levels must always match.
        glbSQL = glbSQL & " AND " & strDespesaPessoal & ".cdCategoriaNivel1 = SUBSTRING(LTRIM(STR(RelLRFDespesaPessoal.cdNivel, 15)),1,1) "

        glbSQL = glbSQL & " AND " & strDespesaPessoal & ".cdCategoriaNivel2 = SUBSTRING(LTRIM(STR(RelLRFDespesaPessoal.cdNivel, 15)),2,1) "
        glbSQL = glbSQL & " AND " & strDespesaPessoal & ".cdCategoriaNivel3 = SUBSTRING(LTRIM(STR(RelLRFDespesaPessoal.cdNivel, 15)),3,2) "
        glbSQL = glbSQL & " AND " & strDespesaPessoal & ".cdCategoriaNivel4 = SUBSTRING(LTRIM(STR(RelLRFDespesaPessoal.cdNivel, 15)),5,2) "
        ' Levels 5 to 7 use positions 7-8, 9-10 and 11-12. Each level is compared only when its
        ' piece is greater than 0. For example, with 319011010000, level 5 must equal 01 while
        ' levels 6 and 7 (00) accept any value.
        glbSQL = glbSQL & " AND 1 =  IIF (SUBSTRING(LTRIM(STR(RelLRFDespesaPessoal.cdNivel, 15)),7,2) > 0, "
        glbSQL = glbSQL & "IIF(" & strDespesaPessoal & ".cdCategoriaNivel5 = SUBSTRING(LTRIM(STR(RelLRFDespesaPessoal.cdNivel, 15)),7,2), 1, 2), 1) "
        glbSQL = glbSQL & " AND 1 =  IIF (SUBSTRING(LTRIM(STR(RelLRFDespesaPessoal.cdNivel, 15)),9,2) > 0, "
        glbSQL = glbSQL & "IIF(" & strDespesaPessoal & ".cdCategoriaNivel6 = SUBSTRING(LTRIM(STR(RelLRFDespesaPessoal.cdNivel, 15)),9,2), 1, 2), 1) "
        glbSQL = glbSQL & " AND 1 =  IIF (SUBSTRING(LTRIM(STR(RelLRFDespesaPessoal.cdNivel, 15)),11,2) > 0, "
        glbSQL = glbSQL & "IIF(" & strDespesaPessoal & ".cdCategoriaNivel7 = SUBSTRING(LTRIM(STR(RelLRFDespesaPessoal.cdNivel, 15)),11,2), 1, 2), 1) "

        ' Only movements up to the final month are read, so ValorAno is a year-to-date total.
        glbSQL = glbSQL & " AND dtMesMovimento <= " & glfDtMesFinal

        ' For institution 1 the Executive view leaves out the chamber's organ, and the Legislative
        ' view keeps only that organ. The Consolidated view adds no organ filter.
        If parInstituicao = 1 Then
            If glfIsExecutivo Then
                glbSQL = glbSQL & " AND cdOrgao <> " & parCdOrgaoCamara
            ElseIf glfIsLegislativo Then
                glbSQL = glbSQL & " AND cdOrgao = " & parCdOrgaoCamara
            End If
        End If

        ' In this branch only, every non-Legislative view, including Consolidated, is filtered to
        ' idPoder 2.
        If glbTipoInstituicao = enumTipoInstituicao.enumTipoInstituicao_MUNICIPIO Or parInstituicao = 2
            If glfIsLegislativo
                glbSQL = glbSQL & " AND idPoder = 1"
            Else
                glbSQL = glbSQL & " AND idPoder = 2"
            End If
        Else
            glbSQL = glbSQL & " AND idPoder = 3"
        End If

        ' Only idTipo 1 configuration rows of the current year with dtMes 0 and a positive cdNivel
        ' are used. These are the rows whose cdNivel is cut into pieces above.
        glbSQL = glbSQL & " AND idTipo = 1 AND dtAno = " & Year(glbDtMovimento) & " AND dtMes = 0 AND cdNivel > 0 "


        ' When glfCdUG is 9999, no unit filter is added and every unit in the temporary table is
        ' summed.
        If glfCdUG <> 9999 Then
            glbSQL = glbSQL & " AND " & strDespesaPessoal & ".cdUnidadeGestora = " & glfCdUG
        End If

        glbSQL = glbSQL & " GROUP BY idTipo, cdConta "

        'geração do valor mensal pago 

        glbSQL = glbSQL & " UNION SELECT 1 AS idTipo, cdConta, "

        ' The second branch reads idTipo 1 monthly values straight from RelLRFDespesaPessoal.
        ' Valor covers the chosen months and ValorAno every month up to the final one. ValorAnt
        ' and vlNaoProcessado take the previous year's months after the final month. For example,
        ' with final month 6, previous-year months 7 to 12 plus current months 1 to 6 cover twelve
        ' months.
        glbSQL = glbSQL & "SUM(iif(dtAno = " & Year(glbDtMovimento) & " AND dtMes BETWEEN " & glfDtMesInicial & " AND " & glfDtMesFinal & ",vlMes,0)) AS Valor, "

        glbSQL = glbSQL & "SUM(iif(dtAno = " & Year(glbDtMovimento) & " AND dtMes <= " & glfDtMesFinal & ", vlMes,0)) AS ValorAno, "

        glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) - 1 & " AND dtMes > " & glfDtMesFinal & ", vlEmpenhado, 0)) AS vlNaoProcessado, "

        glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) - 1 & " AND dtMes > " & glfDtMesFinal & ", vlMes, 0)) AS ValorAnt "

        glbSQL = glbSQL & " FROM RelLRFDespesaPessoal"

        ' For a specific unit in a municipality, QueryEntidadeLRF is joined so that only entities
        ' linked to that unit are counted (see the conditions added below).
        If glfCdUG <> 9999 And glbTipoInstituicao = enumTipoInstituicao.enumTipoInstituicao_MUNICIPIO Then
            glbSQL = glbSQL & "     ,QueryEntidadeLRF"
        End If

        glbSQL = glbSQL & " WHERE idTipo = 1"

        ' The idPoder rule for this branch and the next ones is as follows. Institution 2 always
        ' uses 1. A municipality uses 1 for Legislative and anything but 1 for Executive, and adds
        ' no filter for Consolidated. Any other institution type uses 3.
        If glbTipoInstituicao = enumTipoInstituicao.enumTipoInstituicao_MUNICIPIO Or parInstituicao = 2
            If parInstituicao <> 2
                If glfIsLegislativo
                    glbSQL = glbSQL & " AND idPoder = 1"
                ElseIf glfIsExecutivo
                    glbSQL = glbSQL & " AND idPoder <> 1"
                End If
            Else
                glbSQL = glbSQL & " AND idPoder = 1"
            End If
        Else
            glbSQL = glbSQL & " AND idPoder = 3"
        End If

        If glfCdUG <> 9999 And glbTipoInstituicao = enumTipoInstituicao.enumTipoInstituicao_MUNICIPIO Then
            glbSQL = glbSQL & " AND RelLRFDespesaPessoal.cdEntidade = QueryEntidadeLRF.cdEntidade"
            glbSQL = glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & glfCdUG
        End If

        glbSQL = glbSQL & " GROUP BY idTipo, cdConta "


        ' The third branch covers idTipo 2 with Valor fixed at 0. ValorAno counts only rows with
        ' cdReduzido 0, while rows linked to an expense code are picked up by the next branch.
        glbSQL = glbSQL & " UNION SELECT 2 AS idTipo, cdConta, "

        glbSQL = glbSQL & " 0 AS Valor,"

        glbSQL = glbSQL & " SUM(iif(dtAno = " & Year(glbDtMovimento) & " And dtMes <= " & glfDtMesFinal & " And cdReduzido = 0, vlMes,0)) As ValorAno, "

        glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) - 1 & " And dtMes > " & glfDtMesFinal & ", vlEmpenhado, 0)) As vlNaoProcessado, "

        glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) - 1 & " And dtMes > " & glfDtMesFinal & ", vlMes, 0)) As ValorAnt "

        glbSQL = glbSQL & " FROM RelLRFDespesaPessoal"

        If glfCdUG <> 9999 And glbTipoInstituicao = enumTipoInstituicao.enumTipoInstituicao_MUNICIPIO Then
            glbSQL = glbSQL & "     ,QueryEntidadeLRF"
        End If

        glbSQL = glbSQL & " WHERE idTipo = 2"

        If glbTipoInstituicao = enumTipoInstituicao.enumTipoInstituicao_MUNICIPIO Or parInstituicao = 2
            If parInstituicao <> 2
                If glfIsLegislativo
                    glbSQL = glbSQL & " And idPoder = 1"
                ElseIf glfIsExecutivo
                    glbSQL = glbSQL & " And idPoder <> 1"
                End If
            Else
                glbSQL = glbSQL & " And idPoder = 1"
            End If
        Else
            glbSQL = glbSQL & " And idPoder = 3"
        End If

        If glfCdUG <> 9999 And glbTipoInstituicao = enumTipoInstituicao.enumTipoInstituicao_MUNICIPIO Then
            glbSQL = glbSQL & " And RelLRFDespesaPessoal.cdEntidade = QueryEntidadeLRF.cdEntidade"
            glbSQL = glbSQL & " And QueryEntidadeLRF.cdUnidadeGestora = " & glfCdUG
        End If

        glbSQL = glbSQL & " GROUP BY idTipo, cdConta "


        ' The fourth branch sums idTipo 2 rows whose cdReduzido matches an expense in the combined
        ' expense view. The unit filter here is applied to the expense's own unit.
        glbSQL = glbSQL & " UNION Select idTipo, cdConta, "


        glbSQL = glbSQL & "SUM(iif(dtAno = " & Year(glbDtMovimento) & " And dtMes BETWEEN " & glfDtMesInicial & " And  " & glfDtMesFinal & ",vlMes,0)) As Valor, "


        glbSQL = glbSQL & "SUM(iif(dtAno = " & Year(glbDtMovimento) & " And dtMes <= " & glfDtMesFinal & ",vlMes,0)) As ValorAno, "

        glbSQL = glbSQL & " 0 As vlNaoProcessado, "

        glbSQL = glbSQL & " 0 As ValorAnt"

        glbSQL = glbSQL & " FROM RelLRFDespesaPessoal"

        glbSQL = glbSQL & "     ,DATAVIEW_DESPESA_DESPESASECUNDARIA Despesa"

        glbSQL = glbSQL & " WHERE idTipo = 2"

        If glbTipoInstituicao = enumTipoInstituicao.enumTipoInstituicao_MUNICIPIO Or parInstituicao = 2
            If parInstituicao <> 2
                If glfIsLegislativo
                    glbSQL = glbSQL & " And idPoder = 1"
                ElseIf glfIsExecutivo
                    glbSQL = glbSQL & " And idPoder <> 1"
                End If
            Else
                glbSQL = glbSQL & " And idPoder = 1"
            End If
        Else
            glbSQL = glbSQL & " And idPoder = 3"
        End If

        glbSQL = glbSQL & " And RelLRFDespesaPessoal.cdReduzido = Despesa.cdDespesa"

        If glfCdUG <> 9999 Then
            glbSQL = glbSQL & " And Despesa.cdUnidadeGestora = " & glfCdUG
        End If
        glbSQL = glbSQL & " GROUP BY idTipo, cdConta "

        ' The extra branches are added only for a specific unit, an institution other than 2, and
        ' when funControlaGastosPessoal is False.
        If parInstituicao <> 2 And glfCdUG <> 9999 And Not funControlaGastosPessoal() Then
            ' glfContador is a class field used as the loop counter. It picks the source table and
            ' the join column in each of the two passes.
            For glfContador = 1 To 2

                glbSQL = glbSQL & " UNION Select idTipo, cdConta, "


                glbSQL = glbSQL & "SUM(iif(dtAno = " & Year(glbDtMovimento) & " And dtMes BETWEEN " & glfDtMesInicial & " And  " & glfDtMesFinal & ",vlMes,0)) As Valor, "


                glbSQL = glbSQL & "SUM(iif(dtAno = " & Year(glbDtMovimento) & " And dtMes <= " & glfDtMesFinal & ",vlMes,0)) As ValorAno, "

                glbSQL = glbSQL & " 0 As vlNaoProcessado, "

                glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) - 1 & " And dtMes > " & glfDtMesFinal & ", vlMes, 0)) As ValorAnt "

                glbSQL = glbSQL & " FROM RelLRFDespesaPessoal, " & If(glfContador = 1, "Despesa", "DespesaSecundaria") & " Despesa "


                glbSQL = glbSQL & "     ,DespesaSecundaria Despesa"

                glbSQL = glbSQL & " WHERE idTipo = 2"

                If glbTipoInstituicao = enumTipoInstituicao.enumTipoInstituicao_MUNICIPIO Or parInstituicao = 2
                    If parInstituicao <> 2
                        If glfIsLegislativo
                            glbSQL = glbSQL & " And idPoder = 1"
                        ElseIf glfIsExecutivo
                            glbSQL = glbSQL & " And idPoder <> 1"
                        End If
                    Else
                        glbSQL = glbSQL & " And idPoder = 1"
                    End If
                Else
                    glbSQL = glbSQL & " And idPoder = 3"
                End If

                ' Only rows with entity 0 are read in these branches.
                glbSQL = glbSQL & " And RelLRFDespesaPessoal.cdEntidade = 0"

                glbSQL = glbSQL & " And RelLRFDespesaPessoal.cdReduzido = " & If(glfContador = 1, "Despesa.cdDespesa", "Despesa.cdDespesaSecundaria")

                glbSQL = glbSQL & " And Despesa.cdUnidadeGestora = " & glfCdUG

                ' A row with entity 0 is taken only when QueryEntidadeLRF does not link that
                ' entity to the expense's unit.
                glbSQL = glbSQL & " And Not EXISTS (Select 1 FROM QueryEntidadeLRF WHERE QueryEntidadeLRF.cdUnidadeGestora = Despesa.cdUnidadeGestora And QueryEntidadeLRF.cdEntidade = RelLRFDespesaPessoal.cdEntidade)"
                glbSQL = glbSQL & " And RelLRFDespesaPessoal.cdReduzido = Despesa.cdDespesa "

                If glfCdUG <> 9999 Then
                    glbSQL = glbSQL & " And Despesa.cdUnidadeGestora = " & glfCdUG
                End If
                glbSQL = glbSQL & " GROUP BY idTipo, cdConta "

            Next
        End If

        ' UNION removes duplicates, so two branches that produce an identical row add only one row
        ' to the result.
        glbSQL = glbSQL & " ORDER BY idTipo, cdConta"

        ' snpRelatorio stays open while the print routine runs and is closed only after it
        ' returns.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpRelatorio) Then Exit Sub

        ' The patronal contribution starts at zero and then collects three amounts. The first is
        ' the debit-minus-credit balance of the mapped accounts up to the final month.
        glfVlContribPatronal = 0

        'CÁLCULO DA CONTRIBUIÇÃO PATRONAL

        glbSQL = "Select SUM(vlDebito - vlCredito) As Saldo FROM SaldoContaContabil, RelLRFContribuicaoPatronal"
        glbSQL = glbSQL & " WHERE SaldoContaContabil.cdContaContabil = RelLRFContribuicaoPatronal.cdContaContabil "
        glbSQL = glbSQL & " And dtMesMovimento <= " & glfDtMesFinal

        ' Units numbered 9997 and above add no unit filter here.
        If glfCdUG < 9997 Then
            glbSQL = glbSQL & " And SaldoContaContabil.cdUnidadeGestora = " & glfCdUG
        End If

        ' For institution 1, the Legislative view keeps only the chamber's unit. The Executive
        ' view leaves that unit out, but only when its code is not 0.
        If parInstituicao = 1 Then

            If glfIsLegislativo Then
                glbSQL = glbSQL & " And SaldoContaContabil.cdUnidadeGestora = " & Val(parCdUGCamara)
            End If

            If glfIsExecutivo And parCdUGCamara <> 0 Then
                glbSQL = glbSQL & " And SaldoContaContabil.cdUnidadeGestora <> " & Val(parCdUGCamara)
            End If
        End If

        ' No recordset name is passed, so the result is read from glbSnapShot.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then Exit Sub

        While Not glbSnapShot.EOF
            ' A SUM that matches no rows returns null, and that is counted as 0.
            glfVlContribPatronal += If(IsNull(glbSnapShot!saldo.Value), 0, glbSnapShot!saldo.Value)
            glbSnapShot.MoveNext()
        End While

        ' A Legislative view with no chamber unit gets no contribution from the balance query.
        If parInstituicao = 1 And glfIsLegislativo And parCdUGCamara = 0 Then
            glfVlContribPatronal = 0
        End If

        glbSnapShot.Close()


        ' With a December close on record, each closing-balance row adds its debit when the debit
        ' is non-zero, and otherwise adds its credit. Both are added as positive values. For
        ' example, debit 500 and credit 200 adds 500.
        If glfDtMesFinal = 12 And glfIDEncerramento Then

            glbSQL = "Select SUM(vlDebito) As Debito, SUM(vlCredito) As Credito"
            glbSQL = glbSQL & " FROM SaldoContaEncerramento, RelLRFContribuicaoPatronal"
            glbSQL = glbSQL & " WHERE SaldoContaEncerramento.cdContaContabil = RelLRFContribuicaoPatronal.cdContaContabil "

            If glfCdUG < 9997 Then
                glbSQL = glbSQL & " And SaldoContaEncerramento.cdUnidadeGestora = " & glfCdUG
            End If

            If parInstituicao = 1 Then

                If glfIsLegislativo Then
                    glbSQL = glbSQL & " And SaldoContaEncerramento.cdUnidadeGestora = " & Val(parCdUGCamara)
                End If

                If glfIsExecutivo And parCdUGCamara <> 0 Then
                    glbSQL = glbSQL & " And SaldoContaEncerramento.cdUnidadeGestora <> " & Val(parCdUGCamara)
                End If
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then Exit Sub

            While Not glbSnapShot.EOF

                If glbSnapShot!Debito.Value <> 0 Then
                    glfVlContribPatronal += If(IsNull(glbSnapShot!Debito.Value), 0, glbSnapShot!Debito.Value)
                ElseIf glbSnapShot!Credito.Value <> 0 Then
                    glfVlContribPatronal += If(IsNull(glbSnapShot!Credito.Value), 0, glbSnapShot!Credito.Value)

                End If

                glbSnapShot.MoveNext()
            End While

        End If

        ' The previous year's idTipo 3 values for months after the final month are added to the
        ' contribution. For example, a final month of 9 adds October to December of the previous
        ' year.
        glbSQL = " Select SUM(IIF(dtAno = " & Year(glbDtMovimento) - 1 & " And dtMes > " & glfDtMesFinal & ", vlMes, 0)) As ValorAnt"
        glbSQL = glbSQL & "  FROM RelLRFDespesaPessoal"
        glbSQL = glbSQL & " WHERE idTipo = 3"
        If glbTipoInstituicao = enumTipoInstituicao.enumTipoInstituicao_MUNICIPIO Or parInstituicao = 2
            If parInstituicao <> 2
                If glfIsLegislativo
                    glbSQL = glbSQL & " And idPoder = 1"
                ElseIf glfIsExecutivo
                    glbSQL = glbSQL & " And idPoder <> 1"
                End If
            Else
                glbSQL = glbSQL & " And idPoder = 1"
            End If
        Else
            glbSQL = glbSQL & " And idPoder = 3"
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then Exit Sub


        While Not glbSnapShot.EOF
            If glbSnapShot!ValorAnt.Value <> 0 Then
                glfVlContribPatronal += If(IsNull(glbSnapShot!ValorAnt.Value), 0, glbSnapShot!ValorAnt.Value)
            End If
            glbSnapShot.MoveNext()
        End While

        ' The reset is repeated because the idTipo 3 amount is added after the first reset.
        If parInstituicao = 1 And glfIsLegislativo And parCdUGCamara = 0 Then
            glfVlContribPatronal = 0
        End If

        glbSnapShot.Close()


        ' This restores the cursor that was set to the hourglass before the queries.
        If glfGeracaoRelatorio Then Screen6.MousePointer = vbDefault

        '******** GRADE DO RELATÓRIO

        If glbExercicio >= 2021 Then
            ' The highest exercise threshold that glbExercicio reaches picks the layout family.
            ' Within that family, parImpressaoAnalitico picks the analytic or the synthetic
            ' routine. snpRelatorio and the glf fields are still set at this point.
            If parImpressaoAnalitico Then
                Call ImprimeXLS_Analitico_Padrao2021()
            Else

                Call ImprimeXLS_Sintetico_Padrao2021()
            End If
        ElseIf glbExercicio >= 2018 Then
            If parImpressaoAnalitico Then
                Call ImprimeXLS_Analitico_Padrao()
            Else

                Call ImprimeXLS_Sintetico_Padrao()
            End If
        ElseIf glbExercicio >= 2015 Then

            If parImpressaoAnalitico Then
                Call ImprimeXLS_2015_Analitico()
            Else

                Call ImprimeXLS_2015_Sintetico()
            End If
        Else
            If parImpressaoAnalitico Then
                Call subImprimeXLS2011()
            Else

                Call ImprimeXLS_2007()
            End If
        End If

        ' The main result set is closed only after printing, because the print call above runs
        ' while it is still open.
        snpRelatorio.Close()

        ' Repeats the exclusion done at the start and releases the refresh object, but only when
        ' that object was created.
        If funControlaGastosPessoal() Then

            Call subExcluirGastosPessoal("0", Year(glbDtMovimento), ConstantesRGFAnexo01.EnumTipoDespesaComPessoal.LiquidadoDevido, ConstantesRGFAnexo01.EnumContaGastosComPessoal.Empenhados)

            clsGastosPessoal = Nothing

        End If

    End Sub


End Class
