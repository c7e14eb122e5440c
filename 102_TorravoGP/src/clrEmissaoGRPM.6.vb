' Builds per-item deduction totals for the current lotação break and fund, and writes one listing
' line for each payroll entry it reads. Two queries feed the same loop logic. The first takes
' fixed (type 1) entries of the competence, unless the run is type 10. The second takes entries of
' the run's own calculation type for contracts with no fixed entry in that competence. Both join
' FichaFinanceira to GrpmVerbas, Verba and the work table named by LocTabelaWork2, and filter on
' the current snpControleQuebra lotação, locDtCompetencia and locCdFundoAnt. Each row adds or
' subtracts its amount in locvlDeducao, keyed by item code, which this method extends but never
' clears.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrEmissaoGRPM
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Reads its filters from class state (locTpCalculo, LocTamanhoMascara, locDtCompetencia,
    ''' locCdFundoAnt and the current snpControleQuebra row) and leaves its results in locvlDeducao.
    ''' On a failed query it resets the mouse pointer and returns early, so totals added by the
    ''' first pass stay in place even if the second query fails.
    ''' </summary>
    Private Sub ApuraValorDeducao()

        Dim SQL As String

        ' When the run is type 10 the fixed pass is skipped entirely, so only the second query
        ' contributes and fixed entries never reach those totals.
        If locTpCalculo <> 10 Then ' 10 = Plano de Saude
            SQL = "Select distinct FichaFinanceira.cdMatricula, FichaFinanceira.sqContrato, FichaFinanceira.VlMensal, FichaFinanceira.VlIntegral, FichaFinanceira.inRetificacao, "
            SQL = SQL & " FichaFinanceira.tpCalculo, FichaFinanceira.dtCompetencia, "
            SQL = SQL & " GrpmVerbas.*, Verba.TpCategoria, verba.dsverba "
            ' The work table is aliased WW and joined by matricula and contract further down; all
            ' joins are written as WHERE conditions rather than JOIN syntax.
            SQL = SQL & " FROM FichaFinanceira, GrpmVerbas, verba, " & LocTabelaWork2 & " as WW "

            ' FIXO
            SQL = SQL & " WHERE ((Fichafinanceira.cdVerba = Verba.cdVerba) "
            SQL = SQL & " AND   (tpCalculo = 1) "
            ' Compares only the first LocTamanhoMascara characters of the lotação, so with a mask
            ' length of 4 a break value "0102030405" matches every work row whose lotação starts
            ' with "0102". Doubling embedded double quotes keeps them from ending the string
            ' literal early.
            SQL = SQL & " AND   Left(WW.cdLotacao, " & LocTamanhoMascara & ") = """ & Replace(Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara), """", """""") & """"
            SQL = SQL & " AND    GrpmVerbas.cdTipo = " & 4
            ' The competence date is written month-first inside # delimiters, the date literal
            ' form this SQL uses, and must equal the stored date exactly.
            SQL = SQL & " AND   (DtCompetencia = #" & VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#)"
            SQL = SQL & " and   (FichaFinanceira.cdVerba = GrpmVerbas.CdVerba) "
            SQL = SQL & " and   (WW.cdmatricula = FichaFinanceira.CdMatricula"
            SQL = SQL & " and    WW.sqcontrato = FichaFinanceira.sqContrato)"
            SQL = SQL & " and    WW.cdFundoPrevidencia = " & locCdFundoAnt  'Alteração para exigência GRPM 08/12/2016
            ' This closing parenthesis ends the group opened right after WHERE; any edit to the
            ' conditions must keep that pair balanced.
            SQL = SQL & " AND   grpmverbas.CdFundo = " & locCdFundoAnt & ")"

            ' The result set goes into the shared snpFicha, which the second pass reuses once this
            ' one is closed.
            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpFicha) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            Do While Not snpFicha.EOF
                locdetalhe = Space(132)
                ' Fixed columns: matricula right-aligned in 7, "/", contract in 2, six spaces,
                ' item code in 4, two spaces, amount with two decimals in 10, two spaces,
                ' calculation type. Example: matricula 1234, contract 1, item 55, InValor "M",
                ' vlMensal 1234.5, type 1 gives "   1234/ 1", six spaces, "  55", two spaces, "
                ' 1234.50", two spaces, "1". This assignment replaces the Space(132) value, so the
                ' line is only as long as its parts.
                locdetalhe = VB6Methods.Format6(VB6Methods.Format6(snpFicha("cdMatricula").Value, "0", 0, 0), "@@@@@@@", 0, 0) & "/" & VB6Methods.Format6(VB6Methods.Format6(snpFicha("sqContrato").Value, "0", 0, 0), "@@", 0, 0) & Space(6) & VB6Methods.Format6(VB6Methods.Format6(snpFicha("cdverba").Value, "0", 0, 0), "@@@@", 0, 0) & Space(2) & If(snpFicha("InValor").Value = "M", VB6Methods.Format6(VB6Methods.Format6(snpFicha("vlMensal").Value, "0.00", 0, 0), "@@@@@@@@@@", 0, 0), VB6Methods.Format6(VB6Methods.Format6(snpFicha("vlIntegral").Value, "0.00", 0, 0), "@@@@@@@@@@", 0, 0)) & Space(2) & snpFicha("tpCalculo").Value
                ' Writes to file number 2, which has to be open already when this method runs.
                VB6FileMethods.FilePrintLine6(2, locdetalhe)

                ' The query already limits cdTipo to 4, so this test passes for every row returned
                ' here.
                If snpFicha("cdTipo").Value = 4 Then
                    ' P and x are not local to this method, so both are reset before each search
                    ' instead of relying on earlier values.
                    P = 0
                    x = 0
                    ' Linear search starting at index 1. Slot 0 is never matched, which lets P = 0
                    ' mean that the item is not yet in the array.
                    For x = 1 To VB6ArrayMethods.UBound6(locvlDeducao, 1)
                        If snpFicha("cdverba").Value = locvlDeducao(x).cdVerba Then
                            P = x
                            Exit For
                        End If
                    Next

                    If P = 0 Then
                        ' For a new item, Preserve grows the array by one while keeping earlier
                        ' totals. The code and description are stored in the new last slot and P
                        ' points at it, so its vlDeducao starts from its default value.
                        ReDim Preserve locvlDeducao(VB6ArrayMethods.UBound6(locvlDeducao, 1) + 1)
                        locvlDeducao(VB6ArrayMethods.UBound6(locvlDeducao, 1)).cdVerba = snpFicha("cdverba").Value
                        locvlDeducao(VB6ArrayMethods.UBound6(locvlDeducao, 1)).DsVerba = snpFicha("dsVerba").Value
                        P = VB6ArrayMethods.UBound6(locvlDeducao, 1)
                    End If
                    ' Sign rules: an inOperacao of "+" adds the amount and anything else subtracts
                    ' it. The sign flips for categories P and V when inRetificacao is "D", for
                    ' category D when it is "C", and for category F unless it is "B". Example:
                    ' category P, inRetificacao "D", operation "+", InValor "M", vlMensal 100
                    ' lowers the total by 100.
                    Select Case snpFicha("TpCategoria").Value
                        Case "P", "V"
                            If snpFicha("inRetificacao").Value = "D" Then
                                If snpFicha("inOperacao").Value = "+" Then
                                    ' In every branch the amount is vlMensal when InValor is "M"
                                    ' and vlIntegral otherwise, the same choice the listing line
                                    ' makes.
                                    locvlDeducao(P).vlDeducao = locvlDeducao(P).vlDeducao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                Else
                                    locvlDeducao(P).vlDeducao = locvlDeducao(P).vlDeducao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                End If
                            Else
                                If snpFicha("inOperacao").Value = "+" Then
                                    locvlDeducao(P).vlDeducao = locvlDeducao(P).vlDeducao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                Else
                                    locvlDeducao(P).vlDeducao = locvlDeducao(P).vlDeducao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                End If
                            End If
                        Case "D"
                            If snpFicha("inRetificacao").Value = "C" Then
                                If snpFicha("inOperacao").Value = "+" Then
                                    locvlDeducao(P).vlDeducao = locvlDeducao(P).vlDeducao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                Else
                                    locvlDeducao(P).vlDeducao = locvlDeducao(P).vlDeducao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                End If
                            Else
                                If snpFicha("inOperacao").Value = "+" Then
                                    locvlDeducao(P).vlDeducao = locvlDeducao(P).vlDeducao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                Else
                                    locvlDeducao(P).vlDeducao = locvlDeducao(P).vlDeducao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                End If
                            End If

                        ' For F the sign is inverted by default: with inRetificacao other than
                        ' "B", a "+" entry of 50 subtracts 50, while with "B" it adds 50.
                        Case "F"
                            If snpFicha("inRetificacao").Value = "B" Then
                                If snpFicha("inOperacao").Value = "+" Then
                                    locvlDeducao(P).vlDeducao = locvlDeducao(P).vlDeducao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                Else
                                    locvlDeducao(P).vlDeducao = locvlDeducao(P).vlDeducao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                End If
                            Else
                                If snpFicha("inOperacao").Value = "+" Then
                                    locvlDeducao(P).vlDeducao = locvlDeducao(P).vlDeducao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                Else
                                    locvlDeducao(P).vlDeducao = locvlDeducao(P).vlDeducao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                                End If
                            End If

                        ' Any other category ignores inRetificacao and applies the operation sign
                        ' as it stands.
                        Case Else
                            If snpFicha("inOperacao").Value = "+" Then
                                locvlDeducao(P).vlDeducao = locvlDeducao(P).vlDeducao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            Else
                                locvlDeducao(P).vlDeducao = locvlDeducao(P).vlDeducao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            End If
                    End Select
                End If
                ' Advancing here is what ends the loop; without it the same row would be read
                ' forever.
                snpFicha.MoveNext()
            Loop
            ' Closed here so the second query can reuse snpFicha.
            snpFicha.Close()
        End If

        ' The second pass repeats the same select list and joins, and only the calculation-type
        ' filter and the NOT EXISTS clause differ. A column change must be made in both queries.
        SQL = "Select distinct FichaFinanceira.cdMatricula, FichaFinanceira.sqContrato, FichaFinanceira.VlMensal, FichaFinanceira.VlIntegral, FichaFinanceira.inRetificacao, "
        SQL = SQL & " FichaFinanceira.tpCalculo, FichaFinanceira.dtCompetencia, "
        SQL = SQL & " GrpmVerbas.*, Verba.TpCategoria, verba.dsverba "
        SQL = SQL & " FROM FichaFinanceira, GrpmVerbas, verba, " & LocTabelaWork2 & " as WW "
        SQL = SQL & "  "
        SQL = SQL & " WHERE ((Fichafinanceira.cdVerba = Verba.cdVerba) "


        ' Type 9 accepts rows of type 9 or 1, and type 10 only type 10. Any other type accepts
        ' only its own rows whose sqHabilitacao is above zero.
        If locTpCalculo = 9 Then
            SQL = SQL & " AND ((FichaFinanceira.tpCalculo = 9) or (FichaFinanceira.tpCalculo = 1)) "
        ElseIf locTpCalculo = 10 Then
            SQL = SQL & " AND (FichaFinanceira.tpCalculo = 10) "  ' 10 = Plano de Saude
        Else
            SQL = SQL & " AND (FichaFinanceira.tpCalculo = " & locTpCalculo & ") "
            SQL = SQL & " AND (FichaFinanceira.sqHabilitacao > 0) "
        End If
        SQL = SQL & " AND   Left(WW.cdLotacao, " & LocTamanhoMascara & ") = """ & Replace(Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara), """", """""") & """"
        SQL = SQL & " AND   GrpmVerbas.cdTipo = " & 4
        SQL = SQL & " AND   (DtCompetencia = #" & VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#)"
        SQL = SQL & " and   (FichaFinanceira.cdVerba = GrpmVerbas.CdVerba) "
        SQL = SQL & " and   (WW.cdmatricula = FichaFinanceira.CdMatricula"
        SQL = SQL & " and    WW.sqcontrato = FichaFinanceira.sqContrato)"
        SQL = SQL & " and   WW.cdFundoPrevidencia = " & locCdFundoAnt  'Alteração para exigência GRPM 08/12/2016
        SQL = SQL & " AND   grpmverbas.CdFundo = " & locCdFundoAnt
        ' Drops every contract that has a type 1 entry in the same competence, so contracts
        ' already totalled by the fixed pass are not counted twice when both passes run.
        SQL = SQL & " and    NOT EXISTS( Select cdMatricula from FichaFinanceira as FF "
        SQL = SQL & "                     where WW.cdmatricula = FF.CdMatricula"
        SQL = SQL & "                       and WW.sqcontrato = FF.sqContrato"
        SQL = SQL & "                       and tpCalculo = 1"
        ' Two closing parentheses: one ends the NOT EXISTS subquery and the other ends the group
        ' opened after WHERE, which the fund condition above left open.
        SQL = SQL & "                       and DtCompetencia = #" & VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#))"

        ' Same failure handling as the first pass; locvlDeducao keeps whatever the fixed pass
        ' added.
        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpFicha) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' The loop body matches the first pass: listing line, lookup or append of the item slot,
        ' then the signed update.
        Do While Not snpFicha.EOF
            locdetalhe = Space(132)
            locdetalhe = VB6Methods.Format6(VB6Methods.Format6(snpFicha("cdMatricula").Value, "0", 0, 0), "@@@@@@@", 0, 0) & "/" & VB6Methods.Format6(VB6Methods.Format6(snpFicha("sqContrato").Value, "0", 0, 0), "@@", 0, 0) & Space(6) & VB6Methods.Format6(VB6Methods.Format6(snpFicha("cdverba").Value, "0", 0, 0), "@@@@", 0, 0) & Space(2) & If(snpFicha("InValor").Value = "M", VB6Methods.Format6(VB6Methods.Format6(snpFicha("vlMensal").Value, "0.00", 0, 0), "@@@@@@@@@@", 0, 0), VB6Methods.Format6(VB6Methods.Format6(snpFicha("vlIntegral").Value, "0.00", 0, 0), "@@@@@@@@@@", 0, 0)) & Space(2) & snpFicha("tpCalculo").Value
            VB6FileMethods.FilePrintLine6(2, locdetalhe)

            If snpFicha("cdTipo").Value = 4 Then
                P = 0
                x = 0
                For x = 1 To VB6ArrayMethods.UBound6(locvlDeducao, 1)
                    If snpFicha("cdverba").Value = locvlDeducao(x).cdVerba Then
                        P = x
                        Exit For
                    End If
                Next

                If P = 0 Then
                    ' An item first seen in this pass gets a slot after any slots the fixed pass
                    ' appended, and an item already present keeps accumulating in its existing
                    ' slot.
                    ReDim Preserve locvlDeducao(VB6ArrayMethods.UBound6(locvlDeducao, 1) + 1)
                    locvlDeducao(VB6ArrayMethods.UBound6(locvlDeducao, 1)).cdVerba = snpFicha("cdverba").Value
                    locvlDeducao(VB6ArrayMethods.UBound6(locvlDeducao, 1)).DsVerba = snpFicha("dsVerba").Value
                    P = VB6ArrayMethods.UBound6(locvlDeducao, 1)
                End If

                ' Uses the same category and correction rules as the first pass, so a change to
                ' one block must be mirrored in the other to keep both passes consistent.
                Select Case snpFicha("TpCategoria").Value
                    Case "P", "V"
                        If snpFicha("inRetificacao").Value = "D" Then
                            If snpFicha("inOperacao").Value = "+" Then
                                locvlDeducao(P).vlDeducao = locvlDeducao(P).vlDeducao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)

                            Else
                                locvlDeducao(P).vlDeducao = locvlDeducao(P).vlDeducao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            End If
                        Else
                            If snpFicha("inOperacao").Value = "+" Then
                                locvlDeducao(P).vlDeducao = locvlDeducao(P).vlDeducao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            Else
                                locvlDeducao(P).vlDeducao = locvlDeducao(P).vlDeducao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            End If
                        End If
                    Case "D"
                        If snpFicha("inRetificacao").Value = "C" Then
                            If snpFicha("inOperacao").Value = "+" Then
                                locvlDeducao(P).vlDeducao = locvlDeducao(P).vlDeducao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            Else
                                locvlDeducao(P).vlDeducao = locvlDeducao(P).vlDeducao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            End If
                        Else
                            If snpFicha("inOperacao").Value = "+" Then
                                locvlDeducao(P).vlDeducao = locvlDeducao(P).vlDeducao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            Else
                                locvlDeducao(P).vlDeducao = locvlDeducao(P).vlDeducao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            End If
                        End If

                    Case "F"
                        If snpFicha("inRetificacao").Value = "B" Then
                            If snpFicha("inOperacao").Value = "+" Then
                                locvlDeducao(P).vlDeducao = locvlDeducao(P).vlDeducao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            Else
                                locvlDeducao(P).vlDeducao = locvlDeducao(P).vlDeducao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            End If
                        Else
                            If snpFicha("inOperacao").Value = "+" Then
                                locvlDeducao(P).vlDeducao = locvlDeducao(P).vlDeducao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            Else
                                locvlDeducao(P).vlDeducao = locvlDeducao(P).vlDeducao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                            End If
                        End If

                    Case Else
                        If snpFicha("inOperacao").Value = "+" Then
                            locvlDeducao(P).vlDeducao = locvlDeducao(P).vlDeducao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                        Else
                            locvlDeducao(P).vlDeducao = locvlDeducao(P).vlDeducao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
                        End If
                End Select
            End If
            snpFicha.MoveNext()
        Loop
        ' Closing releases snpFicha; the totals remain in locvlDeducao for the caller to read.
        snpFicha.Close()


    End Sub
End Class
