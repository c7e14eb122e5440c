' Adds up one group of budget columns from the snpAcumulado recordset, picking rows by their
' cdPrograma code. It then folds that group's sum into running grand totals. The per-group sums go
' into the locvl fields and the grand totals into the locTotal fields, which are not locals, so
' other code of the form can read them after each call. Each call walks the recordset forward from
' wherever its cursor stands to EOF and never moves it back, so the caller must reposition the
' recordset before totalling another group.
Imports Torravo.CP.Modulos
Imports GARMETIX.Financeira.Dados
Imports VBLibrary
Imports SulLibrary
Imports SUControls
Partial Public Class frmRelSIOPS
    Inherits SUForm

#Region "TOTALIZA SUB-FUNCAO"

    ''' <summary>
    ''' parCdGrupo picks the filter: 1, 2 and 3 each accept a fixed list of program codes and 9
    ''' accepts every row. Any other value runs no loop, so the group sums stay zero and the grand
    ''' totals gain nothing.
    ''' </summary>
    Private Sub subTotalizaSubFuncao(ByVal parCdGrupo As Int16)
    '//Totaliza as sub-funcoes

        locvlDotacaoInicial     = 0
        ' The group sums are zeroed on every call, so a caller that needs a group's figures must
        ' read them before the next call overwrites them.
        locvlDotacaoAtualizada  = 0
        locvlDespesaEmpenhada   = 0
        locvlDespesaLiquidada   = 0
        locvlDespesaPaga        = 0
        locvlDespesaOrcadaAnoMais1 = 0

        ' An empty or already exhausted recordset leaves the sums at zero and returns before the
        ' grand totals are touched.
        If snpAcumulado.EOF Then Exit Sub
        Select Case parCdGrupo
            Case 1
                '//Adminstracao Geral
                Do While Not snpAcumulado.EOF
                    Select Case snpAcumulado("cdPrograma").Value
                        Case 121, 122, 123, 124, 126, 128, 131
                            ' A null column counts as zero, so the row's other columns still add.
                            ' For rows 121 with 100 and 122 with null, the group 1 DotacaoInicial
                            ' sum is 100.
                            locvlDotacaoInicial = locvlDotacaoInicial   + IIf(IsNull(snpAcumulado("DotacaoInicial").Value), 0,              snpAcumulado("DotacaoInicial").Value)
                            locvlDotacaoAtualizada = locvlDotacaoAtualizada + IIf(IsNull(snpAcumulado("DotacaoAtualizada").Value), 0,           snpAcumulado("DotacaoAtualizada").Value)
                            locvlDespesaEmpenhada = locvlDespesaEmpenhada + IIf(IsNull(snpAcumulado("DespesaEmpenhada").Value), 0,            snpAcumulado("DespesaEmpenhada").Value)
                            locvlDespesaLiquidada = locvlDespesaLiquidada + IIf(IsNull(snpAcumulado("DespesaLiquidada").Value), 0,            snpAcumulado("DespesaLiquidada").Value)
                            locvlDespesaPaga = locvlDespesaPaga      + IIf(IsNull(snpAcumulado("DespesaPaga").Value), 0,                 snpAcumulado("DespesaPaga").Value)
                            locvlDespesaOrcadaAnoMais1 = locvlDespesaOrcadaAnoMais1 + IIf(IsNull(snpAcumulado("DespesaProximoExercicio").Value), 0,snpAcumulado("DespesaProximoExercicio").Value)
                    End Select
                    ' The cursor advances for matching and non-matching rows alike, so each row is
                    ' visited once and skipped rows cost nothing but the move.
                    snpAcumulado.MoveNext()
                    If snpAcumulado.EOF Then Exit Do
                Loop

            Case 2
                '//Previdencia Social
                Do While (Not snpAcumulado.EOF)
                    Select Case snpAcumulado("cdPrograma").Value
                        ' Same accumulation as group 1, limited to the codes 301 to 306.
                        Case 301, 302, 303, 304, 305, 306
                            locvlDotacaoInicial = locvlDotacaoInicial   + IIf(IsNull(snpAcumulado("DotacaoInicial").Value), 0, snpAcumulado("DotacaoInicial").Value)
                            locvlDotacaoAtualizada = locvlDotacaoAtualizada + IIf(IsNull(snpAcumulado("DotacaoAtualizada").Value), 0, snpAcumulado("DotacaoAtualizada").Value)
                            locvlDespesaEmpenhada = locvlDespesaEmpenhada + IIf(IsNull(snpAcumulado("DespesaEmpenhada").Value), 0, snpAcumulado("DespesaEmpenhada").Value)
                            locvlDespesaLiquidada = locvlDespesaLiquidada + IIf(IsNull(snpAcumulado("DespesaLiquidada").Value), 0, snpAcumulado("DespesaLiquidada").Value)
                            locvlDespesaPaga = locvlDespesaPaga      + IIf(IsNull(snpAcumulado("DespesaPaga").Value), 0, snpAcumulado("DespesaPaga").Value)
                            locvlDespesaOrcadaAnoMais1 = locvlDespesaOrcadaAnoMais1 + IIf(IsNull(snpAcumulado("DespesaProximoExercicio").Value), 0, snpAcumulado("DespesaProximoExercicio").Value)
                    End Select
                    snpAcumulado.MoveNext()
                    If snpAcumulado.EOF Then Exit Do
                Loop

            Case 3
                '//ASSISTENCIA CULTURA
                Do While (Not snpAcumulado.EOF)
                    Select Case snpAcumulado("cdPrograma").Value
                        ' Group 3 takes ten codes across three runs: 271 to 273, 571 to 573 and
                        ' 841 to 844.
                        Case 271, 272, 273, 571, 572, 573, 841, 842, 843, 844
                            locvlDotacaoInicial = locvlDotacaoInicial   + IIf(IsNull(snpAcumulado("DotacaoInicial").Value), 0, snpAcumulado("DotacaoInicial").Value)
                            locvlDotacaoAtualizada = locvlDotacaoAtualizada + IIf(IsNull(snpAcumulado("DotacaoAtualizada").Value), 0, snpAcumulado("DotacaoAtualizada").Value)
                            locvlDespesaEmpenhada = locvlDespesaEmpenhada + IIf(IsNull(snpAcumulado("DespesaEmpenhada").Value), 0, snpAcumulado("DespesaEmpenhada").Value)
                            locvlDespesaLiquidada = locvlDespesaLiquidada + IIf(IsNull(snpAcumulado("DespesaLiquidada").Value), 0, snpAcumulado("DespesaLiquidada").Value)
                            locvlDespesaPaga = locvlDespesaPaga      + IIf(IsNull(snpAcumulado("DespesaPaga").Value), 0, snpAcumulado("DespesaPaga").Value)
                            locvlDespesaOrcadaAnoMais1 = locvlDespesaOrcadaAnoMais1 + IIf(IsNull(snpAcumulado("DespesaProximoExercicio").Value), 0, snpAcumulado("DespesaProximoExercicio").Value)
                    End Select
                    snpAcumulado.MoveNext()
                    If snpAcumulado.EOF Then Exit Do
                Loop

            ' Group 9 skips the code filter and sums every remaining row. With rows 121 at 100 and
            ' 301 at 50 it gives a DotacaoInicial of 150, where group 1 alone gives 100.
            Case 9
                '//FORCE TOTALIZADOR
                Do While (Not snpAcumulado.EOF)
                    locvlDotacaoInicial = locvlDotacaoInicial   + IIf(IsNull(snpAcumulado("DotacaoInicial").Value), 0,          snpAcumulado("DotacaoInicial").Value)
                    locvlDotacaoAtualizada = locvlDotacaoAtualizada + IIf(IsNull(snpAcumulado("DotacaoAtualizada").Value), 0,       snpAcumulado("DotacaoAtualizada").Value)
                    locvlDespesaEmpenhada = locvlDespesaEmpenhada + IIf(IsNull(snpAcumulado("DespesaEmpenhada").Value), 0,        snpAcumulado("DespesaEmpenhada").Value)
                    locvlDespesaLiquidada = locvlDespesaLiquidada + IIf(IsNull(snpAcumulado("DespesaLiquidada").Value), 0,        snpAcumulado("DespesaLiquidada").Value)
                    locvlDespesaPaga = locvlDespesaPaga      + IIf(IsNull(snpAcumulado("DespesaPaga").Value), 0,             snpAcumulado("DespesaPaga").Value)
                    locvlDespesaOrcadaAnoMais1 = locvlDespesaOrcadaAnoMais1 + IIf(IsNull(snpAcumulado("DespesaProximoExercicio").Value), 0,snpAcumulado("DespesaProximoExercicio").Value)
                    snpAcumulado.MoveNext()
                    If snpAcumulado.EOF Then Exit Do
                Loop
        End Select

        ' Each group sum is added onto the grand totals, which this method never resets, so they
        ' keep growing from one call to the next.
        locTotalDotacaoInicial = locTotalDotacaoInicial + locvlDotacaoInicial
        locTotalDotacaoAtualizada = locTotalDotacaoAtualizada + locvlDotacaoAtualizada
        locTotalDespesaEmpenhada = locTotalDespesaEmpenhada + locvlDespesaEmpenhada
        locTotalDespesaLiquidada = locTotalDespesaLiquidada + locvlDespesaLiquidada
        locTotalDespesaPaga = locTotalDespesaPaga + locvlDespesaPaga
        locTotalDespesaOrcadaAnoMais1 = locTotalDespesaOrcadaAnoMais1 + locvlDespesaOrcadaAnoMais1

    End Sub

#End Region

End Class
