' Prints the per-UG accounting integration statement for the month, year, calculation type and
' sqHabilitacao chosen on the form. subImprimeRelatorio2 walks the UG codes taken from first-level
' lotação rows and, for each UG that has movements, fills temporary tables from ICMovimento and
' prints three blocks in a fixed order. The blocks are the events grouped by register type closed
' by a UG total from funTotal_ug, then the employer obligation (type 2) by economic category and
' verba with RPPS/RGPS amounts, then the employer deductions (type 3) ending in an
' obligation-minus-deduction balance. The steps share state that is not declared in the method:
' glfLinha holds the line that supMontaLinha fills and supImprimeLinha emits, glfNomeTabela names
' the current temporary table, and glfArrayTamanho/glfArrayColunas carry the column layout from
' the legend header to the detail rows.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class frmDemonstrativoIntegracaoLocalContabil
    Inherits frmBase

    ''' <summary>
    ''' Takes no parameters. Its inputs come from the form (cboSqCalculo, cboTipoCalculo) and from
    ''' glfNrMesExercicio, glfNrAnoExercicio and glfTpCalculo, which are concatenated into every SQL
    ''' string. It leaves through Fim after a query failure or after the last UG, and through
    ''' Finaliza only when funTotal_ug returns False.
    ''' </summary>
    Private Sub subImprimeRelatorio2()
        ' Lê as UG do Local Contábil
        Dim rsUG As DAORecordset
        ' Lê os Eventos com verbas
        Dim rsEvento As DAORecordset
        ' Lê os Eventos com outras Categorias 
        Dim rsEventoOutras As DAORecordset
        ' Lê as categorias
        Dim rsLotacao As DAORecordset
        ' Lê as categorias para obrigacao patronal
        Dim rsLotacao_OB As DAORecordset
        ' Leitura dos eventos para o obrigacao patronal
        Dim rsEvento_OB As DAORecordset
        ' Despesa
        Dim rsOutras As DAORecordset
        ' Holds the per-verba detail rows in the deduction section, where the obligation section
        ' uses rsOutras for the same kind of query.
        Dim rsOutras_OB As DAORecordset

        ' Column legends (dsLegendaRelatorio) from which the header line and the glfArrayTamanho
        ' layout are built; it is closed after each header is done.
        Dim rsLegenda As DAORecordset

        Dim mvarTipoDespesa As New VB6FixedString(2)
        ' Current register type. It is 0 at the start of each UG and then follows cdTipoRegistro
        ' in the event listing. It is fixed at 2 in the obligation section and at 3 in the
        ' deduction section, where it also filters cdTipoDespesa and cdTpRegistro and is passed to
        ' VerificaCabecalho2.
        Dim sqCategoria As Short
        ' Controls the page break between UGs. Each event row sets it to 2 and each obligation row
        ' sets it back to 1. The next UG therefore opens on a new page when the previous UG
        ' printed events but had no obligation rows. It starts at 1, so the first UG gets no
        ' break.
        Dim sqTpRegistro_OB As Short = 1
        ' UG whose heading was last printed. It starts empty, so the first UG gets its heading
        ' without a page break in front of it.
        Dim strUGAtual As String
        ' UG whose total was last passed to funTotal_ug, so that the total is printed once per UG.
        Dim strUGAtualaux As String
        ' Last verba code handled. A new detail block starts only when the current row's verba
        ' differs from it, which is why it is reset to 0 at each UG, at each obligation category
        ' and at the start of the deduction section.
        Dim Contador As Integer
        ' Position of the legend being placed: the length of insertValores (the header text built
        ' so far) plus 3.
        Dim insertLinhas As Short
        Dim loopColunas As Short
        ' Index into glfArrayTamanho. Slot 1 is the "Verba " column and each slot from 2 on holds
        ' one legend. While rows are printed it advances once per visible column.
        Dim insertTopo As Short
        Dim insertValores As String
        ' Credit-nature verba codes from the event listing, each followed by a comma; for example,
        ' 10 and then 25 give "10,25,".
        Dim strVerba As String
        ' Starts as the comma-terminated list of debit-nature verbas. It is later overwritten with
        ' the result of funValidaColunas, which becomes the IN list of structural levels in the
        ' legend query.
        Dim strVerba_OB As String
        ' Economic category of the current obligation group, or of the current deduction row. It
        ' is used in the detail query and passed to funImprime_RPPS_RGPS.
        Dim strCategoriaAntes As String
        ' RPPS and RGPS amounts returned by funImprime_RPPS_RGPS for the current detail row; both
        ' are cleared before each call.
        Dim vlRPPS As Decimal
        Dim vlRGPS As Decimal
        ' Zero-filled pattern that SQL Replace searches for inside cdCategoriaEconomica. Where the
        ' pattern occurs, it is swapped for cdCategoriaRetencao before categories are compared.
        Dim mascara As String
        ' Raw dsMascaraCatEconomica value. It is used only to format the category code in the
        ' "Total da Categoria" line through supEditaMascara.
        Dim mascaraEstrutural As String
        ' Debit and credit sums of the current obligation category, or of the whole deduction
        ' section. They are reset when a category or section starts.
        Dim vlTotalDebitoOB As Decimal
        Dim vlTotalCreditoOB As Decimal
        ' Grand totals that accumulate the net (debit minus credit) of the groups.
        Dim vlTotalDebOB_Geral As Decimal
        Dim vlTotalCredOB_Geral As Decimal
        ' Debit minus credit of the current group. After the deduction section it holds the net
        ' deduction that is subtracted from vlEncargos.
        Dim vlLiquido As Decimal
        ' Copy of the obligation grand total taken before the deduction section starts. It is
        ' printed as "Obrigação Patronal" in the final balance line.
        Dim vlEncargos As Decimal
        ' Set when an obligation category starts and cleared once the legend header has been
        ' built. The header is therefore built once per category, from the first verba's detail
        ' rows.
        Dim inImprimeCabTitulo As Boolean

        ' Descobre a máscara da Categoria Econômica
        glbSQL = "SELECT top 1 dsMascaraCatEconomica FROM ICTipo"
        ' With no recordset argument the result goes to glbSnapShot, which the next line reads.
        ' Like every query in this method, a False return resets the mouse pointer and jumps to
        ' Fim.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            GoTo Fim
        End If
        ' Kept unstripped, for display formatting only.
        mascaraEstrutural = glbSnapShot("dsMascaraCatEconomica").Value
        ' *** INICIO DO RELATORIO POR UG ***

        glfLinha = String6(132, " ")

        ' Report title, printed once before the UG loop.
        Call supMontaLinha(glfLinha, "Resumo por UG", 50, "D", 1)
        Call supImprimeLinha(glfLinha, "")

        ' One row per distinct first four characters of the level-1 lotação codes in the period,
        ' and each value drives one pass of the UG loop. For example, codes starting "0001" and
        ' "0002" give two UGs.
        glbSQL = "SELECT Substring(cdLotacao,1,4) as cdUG FROM ICLotacaoOrganograma"
        glbSQL = glbSQL & " WHERE nrNivel = 1"
        glbSQL = glbSQL & " AND nrMesExercicio = " & glfNrMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & glfNrAnoExercicio
        glbSQL = glbSQL & " GROUP BY Substring(cdLotacao,1,4)"

        ' Forward-only recordset. It stays open for the whole loop, while glbSnapShot is reused by
        ' the mask query that follows.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, rsUG) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            GoTo Fim
        End If

        ' The same mask is read again, this time to build the pattern used inside SQL Replace.
        glbSQL = "SELECT top 1 dsMascaraCatEconomica FROM ICTipo"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            GoTo Fim
        End If
        Dim mascaraRetBanco As String = glbSnapShot("dsMascaraCatEconomica").Value
        Dim trecho As Object = 0
        ' supTiraMascara receives the mask with trecho set to 0, and its result becomes the search
        ' pattern.
        mascara = supTiraMascara(mascaraRetBanco, trecho)
        ' Every "#" left in the pattern becomes "0"; for example, "####" becomes "0000". The
        ' pattern can then be matched literally against category codes.
        mascara = Replace(mascara, "#", 0)
        ' Only glbSnapShot is closed here.
        glbSnapShot.Close()

        ' One pass per UG. The UG code is used as a number through Val in the movement filters and
        ' as a quoted string in the lotação filters.
        While Not rsUG.EOF
            ' Page break rule explained at sqTpRegistro_OB.
            If sqTpRegistro_OB <> 1 Then
                Call supNovaPagina()
            End If
            ' Verba tracking and register type start over for each UG.
            Contador = 0
            sqCategoria = 0          ' Seleciona outras Categorias
            ' The previous temporary table is dropped before a new name is built, for example
            ' "WORK004321" from Timer6 formatted to six digits. subCriaTabelaTemp(3) creates the
            ' table that the INSERT fills by position, since no column list is given.
            Call subDestroiTabelaTemp()
            glfNomeTabela = "WORK" & Format6(Timer6(), "000000", 0, 0)
            Call subCriaTabelaTemp(3)
            ' Seleciona verbas Com lotacao
            glbSQL = "INSERT INTO  " & glfNomeTabela
            ' First half of the UNION: type-1 movements of this UG, summed per local contábil,
            ' verba, retention verba, inRetificacao, nature, type and matrícula. COALESCE places
            ' movements with no CDUnidadeGestora under UG 0.
            glbSQL = glbSQL & " SELECT COALESCE(tab1.CDUnidadeGestora,0) AS UG, tab1.cdLocalContabil, "
            glbSQL = glbSQL & " cdVerba,cdVerbaRetencao,COALESCE(SUM(tab1.vlLotacao),0) as Total  ,inRetificacao, tpNatureza,cdTipoDespesa,cdMatricula"
            glbSQL = glbSQL & " FROM ICMovimento tab1 "
            glbSQL = glbSQL & " Where  "
            ' Val turns the UG text into a number, so "0001" matches 1, and "0000" would pick up
            ' the movements that COALESCE placed under 0.
            glbSQL = glbSQL & "  COALESCE(tab1.CDUnidadeGestora,0) = " & Val(rsUG("cdUG").Value)
            glbSQL = glbSQL & " AND tab1.nrMesExercicio = " & glfNrMesExercicio
            glbSQL = glbSQL & " AND tab1.nrAnoExercicio = " & glfNrAnoExercicio
            glbSQL = glbSQL & " AND tab1.tpCalculo = " & glfTpCalculo
            ' recebe o resultado retornado do combo da tela
            glbSQL = glbSQL & " AND tab1.sqHabilitacao =  " & Val(cboSqCalculo.Text)
            glbSQL = glbSQL & " AND tab1.cdTipoDespesa = 1"
            glbSQL = glbSQL & " Group by tab1.CDUnidadeGestora ,tab1.cdLocalContabil,cdVerba,inRetificacao, tpNatureza,cdTipoDespesa,cdVerbaRetencao,cdMatricula"
            glbSQL = glbSQL & " UNION "
            glbSQL = glbSQL & " SELECT COALESCE(tab1.CDUnidadeGestora,0)  as UG, tab1.cdLocalContabil, "
            glbSQL = glbSQL & " cdVerba,cdVerbaRetencao,COALESCE(SUM(tab1.vlLotacao),0) as Total  ,inRetificacao, tpNatureza,cdTipoDespesa,cdMatricula"
            glbSQL = glbSQL & " FROM ICMovimento tab1 "
            glbSQL = glbSQL & " Where "
            glbSQL = glbSQL & " COALESCE(tab1.CDUnidadeGestora,0) = " & Val(rsUG("cdUG").Value)
            glbSQL = glbSQL & " AND tab1.nrMesExercicio = " & glfNrMesExercicio
            glbSQL = glbSQL & " AND tab1.nrAnoExercicio = " & glfNrAnoExercicio
            glbSQL = glbSQL & " AND tab1.tpCalculo = " & glfTpCalculo
            ' recebe o resultado retornado do combo da tela
            glbSQL = glbSQL & " AND tab1.sqHabilitacao =  " & Val(cboSqCalculo.Text)
            ' Second half of the UNION: types 3, 4 and 5, with the same grouping.
            glbSQL = glbSQL & " AND tab1.cdTipoDespesa in (3,4,5)"
            glbSQL = glbSQL & " Group by tab1.CDUnidadeGestora,tab1.cdLocalContabil,cdVerba,inRetificacao, tpNatureza,cdTipoDespesa,cdVerbaRetencao,cdMatricula"

            ' Executes the INSERT. A failure ends the report before anything for this UG is
            ' printed.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                GoTo Fim
            End If

            ' Possuem lotacao ...
            glbSQL = "INSERT INTO  " & glfNomeTabela
            ' Type-6 movements are added only for matrículas already in the temporary table. This
            ' INSERT therefore has to run after the previous one. Here the UG column is the
            ' literal UG number, not CDUnidadeGestora.
            glbSQL = glbSQL & " SELECT " & Val(rsUG("cdUG").Value) & " as UG, tab1.cdLocalContabil, "
            glbSQL = glbSQL & " cdVerba,cdVerbaRetencao,COALESCE(SUM(tab1.vlLotacao),0) as Total,inRetificacao, tpNatureza,cdTipoDespesa,cdMatricula"
            glbSQL = glbSQL & " FROM ICMovimento tab1"
            glbSQL = glbSQL & " Where cdTipoDespesa = 6 and tab1.cdMatricula in (SELECT DISTINCT cdMatricula FROM  " & glfNomeTabela & ")"
            glbSQL = glbSQL & " AND tab1.tpCalculo = " & glfTpCalculo
            glbSQL = glbSQL & " AND tab1.sqHabilitacao =  " & Val(cboSqCalculo.Text)
            glbSQL = glbSQL & " AND tab1.nrMesExercicio = " & glfNrMesExercicio
            glbSQL = glbSQL & " AND tab1.nrAnoExercicio = " & glfNrAnoExercicio
            glbSQL = glbSQL & " and COALESCE(tab1.CDUnidadeGestora,0) = " & Val(rsUG("cdUG").Value)
            glbSQL = glbSQL & " Group by tab1.cdLocalContabil,cdVerba,inRetificacao, tpNatureza,cdTipoDespesa,cdVerbaRetencao,cdMatricula"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                GoTo Fim
            End If

            '*******************************
            ' INICIO DA PARTE DO TOTAL DA UG
            ' Exemplo:
            ' Descrição do Evento          Debitos       Creditos
            ' 1-Funcionalismo               1234.56        666.54
            ' 2-Encargos                       99.99           .00
            ' 3-Diverso                         0.00        555.55
            ' ----------------------------------------------------
            ' Total da UG ....              1334.55        122.01
            ' ----------------------------------------------------

            ' Seleciona todos os tipos de registro (cdverba, inRetificacao, tipo debito/credito)
            glbSQL = " SELECT cdTipoRegistro,cdVerba,COALESCE(SUM(vlLotacao),0) as Total,tpNatureza,inRetificacao FROM  " & glfNomeTabela
            ' Reads the temporary table back, summed per register type, verba, nature and
            ' inRetificacao, across matrículas and local contábil. Rows whose cdTipoRegistro is 6
            ' are left out of this listing. Ordering by cdTipoRegistro lets the type header below
            ' print once per type.
            glbSQL = glbSQL & " WHERE cdTipoRegistro <> 6"
            glbSQL = glbSQL & " GROUP BY cdTipoRegistro,cdVerba,tpNatureza,inRetificacao"
            glbSQL = glbSQL & " ORDER BY cdtiporegistro"

            ' Forward-only, so the listing is read in a single pass.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, rsEventoOutras) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                GoTo Fim
            End If

            ' When the UG has no rows here, the whole UG is skipped, including its obligation and
            ' deduction sections.
            If Not rsEventoOutras.EOF Then
                Dim vlTotalDebito As Decimal = 0
                Dim vlTotalCredito As Decimal = 0

                While Not rsEventoOutras.EOF
                    DoEvents6()
                    ' True on the first row of each UG, because strUGAtual is set to the UG right
                    ' here. From the second UG on, the heading opens on a new page. It also breaks
                    ' when 5 or fewer lines remain, so the heading is not left at the foot of a
                    ' page.
                    If strUGAtual <> rsUG("cdUG").Value Then
                        If Not Trim(strUGAtual) = "" Then
                            Call supNovaPagina()
                        End If
                        strUGAtual = rsUG("cdUG").Value
                        glfUG = strUGAtual
                        If glbLinhasRestantes <= 5 Then Call supNovaPagina()
                        ' "R" heads the one-character column at 99 where inRetificacao values
                        ' appear.
                        Call supMontaLinha(glfLinha, "R", 1, "D", 99)
                        Call supMontaLinha(glfLinha, "Débito", 15, "D", 101)
                        Call supMontaLinha(glfLinha, "Crédito", 15, "D", 118)
                        ' The calculation type is shown with the combo text, not the number sent
                        ' to SQL.
                        Call supMontaLinha(glfLinha, "Tipo de Cálculo: " & cboTipoCalculo.Text, 50, "E", 1)
                        Call supImprimeLinha(glfLinha, "")
                        Call supImprimeLinha(glfLinha, "")
                        ' imprime lotacao
                        Call subImprimeLotacao2(strUGAtual)
                    End If

                    ' A new register type prints its level-2 name from
                    ' ICESTRUTURALANCAMENTOCODIGO, taken from the first row of rsOutras.
                    If sqCategoria <> rsEventoOutras("cdTipoRegistro").Value Then
                        sqCategoria = rsEventoOutras("cdTipoRegistro").Value
                        ' Pega o Nivel Estrutural
                        glbSQL = "SELECT dsCodigoNivel FROM ICESTRUTURALANCAMENTOCODIGO"
                        glbSQL = glbSQL & " WHERE nrMesExercicio = " & glfNrMesExercicio
                        glbSQL = glbSQL & " AND nrAnoExercicio = " & glfNrAnoExercicio
                        glbSQL = glbSQL & " AND cdNivelEstruturaLancamento = 2"
                        glbSQL = glbSQL & " AND cdCodigoNivel = " & sqCategoria
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, rsOutras) Then
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            GoTo Fim
                        End If

                        Call supImprimeLinha(glfLinha, "")
                        Call VerificaCabecalho2(0)

                        ' Type line, for example "2-" followed by dsCodigoNivel, at position 1
                        ' with width 129.
                        Call supMontaLinha(glfLinha, sqCategoria & "-" & rsOutras("dsCodigoNivel").Value, 129, "E", 1)
                        Call supImprimeLinha(glfLinha, "")
                        Call VerificaCabecalho2(0)

                    End If

                    ' A verba line prints when cdverba differs from the previous row's. For a run
                    ' of consecutive rows with the same verba, only the first row is printed and
                    ' added to the totals.
                    If Contador <> rsEventoOutras("cdverba").Value Then
                        Contador = rsEventoOutras("cdverba").Value
                        ' Nature "C" appends the verba to strVerba and nature "D" appends it to
                        ' strVerba_OB. Other natures append nothing.
                        If rsEventoOutras("tpNatureza").Value = "C" Then
                            strVerba = strVerba & Contador & ","
                        ElseIf rsEventoOutras("tpNatureza").Value = "D" Then
                            strVerba_OB = strVerba_OB & Contador & ","
                        End If

                        ' Pega o Nome do Evento
                        glbSQL = "SELECT Top 1 dsEvento FROM ICEvento "
                        glbSQL = glbSQL & " WHERE nrMesExercicio = " & glfNrMesExercicio
                        glbSQL = glbSQL & " AND nrAnoExercicio = " & glfNrAnoExercicio
                        glbSQL = glbSQL & " AND cdEvento = " & Contador
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, rsEvento) Then
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            GoTo Fim
                        End If

                        ' Event name from the first ICEvento row for this period and code, printed
                        ' at position 3.
                        Call supMontaLinha(glfLinha, Contador & "-" & rsEvento("dsEvento").Value, 50, "E", 3)
                        ' Value "B" is not shown. Any other inRetificacao value is printed in
                        ' column 99.
                        If rsEventoOutras("inRetificacao").Value <> "B" Then
                            Call supMontaLinha(glfLinha, rsEventoOutras("inRetificacao").Value, 1, "D", 99)
                        End If
                        ' Debit amounts go to position 101 and into vlTotalDebito, and credit
                        ' amounts go to position 118 and into vlTotalCredito. A row of any other
                        ' nature prints its name only and adds to neither total.
                        If rsEventoOutras("tpNatureza").Value = "D" Then
                            Call supMontaLinha(glfLinha, funFormataValor(rsEventoOutras("total").Value, 2), 15, "D", 101)
                            vlTotalDebito = vlTotalDebito + rsEventoOutras("total").Value
                        ElseIf rsEventoOutras("tpNatureza").Value = "C" Then
                            Call supMontaLinha(glfLinha, funFormataValor(rsEventoOutras("total").Value, 2), 15, "D", 118)
                            vlTotalCredito = vlTotalCredito + rsEventoOutras("total").Value
                        End If
                        Call supImprimeLinha(glfLinha, "")
                        ' Imprime cada Tipo de Registro
                        Call VerificaCabecalho2(0)
                    End If

                    ' Marks that this UG printed events; see sqTpRegistro_OB.
                    sqTpRegistro_OB = 2
                    rsEventoOutras.MoveNext()
                End While
                ' imprime total da UG
                If strUGAtualaux <> rsUG("cdUG").Value Then
                    strUGAtualaux = rsUG("cdUG").Value
                    ' funTotal_ug prints the total from the two sums. A False return drops the
                    ' temporary table and goes to Finaliza, the only path in this method that
                    ' calls supFinalizaRelatorio.
                    If funTotal_ug(strUGAtualaux, vlTotalDebito, vlTotalCredito) = False Then
                        Call subDestroiTabelaTemp()
                        GoTo Finaliza
                    End If
                End If

                ' FIM DA PARTE DO TOTAL DA UG
                '*****************************

                '*************************
                ' INICIO DA OBRIGACAO PATRONAL
                '*************************
                vlTotalDebOB_Geral = 0
                ' Obligation section: register type 2, used both as cdTipoDespesa in the queries
                ' and as the structural level code.
                sqCategoria = 2
                vlTotalDebitoOB = 0
                vlTotalCreditoOB = 0
                vlLiquido = 0
                ' The event table is dropped, so glfNomeTabela now names a new "TMP" table.
                Call subDestroiTabelaTemp()
                ' subCriaTabelaTemp(2) creates the table that receives three columns: category,
                ' verba and tipo despesa.
                glfNomeTabela = "TMP" & Format6(Timer6(), "000000", 0, 0)
                Call subCriaTabelaTemp(2)
                glbSQL = "INSERT INTO  " & glfNomeTabela
                ' Categories are compared after Replace swaps the mask pattern for
                ' cdCategoriaRetencao. With pattern "0000", a movement whose category is "0000"
                ' counts under its cdCategoriaRetencao. Any other code stays as it is unless it
                ' contains "0000". Quotes are doubled so the literal stays one SQL string.
                glbSQL = glbSQL & " SELECT Replace(cdCategoriaEconomica,'" & Replace(mascara, "'", "''") & "',cdCategoriaRetencao) as cdCategoriaEconomica,cdVerba,cdTipodespesa"
                glbSQL = glbSQL & " FROM ICMovimento mov"
                glbSQL = glbSQL & " WHERE Replace(cdCategoriaEconomica,'" & Replace(mascara, "'", "''") & "',cdCategoriaRetencao) in ("
                ' Accepted categories are the part of level-8 lotação codes from character 43 to
                ' the end, for this UG prefix and the movement's own local contábil.
                glbSQL = glbSQL & " SELECT Substring(lot.cdLotacao,43,len(lot.cdLotacao)) FROM ICLotacaoOrganograma lot"
                glbSQL = glbSQL & " WHERE lot.nrNivel = 8"
                glbSQL = glbSQL & " AND lot.nrMesExercicio = " & glfNrMesExercicio
                glbSQL = glbSQL & " AND lot.nrAnoExercicio = " & glfNrAnoExercicio
                glbSQL = glbSQL & " AND lot.cdLocalContabil = mov.cdLocalContabil"
                glbSQL = glbSQL & " AND Substring(lot.cdLotacao,1,4)= '" & Replace(rsUG("cdUG").Value & "", "'", "''") & "'"
                ' A lotação whose suffix is the mask pattern itself is not accepted as a category.
                glbSQL = glbSQL & " AND Substring(lot.cdLotacao,43,len(cdLotacao)) <> '" & Replace(mascara, "'", "''") & "'"
                glbSQL = glbSQL & " GROUP BY Substring(lot.cdLotacao,43,len(lot.cdLotacao))"
                glbSQL = glbSQL & " )"
                ' The same period, calculation and habilitação filters as the event listing.
                glbSQL = glbSQL & " AND tpCalculo =  " & glfTpCalculo
                ' recebe o resultado retornado do combo da tela
                glbSQL = glbSQL & " AND sqHabilitacao =  " & Val(cboSqCalculo.Text)
                glbSQL = glbSQL & " AND nrMesExercicio = " & glfNrMesExercicio
                glbSQL = glbSQL & " AND nrAnoExercicio = " & glfNrAnoExercicio
                glbSQL = glbSQL & " AND cdTipoDespesa = " & sqCategoria
                glbSQL = glbSQL & " GROUP BY Replace(cdCategoriaEconomica,'" & Replace(mascara, "'", "''") & "',cdCategoriaRetencao),cdVerba,cdTipodespesa"
                glbSQL = glbSQL & " ORDER BY cdTipoDespesa,cdVerba"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    GoTo Fim
                End If
                ' pega o total das verbas da Categoria Economica
                glbSQL = "SELECT * FROM  " & glfNomeTabela
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, rsLotacao_OB) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    GoTo Fim
                End If

                ' pega o total das verbas do evento
                If rsLotacao_OB.EOF Then
                    glbSQL = "INSERT INTO  " & glfNomeTabela
                    glbSQL = glbSQL & " SELECT Replace(cdCategoriaEconomica,'" & Replace(mascara, "'", "''") & "',cdCategoriaRetencao) as cdCategoriaEconomica,cdVerba,cdTipodespesa"
                    glbSQL = glbSQL & " FROM ICMovimento mov"
                    glbSQL = glbSQL & " WHERE Replace(cdCategoriaEconomica,'" & Replace(mascara, "'", "''") & "',cdCategoriaRetencao) in ("
                    ' Correlated on verba and tipo despesa of each movement.
                    glbSQL = glbSQL & " SELECT cdCategoriaEconomica FROM ICEVENTO lot"
                    glbSQL = glbSQL & " WHERE lot.nrMesExercicio = " & glfNrMesExercicio
                    glbSQL = glbSQL & " AND lot.nrAnoExercicio = " & glfNrAnoExercicio
                    glbSQL = glbSQL & " AND lot.cdEvento = mov.cdverba "
                    glbSQL = glbSQL & " AND lot.cdTipoDespesa = mov.cdTipoDespesa "
                    glbSQL = glbSQL & " GROUP BY cdCategoriaEconomica)"
                    glbSQL = glbSQL & " AND tpCalculo =  " & glfTpCalculo
                    glbSQL = glbSQL & " AND sqHabilitacao =  " & Val(cboSqCalculo.Text)
                    glbSQL = glbSQL & " AND nrMesExercicio = " & glfNrMesExercicio
                    glbSQL = glbSQL & " AND nrAnoExercicio = " & glfNrAnoExercicio
                    glbSQL = glbSQL & " AND cdTipoDespesa = " & sqCategoria
                    glbSQL = glbSQL & " GROUP BY Replace(cdCategoriaEconomica,'" & Replace(mascara, "'", "''") & "',cdCategoriaRetencao),cdVerba,cdTipodespesa"
                    glbSQL = glbSQL & " ORDER BY cdTipoDespesa,cdVerba"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        GoTo Fim
                    End If
                    ' pega o total das verbas da evento
                    glbSQL = "SELECT * FROM  " & glfNomeTabela
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, rsLotacao_OB) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        GoTo Fim
                    End If
                End If
                'Obrigação Patronal
                Call supImprimeLinha(glfLinha, "")
                Call VerificaCabecalho2(0)
                ' Section banner. VerificaCabecalho2 follows each printed line, here with type 2.
                Call supMontaLinha(glfLinha, "========================================================== OBRIGAÇÃO PATRONAL ================================================================", 132, "E", 1)
                Call supImprimeLinha(glfLinha, "")
                Call VerificaCabecalho2(sqCategoria)

                ' One pass per temporary row, that is, per category and verba. A new category
                ' block starts whenever the category differs from the previous row's.
                While Not rsLotacao_OB.EOF
                    sqTpRegistro_OB = 1
                    ' A category change restarts the per-category state and prints the category
                    ' and level headings.
                    If strCategoriaAntes <> rsLotacao_OB("cdCategoriaEconomica").Value Then
                        strCategoriaAntes = rsLotacao_OB("cdCategoriaEconomica").Value

                        ' Join com a ICCategoria, o objetivo é pegar o Nome da Categoria
                        Contador = 0
                        ' Contador and both sums start over, so the first verba of the new
                        ' category always prints and the sums cover this category only.
                        vlTotalDebitoOB = 0
                        vlTotalCreditoOB = 0

                        ' Pega o Nome da categoria
                        glbSQL = "SELECT cdCategoriaEconomica,dsCategoriaEconomica FROM ICCategoriaEconomica "
                        glbSQL = glbSQL & " WHERE cdCategoriaEconomica = '" & Replace(strCategoriaAntes, "'", "''") & "'"
                        glbSQL = glbSQL & " AND nrMesExercicio = " & glfNrMesExercicio
                        glbSQL = glbSQL & " AND nrAnoExercicio = " & glfNrAnoExercicio
                        ' Category description from ICCategoriaEconomica, matched on the category
                        ' as it stands after the mask Replace.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, rsLotacao) Then
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            GoTo Fim
                        End If

                        ' Pega o Nivel Estrutural
                        glbSQL = "SELECT cdCodigoNivel,dsCodigoNivel FROM ICESTRUTURALANCAMENTOCODIGO"
                        glbSQL = glbSQL & " WHERE nrMesExercicio = " & glfNrMesExercicio
                        glbSQL = glbSQL & " AND nrAnoExercicio = " & glfNrAnoExercicio
                        glbSQL = glbSQL & " AND cdNivelEstruturaLancamento = 2"
                        ' Level-2 name for type 2, read into rsOutras. It must be printed before
                        ' rsOutras is reused for the detail rows below.
                        glbSQL = glbSQL & " AND cdCodigoNivel = " & sqCategoria
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, rsOutras) Then
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            GoTo Fim
                        End If

                        ' Category line at position 1, then the structural level line at position
                        ' 3.
                        Call supMontaLinha(glfLinha, rsLotacao_OB("cdCategoriaEconomica").Value & "-" & rsLotacao("dsCategoriaEconomica").Value, 132, "E", 1)
                        Call supImprimeLinha(glfLinha, "")
                        Call VerificaCabecalho2(sqCategoria)


                        Call supMontaLinha(glfLinha, rsOutras("cdCodigoNivel").Value & "-" & rsOutras("dsCodigoNivel").Value, 129, "E", 3)
                        Call supImprimeLinha(glfLinha, "")
                        Call VerificaCabecalho2(sqCategoria)

                        ' Requests the legend header for the first verba of this category.
                        inImprimeCabTitulo = True
                    End If

                    ' For each new verba, the event name and the detail rows are fetched and
                    ' printed.
                    If Contador <> rsLotacao_OB("cdverba").Value Then
                        Contador = rsLotacao_OB("cdverba").Value
                        ' Pega o Nome do Evento
                        glbSQL = "SELECT Top 1 dsEvento FROM ICEvento "
                        glbSQL = glbSQL & " WHERE nrMesExercicio = " & glfNrMesExercicio
                        glbSQL = glbSQL & " AND nrAnoExercicio = " & glfNrAnoExercicio
                        glbSQL = glbSQL & " AND cdEvento = " & Contador
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, rsEvento_OB) Then
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            GoTo Fim
                        End If

                        ' Seleciona as outras Categorias
                        glbSQL = "SELECT  COALESCE(cdDespesa,'0') as cdDespesa,COALESCE(cdFornecedor,'0') as cdFornecedor, COALESCE(cdUnidadeFinanceira,'0') as cdUnidadeFinanceira" & _
                        " ,COALESCE(cdObjetoDespesa,'0') as cdObjetoDespesa,COALESCE(cdContaExercicioAPagar,'0') as cdContaExercicioAPagar,COALESCE(cdBancoCaixa,'0') as cdBancoCaixa" & _
                        ",COALESCE(cdFonteRecurso,'0') as cdFonteRecurso,COALESCE(cdContraFonteRecurso,'0') as cdContraFonteRecurso" & _
                        ",COALESCE(cdCentroCusto,'0') as cdCentroCusto,COALESCE(cdFornecedorRetencao,'0') as cdFornecedorRetencao,COALESCE(cdUnidadeGestora,'0') as cdUnidadeGestora" & _
                        ",COALESCE(cdConvenio,'0') as cdConvenio,COALESCE(idEducacao,'0') as idEducacao,COALESCE(nrContrato,'0') as nrContrato" & _
                        " ,COALESCE(cdAplicacao,'0') as cdAplicacao,COALESCE(cdTCE,'0') as cdTCE" & _
                        " ,COALESCE(sum(vlLotacao),0) as vlLotacao,COALESCE(inRetificacao,'0') as inRetificacao" & _
                        " ,tpNatureza , COALESCE(cdContaContabil,0) as cdContaContabil FROM ICMovimento" & _
                        " WHERE Replace(cdCategoriaEconomica,'" & Replace(mascara, "'", "''") & "',cdCategoriaRetencao) = '" & Replace(strCategoriaAntes, "'", "''") & "'" & _
                        " AND cdTipoDespesa = " & sqCategoria & _
                        " AND tpCalculo =  " & glfTpCalculo & _
                        " AND sqHabilitacao =  " & Val(cboSqCalculo.Text) & _
                        " AND cdVerba = " & Contador & _
                        " AND nrMesExercicio = " & glfNrMesExercicio & _
                        " AND nrAnoExercicio = " & glfNrAnoExercicio & _
                        " GROUP BY cdDespesa,cdFornecedor,cdUnidadeFinanceira,cdObjetoDespesa,cdContaExercicioAPagar,cdBancoCaixa,cdFonteRecurso" & _
                        " ,cdContraFonteRecurso,cdCentroCusto,cdFornecedorRetencao,cdUnidadeGestora,cdConvenio,idEducacao,nrContrato,cdAplicacao" & _
                        " ,cdTCE,inRetificacao,tpNatureza, cdContaContabil"

                        ' The query just built sums this category and verba per distinct
                        ' combination of ledger dimensions, with NULLs read as "0", so each
                        ' combination becomes one printed row. The category match uses the same
                        ' mask Replace as the temporary table.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, rsOutras) Then
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            GoTo Fim
                        End If

                        ' The header is built from the columns that funValidaColunas selects from
                        ' this verba's detail recordset. Later verbas of the category reuse the
                        ' same layout.
                        If inImprimeCabTitulo = True Then

                            inImprimeCabTitulo = False
                            ' Pego as colunas que terei de usar
                            strVerba_OB = funValidaColunas(rsOutras)
                            ' The last character is dropped. A result such as "2,5," becomes
                            ' "2,5", and an empty result becomes "00" and then "0", which keeps
                            ' the IN list valid.
                            If strVerba_OB = "" Then strVerba_OB = "00"
                            strVerba_OB = Strings.Left(strVerba_OB, Len6(strVerba_OB) - 1)
                            ' Legends of the listed structural levels for this register type,
                            ' ordered by level. That order fixes the order of the printed columns.
                            glbSQL = "SELECT Lanc.dsLegendaRelatorio FROM  ICEstruturaLancamentoRegistro LancReg , ICEstruturaLancamento Lanc"
                            glbSQL = glbSQL & " WHERE LancReg.cdNivelEstruturaLancamento = Lanc.cdNivelEstruturaLancamento"
                            glbSQL = glbSQL & " AND Lanc.nrAnoExercicio = " & glfNrAnoExercicio
                            glbSQL = glbSQL & " AND Lanc.nrMesExercicio  = " & glfNrMesExercicio
                            glbSQL = glbSQL & " AND LancReg.nrAnoExercicio = " & glfNrAnoExercicio
                            glbSQL = glbSQL & " AND LancReg.nrMesExercicio  = " & glfNrMesExercicio
                            glbSQL = glbSQL & " AND LancReg.cdTpRegistro = " & sqCategoria
                            glbSQL = glbSQL & " AND LancReg.cdNivelEstruturaLancamento IN (" & strVerba_OB & ")"
                            glbSQL = glbSQL & " ORDER BY LancReg.cdNivelEstruturaLancamento "
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, rsLegenda) Then
                                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                GoTo Fim
                            End If

                            ' Slot 1 describes the "Verba " label: position 3, width 6. ReDim
                            ' glfArrayTamanho(1) leaves slot 0 unused.
                            insertLinhas = 0
                            insertValores = "Verba "
                            Call supMontaLinha(glfLinha, "Verba ", 6, "E", 3)
                            ' The layout built for the previous category is discarded here.
                            ReDim glfArrayTamanho(1)
                            insertTopo = 1
                            glfArrayTamanho(insertTopo).Distancia = 3
                            glfArrayTamanho(insertTopo).Tamanho = 6
                            insertTopo = insertTopo + 1

                            ' Each legend gets one new slot. Its position follows the header text
                            ' so far plus 3, and its width is its length plus one space.
                            While Not rsLegenda.EOF
                                ReDim Preserve glfArrayTamanho(UBound6(glfArrayTamanho, 1) + 1)
                                ' Example: after "Verba " (6 characters), a legend "Despesa" gets
                                ' position 9 and width 8. insertValores becomes "Verba Despesa "
                                ' (14 characters), so the next legend starts at 17.
                                insertLinhas = Len6(insertValores) + 3
                                insertValores = insertValores & rsLegenda("dsLegendaRelatorio").Value & " "
                                glfArrayTamanho(insertTopo).Distancia = insertLinhas

                                glfArrayTamanho(insertTopo).Tamanho = Len6(rsLegenda("dsLegendaRelatorio").Value & " ")

                                ' A legend that would end past 101, where the debit column starts,
                                ' is dropped together with every later legend. The array shrinks
                                ' back, so UBound6 stays on the last legend that fits.
                                If Len6(rsLegenda("dsLegendaRelatorio").Value & " ") + insertLinhas > 101 Then
                                    ReDim Preserve glfArrayTamanho(UBound6(glfArrayTamanho, 1) - 1)
                                    Exit While
                                Else
                                    insertTopo = insertTopo + 1
                                    Call supMontaLinha(glfLinha, rsLegenda("dsLegendaRelatorio").Value, Len6(rsLegenda("dsLegendaRelatorio").Value & " "), "E", insertLinhas)
                                End If
                                rsLegenda.MoveNext()
                            End While
                            ' Prints the assembled header line.
                            Call supImprimeLinha(glfLinha, "")
                            Call VerificaCabecalho2(sqCategoria)
                            rsLegenda.Close()
                        End If


                        ' Verba line with its event name, at position 3.
                        Call supMontaLinha(glfLinha, Contador & "-" & rsEvento_OB("dsEvento").Value, 129, "E", 3)
                        Call supImprimeLinha(glfLinha, "")
                        Call VerificaCabecalho2(sqCategoria)

                        While Not rsOutras.EOF

                            ' cdDespesa was coalesced to "0", so a missing expense code is shown
                            ' as cdContaContabil instead.
                            If rsOutras("cdDespesa").Value = 0 Then
                                glfArrayColunas(1).Valores = rsOutras("cdContaContabil").Value
                            Else
                                glfArrayColunas(1).Valores = rsOutras("cdDespesa").Value
                            End If

                            ' Slots 2 to 16 of glfArrayColunas are filled in a fixed order.
                            ' Whether each one prints depends on its Aparece field, which is not
                            ' set in this method.
                            glfArrayColunas(2).Valores = rsOutras("cdFornecedor").Value
                            glfArrayColunas(3).Valores = rsOutras("cdUnidadeFinanceira").Value
                            glfArrayColunas(4).Valores = rsOutras("cdObjetoDespesa").Value
                            glfArrayColunas(5).Valores = rsOutras("cdContaExercicioAPagar").Value
                            glfArrayColunas(6).Valores = rsOutras("cdBancoCaixa").Value
                            glfArrayColunas(7).Valores = rsOutras("cdFonteRecurso").Value
                            glfArrayColunas(8).Valores = rsOutras("cdContraFonteRecurso").Value
                            glfArrayColunas(9).Valores = rsOutras("cdCentroCusto").Value
                            glfArrayColunas(10).Valores = rsOutras("cdFornecedorRetencao").Value
                            glfArrayColunas(11).Valores = rsOutras("cdUnidadeGestora").Value
                            glfArrayColunas(12).Valores = rsOutras("cdConvenio").Value
                            glfArrayColunas(13).Valores = rsOutras("idEducacao").Value
                            glfArrayColunas(14).Valores = rsOutras("nrContrato").Value
                            glfArrayColunas(15).Valores = rsOutras("cdAplicacao").Value
                            glfArrayColunas(16).Valores = rsOutras("cdTCE").Value

                            ' Blanks the Verba slot. Then each column whose Aparece is "S" takes
                            ' the next layout slot from 2 upward. Visible columns beyond the last
                            ' legend that fit are counted but not printed.
                            Call supMontaLinha(glfLinha, "", glfArrayTamanho(1).Tamanho, "E", glfArrayTamanho(1).Distancia)
                            insertTopo = 2
                            ' The loop runs over every column up to UBound6, whether or not it is
                            ' visible.
                            For loopColunas = 1 To UBound6(glfArrayColunas, 1)
                                If glfArrayColunas(loopColunas).Aparece = "S" Then
                                    If insertTopo <= UBound6(glfArrayTamanho, 1) Then
                                        Call supMontaLinha(glfLinha, glfArrayColunas(loopColunas).Valores, glfArrayTamanho(insertTopo).Tamanho, "E", glfArrayTamanho(insertTopo).Distancia)
                                    End If
                                    insertTopo = insertTopo + 1
                                End If
                            Next

                            vlRPPS = 0
                            vlRGPS = 0

                            ' funImprime_RPPS_RGPS returns both amounts in one "|"-separated
                            ' string; for example, "150|320" gives RPPS 150 and RGPS 320. The
                            ' parts are converted to Decimal on assignment.
                            Dim vlRPPS_RGPS As String() = Split6(funImprime_RPPS_RGPS(sqCategoria, Contador, strCategoriaAntes, mascara, 0, 0, "B"), "|", -1, CompareMethod.Binary)
                            vlRPPS = vlRPPS_RGPS(0)
                            vlRGPS = vlRPPS_RGPS(1)

                            ' For debit rows, inRetificacao "D" subtracts the amount and "C" adds
                            ' it, both marking column 99. Any other value adds it unmarked. The
                            ' row amount itself is not printed; RPPS shares the line with the
                            ' dimension values, and RGPS gets its own line under the debit column.
                            If rsOutras("tpNatureza").Value = "D" Then
                                If rsOutras("inRetificacao").Value = "D" Then
                                    Call supMontaLinha(glfLinha, rsOutras("inRetificacao").Value, 1, "D", 99)
                                    vlTotalDebitoOB = vlTotalDebitoOB - rsOutras("vlLotacao").Value
                                ElseIf rsOutras("inRetificacao").Value = "C" Then
                                    Call supMontaLinha(glfLinha, rsOutras("inRetificacao").Value, 1, "D", 99)
                                    vlTotalDebitoOB = vlTotalDebitoOB + rsOutras("vlLotacao").Value
                                Else
                                    vlTotalDebitoOB = vlTotalDebitoOB + rsOutras("vlLotacao").Value
                                End If
                                ' With one line left, a new page is started before the RPPS/RGPS
                                ' pair.
                                If glbLinhasRestantes = 1 Then
                                    Call supNovaPagina()
                                    Call VerificaCabecalho2(0)
                                End If
                                Call supMontaLinha(glfLinha, "RPPS:", 5, "E", 101)
                                Call supMontaLinha(glfLinha, funFormataValor(vlRPPS, 2), 10, "D", 106)
                                Call supImprimeLinha(glfLinha, "")
                                Call VerificaCabecalho2(sqCategoria)
                                Call supMontaLinha(glfLinha, "RGPS:", 5, "E", 101)
                                Call supMontaLinha(glfLinha, funFormataValor(vlRGPS, 2), 10, "D", 106)
                                Call supImprimeLinha(glfLinha, "")
                                Call VerificaCabecalho2(sqCategoria)
                            ElseIf rsOutras("tpNatureza").Value = "C" Then
                                If rsOutras("inRetificacao").Value = "D" Then
                                    Call supMontaLinha(glfLinha, rsOutras("inRetificacao").Value, 1, "D", 99)
                                    vlTotalCreditoOB = vlTotalCreditoOB - rsOutras("vlLotacao").Value
                                ElseIf rsOutras("inRetificacao").Value = "C" Then
                                    Call supMontaLinha(glfLinha, rsOutras("inRetificacao").Value, 1, "D", 99)
                                    vlTotalCreditoOB = vlTotalCreditoOB + rsOutras("vlLotacao").Value
                                Else
                                    vlTotalCreditoOB = vlTotalCreditoOB + rsOutras("vlLotacao").Value
                                End If
                                If glbLinhasRestantes = 1 Then
                                    Call supNovaPagina()
                                    Call VerificaCabecalho2(0)
                                End If
                                ' Credit-side labels at 118, values at 123.
                                Call supMontaLinha(glfLinha, "RPPS:", 5, "E", 118)
                                Call supMontaLinha(glfLinha, funFormataValor(vlRPPS, 2), 10, "D", 123)
                                Call supImprimeLinha(glfLinha, "")
                                Call VerificaCabecalho2(sqCategoria)
                                Call supMontaLinha(glfLinha, "RGPS:", 5, "E", 118)
                                Call supMontaLinha(glfLinha, funFormataValor(vlRGPS, 2), 10, "D", 123)
                                Call supImprimeLinha(glfLinha, "")
                                Call VerificaCabecalho2(sqCategoria)
                            End If
                            ' Imprime cada Tipo de Registro
                            Call supImprimeLinha(glfLinha, "")
                            Call VerificaCabecalho2(sqCategoria)
                            rsOutras.MoveNext()
                        End While

                    End If
                    ' Runs after every temporary row. The category net is recomputed from the
                    ' running sums and added to vlTotalDebOB_Geral, and a category total line is
                    ' printed.
                    vlLiquido = vlTotalDebitoOB - vlTotalCreditoOB
                    vlTotalDebOB_Geral = vlTotalDebOB_Geral + vlLiquido
                    Call supMontaLinha(glfLinha, "------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------", 132, "E", 1)
                    Call supImprimeLinha(glfLinha, "")
                    Call VerificaCabecalho2(sqCategoria)
                    ' The category code is formatted with the raw mask through supEditaMascara.
                    ' The debit sum is printed at 101 and the derived value at 118.
                    Call supMontaLinha(glfLinha, "Total da Categoria(" & supEditaMascara(strCategoriaAntes, mascaraEstrutural) & ") => ", 60, "E", 3)
                    Call supMontaLinha(glfLinha, funFormataValor(vlTotalDebitoOB, 2), 15, "D", 101)
                    Call supMontaLinha(glfLinha, funFormataValor(vlLiquido + vlTotalCreditoOB, 2), 15, "D", 118)
                    Call supImprimeLinha(glfLinha, "")
                    Call VerificaCabecalho2(sqCategoria)

                    Call supImprimeLinha(glfLinha, "")
                    Call VerificaCabecalho2(sqCategoria)
                    rsLotacao_OB.MoveNext()
                End While

                ' Breaks the page when 3 or fewer lines remain, so the closing rule and the grand
                ' total stay together.
                If glbLinhasRestantes <= 3 Then
                    Call supNovaPagina()
                    Call VerificaCabecalho2(sqCategoria)
                End If

                Call supMontaLinha(glfLinha, "==============================================================================================================================================", 132, "E", 1)
                Call supImprimeLinha(glfLinha, "")
                ' The obligation grand total is printed in the debit column only.
                Call supMontaLinha(glfLinha, "Total da Obrigação Patronal => ", 50, "E", 70)
                Call supMontaLinha(glfLinha, funFormataValor(vlTotalDebOB_Geral, 2), 15, "D", 101)
                Call supImprimeLinha(glfLinha, "")
                Call supImprimeLinha(glfLinha, "")
                ' Drops the obligation table; glfNomeTabela keeps its name.
                Call subDestroiTabelaTemp()
                '*************************
                ' FIM DA OBRIGACAO PATRONAL
                '*************************

                '*************************
                ' INCIO DA DEDUCAO PATRONAL
                '*************************
                vlEncargos = vlTotalDebOB_Geral
                vlTotalCredOB_Geral = 0
                ' Deduction section: register type 3. Category, verba and sums start over.
                sqCategoria = 3
                strCategoriaAntes = ""
                Contador = 0
                vlLiquido = 0
                vlTotalDebitoOB = 0
                vlTotalCreditoOB = 0
                ' Seleciona Categorias com Local Contabil
                Call subCriaTabelaTemp(2)
                ' glfNomeTabela was not renamed, so the table just dropped is created again under
                ' the same "TMP" name.
                glbSQL = "INSERT INTO  " & glfNomeTabela
                glbSQL = glbSQL & " SELECT cdCategoriaEconomica,cdVerba,cdTipoDespesa"
                ' Type-3 movements are matched to lotação rows through cdLocalContabilVerba. The
                ' category must equal the lotação suffix from character 43, for this UG.
                glbSQL = glbSQL & " FROM ICMovimento tab1,ICLotacaoOrganograma tab2"
                glbSQL = glbSQL & " Where tab1.cdLocalContabilVerba = tab2.cdLocalContabil"
                glbSQL = glbSQL & " AND Substring(tab2.cdLotacao,1,4) = '" & Replace(rsUG("cdUG").Value & "", "'", "''") & "'"
                glbSQL = glbSQL & " AND tab1.cdCategoriaEconomica = Substring(tab2.cdLotacao,43,len(tab2.cdLotacao))"
                glbSQL = glbSQL & " AND tab1.nrMesExercicio = " & glfNrMesExercicio
                glbSQL = glbSQL & " AND tab1.nrAnoExercicio = " & glfNrAnoExercicio
                glbSQL = glbSQL & " AND tab2.nrMesExercicio = " & glfNrMesExercicio
                glbSQL = glbSQL & " AND tab2.nrAnoExercicio = " & glfNrAnoExercicio
                glbSQL = glbSQL & " AND tab1.tpCalculo = " & glfTpCalculo

                glbSQL = glbSQL & " AND tab1.sqHabilitacao =  " & Val(cboSqCalculo.Text)

                ' Only movements of type 3 are accepted.
                glbSQL = glbSQL & " AND tab1.cdTipoDespesa in (3)"
                ' Only the highest cdOrganograma of this UG in the period is used.
                glbSQL = glbSQL & " AND tab2.cdOrganograma = ( SELECT MAX(cdorganograma) from ICLotacaoOrganograma tab3"
                glbSQL = glbSQL & " WHERE  Substring(tab3.cdLotacao,1,4) = '" & Replace(rsUG("cdUG").Value & "", "'", "''") & "'"
                glbSQL = glbSQL & " AND tab3.nrMesExercicio = " & glfNrMesExercicio
                glbSQL = glbSQL & " AND tab3.nrAnoExercicio = " & glfNrAnoExercicio & ")"
                ' Verbas that appear in any of the eight cdVerbaProv/cdVerbaRever columns of
                ' INSTALACAOPROVISAO are left out.
                glbSQL = glbSQL & " AND NOT Exists (SELECT 1 FROM INSTALACAOPROVISAO WHERE cdVerbaProvFer = cdverba Or cdVerbaProvFerEncargos = cdverba"
                glbSQL = glbSQL & " Or cdVerbaProv13s = cdverba  Or cdVerbaProv13sEncargos = cdverba Or cdVerbaReverFer = cdverba Or cdVerbaReverFerEncargos = cdverba"
                glbSQL = glbSQL & " Or cdVerbaRever13s = cdverba Or cdVerbaRever13sEncargos = cdverba)"
                glbSQL = glbSQL & " Group by cdCategoriaEconomica,cdVerba,cdTipoDespesa,cdVerbaRetencao"

                ' Executes the INSERT.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    GoTo Fim
                End If

                glbSQL = "SELECT * FROM  " & glfNomeTabela
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, rsLotacao_OB) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    GoTo Fim
                End If

                Call supImprimeLinha(glfLinha, "")
                Call VerificaCabecalho2(0)

                Call supMontaLinha(glfLinha, "================================================== DEDUÇÕES OBRIGAÇÃO PATRONAL ================================================================", 132, "E", 1)
                Call supImprimeLinha(glfLinha, "")
                Call VerificaCabecalho2(sqCategoria)

                ' The level-2 name for type 3 is read once for the whole section.
                glbSQL = "SELECT cdCodigoNivel,dsCodigoNivel FROM ICESTRUTURALANCAMENTOCODIGO"
                glbSQL = glbSQL & " WHERE nrMesExercicio = " & glfNrMesExercicio
                glbSQL = glbSQL & " AND nrAnoExercicio = " & glfNrAnoExercicio
                glbSQL = glbSQL & " AND cdNivelEstruturaLancamento = 2"
                glbSQL = glbSQL & " AND cdCodigoNivel = " & sqCategoria
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, rsOutras) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    GoTo Fim
                End If
                ' pega o total das verbas da evento
                If Not rsLotacao_OB.EOF Then
                    Call supImprimeLinha(glfLinha, "")
                    Call supMontaLinha(glfLinha, rsOutras("cdCodigoNivel").Value & "-" & rsOutras("dsCodigoNivel").Value, 129, "E", 3)
                    Call supImprimeLinha(glfLinha, "")
                    Call VerificaCabecalho2(sqCategoria)

                    While Not rsLotacao_OB.EOF
                        '********************** Seção de Impressão - UG (Organograma) *********************
                        strCategoriaAntes = rsLotacao_OB("cdCategoriaEconomica").Value
                        ' There is no category break here. strCategoriaAntes follows each row, and
                        ' a detail block prints whenever the verba changes, with the sums running
                        ' across the whole section.
                        If Contador <> rsLotacao_OB("cdverba").Value Then
                            Contador = rsLotacao_OB("cdverba").Value
                            ' Pega o Nome do Evento
                            glbSQL = "SELECT Top 1 dsEvento FROM ICEvento "
                            glbSQL = glbSQL & " WHERE nrMesExercicio = " & glfNrMesExercicio
                            glbSQL = glbSQL & " AND nrAnoExercicio = " & glfNrAnoExercicio
                            glbSQL = glbSQL & " AND cdEvento = " & Contador
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, rsEvento_OB) Then
                                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                GoTo Fim
                            End If

                            ' Seleciona as outras Categorias
                            glbSQL = "SELECT  COALESCE(cdDespesa,'0') as cdDespesa,COALESCE(cdFornecedor,'0') as cdFornecedor, COALESCE(cdUnidadeFinanceira,'0') as cdUnidadeFinanceira" & _
                            " ,COALESCE(cdObjetoDespesa,'0') as cdObjetoDespesa,COALESCE(cdContaExercicioAPagar,'0') as cdContaExercicioAPagar,COALESCE(cdBancoCaixa,'0') as cdBancoCaixa" & _
                            ",COALESCE(cdFonteRecurso,'0') as cdFonteRecurso,COALESCE(cdContraFonteRecurso,'0') as cdContraFonteRecurso,COALESCE(cdContaContabil,'0') as cdContaContabil" & _
                            ",COALESCE(cdCentroCusto,'0') as cdCentroCusto,COALESCE(cdFornecedorRetencao,'0') as cdFornecedorRetencao,COALESCE(cdUnidadeGestora,'0') as cdUnidadeGestora" & _
                            ",COALESCE(cdConvenio,'0') as cdConvenio,COALESCE(idEducacao,'0') as idEducacao,COALESCE(nrContrato,'0') as nrContrato" & _
                            " ,COALESCE(cdAplicacao,'0') as cdAplicacao,COALESCE(cdTCE,'0') as cdTCE" & _
                            " ,COALESCE(sum(vlLotacao),0) as vlLotacao,COALESCE(inRetificacao,'0') as inRetificacao" & _
                            " ,tpNatureza FROM ICMovimento" & _
                            " WHERE cdCategoriaEconomica = '" & Replace(strCategoriaAntes, "'", "''") & "'" & _
                            " AND cdTipoDespesa = " & sqCategoria & _
                            " AND tpCalculo =  " & glfTpCalculo & _
                            " AND sqHabilitacao =  " & Val(cboSqCalculo.Text) & _
                            " AND cdVerba = " & Contador & _
                            " GROUP BY cdDespesa,cdFornecedor,cdUnidadeFinanceira,cdObjetoDespesa,cdContaExercicioAPagar,cdBancoCaixa,cdFonteRecurso" & _
                            " ,cdContaContabil,cdContraFonteRecurso,cdCentroCusto,cdFornecedorRetencao,cdUnidadeGestora,cdConvenio,idEducacao,nrContrato,cdAplicacao" & _
                            " ,cdTCE,inRetificacao,tpNatureza"

                            ' The dimension grouping matches the obligation detail, but the
                            ' category is compared as stored, without the mask Replace, and the
                            ' month and year are not in this filter.
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, rsOutras_OB) Then
                                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                GoTo Fim
                            End If

                            ' The flag is set only in the obligation section, so a legend is built
                            ' here only when one is still pending from there. Otherwise the rows
                            ' use the glfArrayTamanho layout left by the last obligation header.
                            If inImprimeCabTitulo = True Then
                                inImprimeCabTitulo = False
                                ' Pego as colunas que terei de usar
                                strVerba_OB = funValidaColunas(rsOutras_OB)
                                If strVerba_OB = "" Then strVerba_OB = "00"
                                strVerba_OB = Strings.Left(strVerba_OB, Len6(strVerba_OB) - 1)
                                glbSQL = "SELECT Lanc.dsLegendaRelatorio FROM  ICEstruturaLancamentoRegistro LancReg , ICEstruturaLancamento Lanc"
                                glbSQL = glbSQL & " WHERE LancReg.cdNivelEstruturaLancamento = Lanc.cdNivelEstruturaLancamento"
                                glbSQL = glbSQL & " AND Lanc.nrAnoExercicio = " & glfNrAnoExercicio
                                glbSQL = glbSQL & " AND Lanc.nrMesExercicio  = " & glfNrMesExercicio
                                glbSQL = glbSQL & " AND LancReg.nrAnoExercicio = " & glfNrAnoExercicio
                                glbSQL = glbSQL & " AND LancReg.nrMesExercicio  = " & glfNrMesExercicio
                                glbSQL = glbSQL & " AND LancReg.cdTpRegistro = " & sqCategoria
                                glbSQL = glbSQL & " AND LancReg.cdNivelEstruturaLancamento IN (" & strVerba_OB & ")"
                                glbSQL = glbSQL & " ORDER BY LancReg.cdNivelEstruturaLancamento "
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, rsLegenda) Then
                                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                    GoTo Fim
                                End If

                                insertLinhas = 0
                                insertValores = "Verba "
                                Call supMontaLinha(glfLinha, "Verba ", 6, "E", 3)
                                ReDim glfArrayTamanho(1)
                                insertTopo = 1
                                glfArrayTamanho(insertTopo).Distancia = 3
                                glfArrayTamanho(insertTopo).Tamanho = 6
                                insertTopo = insertTopo + 1

                                While Not rsLegenda.EOF
                                    ReDim Preserve glfArrayTamanho(UBound6(glfArrayTamanho, 1) + 1)
                                    insertLinhas = Len6(insertValores) + 3
                                    insertValores = insertValores & rsLegenda("dsLegendaRelatorio").Value & " "
                                    glfArrayTamanho(insertTopo).Distancia = insertLinhas
                                    glfArrayTamanho(insertTopo).Tamanho = Len6(rsLegenda("dsLegendaRelatorio").Value & " ")

                                    If Len6(rsLegenda("dsLegendaRelatorio").Value & " ") + insertLinhas > 101 Then
                                        ReDim Preserve glfArrayTamanho(UBound6(glfArrayTamanho, 1) - 1)
                                        Exit While
                                    Else
                                        insertTopo = insertTopo + 1
                                        Call supMontaLinha(glfLinha, rsLegenda("dsLegendaRelatorio").Value, Len6(rsLegenda("dsLegendaRelatorio").Value & " "), "E", insertLinhas)
                                    End If
                                    rsLegenda.MoveNext()
                                End While
                                Call supImprimeLinha(glfLinha, "")
                                rsLegenda.Close()
                            End If

                            ' Verba line with its event name, at position 3.
                            Call supMontaLinha(glfLinha, Contador & "-" & rsEvento_OB("dsEvento").Value, 129, "E", 3)
                            Call supImprimeLinha(glfLinha, "")

                            ' The dimension columns are laid out the same way as in the obligation
                            ' detail.
                            While Not rsOutras_OB.EOF
                                If rsOutras_OB("cdDespesa").Value = 0 Then
                                    glfArrayColunas(1).Valores = rsOutras_OB("cdContaContabil").Value
                                Else
                                    glfArrayColunas(1).Valores = rsOutras_OB("cdDespesa").Value
                                End If

                                glfArrayColunas(2).Valores = rsOutras_OB("cdFornecedor").Value
                                glfArrayColunas(3).Valores = rsOutras_OB("cdUnidadeFinanceira").Value
                                glfArrayColunas(4).Valores = rsOutras_OB("cdObjetoDespesa").Value
                                glfArrayColunas(5).Valores = rsOutras_OB("cdContaExercicioAPagar").Value
                                glfArrayColunas(6).Valores = rsOutras_OB("cdBancoCaixa").Value
                                glfArrayColunas(7).Valores = rsOutras_OB("cdFonteRecurso").Value
                                glfArrayColunas(8).Valores = rsOutras_OB("cdContraFonteRecurso").Value
                                glfArrayColunas(9).Valores = rsOutras_OB("cdCentroCusto").Value
                                glfArrayColunas(10).Valores = rsOutras_OB("cdFornecedorRetencao").Value
                                glfArrayColunas(11).Valores = rsOutras_OB("cdUnidadeGestora").Value
                                glfArrayColunas(12).Valores = rsOutras_OB("cdConvenio").Value
                                glfArrayColunas(13).Valores = rsOutras_OB("idEducacao").Value
                                glfArrayColunas(14).Valores = rsOutras_OB("nrContrato").Value
                                glfArrayColunas(15).Valores = rsOutras_OB("cdAplicacao").Value
                                glfArrayColunas(16).Valores = rsOutras_OB("cdTCE").Value

                                Call supMontaLinha(glfLinha, "", glfArrayTamanho(1).Tamanho, "E", glfArrayTamanho(1).Distancia)
                                insertTopo = 2

                                For loopColunas = 1 To UBound6(glfArrayColunas, 1)
                                    If glfArrayColunas(loopColunas).Aparece = "S" Then
                                        If insertTopo <= UBound6(glfArrayTamanho, 1) Then
                                            Call supMontaLinha(glfLinha, glfArrayColunas(loopColunas).Valores, glfArrayTamanho(insertTopo).Tamanho, "E", glfArrayTamanho(insertTopo).Distancia)
                                        End If
                                        insertTopo = insertTopo + 1
                                    End If
                                Next

                                ' Here the row amount itself is printed in the debit column (101),
                                ' with the same sign rules as the obligation section.
                                If rsOutras_OB("tpNatureza").Value = "D" Then
                                    If rsOutras_OB("inRetificacao").Value = "D" Then
                                        Call supMontaLinha(glfLinha, rsOutras_OB("inRetificacao").Value, 1, "D", 99)
                                        vlTotalDebitoOB = vlTotalDebitoOB - rsOutras_OB("vlLotacao").Value
                                    ElseIf rsOutras_OB("inRetificacao").Value = "C" Then
                                        Call supMontaLinha(glfLinha, rsOutras_OB("inRetificacao").Value, 1, "D", 99)
                                        vlTotalDebitoOB = vlTotalDebitoOB + rsOutras_OB("vlLotacao").Value
                                    Else
                                        vlTotalDebitoOB = vlTotalDebitoOB + rsOutras_OB("vlLotacao").Value
                                    End If
                                    Call supMontaLinha(glfLinha, funFormataValor(rsOutras_OB("vlLotacao").Value, 2), 15, "D", 101)
                                    Call supImprimeLinha(glfLinha, "")
                                    Call VerificaCabecalho2(sqCategoria)

                                ElseIf rsOutras_OB("tpNatureza").Value = "C" Then
                                    ' Credit rows print the amount at 118 and add to or subtract
                                    ' from vlTotalCreditoOB.
                                    If rsOutras_OB("inRetificacao").Value = "D" Then
                                        Call supMontaLinha(glfLinha, rsOutras_OB("inRetificacao").Value, 1, "D", 99)
                                        vlTotalCreditoOB = vlTotalCreditoOB - rsOutras_OB("vlLotacao").Value
                                    ElseIf rsOutras_OB("inRetificacao").Value = "C" Then
                                        Call supMontaLinha(glfLinha, rsOutras_OB("inRetificacao").Value, 1, "D", 99)
                                        vlTotalCreditoOB = vlTotalCreditoOB + rsOutras_OB("vlLotacao").Value
                                    Else
                                        vlTotalCreditoOB = vlTotalCreditoOB + rsOutras_OB("vlLotacao").Value
                                    End If
                                    Call supMontaLinha(glfLinha, funFormataValor(rsOutras_OB("vlLotacao").Value, 2), 15, "D", 118)
                                    Call supImprimeLinha(glfLinha, "")
                                    Call VerificaCabecalho2(sqCategoria)

                                End If
                                rsOutras_OB.MoveNext()
                            End While
                        End If

                        '******************** Fim da Impressão - UG (Organograma ***********************

                        Call subDestroiTabelaTemp()
                        rsLotacao_OB.MoveNext()
                    End While
                End If

                ' Net deduction of the section: debit sum minus credit sum.
                vlLiquido = vlTotalDebitoOB - vlTotalCreditoOB
                vlTotalCredOB_Geral = vlTotalCredOB_Geral + vlLiquido
                Call supMontaLinha(glfLinha, "==============================================================================================================================================", 132, "E", 1)
                Call supImprimeLinha(glfLinha, "")
                Call VerificaCabecalho2(sqCategoria)
                ' Final balance line: the obligation total at 32, the net deduction at 78, and
                ' Saldo at 113.
                Call supMontaLinha(glfLinha, "Total: ", 10, "E", 3)
                Call supMontaLinha(glfLinha, "Obrigação Patronal => ", 22, "E", 10)
                Call supMontaLinha(glfLinha, funFormataValor(vlEncargos, 2), 15, "D", 32)
                Call supMontaLinha(glfLinha, "Dedução Patronal => ", 20, "E", 55)
                Call supMontaLinha(glfLinha, funFormataValor(vlLiquido, 2), 15, "D", 78)
                Call supMontaLinha(glfLinha, "Saldo => ", 10, "E", 100)
                ' Saldo = vlEncargos − vlLiquido. For example, an obligation of 5000 and a
                ' deduction of 1200 give 3800.
                Call supMontaLinha(glfLinha, funFormataValor(vlEncargos - vlLiquido, 2), 15, "D", 113)
                Call supImprimeLinha(glfLinha, "")
                Call VerificaCabecalho2(sqCategoria)
                Call supImprimeLinha(glfLinha, "")
                Call VerificaCabecalho2(sqCategoria)
                ' Drops the deduction table before the next UG.
                Call subDestroiTabelaTemp()
            End If
            ' Moves to the next UG; the loop ends after the last UG code.
            rsUG.MoveNext()
        End While

        ' After all UGs, filtering option "T" adds the subCriticasUG output. Both branches end at
        ' Fim.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
            Call subCriticasUG()
            GoTo Fim
        End If
        GoTo Fim
' Reached only when funTotal_ug returns False.
Finaliza:
        Call supFinalizaRelatorio(Nothing)
' Common exit for normal completion and for query failures.
Fim:

    End Sub

End Class
