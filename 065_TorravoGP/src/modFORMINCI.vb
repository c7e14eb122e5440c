' Evaluates the stored formula of one verba against an employee's FichaFinanceira rows for one
' competence date and returns the resulting amount. CalculaIncidenciaContabil reads the formula
' text twice. The first pass gathers the codes it references. The second goes term by term,
' filling module-level accumulators from matching rows, a ConstanteCalculo value or a row from an
' earlier month. After each term, FormulaGeral folds those accumulators into the running step
' value using the current operator. All intermediate state lives in module fields, so each call
' resets them first, and two calls running at once would share them.
Imports SULibrary
Imports VBLibrary

Module modFORMINCI
'================================
'INCIDENCIA
'================================
Private glcValorAux_INCI_P As Double
''' <summary>
''' Rectification amounts, split by row kind and by the term's operator. D holds rows marked 'D' and
''' C holds every other non-'B' row. P is used when the operator is '+', and N for any other
''' operator.
''' </summary>
Private glcValorAux_INCI_PC As Double
Private glcValorAux_INCI_PD As Double
Private glcValorAux_INCI_N As Double
Private glcValorAux_INCI_ND As Double
Private glcValorAux_INCI_NC As Double
''' <summary>
''' Value of the current term: the sum of its 'B' rows, a constant, or an earlier month's amount.
''' </summary>
Private glcValorAux_INCI As Double

''' <summary>
''' Code and month offset parsed from the current term; a nonzero offset makes the term read that
''' many months before the competence date.
''' </summary>
Private glcForm_INCI_cdConteudoAtual As Short
Private glcForm_INCI_inMesReferAtual As Short
''' <summary>
''' Operator applied by FormulaGeral; any character other than '+', '-', '*' or '/' leaves the step
''' value unchanged.
''' </summary>
Private glcForm_INCI_tpOperacaoAtual As String = ""
Private glcForm_INCI_tpLancamentoAtual As String = ""

Private glcForm_INCI_Substituido As String = ""
''' <summary>
''' Running result of the current group; the Ant copy keeps the result from before the group opened,
''' so the group can be folded back into it.
''' </summary>
Private glcForm_INCI_ValorEtapa As Double
Private glcForm_INCI_ValorEtapaAnt As Double

''' <summary>
''' Rectification totals moved out of the step value when PinProcesso5 is nonzero; they are reset to
''' zero at the start of each calculation.
''' </summary>
Public GlcValorEtapa_INCI_C As Double
Public GlcValorEtapa_INCI_D As Double

''' <summary>
''' Combines the term value and rectification amounts into glcForm_INCI_ValorEtapa. Example: '+'
''' with term 100, rectification on, category 'C', PC 30, PD 10 and PinProcesso5 zero adds 100 + 30
''' - 10 = 120. With PinProcesso5 nonzero, the 30 and 10 go to the public C and D totals and the
''' step gains only 100.
''' </summary>
Private Sub FormulaGeral(PinRetificacao As Short, PinProcesso5 As Short, PTpCategoria As String)

    ' This block runs only when a positive C or D amount exists. Without rectification all four
    ' amounts are dropped. With rectification and PinProcesso5 they are transferred to the public
    ' totals. With rectification alone they stay and are applied below.
    If glcValorAux_INCI_PC > 0 Or glcValorAux_INCI_PD > 0 Then
        If PinRetificacao Then
            If PinProcesso5 Then
                GlcValorEtapa_INCI_C = GlcValorEtapa_INCI_C + glcValorAux_INCI_PC + glcValorAux_INCI_NC
                GlcValorEtapa_INCI_D = GlcValorEtapa_INCI_D + glcValorAux_INCI_PD + glcValorAux_INCI_ND
                glcValorAux_INCI_PD = 0
                glcValorAux_INCI_ND = 0
                glcValorAux_INCI_PC = 0
                glcValorAux_INCI_NC = 0
            End If
        Else
            glcValorAux_INCI_PD = 0
            glcValorAux_INCI_ND = 0
            glcValorAux_INCI_PC = 0
            glcValorAux_INCI_NC = 0
        End If
    End If

    Select Case glcForm_INCI_tpOperacaoAtual
        Case "+"
            glcForm_INCI_ValorEtapa = glcForm_INCI_ValorEtapa + glcValorAux_INCI
            If PinRetificacao Then
                ' Category 'D' counts D amounts up and C amounts down, and any other category
                ' reverses that, so the net rectification follows the verba's category.
                If PTpCategoria = "D" Then
                    glcForm_INCI_ValorEtapa = glcForm_INCI_ValorEtapa + glcValorAux_INCI_PD - glcValorAux_INCI_PC
                Else
                    glcForm_INCI_ValorEtapa = glcForm_INCI_ValorEtapa + glcValorAux_INCI_PC - glcValorAux_INCI_PD
                End If
            End If
        Case "-"
            glcForm_INCI_ValorEtapa = glcForm_INCI_ValorEtapa - glcValorAux_INCI
            If PinRetificacao Then
                If PTpCategoria = "D" Then
                    glcForm_INCI_ValorEtapa = glcForm_INCI_ValorEtapa - glcValorAux_INCI_ND + glcValorAux_INCI_NC
                Else
                    glcForm_INCI_ValorEtapa = glcForm_INCI_ValorEtapa - glcValorAux_INCI_NC + glcValorAux_INCI_ND
                End If
            End If
        Case "*"
            ' Multiplication and division need both values positive; a zero or negative value on
            ' either side sets the step to zero, which also prevents a division by zero.
            If glcForm_INCI_ValorEtapa > 0 And glcValorAux_INCI > 0 Then
                glcForm_INCI_ValorEtapa = glcForm_INCI_ValorEtapa * glcValorAux_INCI
            Else
                glcForm_INCI_ValorEtapa = 0
            End If
        Case "/"
            If glcForm_INCI_ValorEtapa > 0 And glcValorAux_INCI > 0 Then
                glcForm_INCI_ValorEtapa = glcForm_INCI_ValorEtapa / glcValorAux_INCI
            Else
                glcForm_INCI_ValorEtapa = 0
            End If
        Case Else
    End Select
End Sub

''' <summary>
''' Returns 0 when the verba has no formula, the formula has no terms or any query fails; otherwise
''' it returns the final step value. PData is the competence date. A nonzero PinRetificacao brings
''' in rectification rows, and PinProcesso5 diverts them to GlcValorEtapa_INCI_C and _D. glcDtPagto
''' is left with a payment date from the matching rows.
''' </summary>
Public Function CalculaIncidenciaContabil(ByVal PVerba As Short, ByVal PcdMatricula As Integer,
                                 ByVal PsqContrato As Short, ByVal PtpCalculo As Short, ByVal PsqHabilitacao As Short,
                                ByVal PData As String, ByVal PinRetificacao As Short, ByVal PinProcesso5 As Short) As Double
    Dim rcFichaFinanceira As VBLibrary.DAORecordset

    Dim lcDsFormula As String
    Dim lcPosicao As Short

    Dim lcVerbaAtualizada As String

    Dim lcGVerba As Short
    Dim lcGVBCategoria As String
    Dim lcGValor As Double

    Dim lcParenteses As Short
    Dim lcOperacaoAnterior As String

    Dim lcFichaRect As Short
    Dim lcGAno As String

    CalculaIncidenciaContabil = 0
    glcDtPagto = ""
    lcDsFormula = ""
    lcFichaRect = PinRetificacao
    lcGVBCategoria = ""
    lcOperacaoAnterior = ""
    lcVerbaAtualizada = ""
    lcGAno = ""

    ' Finds the formula through the verba's cdFormula; the results are read from glbSnapShot.
    glbSQL = "select * from formula where"
    glbSQL = glbSQL + " cdFormula = (select cdFormula from Verba where" + " cdVerba = " + CStr(PVerba) + ")"

    If Not supCreateRecordset(glbSQL, 0,
                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                            glbPlataforma) Then
        Exit Function
    End If

    If glbSnapShot.EOF Then
        glbSnapShot.Close()
        Exit Function
    End If

    lcDsFormula = glbSnapShot.Item("dsComposicaoFormula").Value
    ' '& #' is a formula with no terms, so the result stays 0.
    If Trim(lcDsFormula) = "& #" Then
        Exit Function
    End If

    glcForm_INCI_ValorEtapa = 0
    glcForm_INCI_ValorEtapaAnt = 0
    lcParenteses = 0
    lcPosicao = 0

    ' The text starts with '&', a space and the first operator. Each term is a two-character type,
    ' a four-character code and a two-digit month. It is followed by '#', by '&' plus an operator
    ' that opens a group, or by the next operator.
    lcDsFormula = Trim(Mid(lcDsFormula, 3))
    glcForm_INCI_tpOperacaoAtual = Mid(lcDsFormula, 1, 1)

    lcDsFormula = Trim(Mid(lcDsFormula, 2))
    ' This first pass only collects each term's code into a comma list for the IN filter below;
    ' the '@' branch skips past the '@?' marker instead.
    Do While True
        If InStr(glcForm_INCI_tpLancamentoAtual, "@") > 0 Then
            lcDsFormula = Trim(Mid(lcDsFormula, InStr(lcDsFormula, "@?") + 2))
        Else
            lcDsFormula = Trim(Mid(lcDsFormula, 3))
            lcVerbaAtualizada = lcVerbaAtualizada + Mid(lcDsFormula, 1, 4) + ","
            lcDsFormula = Trim(Mid(lcDsFormula, 5))
            glcForm_INCI_inMesReferAtual = CShort(Mid(lcDsFormula, 1, 2))
            lcDsFormula = Trim(Mid(lcDsFormula, 3))
        End If

        If Mid(lcDsFormula, 1, 1) = "#" Then
            Exit Do
        ElseIf Mid(lcDsFormula, 1, 1) = "&" Then
            lcDsFormula = Trim(Mid(lcDsFormula, 3))
            lcOperacaoAnterior = Mid(lcDsFormula, 1, 1)
            lcDsFormula = Trim(Mid(lcDsFormula, 2))
        Else
            glcForm_INCI_tpOperacaoAtual = Mid(lcDsFormula, 1, 1)
            lcDsFormula = Trim(Mid(lcDsFormula, 2))
        End If
    Loop


    ' Rereads the untouched formula for the evaluating pass.
    lcDsFormula = CStr(glbSnapShot.Item("dsComposicaoFormula").Value)
    glbSnapShot.Close()

    GlcValorEtapa_INCI_C = 0
    GlcValorEtapa_INCI_D = 0


    ' Loads this contract's rows for the competence, calculation and habilitation whose verba
    ' appears in the formula, together with the verba's category. Ordering by verba, then
    ' inRetificacao, keeps each verba's rows together for the duplicate guard below.
    glbSQL = "SELECT FichaFinanceira.*,tpCategoria" & " FROM FichaFinanceira,Verba"

    glbSQL = glbSQL + " Where (cdMatricula = " + CStr(PcdMatricula)
    glbSQL = glbSQL + " and sqContrato = " + CStr(PsqContrato) + ")"
    ' The date is written as a month-first literal between '#' delimiters.
    glbSQL = glbSQL + " and dtCompetencia = #" + VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) + "#"

    glbSQL = glbSQL + " and (tpCalculo = " + CStr(PtpCalculo)
    glbSQL = glbSQL + " and sqHabilitacao = " + CStr(PsqHabilitacao) + ")"

    ' Drops the trailing comma of the code list.
    glbSQL = glbSQL + " and FichaFinanceira.cdVerba IN (" + Mid(lcVerbaAtualizada, 1, VB6Methods.Len6(lcVerbaAtualizada) - 1) + ")"

    glbSQL = glbSQL + " and Verba.cdVerba = FichaFinanceira.cdVerba"

    glbSQL = glbSQL + " order by FichaFinanceira.cdVerba,inRetificacao"

    If Not supCreateRecordset(glbSQL, 0,
                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                            glbPlataforma, rcFichaFinanceira) Then
        Exit Function
    End If


    lcDsFormula = Trim(Mid(lcDsFormula, 3))
    glcForm_INCI_tpOperacaoAtual = Mid(lcDsFormula, 1, 1)

    lcDsFormula = Trim(Mid(lcDsFormula, 2))
    Do While True
        ' Parses one term. If an '@' appears in its type, the next two characters become the type,
        ' and the text through '@?' is kept in glcForm_INCI_Substituido.
        glcForm_INCI_tpLancamentoAtual = Mid(lcDsFormula, 1, 2)

        If InStr(glcForm_INCI_tpLancamentoAtual, "@") > 0 Then
            glcForm_INCI_tpLancamentoAtual = Mid(lcDsFormula, 3, 2)
            glcForm_INCI_Substituido = Mid(lcDsFormula, 1, InStr(lcDsFormula, "@?") + 2)
            lcDsFormula = Trim(Mid(lcDsFormula, InStr(lcDsFormula, "@?") + 2))
        Else
            lcDsFormula = Trim(Mid(lcDsFormula, 3))
            glcForm_INCI_cdConteudoAtual = CShort(Mid(lcDsFormula, 1, 4))
            lcDsFormula = Trim(Mid(lcDsFormula, 5))
            glcForm_INCI_inMesReferAtual = CShort(Mid(lcDsFormula, 1, 2))
            lcDsFormula = Trim(Mid(lcDsFormula, 3))
        End If

        ' Accumulators hold one term at a time; FormulaGeral consumes them right after.
        glcValorAux_INCI = 0

        glcValorAux_INCI_P = 0
        glcValorAux_INCI_N = 0
        glcValorAux_INCI_PD = 0
        glcValorAux_INCI_ND = 0
        glcValorAux_INCI_PC = 0
        glcValorAux_INCI_NC = 0

        ' Only VM, VI and CT terms contribute. Any other type skips straight to the operator
        ' handling, so FormulaGeral is not called for it.
        Select Case glcForm_INCI_tpLancamentoAtual
            Case "VM", "VI", "CT"
            Case Else
                GoTo CalculoOK
        End Select

        ' Each term rescans all rows from the start.
        If rcFichaFinanceira.RecordCount > 0 Then
            rcFichaFinanceira.MoveFirst()
        End If

        lcGVBCategoria = ""
        lcGAno = ""
        lcGVerba = 0
        lcGValor = 0

        Do While Not rcFichaFinanceira.EOF
            ' Duplicate guard for a verba whose glbVerbas13Slr entry equals its own code. Rows
            ' after its 'B' row that repeat the 'B' VlMensal (VM) or VlIntegral (VI) are skipped.
            ' Example: 'B' 500 then 'C' 500 counts only the 500 from 'B'.
            If VB6ArrayMethods.UBound6(glbVerbas13Slr, 1) > 0 Then
                If glbVerbas13Slr(rcFichaFinanceira.Item("cdverba").Value) = rcFichaFinanceira.Item("cdverba").Value And rcFichaFinanceira.Item("inRetificacao").Value <> "B" Then
                    If lcGVerba = rcFichaFinanceira.Item("cdverba").Value AndAlso lcGAno = "B" Then
                        If glcForm_INCI_tpLancamentoAtual = "VM" Then
                            If lcGValor = rcFichaFinanceira.Item("VlMensal").Value Then
                                GoTo ProximoRegistro
                            End If
                        ElseIf glcForm_INCI_tpLancamentoAtual = "VI" AndAlso lcGValor = rcFichaFinanceira.Item("VlIntegral").Value Then
                            GoTo ProximoRegistro
                        End If
                    End If
                End If
            End If
            ' Remembers this row so the guard can compare the next row with it.
            lcGVerba = rcFichaFinanceira.Item("cdverba").Value
            lcGAno = rcFichaFinanceira.Item("inRetificacao").Value

            If glcForm_INCI_tpLancamentoAtual = "VM" Then
                lcGValor = rcFichaFinanceira.Item("VlMensal").Value
            ElseIf glcForm_INCI_tpLancamentoAtual = "VI" Then
                lcGValor = rcFichaFinanceira.Item("VlIntegral").Value
            End If
InconsistFolhaRest:

            If glcForm_INCI_tpLancamentoAtual = "VM" Or glcForm_INCI_tpLancamentoAtual = "VI" Then

                ' Only rows of the term's own code count, and only for month 0; a month offset
                ' reads the earlier month below instead.
                If glcForm_INCI_cdConteudoAtual = rcFichaFinanceira.Item("cdverba").Value And glcForm_INCI_inMesReferAtual = 0 Then
                    lcGVBCategoria = rcFichaFinanceira.Item("TpCategoria").Value
                    ' 'B' rows feed the term value. 'D' rows and every other kind feed the
                    ' rectification accumulators only when rectification is on, split by whether
                    ' the operator is '+'.
                    If rcFichaFinanceira.Item("inRetificacao").Value = "B" Then
                        glcValorAux_INCI = glcValorAux_INCI + If(glcForm_INCI_tpLancamentoAtual = "VM", rcFichaFinanceira.Item("VlMensal").Value, rcFichaFinanceira.Item("VlIntegral").Value)
                    ElseIf rcFichaFinanceira.Item("inRetificacao").Value = "D" Then
                        If lcFichaRect Then
                            If glcForm_INCI_tpOperacaoAtual = "+" Then
                                glcValorAux_INCI_PD = glcValorAux_INCI_PD + If(glcForm_INCI_tpLancamentoAtual = "VM", rcFichaFinanceira.Item("VlMensal").Value, rcFichaFinanceira.Item("VlIntegral").Value)
                            Else
                                glcValorAux_INCI_ND = glcValorAux_INCI_ND + If(glcForm_INCI_tpLancamentoAtual = "VM", rcFichaFinanceira.Item("VlMensal").Value, rcFichaFinanceira.Item("VlIntegral").Value)
                            End If
                        End If
                    Else
                        If lcFichaRect Then
                            If glcForm_INCI_tpOperacaoAtual = "+" Then
                                glcValorAux_INCI_PC = glcValorAux_INCI_PC + If(glcForm_INCI_tpLancamentoAtual = "VM", rcFichaFinanceira.Item("VlMensal").Value, rcFichaFinanceira.Item("VlIntegral").Value)
                            Else
                                glcValorAux_INCI_NC = glcValorAux_INCI_NC + If(glcForm_INCI_tpLancamentoAtual = "VM", rcFichaFinanceira.Item("VlMensal").Value, rcFichaFinanceira.Item("VlIntegral").Value)
                            End If
                        End If
                    End If
                    ' glcDtPagto ends up with the payment date of the last matching row.
                    glcDtPagto = rcFichaFinanceira.Item("dtPagamento").Value
                End If
            End If
ProximoRegistro:
            rcFichaFinanceira.MoveNext()
        Loop

        ' A constant term takes the VlConstante of its code; a missing constant leaves the term at
        ' 0.
        If glcForm_INCI_tpLancamentoAtual = "CT" Then
            glbSQL = "Select * from ConstanteCalculo"
            glbSQL = glbSQL + " where CdConstante = " + CStr(glcForm_INCI_cdConteudoAtual)
            If Not supCreateRecordset(glbSQL, 0,
                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                        glbPlataforma) Then
                Exit Function
            End If

            If Not glbSnapShot.EOF Then
                glcValorAux_INCI = glbSnapShot.Item("VlConstante").Value
            End If

            glbSnapShot.Close()
        End If

        ' A nonzero month offset adds the 'B' row of the same code from that many months before
        ' PData; for example, offset 2 with PData in March reads January. VM reads vlMensal, and
        ' any other type reads vlIntegral.
        If glcForm_INCI_inMesReferAtual Then
            glbSQL = "SELECT vlMensal,vlIntegral FROM FichaFinanceira"
            glbSQL = glbSQL + " Where (cdMatricula = " + CStr(PcdMatricula)
            glbSQL = glbSQL + " and sqContrato = " + CStr(PsqContrato) + ")"
            glbSQL = glbSQL + " and dtCompetencia = #" + VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", glcForm_INCI_inMesReferAtual * -1, PData), "mm/dd/yyyy", 0, 0) + "#"
            glbSQL = glbSQL + " and (tpCalculo = " + CStr(PtpCalculo)
            glbSQL = glbSQL + " and sqHabilitacao = " + CStr(PsqHabilitacao) + ")"

            glbSQL = glbSQL + " and cdVerba =" + CStr(glcForm_INCI_cdConteudoAtual)
            glbSQL = glbSQL + " and inRetificacao = 'B'"

            If Not supCreateRecordset(glbSQL, 0,
                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                        glbPlataforma) Then
                Exit Function
            End If

            If Not glbSnapShot.EOF Then
                glcValorAux_INCI = glcValorAux_INCI + If(glcForm_INCI_tpLancamentoAtual = "VM", glbSnapShot.Item("VlMensal").Value, glbSnapShot.Item("VlIntegral").Value)
            End If

            glbSnapShot.Close()
        End If

        ' Uses the category of the last matching row; with no match it stays empty and the non-'D'
        ' branch applies.
        FormulaGeral(PinRetificacao, PinProcesso5, lcGVBCategoria)
CalculoOK:
        ' '#' ends the formula, and any open group is first folded into the saved step with the
        ' group's operator. Example: term X, then '&' with '*', then constant k, then '#'. X is
        ' saved, the group computes k, and the end yields X*k when both are positive.
        If Mid(lcDsFormula, 1, 1) = "#" Then
            If lcPosicao = -1 Then
                glcValorAux_INCI = glcForm_INCI_ValorEtapa
                glcForm_INCI_ValorEtapa = glcForm_INCI_ValorEtapaAnt
                glcForm_INCI_tpOperacaoAtual = lcOperacaoAnterior

                FormulaGeral(PinRetificacao, PinProcesso5, lcGVBCategoria)
            End If
            glcForm_INCI_ValorEtapaAnt = glcForm_INCI_ValorEtapa
            Exit Do
        ElseIf Mid(lcDsFormula, 1, 1) = "&" Then
            If lcPosicao = -1 Then
                glcValorAux_INCI = glcForm_INCI_ValorEtapa
                glcForm_INCI_ValorEtapa = glcForm_INCI_ValorEtapaAnt
                glcForm_INCI_tpOperacaoAtual = lcOperacaoAnterior

                FormulaGeral(PinRetificacao, PinProcesso5, lcGVBCategoria)
            Else
                lcPosicao = -1
            End If
            glcForm_INCI_tpOperacaoAtual = "+"
            glcForm_INCI_ValorEtapaAnt = glcForm_INCI_ValorEtapa
            glcForm_INCI_ValorEtapa = 0
            lcDsFormula = Trim(Mid(lcDsFormula, 3))
            lcOperacaoAnterior = Mid(lcDsFormula, 1, 1)
            lcDsFormula = Trim(Mid(lcDsFormula, 2))
            lcParenteses = lcParenteses + 1
        Else
            ' Otherwise the next character is the operator for the following term.
            glcForm_INCI_tpOperacaoAtual = Mid(lcDsFormula, 1, 1)
            lcDsFormula = Trim(Mid(lcDsFormula, 2))
        End If

        If glcForm_INCI_tpLancamentoAtual = "CT" Then GoTo InconsistFolhaRest
    Loop
    rcFichaFinanceira.Close()
    ' Final step value, with any group open at the end already folded back in.
    CalculaIncidenciaContabil = glcForm_INCI_ValorEtapa
End Function

End Module
