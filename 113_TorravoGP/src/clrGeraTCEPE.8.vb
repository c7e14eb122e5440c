' Totals signed payroll-record (FichaFinanceira) amounts for one registration, contract and
' competence month taken from mskdtCompetencia. A configuration table decides which verba codes
' count, whether each one adds or subtracts, and whether its integral or monthly value is used.
' All three methods build an Access-style SQL string with the same tpCalculo filter, chosen by the
' type argument, and open it through supCreateRecordset. They hand results back through ByRef
' parameters. LeValorVerba and LeValorVerbaLiquido join the configuration table in a single query,
' while subLeValorVerbaContribuicaoPrev walks the configuration rows and runs one query per code.
' The snpVerba recordset is not local, so the three methods share it.
Option Explicit On
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
Partial Public Class clrGeraTCEPE
    Inherits SUControlador

    '
    '******************************************************************************
    '*
    '* Evento            : Busca o valor da verba conforme configurado
    '* Data de Criação   : 23/08/2017
    '*
    '******************************************************************************
    '

    Public Sub LeValorVerba(ByVal xTipoDado As Object, ByVal xCdMatricula As Object, _
                            ByVal xSqContrato As Short, _
                            ByRef ParRetValor As Object, ByRef parRetCargaHoraria As Object)
        Dim xSQL As String
        Dim xAliasArq As String
        Dim wValorVerba As Double
        Dim wCargaHoraria As Double
        ' The alias is used both as the joined table name and as the prefix of inOperacao and
        ' InValor, so changing it changes which configured set of verbas is summed.
        xAliasArq = "SOLLERIO_Verba_GP"
        wValorVerba = 0
        wCargaHoraria = 0

        xSQL = "SELECT FichaFinanceira.VlIntegral, FichaFinanceira.VlMensal, FichaFinanceira.qtHorasMensal, "
        ' The subquery repeats the outer filters for code 2200 and returns one qtIntegral value on
        ' every row. COALESCE turns a missing 2200 row into 0, and TOP 1 picks a single row when
        ' several match.
        xSQL = xSQL & " COALESCE( (Select top 1 FJ.qtIntegral from FichaFinanceira as FJ"
        xSQL = xSQL & " where FJ.cdMatricula = " & xCdMatricula
        xSQL = xSQL & " and FJ.sqContrato = " & xSqContrato
        ' The competence date is formatted month-first inside # delimiters, which is Access
        ' date-literal syntax. The same formatting is repeated in the outer filter so the subquery
        ' and the main query read the same month.
        xSQL = xSQL & " and FJ.dtCompetencia = #" & VB6Methods.Format6(mskdtCompetencia.FormattedText, "MM/DD/YYYY", 0, 0) & "#"
        ' Type 0 keeps tpCalculo 9, 1 and 2; type 1 keeps 5, 6 and 7; type 2 keeps 10. Any other
        ' value adds no condition, so every calculation type matches.
        If xTipoDado = 0 Then xSQL = xSQL & " and (FJ.tpCalculo = 9 or FJ.tpCalculo = 1 or FJ.tpCalculo = 2)"
        If xTipoDado = 1 Then xSQL = xSQL & " and (FJ.tpCalculo = 5 or FJ.tpCalculo = 6 or FJ.tpCalculo = 7)"
        If xTipoDado = 2 Then xSQL = xSQL & " and FJ.tpCalculo = 10"
        xSQL = xSQL & " and FJ.cdVerba = 2200) , 0) as qtHorasIntegral2200 "
        xSQL = xSQL & " , " & xAliasArq & ".inOperacao, " & xAliasArq & ".InValor "
        xSQL = xSQL & " from FichaFinanceira "
        xSQL = xSQL & " INNER JOIN Verba ON FichaFinanceira.cdVerba = Verba.CdVerba"
        ' Inner joins keep only codes present in both Verba and the configuration table, so
        ' unconfigured codes never reach the sum.
        xSQL = xSQL & " INNER JOIN " & xAliasArq & " ON FichaFinanceira.cdVerba = " & xAliasArq & ".CdVerbagp "
        xSQL = xSQL & " where cdMatricula = " & xCdMatricula
        xSQL = xSQL & " and sqContrato = " & xSqContrato
        xSQL = xSQL & " and dtCompetencia = #" & VB6Methods.Format6(mskdtCompetencia.FormattedText, "MM/DD/YYYY", 0, 0) & "#"
        If xTipoDado = 0 Then xSQL = xSQL & " and (tpCalculo = 9 or tpCalculo = 1 or tpCalculo = 2)"
        If xTipoDado = 1 Then xSQL = xSQL & " and (tpCalculo = 5 or tpCalculo = 6 or tpCalculo = 7)"
        If xTipoDado = 2 Then xSQL = xSQL & " and (tpCalculo = 10)"
        ' Only rows with sqHabilitacao above zero are summed.
        xSQL = xSQL & " and sqHabilitacao > 0"

        If supCreateRecordset(xSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, snpVerba) Then
            While Not snpVerba.EOF
                ' The configuration row drives the arithmetic. For example, a "+" row with InValor
                ' "I" and VlIntegral 1000, followed by a "-" row with any other InValor and
                ' VlMensal 150, gives 1000 - 150 = 850. Operators other than "+" or "-" leave the
                ' total unchanged.
                If snpVerba("inOperacao").Value = "+" Then
                    If snpVerba("InValor").Value = "I" Then
                        wValorVerba = wValorVerba + snpVerba("VlIntegral").Value
                    Else
                        wValorVerba = wValorVerba + snpVerba("VlMensal").Value
                    End If
                ElseIf snpVerba("inOperacao").Value = "-" Then
                    If snpVerba("InValor").Value = "I" Then
                        wValorVerba = wValorVerba - snpVerba("VlIntegral").Value
                    Else
                        wValorVerba = wValorVerba - snpVerba("VlMensal").Value
                    End If
                End If
                ' The hours come from the 2200 quantity divided by 5 on any row whose
                ' qtHorasMensal is not null, so a quantity of 200 gives 40. Because the subquery
                ' value is identical on every row, overwriting it keeps the same result. If no row
                ' has qtHorasMensal, the hours stay 0.
                If Not IsNull(snpVerba("qtHorasMensal").Value) Then
                    wCargaHoraria = snpVerba("qtHorasIntegral2200").Value / 5
                End If

                snpVerba.MoveNext()
            End While
            ' Outputs are written only when the recordset opened. An empty result returns 0 for
            ' both, and a failed open leaves the caller's values untouched.
            ParRetValor = wValorVerba
            parRetCargaHoraria = wCargaHoraria
            snpVerba.Close()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same signed sum as LeValorVerba over the SOLLERIO_VerbaRemun13_GP items, without the
    ''' hours.
    ''' </summary>
    Public Sub LeValorVerbaLiquido(ByVal xTipoDado As Object, ByVal xCdMatricula As Object, _
                            ByVal xSqContrato As Short, ByRef parRetRemuneracaoLiquida As Object)
        Dim xSQL As String
        Dim xAliasArq As String
        Dim wValorVerba As Double
        ' A different configuration table with the same join and filters, so only the set of
        ' summed codes differs from LeValorVerba.
        xAliasArq = "SOLLERIO_VerbaRemun13_GP"
        wValorVerba = 0

        xSQL = "SELECT FichaFinanceira.VlIntegral, FichaFinanceira.VlMensal "
        xSQL = xSQL & " , " & xAliasArq & ".inOperacao, " & xAliasArq & ".InValor "
        xSQL = xSQL & " from FichaFinanceira "
        xSQL = xSQL & " INNER JOIN Verba ON FichaFinanceira.cdVerba = Verba.CdVerba"
        xSQL = xSQL & " INNER JOIN " & xAliasArq & " ON FichaFinanceira.cdVerba = " & xAliasArq & ".CdVerbagp "
        xSQL = xSQL & " where cdMatricula = " & xCdMatricula
        xSQL = xSQL & " and sqContrato = " & xSqContrato
        xSQL = xSQL & " and dtCompetencia = #" & VB6Methods.Format6(mskdtCompetencia.FormattedText, "MM/DD/YYYY", 0, 0) & "#"
        If xTipoDado = 0 Then xSQL = xSQL & " and (tpCalculo = 9 or tpCalculo = 1 or tpCalculo = 2)"
        If xTipoDado = 1 Then xSQL = xSQL & " and (tpCalculo = 5 or tpCalculo = 6 or tpCalculo = 7)"
        If xTipoDado = 2 Then xSQL = xSQL & " and (tpCalculo = 10)"
        xSQL = xSQL & " and sqHabilitacao > 0"

        If supCreateRecordset(xSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, snpVerba) Then
            While Not snpVerba.EOF
                If snpVerba("inOperacao").Value = "+" Then
                    If snpVerba("InValor").Value = "I" Then
                        wValorVerba = wValorVerba + snpVerba("VlIntegral").Value
                    Else
                        wValorVerba = wValorVerba + snpVerba("VlMensal").Value
                    End If
                ElseIf snpVerba("inOperacao").Value = "-" Then
                    If snpVerba("InValor").Value = "I" Then
                        wValorVerba = wValorVerba - snpVerba("VlIntegral").Value
                    Else
                        wValorVerba = wValorVerba - snpVerba("VlMensal").Value
                    End If
                End If

                snpVerba.MoveNext()
            End While
            ' As above, this is assigned only after a successful open. An empty result yields 0.
            parRetRemuneracaoLiquida = wValorVerba
            snpVerba.Close()
        End If
    End Sub

    ''' <summary>
    ''' parBaseValor selects the base or the value configuration table. Each configuration row then
    ''' triggers its own query for that code, and the row's inOperacao and InValor apply its sign
    ''' and column to the first matching payroll record.
    ''' </summary>
    Public Sub subLeValorVerbaContribuicaoPrev(ByVal parTipoDado As Object, ByVal parcdMatricula As Object, ByVal parsqContrato As Short, _
                                               ByVal parBaseValor As enuContrPrev, _
                                               ByRef ParRetValor As Object)
        Dim xAliasArq As String
        Dim wValorVerba As Double
        Dim xSQL As String

        wValorVerba = 0

        If parBaseValor = enuContrPrev.enumBaseCalculo Then
            xAliasArq = "SOLLERIO_VerbaBaseContrPrevid_GP"
        Else
            xAliasArq = "SOLLERIO_VerbaValorContrPrevid_GP"
        End If

        xSQL = "SELECT * FROM " & xAliasArq
        ' If the configuration table cannot be opened, or it has no rows, ParRetValor is never
        ' assigned.
        If Not supCreateRecordset(xSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, snpVerbaSOLLERIO) Then Exit Sub

        While Not snpVerbaSOLLERIO.EOF
            ' This query is rebuilt for each configuration row because the code filter at the end
            ' changes each time.
            xSQL = "SELECT FichaFinanceira.*, "
            xSQL = xSQL & " (Select top 1 FI.vlMensal from FichaFinanceira as FI"
            xSQL = xSQL & " where FI.cdMatricula = " & parcdMatricula
            xSQL = xSQL & " and FI.sqContrato = " & parsqContrato
            xSQL = xSQL & " and FI.dtCompetencia = #" & VB6Methods.Format6(mskdtCompetencia.FormattedText, "MM/DD/YYYY", 0, 0) & "#"
            If parTipoDado = 0 Then xSQL = xSQL & " and (FI.tpCalculo = 9 or FI.tpCalculo = 1 or FI.tpCalculo = 2)"
            If parTipoDado = 1 Then xSQL = xSQL & " and (FI.tpCalculo = 5 or FI.tpCalculo = 6 or FI.tpCalculo = 7)"
            If parTipoDado = 2 Then xSQL = xSQL & " and FI.tpCalculo = 10"
            xSQL = xSQL & " and FI.cdVerba = 1013) as vlLiquido, "
            xSQL = xSQL & " (Select top 1 FJ.qtIntegral from FichaFinanceira as FJ"
            xSQL = xSQL & " where FJ.cdMatricula = " & parcdMatricula
            xSQL = xSQL & " and FJ.sqContrato = " & parsqContrato
            xSQL = xSQL & " and FJ.dtCompetencia = #" & VB6Methods.Format6(mskdtCompetencia.FormattedText, "MM/DD/YYYY", 0, 0) & "#"
            If parTipoDado = 0 Then xSQL = xSQL & " and (FJ.tpCalculo = 9 or FJ.tpCalculo = 1 or FJ.tpCalculo = 2)"
            If parTipoDado = 1 Then xSQL = xSQL & " and (FJ.tpCalculo = 5 or FJ.tpCalculo = 6 or FJ.tpCalculo = 7)"
            If parTipoDado = 2 Then xSQL = xSQL & " and FJ.tpCalculo = 10"
            xSQL = xSQL & " and FJ.cdVerba = 2200) as qtHorasIntegral2200 "
            xSQL = xSQL & " from FichaFinanceira "
            xSQL = xSQL & " INNER JOIN Verba ON FichaFinanceira.cdVerba = Verba.CdVerba"
            xSQL = xSQL & " where cdMatricula = " & parcdMatricula
            xSQL = xSQL & " and sqContrato = " & parsqContrato
            xSQL = xSQL & " and dtCompetencia = #" & VB6Methods.Format6(mskdtCompetencia.FormattedText, "MM/DD/YYYY", 0, 0) & "#"
            If parTipoDado = 0 Then xSQL = xSQL & " and (tpCalculo = 9 or tpCalculo = 1 or tpCalculo = 2)"
            If parTipoDado = 1 Then xSQL = xSQL & " and (tpCalculo = 5 or tpCalculo = 6 or tpCalculo = 7)"
            If parTipoDado = 2 Then xSQL = xSQL & " and (tpCalculo = 10)"
            xSQL = xSQL & " and sqHabilitacao > 0"
            ' Restricts the payroll query to the code of the current configuration row.
            xSQL = xSQL & " and Verba.CdVerba = " & snpVerbaSOLLERIO("cdverbaGP").Value

            If supCreateRecordset(xSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, snpVerba) Then
                ' Only the first matching payroll row is read. A code with no payroll row
                ' contributes nothing but still moves the loop forward.
                If Not snpVerba.EOF() Then
                    If snpVerbaSOLLERIO("inOperacao").Value = "+" Then
                        If snpVerbaSOLLERIO("InValor").Value = "I" Then
                            wValorVerba = wValorVerba + snpVerba("VlIntegral").Value
                        Else
                            wValorVerba = wValorVerba + snpVerba("VlMensal").Value
                        End If
                    ElseIf snpVerbaSOLLERIO("inOperacao").Value = "-" Then
                        If snpVerbaSOLLERIO("InValor").Value = "I" Then
                            wValorVerba = wValorVerba - snpVerba("VlIntegral").Value
                        Else
                            wValorVerba = wValorVerba - snpVerba("VlMensal").Value
                        End If

                    End If
                End If
            Else
                ' Leaving here keeps ParRetValor at the running total of the codes processed
                ' before the failure. For example, with codes worth +500 and -100 done, it stays
                ' 400.
                Exit Sub
            End If
            ' The running total is written after every configuration row, so the value left when
            ' the loop ends is the full signed sum.
            ParRetValor = wValorVerba
            snpVerbaSOLLERIO.MoveNext()
        End While

    End Sub


End Class
