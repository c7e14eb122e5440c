' Checks accounting-integration totals and prints them as report lines, one field at a time
' through supMontaLinha (text, width, "E"/"D" alignment, column) and then supImprimeLinha on the
' shared glfLinha buffer. subTotal_Local_Contabil_PROV prints the credit and debit provision
' totals of one accounting location straight from ICMovimento. subCriticasUG rebuilds a WORK work
' table, named in glfNomeTabela, from the period's ICMovimento rows and checks the grand total.
' subCriticasLocalContabil reads that same glfNomeTabela table for one location and checks each
' registration. Every query shares the global glbSQL string, and any failed query resets the mouse
' pointer and leaves the routine without printing anything more.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class frmDemonstrativoIntegracaoLocalContabil
    Inherits frmBase

    ''' <summary>
    ''' Prints one closing line for a location, with the debit total in the column at 101 and the
    ''' credit total in the column at 118. The queries filter on location, nature, tpCalculo and the
    ''' sequence typed in cboSqCalculo, and not on month or year.
    ''' </summary>
    Private Sub subTotal_Local_Contabil_PROV(ByVal parLocalContabil As Short)

        Dim rdTabLCTotal As DAORecordset
        Dim rdTabLCTotalPRov As DAORecordset

        ' Credit ('C') side; COALESCE makes the sum 0 rather than NULL when no row matches, so the
        ' printed value is always a number.
        glbSQL = "SELECT COALESCE(SUM(vlLotacao),0) as Total" & " FROM ICMovimento mov"
        glbSQL = glbSQL & " Where mov.cdLocalContabil = " & parLocalContabil
        glbSQL = glbSQL & " AND mov.tpNatureza = 'C'"
        glbSQL = glbSQL & " AND tpCalculo =  " & glfTpCalculo
        glbSQL = glbSQL & " AND sqHabilitacao =  " & Val(cboSqCalculo.Text)
        ' A movement counts only if its cdVerba equals any of the eight provision or reversal
        ' verba columns of any INSTALACAOPROVISAO row.
        glbSQL = glbSQL & " AND Exists (SELECT 1 FROM INSTALACAOPROVISAO WHERE cdVerbaProvFer = mov.cdVerba Or cdVerbaProvFerEncargos = mov.cdVerba "
        glbSQL = glbSQL & " Or cdVerbaProv13s = mov.cdVerba Or cdVerbaProv13sEncargos = mov.cdVerba Or cdVerbaReverFer = mov.cdVerba "
        glbSQL = glbSQL & " Or cdVerbaReverFerEncargos = mov.cdVerba Or cdVerbaRever13s = mov.cdVerba Or cdVerbaRever13sEncargos = mov.cdVerba)"
        ' On failure the routine exits before anything is printed, so the report gets no total
        ' line for this location.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma, rdTabLCTotal) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Same query as above for the debit ('D') side; only the nature filter differs.
        glbSQL = "SELECT COALESCE(SUM(vlLotacao),0) as Total" & " FROM ICMovimento mov"
        glbSQL = glbSQL & " Where mov.cdLocalContabil = " & parLocalContabil
        glbSQL = glbSQL & " AND mov.tpNatureza = 'D'"
        glbSQL = glbSQL & " AND tpCalculo =  " & glfTpCalculo
        glbSQL = glbSQL & " AND sqHabilitacao =  " & Val(cboSqCalculo.Text)
        glbSQL = glbSQL & " AND Exists (SELECT 1 FROM INSTALACAOPROVISAO WHERE cdVerbaProvFer = mov.cdVerba Or cdVerbaProvFerEncargos = mov.cdVerba "
        glbSQL = glbSQL & " Or cdVerbaProv13s = mov.cdVerba Or cdVerbaProv13sEncargos = mov.cdVerba Or cdVerbaReverFer = mov.cdVerba "
        glbSQL = glbSQL & " Or cdVerbaReverFerEncargos = mov.cdVerba Or cdVerbaRever13s = mov.cdVerba Or cdVerbaRever13sEncargos = mov.cdVerba)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma, rdTabLCTotalPRov) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        supMontaLinha(glfLinha, "==============================================================================================================================================", 132, "E", 1)
        supImprimeLinha(glfLinha, "")

        Call VerificaCabecalho()

        supMontaLinha(glfLinha, "Total do Local Contábil(" & parLocalContabil & ")", 40, "E", 3)
        supMontaLinha(glfLinha, "Total GERAL => ", 20, "E", 85)
        ' The debit recordset goes in the first value column and the credit one in the second. For
        ' example, D = 800.00 and C = 1000.00 print as 800.00 at column 101 and 1000.00 at column
        ' 118.
        supMontaLinha(glfLinha, funFormataValor(rdTabLCTotalPRov("total").Value, 2), 15, "D", 101)
        supMontaLinha(glfLinha, funFormataValor(rdTabLCTotal("total").Value, 2), 15, "D", 118)

        supImprimeLinha(glfLinha, "")

        Call VerificaCabecalho()

        ' Three blank spacer lines follow, each followed by the same VerificaCabecalho call made
        ' after the other printed lines.
        supImprimeLinha(glfLinha, "")

        Call VerificaCabecalho()

        supImprimeLinha(glfLinha, "")

        Call VerificaCabecalho()

        Exit Sub

    End Sub

    ''' <summary>
    ''' Lists, for one location, each registration whose net computed from the work table differs
    ''' from its type-6 total, then prints grand totals of the differences.
    ''' </summary>
    Private Sub subCriticasLocalContabil(ByVal parLocalContabil As Short)

        Dim rdTabLCTotal As DAORecordset
        Dim rdTabLCCalculado As DAORecordset
        Dim vlTotalCalculo As Decimal
        Dim vlTotalVerba As Decimal
        Dim vlTotalGeral As Decimal
        Dim vlTotalGeralCalculo As Decimal
        Dim vlTotalGeralVerba As Decimal

        ' For each registration, Despesa13 = types 1,3 not flagged 'D' plus types 4,5 flagged 'D'.
        ' Despesa45 = types 4,5 not flagged 'D' plus types 1,3 flagged 'D'. A 'D' flag therefore
        ' moves a row to the opposite side.
        glbSQL = "Select" & "   tabPri.cdMatricula,"
        glbSQL = glbSQL & " ((SELECT COALESCE(SUM(vlLotacao),0) as Total FROM  " & glfNomeTabela
        glbSQL = glbSQL & " WHERE cdTipoRegistro in (1,3)"
        ' The inner sums match on cdMatricula only, so they add that registration's rows from
        ' every location in the table, not just parLocalContabil.
        glbSQL = glbSQL & " AND cdMatricula = tabPri.cdMatricula"
        glbSQL = glbSQL & " AND inRetificacao <> 'D'"
        glbSQL = glbSQL & " ) + ("
        glbSQL = glbSQL & " SELECT COALESCE(SUM(vlLotacao),0) as Total FROM  " & glfNomeTabela
        glbSQL = glbSQL & " WHERE cdTipoRegistro in (4,5)"
        glbSQL = glbSQL & " AND cdMatricula = tabPri.cdMatricula"
        glbSQL = glbSQL & " AND inRetificacao = 'D') ) as Despesa13 , "
        glbSQL = glbSQL & " ((SELECT COALESCE(SUM(vlLotacao),0) as Total FROM  " & glfNomeTabela
        glbSQL = glbSQL & " WHERE cdTipoRegistro in (4,5)"
        glbSQL = glbSQL & " AND cdMatricula = tabPri.cdMatricula"
        glbSQL = glbSQL & " AND inRetificacao <> 'D'"
        glbSQL = glbSQL & " ) +  ( "
        glbSQL = glbSQL & " SELECT COALESCE(SUM(vlLotacao),0) as Total FROM  " & glfNomeTabela
        glbSQL = glbSQL & " WHERE cdTipoRegistro in (1,3)"
        glbSQL = glbSQL & " AND cdMatricula = tabPri.cdMatricula"
        glbSQL = glbSQL & " AND inRetificacao = 'D')  ) as Despesa45 FROM  " & glfNomeTabela & " tabPri"
        glbSQL = glbSQL & " WHERE tabPri.cdLocalContabil = " & parLocalContabil
        glbSQL = glbSQL & " GROUP BY cdMatricula, cdLocalContabil"
        glbSQL = glbSQL & " ORDER BY cdMatricula, cdLocalContabil"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma, rdTabLCTotal) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Type-6 sum per registration for this location, ordered by cdMatricula like the first
        ' query so both cursors can be walked together.
        glbSQL = "SELECT cdMatricula,COALESCE(SUM(vlLotacao),0) as Total FROM  " & glfNomeTabela
        glbSQL = glbSQL & " WHERE cdLocalContabil = " & parLocalContabil
        glbSQL = glbSQL & " AND cdTipoRegistro = 6"
        glbSQL = glbSQL & " GROUP BY cdMatricula"
        glbSQL = glbSQL & " ORDER BY cdMatricula"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma, rdTabLCCalculado) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Dim intContador As Short
        Dim intTotalReg As Short

        ' intTotalReg keeps the record count only when both recordsets report the same count;
        ' otherwise it stays 0.
        If rdTabLCTotal.RecordCount = rdTabLCCalculado.RecordCount Then
            intTotalReg = rdTabLCTotal.RecordCount
        End If

        Dim vlManterCabecalho As Short
        vlManterCabecalho = 1

        vlTotalGeral = 0
        vlTotalGeralCalculo = 0
        vlTotalGeralVerba = 0

        ' The bound is fixed on entry. With unequal counts the loop can run at most once, and with
        ' equal counts N it runs until either cursor reaches EOF.
        For intContador = 0 To intTotalReg

            If rdTabLCTotal.EOF Or rdTabLCCalculado.EOF Then
                Exit For
            End If

            ' Both cursors advance together on every pass and are never realigned. Rows are
            ' compared only when the current registrations match, and a mismatched pair is
            ' skipped.
            If rdTabLCTotal("cdMatricula").Value = rdTabLCCalculado("cdMatricula").Value Then
                ' Example: Despesa13 1500.00 and Despesa45 300.00 give a computed net of 1200.00.
                vlTotalCalculo = rdTabLCTotal("Despesa13").Value - rdTabLCTotal("Despesa45").Value
                If Not rdTabLCCalculado.EOF Then
                    vlTotalVerba = rdTabLCCalculado("total").Value
                Else
                    vlTotalVerba = 0
                End If

                ' Exact Decimal comparison with no rounding. Continuing the example, a verba of
                ' 1190.00 differs from 1200.00, so the registration is printed.
                If vlTotalCalculo <> vlTotalVerba Then
                    ' The flag goes from 1 to 2, so the new page and the header are printed only
                    ' before the first difference.
                    If vlManterCabecalho = 1 Then
                        supNovaPagina()
                        supMontaLinha(glfLinha, "==============================================================================================================================================", 132, "E", 1)
                        supImprimeLinha(glfLinha, "")
                        supMontaLinha(glfLinha, "CRITICAS - O líquido calculado não fecha com o liquido da verba 1013.", 90, "E", 32)
                        supImprimeLinha(glfLinha, "")
                        supMontaLinha(glfLinha, "==============================================================================================================================================", 132, "E", 1)
                        supImprimeLinha(glfLinha, "")
                        vlManterCabecalho = 2
                    End If
                    supMontaLinha(glfLinha, "Matricula: " & rdTabLCTotal("cdMatricula").Value, 20, "E", 3)
                    supMontaLinha(glfLinha, "Valor do Calculo:", 20, "E", 24)
                    supMontaLinha(glfLinha, funFormataValor(vlTotalCalculo, 2), 15, "D", 41)
                    supMontaLinha(glfLinha, "Valor da Verba:", 20, "E", 74)
                    supMontaLinha(glfLinha, funFormataValor(vlTotalVerba, 2), 15, "D", 90)
                    supImprimeLinha(glfLinha, "")
                    ' The difference is verba minus computed, so the example adds -10.00. The
                    ' computed and verba totals accumulate only over registrations that differ.
                    vlTotalGeral = vlTotalGeral + (vlTotalVerba - vlTotalCalculo)
                    vlTotalGeralCalculo = vlTotalGeralCalculo + vlTotalCalculo
                    vlTotalGeralVerba = vlTotalGeralVerba + vlTotalVerba
                End If
            End If

            ' Because the For bound was evaluated on entry, this increment does not change how
            ' many passes run.
            intTotalReg = intTotalReg + 1

            rdTabLCTotal.MoveNext()

            If Not rdTabLCCalculado.EOF Then
                rdTabLCCalculado.MoveNext()
            End If

        Next
        ' The footer is printed even when no differences were found, in which case all three
        ' totals print as zero.
        supMontaLinha(glfLinha, "==============================================================================================================================================", 132, "E", 1)
        supImprimeLinha(glfLinha, "")
        supMontaLinha(glfLinha, "Diferença Total:", 18, "E", 3)
        supMontaLinha(glfLinha, funFormataValor(vlTotalGeral, 2), 15, "D", 19)
        supMontaLinha(glfLinha, "Total do Calculo:", 18, "E", 38)
        supMontaLinha(glfLinha, funFormataValor(vlTotalGeralCalculo, 2), 15, "D", 56)
        supMontaLinha(glfLinha, "Total da Verba:", 20, "E", 74)
        supMontaLinha(glfLinha, funFormataValor(vlTotalGeralVerba, 2), 15, "D", 90)
        supImprimeLinha(glfLinha, "")
        Exit Sub

    End Sub

    ''' <summary>
    ''' Rebuilds the work table for the selected period and calculation, then compares the whole
    ''' table's computed net with its type-6 total and prints only a header and totals when they
    ''' differ.
    ''' </summary>
    Private Sub subCriticasUG()

        Dim rdCalculado As DAORecordset
        Dim vlTotalGeral As Decimal
        Dim vlTotalGeralCalculo As Decimal
        Dim vlTotalGeralVerba As Decimal

        Dim glfNomeTabela1 As String
        glfNomeTabela1 = "work2" & Format6(Timer6(), "000000", 0, 0)
        ' The old work table is dropped first. The new table's name is then taken from Timer6
        ' formatted to six digits and stored in glfNomeTabela, which later queries and
        ' subCriticasLocalContabil read.
        Call subDestroiTabelaTemp()

        ' 15/01/2013 - Migração das tabelas com final "*_AAAAMM" para tabelas temporarias "WORK*" 
        glfNomeTabela = "WORK" & Format6(Timer6(), "000000", 0, 0)
        Call subCriaTabelaTemp(4)

        ' An extra employee work table is built only when the selected end month differs from the
        ' reference month, or when the cession or function option is set.
        If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) _
            Or dadosSelecaoFuncionario.inCedencia _
            Or dadosSelecaoFuncionario.inFuncao) _
        Then
            Dim glbNomeTab As String
            'MoveData Work*_TIMER para Work1*_TIMER
            glbNomeTab = "Work1" & Format6(Timer6(), "000000", 0, 0)
            Call subTabWorkFuncionarioCriacao(glbNomeTab, dadosSelecaoFuncionario, False, False, False)
        End If


        ' Positional INSERT ... SELECT, so the column order here must match the table made by
        ' subCriaTabelaTemp(4). The later queries read the Total values as vlLotacao and the
        ' expense types as cdTipoRegistro. Type-1 rows are summed directly.
        glbSQL = "INSERT INTO  " & glfNomeTabela

        glbSQL = glbSQL & " SELECT  tab1.cdLocalContabil, "
        glbSQL = glbSQL & " cdVerba,cdVerbaRetencao,COALESCE(SUM(tab1.vlLotacao),0) as Total  ,inRetificacao, tpNatureza,cdTipoDespesa,cdMatricula"
        glbSQL = glbSQL & " FROM ICMovimento tab1 "
        glbSQL = glbSQL & " Where  "
        glbSQL = glbSQL & "  tab1.nrMesExercicio = " & glfNrMesExercicio
        glbSQL = glbSQL & " AND tab1.nrAnoExercicio = " & glfNrAnoExercicio
        glbSQL = glbSQL & " AND tab1.tpCalculo = " & glfTpCalculo
        glbSQL = glbSQL & " AND tab1.sqHabilitacao =  " & Val(cboSqCalculo.Text)
        glbSQL = glbSQL & " AND tab1.cdTipoDespesa = 1"
        glbSQL = glbSQL & " Group by tab1.cdLocalContabil,cdVerba,inRetificacao, tpNatureza,cdTipoDespesa,cdVerbaRetencao,cdMatricula"

        glbSQL = glbSQL & " UNION "

        ' Types 3, 4 and 5 first pass through a DISTINCT subquery that groups by vlLotacao as
        ' well, so identical rows are counted once. For example, two identical 50.00 rows add
        ' 50.00 here but 100.00 under type 1.
        glbSQL = glbSQL & " Select cdlocalcontabil , cdverba, cdverbaretencao, COALESCE (Sum (vlLotacao), 0) AS Total,"
        glbSQL = glbSQL & " inRetificacao,"
        glbSQL = glbSQL & " tpNatureza,"
        glbSQL = glbSQL & " cdTipoDespesa,"
        glbSQL = glbSQL & " cdMatricula from ("
        glbSQL = glbSQL & " SELECT distinct tab1.cdLocalContabil, "
        glbSQL = glbSQL & " cdVerba,cdVerbaRetencao,tab1.vlLotacao ,inRetificacao, tpNatureza,cdTipoDespesa,cdMatricula"
        glbSQL = glbSQL & " FROM ICMovimento tab1 "
        glbSQL = glbSQL & " Where "
        glbSQL = glbSQL & " tab1.nrMesExercicio = " & glfNrMesExercicio
        glbSQL = glbSQL & " AND tab1.nrAnoExercicio = " & glfNrAnoExercicio
        glbSQL = glbSQL & " AND tab1.tpCalculo = " & glfTpCalculo
        glbSQL = glbSQL & " AND tab1.sqHabilitacao =  " & Val(cboSqCalculo.Text)
        glbSQL = glbSQL & " AND tab1.cdTipoDespesa in (3,4,5)"
        glbSQL = glbSQL & " Group by tab1.cdLocalContabil,cdVerba,inRetificacao, tpNatureza,cdTipoDespesa,cdVerbaRetencao,cdMatricula,vllotacao"

        glbSQL = glbSQL & " ) teste"

        glbSQL = glbSQL & " Group by cdLocalContabil,cdVerba,inRetificacao, tpNatureza,cdTipoDespesa,cdVerbaRetencao,cdMatricula"

        ' The table option with no output recordset is used to run the INSERT as an action query.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supTipoTabela, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Adds type-6 rows only for registrations already in the work table, so this must run
        ' after the first INSERT.
        glbSQL = "INSERT INTO  " & glfNomeTabela
        glbSQL = glbSQL & " SELECT  tab1.cdLocalContabil, "
        glbSQL = glbSQL & " cdVerba,cdVerbaRetencao,COALESCE(SUM(tab1.vlLotacao),0) as Total,inRetificacao, tpNatureza,cdTipoDespesa,cdMatricula"
        glbSQL = glbSQL & " FROM ICMovimento tab1 "
        glbSQL = glbSQL & " Where cdTipoDespesa = 6 and tab1.cdMatricula in (SELECT DISTINCT cdMatricula FROM  " & glfNomeTabela & ")"
        glbSQL = glbSQL & " AND tab1.tpCalculo = " & glfTpCalculo
        glbSQL = glbSQL & " AND tab1.sqHabilitacao =  " & Val(cboSqCalculo.Text)
        glbSQL = glbSQL & " AND tab1.nrMesExercicio = " & glfNrMesExercicio
        glbSQL = glbSQL & " AND tab1.nrAnoExercicio = " & glfNrAnoExercicio

        glbSQL = glbSQL & " Group by  cdLocalContabil,cdVerba,inRetificacao, tpNatureza,cdTipoDespesa,cdVerbaRetencao,cdMatricula"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supTipoTabela, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Dim rdTotaliza As DAORecordset
        Dim vlCalculo As Decimal
        Dim vlVerba As Decimal

        ' Same split as the per-location query, but summed over the whole work table and using 'C'
        ' in two of the conditions. TOP 1 returns one row, or none when the work table is empty.
        glbSQL = "Select  TOP 1 "
        glbSQL = glbSQL & " ((SELECT COALESCE(SUM(vlLotacao),0) as Total FROM  " & glfNomeTabela
        glbSQL = glbSQL & " WHERE cdTipoRegistro in (1,3)"
        glbSQL = glbSQL & " AND inRetificacao <> 'D'"
        glbSQL = glbSQL & " ) + ("
        glbSQL = glbSQL & " SELECT COALESCE(SUM(vlLotacao),0) as Total FROM  " & glfNomeTabela
        glbSQL = glbSQL & " WHERE cdTipoRegistro in (4,5)"
        glbSQL = glbSQL & " AND inRetificacao = 'C') ) as Despesa13 , "
        glbSQL = glbSQL & " ((SELECT COALESCE(SUM(vlLotacao),0) as Total FROM  " & glfNomeTabela
        glbSQL = glbSQL & " WHERE cdTipoRegistro in (4,5)"
        glbSQL = glbSQL & " AND inRetificacao <> 'C'"
        glbSQL = glbSQL & " ) +  ( "
        glbSQL = glbSQL & " SELECT COALESCE(SUM(vlLotacao),0) as Total FROM  " & glfNomeTabela
        glbSQL = glbSQL & " WHERE cdTipoRegistro in (1,3)"
        glbSQL = glbSQL & " AND inRetificacao = 'D')  ) as Despesa45 FROM  " & glfNomeTabela & " tabPri"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma, rdTotaliza) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' An aggregate with no GROUP BY, so this recordset always holds exactly one row.
        glbSQL = "SELECT COALESCE(SUM(vlLotacao),0) as Total" & " FROM  " & glfNomeTabela
        glbSQL = glbSQL & " WHERE cdTipoRegistro = 6"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma, rdCalculado) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If


        Dim intContador As Short
        Dim intTotalReg As Short

        ' With an empty work table the counts are 0 and 1, so intTotalReg stays 0 and the loop
        ' stops at once on EOF.
        If rdTotaliza.RecordCount = rdCalculado.RecordCount Then
            intTotalReg = rdTotaliza.RecordCount
        End If

        Dim vlManterCabecalho As Short
        vlManterCabecalho = 1

        vlTotalGeral = 0
        vlTotalGeralCalculo = 0
        vlTotalGeralVerba = 0

        Dim SituacaoPendente As Boolean
        SituacaoPendente = False

        ' With one row on each side the bound is 1: the first pass compares the totals and the
        ' second pass finds EOF.
        For intContador = 0 To intTotalReg
            If rdTotaliza.EOF Or rdTotaliza.EOF Then
                Exit For
            End If
            vlCalculo = rdTotaliza("Despesa13").Value - rdTotaliza("Despesa45").Value
            vlVerba = rdCalculado("total").Value

            ' The values are compared as formatted two-decimal strings, so amounts that format
            ' identically count as equal.
            If funFormataValor(vlCalculo, 2) <> funFormataValor(vlVerba, 2) Then
                SituacaoPendente = True
                If vlManterCabecalho = 1 Then
                    supNovaPagina()
                    supMontaLinha(glfLinha, "==============================================================================================================================================", 132, "E", 1)
                    supImprimeLinha(glfLinha, "")
                    supMontaLinha(glfLinha, "CRITICAS - O líquido calculado não fecha com o líquido da verba 1013.", 90, "E", 32)
                    supImprimeLinha(glfLinha, "")
                    supMontaLinha(glfLinha, "==============================================================================================================================================", 132, "E", 1)
                    supImprimeLinha(glfLinha, "")
                    vlManterCabecalho = 2
                End If
                ' Only the totals are accumulated here; no line is printed for each row.
                vlTotalGeral = vlTotalGeral + (vlVerba - vlCalculo)
                vlTotalGeralCalculo = vlTotalGeralCalculo + vlCalculo
                vlTotalGeralVerba = vlTotalGeralVerba + vlVerba
            End If

            intTotalReg = intTotalReg + 1

            rdTotaliza.MoveNext()
            rdCalculado.MoveNext()
        Next

        ' The difference totals are printed only when a difference was found, unlike the
        ' per-location routine, which always prints them.
        If SituacaoPendente = True Then
            supImprimeLinha(glfLinha, "")
            supMontaLinha(glfLinha, "Diferença Total:", 18, "E", 3)
            supMontaLinha(glfLinha, funFormataValor(vlTotalGeral, 2), 15, "D", 19)
            supMontaLinha(glfLinha, "Total do Calculo:", 18, "E", 38)
            supMontaLinha(glfLinha, funFormataValor(vlTotalGeralCalculo, 2), 15, "D", 56)
            supMontaLinha(glfLinha, "Total da Verba:", 20, "E", 74)
            supMontaLinha(glfLinha, funFormataValor(vlTotalGeralVerba, 2), 15, "D", 90)
        End If

        ' This final blank line is always printed, whether or not a difference was found.
        supImprimeLinha(glfLinha, "")
        Exit Sub

    End Sub

End Class
