' Builds output rows for two expense tables by totalling columns of a source container. The caller
' passes an order number, a line label, a filter expression and the source container. Each helper
' computes ten decimal totals with SumWhere, using the same filter for each, and then appends one
' record to its class-level buffer: glfDespesasOrcamentarias or glfDespesasIntra. The two helpers
' run the same steps and write the same columns. They differ only in which buffer they fill and in
' where the nature-of-expense text comes from.
Imports VB = Microsoft.VisualBasic
Imports System
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports System.Security.Permissions
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.PL.Dominio
Imports Microsoft.Office.Interop

Partial Public Class clsSICONFI_RREO_ANEXO01

    ''' <summary>
    ''' Appends one record to glfDespesasOrcamentarias. The caller supplies the nature-of-expense
    ''' text separately from the line label, so the two columns can differ.
    ''' </summary>
    Private Sub subInsereDespesasOrcamentarias(parinOrdem As Int16, pardsLinha As [String], pardsNaturezaDespesa As [String], parWhere As [String], parDados As clsContainer)
        ' Each total is a separate SumWhere call with the same parWhere, so every value in the
        ' record describes the same filtered subset of parDados.
        Dim l_vlDotacaoInicial As [Decimal] = parDados.SumWhere("vlDotacaoInicial", parWhere)
        Dim l_vlDotacaoAtualizada As [Decimal] = parDados.SumWhere("vlDotacaoAtualizada", parWhere)
        Dim l_vlDespesasEmpenhadasNoBimestre As [Decimal] = parDados.SumWhere("vlDespesasEmpenhadasNoBimestre", parWhere)
        Dim l_vlDespesasEmpenhadasAteBimestre As [Decimal] = parDados.SumWhere("vlDespesasEmpenhadasAteBimestre", parWhere)
        Dim l_vlSaldo_1 As [Decimal] = parDados.SumWhere("vlSaldo_1", parWhere)
        Dim l_vlLiquidadasNoBimestre As [Decimal] = parDados.SumWhere("vlLiquidadasNoBimestre", parWhere)
        Dim l_vlLiquidadasAteBimestre As [Decimal] = parDados.SumWhere("vlLiquidadasAteBimestre", parWhere)
        Dim l_vlSaldo_2 As [Decimal] = parDados.SumWhere("vlSaldo_2", parWhere)
        Dim l_vlDespesasPagasAteBimestre As [Decimal] = parDados.SumWhere("vlDespesasPagasAteBimestre", parWhere)
        ' This short local holds the column vlInscritosEmRestosAPagarNaoProcessados. It is written
        ' back under that same long name below.
        Dim l_vlIns_AP_Nproc As [Decimal] = parDados.SumWhere("vlInscritosEmRestosAPagarNaoProcessados", parWhere)

        ' All totals are computed before Insert, and the fields are assigned only after it, so the
        ' values fill the record that Insert opens.
        glfDespesasOrcamentarias.Insert()

        ' Assigning an Int16 or a Decimal to AsString relies on implicit conversion to String.
        ' Decimal text follows the current culture, so 1234.5 becomes "1234,5" under a culture
        ' that uses a comma as the decimal separator.
        glfDespesasOrcamentarias.FieldByName("inOrdem").AsString = parinOrdem
        glfDespesasOrcamentarias.FieldByName("dsLinha").AsString = pardsLinha
        glfDespesasOrcamentarias.FieldByName("dsNaturezaDespesa").AsString = pardsNaturezaDespesa
        glfDespesasOrcamentarias.FieldByName("vlDotacaoInicial").AsString = l_vlDotacaoInicial
        glfDespesasOrcamentarias.FieldByName("vlDotacaoAtualizada").AsString = l_vlDotacaoAtualizada
        glfDespesasOrcamentarias.FieldByName("vlDespesasEmpenhadasNoBimestre").AsString = l_vlDespesasEmpenhadasNoBimestre
        glfDespesasOrcamentarias.FieldByName("vlDespesasEmpenhadasAteBimestre").AsString = l_vlDespesasEmpenhadasAteBimestre
        glfDespesasOrcamentarias.FieldByName("vlSaldo_1").AsString = l_vlSaldo_1
        glfDespesasOrcamentarias.FieldByName("vlLiquidadasNoBimestre").AsString = l_vlLiquidadasNoBimestre
        glfDespesasOrcamentarias.FieldByName("vlLiquidadasAteBimestre").AsString = l_vlLiquidadasAteBimestre
        glfDespesasOrcamentarias.FieldByName("vlSaldo_2").AsString = l_vlSaldo_2
        glfDespesasOrcamentarias.FieldByName("vlDespesasPagasAteBimestre").AsString = l_vlDespesasPagasAteBimestre
        glfDespesasOrcamentarias.FieldByName("vlInscritosEmRestosAPagarNaoProcessados").AsString = l_vlIns_AP_Nproc
    End Sub

    ''' <summary>
    ''' Appends one record to glfDespesasIntra with the same ten totals and the same column set as
    ''' subInsereDespesasOrcamentarias. This helper takes no separate nature-of-expense argument.
    ''' </summary>
    Private Sub subInsereDespesasIntraOrcamentarias(parinOrdem As Int16, pardsLinha As [String], parWhere As [String], parDados As clsContainer)
        ' As in the other helper, all ten totals share one filter, so the order of these calls
        ' does not change the result.
        Dim l_vlDotacaoInicial As [Decimal] = parDados.SumWhere("vlDotacaoInicial", parWhere)
        Dim l_vlDotacaoAtualizada As [Decimal] = parDados.SumWhere("vlDotacaoAtualizada", parWhere)
        Dim l_vlDespesasEmpenhadasNoBimestre As [Decimal] = parDados.SumWhere("vlDespesasEmpenhadasNoBimestre", parWhere)
        Dim l_vlDespesasEmpenhadasAteBimestre As [Decimal] = parDados.SumWhere("vlDespesasEmpenhadasAteBimestre", parWhere)
        Dim l_vlSaldo_1 As [Decimal] = parDados.SumWhere("vlSaldo_1", parWhere)
        Dim l_vlLiquidadasNoBimestre As [Decimal] = parDados.SumWhere("vlLiquidadasNoBimestre", parWhere)
        Dim l_vlLiquidadasAteBimestre As [Decimal] = parDados.SumWhere("vlLiquidadasAteBimestre", parWhere)
        Dim l_vlSaldo_2 As [Decimal] = parDados.SumWhere("vlSaldo_2", parWhere)
        Dim l_vlDespesasPagasAteBimestre As [Decimal] = parDados.SumWhere("vlDespesasPagasAteBimestre", parWhere)
        Dim l_vlIns_AP_Nproc As [Decimal] = parDados.SumWhere("vlInscritosEmRestosAPagarNaoProcessados", parWhere)

        ' Insert comes before the field assignments, so the values land on the new record rather
        ' than on an earlier one.
        glfDespesasIntra.Insert()

        glfDespesasIntra.FieldByName("inOrdem").AsString = parinOrdem
        glfDespesasIntra.FieldByName("dsLinha").AsString = pardsLinha
        ' dsNaturezaDespesa receives the line label, so both text columns in this table hold the
        ' same value.
        glfDespesasIntra.FieldByName("dsNaturezaDespesa").AsString = pardsLinha
        glfDespesasIntra.FieldByName("vlDotacaoInicial").AsString = l_vlDotacaoInicial
        glfDespesasIntra.FieldByName("vlDotacaoAtualizada").AsString = l_vlDotacaoAtualizada
        glfDespesasIntra.FieldByName("vlDespesasEmpenhadasNoBimestre").AsString = l_vlDespesasEmpenhadasNoBimestre
        glfDespesasIntra.FieldByName("vlDespesasEmpenhadasAteBimestre").AsString = l_vlDespesasEmpenhadasAteBimestre
        glfDespesasIntra.FieldByName("vlSaldo_1").AsString = l_vlSaldo_1
        glfDespesasIntra.FieldByName("vlLiquidadasNoBimestre").AsString = l_vlLiquidadasNoBimestre
        glfDespesasIntra.FieldByName("vlLiquidadasAteBimestre").AsString = l_vlLiquidadasAteBimestre
        glfDespesasIntra.FieldByName("vlSaldo_2").AsString = l_vlSaldo_2
        glfDespesasIntra.FieldByName("vlDespesasPagasAteBimestre").AsString = l_vlDespesasPagasAteBimestre
        glfDespesasIntra.FieldByName("vlInscritosEmRestosAPagarNaoProcessados").AsString = l_vlIns_AP_Nproc
    End Sub

End Class
