' Evaluates the payroll formula text stored for each verba and leaves the result in
' glcForm_ValorEtapa for the verba at the shared index x. CarregaVerbas fills arrayVerbaSequencia
' in calculation order and builds arrayVerbaApontador, which maps a verba code to its slot in
' arrayVerbaFicha; every other method reaches verba data through that two-step lookup.
' CalculaFormula scans the formula token by token and dispatches each two-letter type to a fetch,
' table or rounding method. Those methods either leave an operand in glcValorAux for
' CalculaFormulaGeral to fold into the stage value, or write glcForm_ValorEtapa directly. Stages
' separated by '&' are joined with an operator, and '#' ends the formula. All intermediate state
' lives in module fields and the one shared recordset snpWorkCalculo.
#Region "Imports"

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
#End Region

Module Module1

    ''' <summary>
    ''' SQL text shared by the query methods here; each one rebuilds it from scratch before opening
    ''' snpWorkCalculo.
    ''' </summary>
    Private GlcSqlCalculo As String = ""
    ''' <summary>
    ''' When "S", CalculaFormulaGeral stops adding rescission-time value steps to
    ''' locVlrVerbasSdoSlr.
    ''' </summary>
    Private locInSaldoSalario As String = ""
    ''' <summary>
    ''' Band counter shared by the FormulaFaixa methods. It is also concatenated into the
    ''' "@&lt;n&gt;I", "@&lt;n&gt;%", "@&lt;n&gt;V" and "@&lt;n&gt;O" markers they search for.
    ''' </summary>
    Private Y As Short

    ''' <summary>
    ''' Calculation type code. With 8, CalculaFormulaINSS returns zero, and CalculaFormulaIR returns
    ''' early when tpRegimeIR is "M". With 9, the rescission skip in CalculaFormula does not apply.
    ''' </summary>
    Private glcTipoCalculo As Short
    ''' <summary>
    ''' The value -1, together with a glcDtRescisao that parses as a date, marks a rescission in
    ''' CalculaFormula and CalculaFormulaGeral.
    ''' </summary>
    Private glcRegistroResc As Short
    ''' <summary>
    ''' When "H", multiplication and division in CalculaFormulaGeral round their result to two
    ''' decimals through Format6.
    ''' </summary>
    Private locRefVerbaChamaFormula As String = ""
    ''' <summary>
    ''' Reference date inserted as a "#...#" literal into the INSS table query.
    ''' </summary>
    Private locDataInicial As String = ""
    ''' <summary>
    ''' Payment date CalculaFormulaIR uses to pick the IR table month for verbas 1115 and 1270.
    ''' </summary>
    Private locDtPagtoFerias As String = ""
    ''' <summary>
    ''' Payment date CalculaFormulaIR uses for verbas 1116 and 1271.
    ''' </summary>
    Private locDtPagto13Slr As String = ""
    ''' <summary>
    ''' Operator text parsed from a band's "@&lt;n&gt;O" segment. FormulaFaixaComparaValor adds the
    ''' band value when it is "+" and subtracts it for anything else.
    ''' </summary>
    Private glcOperador As String = ""
    ''' <summary>
    ''' Operand for the next CalculaFormulaGeral call. It can be a fetched value, quantity or hour
    ''' total, an inline constant, a dependent count, or a finished stage value being joined to the
    ''' previous one.
    ''' </summary>
    Private glcValorAux As Double
    ''' <summary>
    ''' Retification amounts fetched together with glcValorAux by FormulaVerbaVlr.
    ''' CalculaFormulaGeral adds or subtracts them depending on the referenced verba's category, and
    ''' for verbas 3242, 3243 and 3244 may post them into other verbas instead.
    ''' </summary>
    Private glcValorAuxC As Double
    Private glcValorAuxD As Double
    ''' <summary>
    ''' Competence date N months before glcDataCalculo. It chooses between the history table and the
    ''' work table and filters the query to that month.
    ''' </summary>
    Private locDataFicha As String = ""
    ''' <summary>
    ''' Running total of rescission-time value steps, including retification adjustments, built by
    ''' CalculaFormulaGeral. It grows only while locInSaldoSalario is not "S".
    ''' </summary>
    Private locVlrVerbasSdoSlr As Double

    ''' <summary>
    ''' Single recordset reused by every query here; each method opens, walks and closes it. The
    ''' loops that walk it call only CalculaFormulaGeral inside, and that method never reopens it.
    ''' </summary>
    Private snpWorkCalculo As DAORecordset
    ''' <summary>
    ''' Set True by CalculaFormulaIR when no IR table exists for the payment month.
    ''' </summary>
    Private glcAbortaCalculo As Short

    ''' <summary>
    ''' Floor and ceiling for the "C", "V" and "%" band modes; a bound of 0 is ignored.
    ''' FormulaFaixaComparaPercentual also returns the floor for a band whose percent is 0.
    ''' </summary>
    Private glcValorPiso As Double
    Private glcValorTeto As Double
    ''' <summary>
    ''' Interval, percent and fixed value of the band currently being tested, overwritten on each
    ''' band iteration.
    ''' </summary>
    Private glcValorIntervalo As Double
    Private glcPercentual As Double
    Private glcValor As Double
    ''' <summary>
    ''' Employee recordset supplying cdMatricula and sqContrato to every history query.
    ''' </summary>
    Private sncFuncionario As DAORecordset
    ''' <summary>
    ''' Sequence used with tpCalculo to filter FichaFinanceira rows.
    ''' </summary>
    Private glcSqHabilitacao As Short
    ''' <summary>
    ''' Verba code read from the four characters after a type code; it selects the arrayVerbaFicha
    ''' entry the step reads. An "@" token does not read one, so the previous token's code stays in
    ''' place.
    ''' </summary>
    Private glcForm_cdConteudoAtual As Short
    ''' <summary>
    ''' Month offset read from the two characters after the content code. 0 reads the in-memory
    ''' ficha, 99 reads every stored competence, and any other N reads the single competence N
    ''' months before glcDataCalculo.
    ''' </summary>
    Private glcForm_inMesReferAtual As Short
    Private glcForm_cdverba As String = ""
    ''' <summary>
    ''' Copy of a stage value truncated to two decimals, taken at the stage whose number equals
    ''' nrEtapaBaseCalculo. CalculaFormulaIR also sets it to its input value.
    ''' </summary>
    Private glcForm_ValorBase As Double
    ''' <summary>
    ''' Value of the previous stage. The table, rounding and clamp steps compute from it, and every
    ''' "&amp;" or "#" overwrites it with the current stage value.
    ''' </summary>
    Private glcForm_ValorEtapaAnt As Double
    ''' <summary>
    ''' Full text of an "@" token, from its first character through the character after "@?". The
    ''' AR, VS and FC steps parse their constants out of it.
    ''' </summary>
    Private glcForm_Substituido As String = ""
    Private glcForm_SubstituidoProximo As String = ""
    ''' <summary>
    ''' "S" after an AR step in the current stage. An AR step already combines the previous stage
    ''' with its own result, so the stage is not joined again at the separator.
    ''' </summary>
    Private glcForm_inArredondamento As String = ""
    Private glcForm_cdConteudoProximo As Short
    ''' <summary>
    ''' Operator (+, -, * or /) that CalculaFormulaGeral applies for the current token.
    ''' </summary>
    Private glcForm_tpOperacaoAtual As String = ""
    ''' <summary>
    ''' Two-letter type code of the current token. CalculaFormulaGeral also reads it to decide
    ''' whether retification amounts take part.
    ''' </summary>
    Private glcForm_tpLancamentoAtual As String = ""
    Private glcForm_tpOperacaoProximo As String = ""
    Private glcForm_TeveLancamento As Short
    Private glcForm_nrDependente As Short

    ''' <summary>
    ''' Returns how much must be added to locvlNormal to reach the next multiple of locvlFator; the
    ''' factor and the quotient are rounded to two decimals first. It returns 0 when the value is
    ''' below 0.01, when the rounded factor is 0, or when the value is already a multiple. Example:
    ''' 123.45 with factor 10 has Int(12.345) = 12, and the rounded quotient is not 12, so the
    ''' result is 13 * 10 - 123.45 = 6.55. With value 120 the result is 0, and with value 5 the
    ''' result is 10 - 5 = 5.
    ''' </summary>
    Public Function Arredondamento(ByVal locvlNormal As Double, ByVal locvlFator As Double) As Double

        Dim locDifAux As Double = 0.0
        Dim locArred As Double = VB6Methods.Format6(locvlFator, "0.00", 0, 0)

        Arredondamento = 0.0

        If Not ((locvlNormal < 0.01) Or (locArred = 0)) Then
            If locvlNormal < locArred Then
                locDifAux = locArred - locvlNormal
            Else
                Dim locAux As Double = Int(locvlNormal / locArred)
                ' Comparing the two-decimal quotient with its integer part treats values within
                ' rounding distance of a multiple as exact. For example, 120.001 / 10 rounds to
                ' 12.00, so nothing is added.
                locDifAux = VB6Methods.Format6(locvlNormal / locArred, "0.00", 0, 0)
                If locDifAux <> locAux Then
                    locDifAux = VB6Methods.Format6(((locAux + 1) * locArred) - locvlNormal, "0.00", 0, 0)
                Else
                    Exit Function
                End If
            End If
            Arredondamento = locDifAux
        End If


    End Function
    ''' <summary>
    ''' Supplies the QD step with the dependent count held in glcDependentesIRRF.
    ''' </summary>
    Public Function CalculaDependenteVerba() As Short

        CalculaDependenteVerba = glcDependentesIRRF

    End Function
    ''' <summary>
    ''' Evaluates the formula of arrayVerbaSequencia(x). The text opens with a two-character
    ''' separator and the first operator, then repeats tokens of an operator, a two-letter type, and
    ''' either a four-character verba code plus a two-character month offset, or an "@" block closed
    ''' by "@?". Example: "&amp; + VI1234 00 #" reads operator "+", type "VI", code 1234 and offset
    ''' 0, then reaches "#". At '&amp;' a stage closes and the next character names the operator
    ''' that joins it to the previous stage; at '#' the last stage closes.
    ''' </summary>
    Public Sub CalculaFormula()

        ' x is a shared index into arrayVerbaSequencia that must point at the verba being
        ' calculated; every method below reads it the same way.
        Dim locFormula As String = arrayVerbaSequencia(x).dsFormula
        ' Holds -1 once a stage has been closed, meaning the next closed stage must be joined to
        ' the previous one. The FC, IR, IF and II steps clear it because they already compute from
        ' the previous stage.
        Dim locArredondamento As Short = False
        ' Operator read after each '&'. It is used when the stage that follows is joined to the
        ' previous stage value.
        Dim locPosicao As String = ""
        ' Zero-based stage counter, compared with nrEtapaBaseCalculo and nrEtapaComplemento. Those
        ' fields default to -1 when null, so they then never match.
        Dim locEtapaAtual As Short = 0

        glcForm_ValorComplemento = 0.0
        glcForm_ValorBase = 0.0
        glcForm_ValorEtapa = 0.0
        glcForm_ValorEtapaAnt = 0.0
        glcForm_tpOperacaoProximo = ""

        ' A formula consisting only of "& #" has no steps, so the outputs keep the zeros set
        ' above.
        If Trim(locFormula) = "& #" Then
            Exit Sub
        End If

        ' Drops the leading separator pair and keeps the first operator for the first token,
        ' because a fresh stage starts from zero.
        locFormula = Trim(Mid(locFormula, 3))
        glcForm_tpOperacaoAtual = Mid(locFormula, 1, 1)
        locFormula = Trim(Mid(locFormula, 2))

        'Seleciona Operadores matemáticos
        Do
            glcForm_tpLancamentoAtual = Mid(locFormula, 1, 2)
            ' Tokens whose first two characters contain "@" carry an inline constant. Characters
            ' 3-4 are the type and the payload follows up to "@?". The character after "@?" stays
            ' at the head of locFormula as the next operator or separator.
            If InStr(glcForm_tpLancamentoAtual, "@") > 0 Then
                glcForm_tpLancamentoAtual = Mid(locFormula, 3, 2)
                glcForm_Substituido = Mid(locFormula, 1, InStr(locFormula, "@?") + 2)
                locFormula = Trim(Mid(locFormula, InStr(locFormula, "@?") + 2))
            Else
                ' Plain token: the type is skipped, then the four-character code and two-character
                ' offset are taken with Trim between them, and both convert implicitly to Short.
                locFormula = Trim(Mid(locFormula, 3))
                glcForm_cdConteudoAtual = Mid(locFormula, 1, 4)
                locFormula = Trim(Mid(locFormula, 5))
                glcForm_inMesReferAtual = Mid(locFormula, 1, 2)
                locFormula = Trim(Mid(locFormula, 3))

            End If

            ' The step is skipped only when all three hold: the calculation is a rescission,
            ' glcTipoCalculo is not 9, and the referenced verba's cdverbaOrigem is 1109. The
            ' separator handling further down still runs for a skipped step.
            If Not (VB6Methods.IsDate6(glcDtRescisao) And glcRegistroResc = -1) OrElse glcTipoCalculo = 9 OrElse arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).cdverbaOrigem <> 1109 Then

                'Série só tem as rubricas de  "A Receber" e "A descontar " de salário no caso de Ferias e 13.

                If (arrayVerbaSequencia(x).cdVerba = 3242 Or arrayVerbaSequencia(x).cdVerba = 3243 Or arrayVerbaSequencia(x).cdVerba = 3244) Then
                    ' For verbas 3242, 3243 and 3244, when both the stage value and the previous
                    ' stage value are still zero, the stage starts from the verba's own vlIntegral
                    ' instead of zero.
                    If glcForm_ValorEtapa = 0 And glcForm_ValorEtapaAnt = 0 Then
                        glcForm_ValorEtapa = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral
                    End If
                End If

                'Somente serão executadas as verbas de A RECEBER, A DESCONTAR e BASE DE CALCULO
                glcForm_inArredondamento = "N"
                Select Case glcForm_tpLancamentoAtual

                    Case "AR"

                        ' The payload is character 5 up to the last three characters, which are
                        ' "@?" and the following separator; a 12-character token yields characters
                        ' 5 to 9.
                        glcValorAux = Mid(glcForm_Substituido, 5, VB6Methods.Len6(glcForm_Substituido) - 5 - 2)
                        ' Passes the operator read after the last '&'. With '*' only the rounding
                        ' difference is produced; with any other operator the previous stage value
                        ' is rounded up to the next multiple.
                        CalculaFormulaArredondamento(locPosicao)
                        glcForm_inArredondamento = "S"

                    Case "FC"

                        ' Band steps compute from the previous stage and write the stage value
                        ' directly, so the flag is cleared to stop a second join at the separator.
                        FormulaFaixaCompara()
                        locArredondamento = 0

                    ' CG steps leave the stage unchanged.
                    Case "CG"


                    Case "VS"

                        ' VS applies the inline constant with the current operator.
                        glcValorAux = Mid(glcForm_Substituido, 5, VB6Methods.Len6(glcForm_Substituido) - 5 - 2)
                        CalculaFormulaGeral()

                    Case "VB"

                        FormulaVerbaVlr("B")

                    Case "VM" 'Valor Mensal

                        FormulaVerbaVlr("M")

                    Case "VI" 'Valor Integral

                        FormulaVerbaVlr("I")

                    Case "QM" ' Quantidade Mensal

                        FormulaVerbaQtd("M")

                    Case "QI" 'Quantidade Integral

                        FormulaVerbaQtd("I")

                    Case "HM" 'Horas Mensal

                        ' A zero content code leaves the stage unchanged for hour steps.
                        If glcForm_cdConteudoAtual = 0 Then Exit Select
                        FormulaVerbaHrs("M")

                    Case "HI" 'Horas Integral

                        If glcForm_cdConteudoAtual = 0 Then Exit Select
                        FormulaVerbaHrs("I")

                    Case "VL" 'Valor Integral Limite sem Desconto de RSR

                        ' VL uses the calculated verba's own integral value, not the referenced
                        ' verba's.
                        glcValorAux = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral
                        CalculaFormulaGeral()

                    Case "IR" 'Formula do IR

                        CalculaFormulaIR()
                        locArredondamento = 0

                    Case "IF" 'Formula do INSS Folha

                        CalculaFormulaINSS("F")
                        locArredondamento = 0

                    Case "II" 'Formula do INSS Integral

                        CalculaFormulaINSS("I")
                        locArredondamento = 0

                    Case "QD" 'Formula da Quantidade de Dependentes

                        ' Without a content code, QD falls back to the calculated verba, and the
                        ' dependent count is also kept as the complement value.
                        If glcForm_cdConteudoAtual = 0 Then
                            glcForm_cdConteudoAtual = arrayVerbaSequencia(x).cdVerba
                        End If
                        glcValorAux = CalculaDependenteVerba()
                        glcForm_ValorComplemento = glcValorAux
                        CalculaFormulaGeral()

                    Case "ZN"

                        ' A negative previous stage makes both the previous and the current stage
                        ' zero.
                        If glcForm_ValorEtapaAnt < 0 Then
                            glcForm_ValorEtapaAnt = 0.0
                            glcForm_ValorEtapa = 0.0
                        End If

                    Case "ZP" ' Verba de Dedução de Piso

                        ' ZP zeroes both stage values when the referenced verba already holds a
                        ' positive integral value.
                        If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegral > 0 Then
                            glcForm_ValorEtapaAnt = 0.0
                            glcForm_ValorEtapa = 0.0
                        End If

                End Select

            End If


            ' '#' ends the formula. The base and complement snapshots are taken, the last stage is
            ' joined if needed, and the result is left in both glcForm_ValorEtapa and
            ' glcForm_ValorEtapaAnt.
            If Mid(locFormula, 1, 1) = "#" Then

                'Muda a verba de base de cálculo
                If arrayVerbaSequencia(x).nrEtapaBaseCalculo = locEtapaAtual Then
                    ' Snapshots are taken before the join below, so base and complement hold the
                    ' stage's own value truncated to two decimals, not the joined total.
                    glcForm_ValorBase = TruncaDecimal(glcForm_ValorEtapa, 2)
                End If

                'Muda a verba de complemento
                If arrayVerbaSequencia(x).nrEtapaComplemento = locEtapaAtual Then
                    glcForm_ValorComplemento = TruncaDecimal(glcForm_ValorEtapa, 2)
                End If

                'Verifica se teve arredondamento

                If glcForm_inArredondamento = "N" And locArredondamento = -1 Then
                    glcValorAux = glcForm_ValorEtapa
                    glcForm_ValorEtapa = glcForm_ValorEtapaAnt
                    glcForm_tpOperacaoAtual = locPosicao
                    CalculaFormulaGeral()
                End If

                ' Keeps the final value in the previous-stage field as well as the stage field.
                glcForm_ValorEtapaAnt = glcForm_ValorEtapa

                Exit Do

            ElseIf Mid(locFormula, 1, 1) = "&" Then


                'Muda a verba de base de cálculo
                If arrayVerbaSequencia(x).nrEtapaBaseCalculo = locEtapaAtual Then
                    ' Same snapshot rule as at '#': the stage's own value, before any join.
                    glcForm_ValorBase = TruncaDecimal(glcForm_ValorEtapa, 2)
                End If

                'Muda a verba de complemento
                If arrayVerbaSequencia(x).nrEtapaComplemento = locEtapaAtual Then
                    glcForm_ValorComplemento = TruncaDecimal(glcForm_ValorEtapa, 2)
                End If

                ' The first closed stage only sets the flag. Each later stage is joined to the
                ' previous one with locPosicao unless an AR, FC, IR, IF or II step already
                ' combined it.
                If glcForm_inArredondamento = "N" Then
                    If locArredondamento = -1 Then
                        glcValorAux = glcForm_ValorEtapa
                        glcForm_ValorEtapa = glcForm_ValorEtapaAnt
                        glcForm_tpOperacaoAtual = locPosicao
                        CalculaFormulaGeral()
                    Else
                        locArredondamento = -1
                    End If
                End If

                ' A new stage starts at zero with '+', so its first token is added to zero. The
                ' '&' and the character after it are skipped, and the next character is kept as
                ' the joining operator.
                glcForm_tpOperacaoAtual = "+"
                glcForm_ValorEtapaAnt = glcForm_ValorEtapa
                glcForm_ValorEtapa = 0
                locFormula = Trim(Mid(locFormula, 3))
                locPosicao = Mid(locFormula, 1, 1)
                locFormula = Trim(Mid(locFormula, 2))
                ' Advances the stage counter that the base and complement snapshots compare
                ' against.
                locEtapaAtual = locEtapaAtual + 1
            Else
                ' Any other leading character is the operator for the next token in the same
                ' stage.
                glcForm_tpOperacaoAtual = Mid(locFormula, 1, 1)
                locFormula = Trim(Mid(locFormula, 2))
            End If
        Loop

    End Sub
    ''' <summary>
    ''' Applies an AR step to the previous stage value using the factor in glcValorAux. With '*' the
    ''' stage receives only the amount needed to reach the next multiple; with any other operator it
    ''' receives the rounded-up value, e.g. 123.45 with factor 10 becomes 130.
    ''' </summary>
    Public Sub CalculaFormulaArredondamento(ByVal POperacao As String)


        Select Case POperacao
            Case "*"
                glcForm_ValorEtapa = Arredondamento(glcForm_ValorEtapaAnt, glcValorAux)
            Case Else
                glcForm_ValorEtapa = Arredondamento(glcForm_ValorEtapaAnt, glcValorAux) + glcForm_ValorEtapaAnt
        End Select
    End Sub
    ''' <summary>
    ''' Applies glcValorAux to glcForm_ValorEtapa with the current operator; operators other than +
    ''' - * / change nothing. For '+' and '-' on VI, VM, VB, QI and QM tokens, retification amounts
    ''' take part. With a 'D'-category referenced verba, glcValorAuxD goes with the main value and
    ''' glcValorAuxC against it; otherwise the reverse. For calculated verba 3243 the C amount is
    ''' posted into verbas 3242 and 1155 instead. For 3242 or 3244 the D amount is posted into 3243.
    ''' </summary>
    Public Sub CalculaFormulaGeral()

        If glcForm_tpOperacaoAtual = "+" Then

            If glcForm_tpLancamentoAtual = "VI" Or _
               glcForm_tpLancamentoAtual = "VM" Or _
               glcForm_tpLancamentoAtual = "VB" Or _
               glcForm_tpLancamentoAtual = "QI" Or _
               glcForm_tpLancamentoAtual = "QM" Then

                ' Deduction-category referenced verba: the D amount goes with the main value and
                ' the C amount against it.
                If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).TpCategoria.Value = "D" Then

                    If arrayVerbaSequencia(x).cdVerba = 3243 Then

                        ' A referenced verba with inHabilitadoProcesso "S" contributes no
                        ' retification amounts.
                        If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).inHabilitadoProcesso.Value = "S" Then
                            glcValorAuxC = 0
                            glcValorAuxD = 0
                        End If

                        glcForm_ValorEtapa = glcForm_ValorEtapa + glcValorAux

                        'Verifica se é para somar as Retificações e Complementos
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                            glcForm_ValorEtapa = glcForm_ValorEtapa + glcValorAuxD

                            ' Posts the C amount into verba 3242's integral and monthly values,
                            ' resets its base to the new integral, and copies all three to verba
                            ' 1155. Example: a 3242 integral of 500 with C of 20 becomes 520, and
                            ' 1155 then also shows 520.
                            If glcValorAuxC > 0 Then
                                arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlIntegral + glcValorAuxC

                                arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlMensal + glcValorAuxC

                                arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlIntegral

                                arrayVerbaFicha(arrayVerbaApontador(1155).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlIntegral
                                arrayVerbaFicha(arrayVerbaApontador(1155).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlMensal
                                arrayVerbaFicha(arrayVerbaApontador(1155).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlBaseCalculo

                            End If
                        End If

                        ' In a rescission whose referenced verba is marked "R", and while
                        ' locInSaldoSalario is not "S", the main amount plus D minus C is also
                        ' accumulated into locVlrVerbasSdoSlr.
                        If VB6Methods.IsDate6(glcDtRescisao) And glcRegistroResc = -1 And locInSaldoSalario <> "S" And arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).inHabilitadoProcesso.Value = "R" Then

                            locVlrVerbasSdoSlr = locVlrVerbasSdoSlr + glcValorAux

                            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                                locVlrVerbasSdoSlr = locVlrVerbasSdoSlr + glcValorAuxD
                                locVlrVerbasSdoSlr = locVlrVerbasSdoSlr - glcValorAuxC
                            End If
                        End If

                    Else
                        ' Other calculated verbas add the main amount plus D minus C. Example:
                        ' operand 100, D 5 and C 20 add 85.
                        glcForm_ValorEtapa = glcForm_ValorEtapa + glcValorAux

                        'Verifica se é para somar as Retificações e Complementos
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                            glcForm_ValorEtapa = glcForm_ValorEtapa + glcValorAuxD
                            glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAuxC
                        End If

                    End If

                Else

                    ' Non-deduction referenced verba: for calculated verbas 3242 and 3244 the C
                    ' amount joins the main value, and a positive D amount is posted into verba
                    ' 3243's integral and monthly values.
                    If arrayVerbaSequencia(x).cdVerba = 3242 Or arrayVerbaSequencia(x).cdVerba = 3244 Then

                        If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).inHabilitadoProcesso.Value = "S" Then
                            glcValorAuxC = 0
                            glcValorAuxD = 0
                        End If

                        glcForm_ValorEtapa = glcForm_ValorEtapa + glcValorAux

                        'Verifica se é para somar as Retificações e Complementos
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                            glcForm_ValorEtapa = glcForm_ValorEtapa + glcValorAuxC

                            If glcValorAuxD > 0 Then
                                arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlIntegral + glcValorAuxD
                                arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlMensal + glcValorAuxD
                            End If
                        End If


                        ' Rescission total here takes the main amount plus C minus D, the mirror
                        ' of the deduction branch.
                        If VB6Methods.IsDate6(glcDtRescisao) And glcRegistroResc = -1 And locInSaldoSalario <> "S" And arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).inHabilitadoProcesso.Value = "R" Then

                            locVlrVerbasSdoSlr = locVlrVerbasSdoSlr + glcValorAux

                            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                                locVlrVerbasSdoSlr = locVlrVerbasSdoSlr + glcValorAuxC
                                locVlrVerbasSdoSlr = locVlrVerbasSdoSlr - glcValorAuxD
                            End If
                        End If
                    Else
                        ' Example: operand 100, C 20 and D 5 add 115.
                        glcForm_ValorEtapa = glcForm_ValorEtapa + glcValorAux

                        'Verifica se é para somar as Retificações e Complementos
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                            glcForm_ValorEtapa = glcForm_ValorEtapa + glcValorAuxC
                            glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAuxD
                        End If

                    End If


                End If
            Else

                ' Other token types, such as constants, hours, counts and stage joins, are added
                ' as they are.
                glcForm_ValorEtapa = glcForm_ValorEtapa + glcValorAux

            End If

        ElseIf glcForm_tpOperacaoAtual = "-" Then


            ' Mirrors the '+' branch with every sign reversed, including the amounts posted into
            ' verbas 3242, 1155 and 3243 and the changes to locVlrVerbasSdoSlr.
            If glcForm_tpLancamentoAtual = "VI" Or _
            glcForm_tpLancamentoAtual = "VM" Or _
            glcForm_tpLancamentoAtual = "VB" Or _
               glcForm_tpLancamentoAtual = "QI" Or _
               glcForm_tpLancamentoAtual = "QM" Then


                If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).TpCategoria.Value = "D" Then

                    If arrayVerbaSequencia(x).cdVerba = 3243 Then

                        If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).inHabilitadoProcesso.Value = "S" Then
                            glcValorAuxC = 0
                            glcValorAuxD = 0
                        End If

                        glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAux

                        'Verifica se é para somar as Retificações e Complementos
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                            glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAuxD

                            If glcValorAuxC > 0 Then
                                arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlIntegral - glcValorAuxC
                                arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlMensal - glcValorAuxC
                                arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlIntegral
                                arrayVerbaFicha(arrayVerbaApontador(1155).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlIntegral
                                arrayVerbaFicha(arrayVerbaApontador(1155).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlMensal
                                arrayVerbaFicha(arrayVerbaApontador(1155).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlBaseCalculo
                            End If
                        End If

                        If VB6Methods.IsDate6(glcDtRescisao) And glcRegistroResc = -1 And locInSaldoSalario <> "S" And arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).inHabilitadoProcesso.Value = "R" Then

                            locVlrVerbasSdoSlr = locVlrVerbasSdoSlr - glcValorAux

                            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                                locVlrVerbasSdoSlr = locVlrVerbasSdoSlr - glcValorAuxD
                                locVlrVerbasSdoSlr = locVlrVerbasSdoSlr + glcValorAuxC
                            End If
                        End If
                    Else

                        glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAux

                        'Verifica se é para somar as Retificações e Complementos
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                            glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAuxD
                            glcForm_ValorEtapa = glcForm_ValorEtapa + glcValorAuxC
                        End If

                    End If

                Else

                    If arrayVerbaSequencia(x).cdVerba = 3242 Or arrayVerbaSequencia(x).cdVerba = 3244 Then
                        If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).inHabilitadoProcesso.Value = "S" Then
                            glcValorAuxC = 0
                            glcValorAuxD = 0
                        End If
                        glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAux

                        'Verifica se é para somar as Retificações e Complementos
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                            glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAuxC

                            If glcValorAuxD > 0 Then
                                arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlIntegral - glcValorAuxD
                                arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlMensal - glcValorAuxD
                            End If
                        End If

                        If VB6Methods.IsDate6(glcDtRescisao) And glcRegistroResc = -1 And locInSaldoSalario <> "S" And arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).inHabilitadoProcesso.Value = "R" Then

                            locVlrVerbasSdoSlr = locVlrVerbasSdoSlr - glcValorAux

                            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                                locVlrVerbasSdoSlr = locVlrVerbasSdoSlr - glcValorAuxC
                                locVlrVerbasSdoSlr = locVlrVerbasSdoSlr + glcValorAuxD
                            End If
                        End If
                    Else

                        glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAux

                        'Verifica se é para somar as Retificações e Complementos
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                            glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAuxC
                            glcForm_ValorEtapa = glcForm_ValorEtapa + glcValorAuxD
                        End If

                    End If
                End If
            Else
                    glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAux
            End If

        ElseIf glcForm_tpOperacaoAtual = "*" Then


            ' Both sides must be positive; a zero or negative stage value or operand gives 0. A
            ' stage whose first token is multiplied therefore stays 0, because each stage starts
            ' at zero.
            If glcForm_ValorEtapa > 0 And glcValorAux > 0 Then
                If locRefVerbaChamaFormula = "H" Then
                    glcForm_ValorEtapa = VB6Methods.Format6(glcForm_ValorEtapa * glcValorAux, "0.00", 0, 0)
                Else
                    glcForm_ValorEtapa = glcForm_ValorEtapa * glcValorAux
                End If
            Else
                glcForm_ValorEtapa = 0
            End If

        ElseIf glcForm_tpOperacaoAtual = "/" Then


            ' The positive check also keeps a zero divisor from being used; the result is 0
            ' instead.
            If glcForm_ValorEtapa > 0 And glcValorAux > 0 Then
                If locRefVerbaChamaFormula = "H" Then
                    glcForm_ValorEtapa = VB6Methods.Format6(glcForm_ValorEtapa / glcValorAux, "0.00", 0, 0)
                Else
                    glcForm_ValorEtapa = glcForm_ValorEtapa / glcValorAux
                End If
            Else
                glcForm_ValorEtapa = 0
            End If

        End If

    End Sub
    ''' <summary>
    ''' Looks up a rate from the INSS table for locDataInicial and leaves it in glcForm_ValorEtapa:
    ''' 'F' reads pcEmpregado and 'I' reads pcIR, and any other type leaves 0. Rows are scanned in
    ''' the order the recordset returns them, and the first whose VlFinalIntervalo is at least the
    ''' previous stage value wins. When none qualifies, the last row's rate remains. The stored
    ''' column value is returned as is, without being applied to the previous stage.
    ''' </summary>
    Public Sub CalculaFormulaINSS(ByVal PTipo)

        glcForm_ValorEtapa = 0

        ' Somente realiza o código se não for Finalização, porque não haverá mais INSS
        ' na próxima remuneração.
        If glcTipoCalculo = 8 Then Exit Sub

        GlcSqlCalculo = "SELECT * FROM INSS"
        GlcSqlCalculo = GlcSqlCalculo & " WHERE ((DtReferencia=#" & locDataInicial & "# ))"

        ' A failed query leaves the zero set above.
        If Not supCreateRecordset(GlcSqlCalculo, 0, glbDatabase, glbDataBaseODBC, DB_OPEN_SNAPSHOT, glbPlataforma, snpWorkCalculo) Then Exit Sub

        Do While Not snpWorkCalculo.EOF

            If PTipo = "F" Then
                glcForm_ValorEtapa = snpWorkCalculo("pcEmpregado").Value
            ElseIf PTipo = "I" Then
                glcForm_ValorEtapa = snpWorkCalculo("pcIR").Value
            End If

            ' The rate is assigned before the test, so the matching row's rate is the one kept
            ' when the loop exits.
            If glcForm_ValorEtapaAnt <= snpWorkCalculo("VlFinalIntervalo").Value Then
                Exit Do
            End If

            Call snpWorkCalculo.MoveNext()

        Loop

        snpWorkCalculo.Close()
    End Sub
    ''' <summary>
    ''' Computes IR on the previous stage value from the IR table of the payment month. The first
    ''' IntervaloIR row whose VlFinalIntervalo is at least that value gives value * PcIntervalo /
    ''' 100 - VlDeduzir, and PcIntervalo becomes the complement. Example: 3000 in a band of 15 with
    ''' 300 to deduct gives 450 - 300 = 150. Results below vlPiso become 0, except for verba 1116.
    ''' </summary>
    Public Sub CalculaFormulaIR()
        Dim locDtPagto As String = ""
        'Finalização não paga IRRF
        Select Case arrayVerbaSequencia(x).cdVerba
            Case 1114, 1269
                locDtPagto = locDtPagtoFolha
            Case 1115, 1270
                locDtPagto = locDtPagtoFerias
            Case 1116, 1271
                locDtPagto = locDtPagto13Slr
            Case Else
                locDtPagto = locDtPagtoFolha
        End Select

        ' For type 8 under regime "M", the method returns before touching the stage or base
        ' values.
        If (glcTipoCalculo = 8 And snpInstalacaoGeral("tpRegimeIR").Value = "M") Then Exit Sub


        GlcSqlCalculo = "SELECT IR.*, IntervaloIR.*"
        GlcSqlCalculo = GlcSqlCalculo & " FROM IR"
        GlcSqlCalculo = GlcSqlCalculo & " INNER JOIN IntervaloIR"
        GlcSqlCalculo = GlcSqlCalculo & "    ON IR.DtReferencia = IntervaloIR.DtReferencia"
        ' Takes the month and year of the payment date, rebuilds day 01, and formats it as
        ' mm/dd/yyyy for the "#...#" literal. A payment on day 15 of month 3 queries 03/01 of that
        ' year.
        GlcSqlCalculo = GlcSqlCalculo & " Where IR.DtReferencia=#" & VB6Methods.Format6("01/" & VB6Methods.Format6(locDtPagto, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
        If Not supCreateRecordset(GlcSqlCalculo, 0, glbDatabase, glbDataBaseODBC, DB_OPEN_SNAPSHOT, glbPlataforma, snpWorkCalculo) Then Exit Sub
        ' With no table for the month, a line is written to file number 1 and glcAbortaCalculo is
        ' raised; the stage value is not changed.
        If snpWorkCalculo.EOF Then

            'Grava inexistência da tabela
            Call VB6FileMethods.FilePrintLine6(1, "Tabela do IR inexistente para " & Month(locDtPagto) & "/" & Year(locDtPagto))
            glcAbortaCalculo = True
            Exit Sub

        End If

        ' The base is set to the previous stage value before the scan, so it holds even when no
        ' band matches.
        glcForm_ValorBase = glcForm_ValorEtapaAnt

        Do While snpWorkCalculo.EOF = False

            If glcForm_ValorEtapaAnt <= snpWorkCalculo("VlFinalIntervalo").Value Then
                ' The band percent is applied to the whole value, and VlDeduzir then removes the
                ' fixed deduction for that band.
                glcForm_ValorEtapa = ((glcForm_ValorEtapaAnt * snpWorkCalculo("PcIntervalo").Value) / 100)
                glcForm_ValorEtapa = glcForm_ValorEtapa - snpWorkCalculo("VlDeduzir").Value
                glcForm_ValorComplemento = snpWorkCalculo("PcIntervalo").Value
                Exit Do
            Else
                snpWorkCalculo.MoveNext()
            End If
            
        Loop

        ' When no band matched, the recordset is at EOF, so the floor test is skipped and the
        ' stage value is left as it was.
        If Not snpWorkCalculo.EOF AndAlso arrayVerbaSequencia(x).cdVerba <> 1116 Then
            If glcForm_ValorEtapa < snpWorkCalculo("vlPiso").Value Then glcForm_ValorEtapa = 0
        End If

        snpWorkCalculo.Close()

    End Sub
    ''' <summary>
    ''' Builds the lookup structures that every formula method uses. arrayVerbaApontador is indexed
    ''' directly by verba code, and its Apontador holds that verba's slot in arrayVerbaFicha.
    ''' arrayVerbaSequencia lists verbas in sqCalculo then cdVerba order, with formula text and
    ''' stage numbers. Both arrays are filled from slot 1, and the shared x is left at the last
    ''' filled slot.
    ''' </summary>
    Public Sub CarregaVerbas()

        'Maior verba para criar vetor
        GlcSqlCalculo = "Select max(cdVerba) as MaiorVerba from Verba"

        If Not supCreateRecordset(GlcSqlCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma, snpWorkCalculo) Then Exit Sub

        If snpWorkCalculo.EOF = False Then
            ' Sized to the highest code, so any code from 0 to MaiorVerba can be used as an index.
            ReDim arrayVerbaApontador(snpWorkCalculo("MaiorVerba").Value)
        End If

        VB6ArrayMethods.Redim6(arrayVerbaFicha, 0, CInt(snpWorkCalculo("MaiorVerba").Value))
        snpWorkCalculo.Close()

        'Carrega a tabela de formulas
        GlcSqlCalculo = "SELECT Verba.cdVerba, Verba.sqCalculo, verba.tpReferencia, verba.cdFormula AS FormulaVerba, formula.*, tipoMedia.cdtipomedia"
        ' The LEFT JOIN with tipoMedia gives one row per matching media type, so a verba linked to
        ' several media types appears that many times in the sequence.
        GlcSqlCalculo = GlcSqlCalculo & " FROM (Verba LEFT JOIN Formula ON Verba.CdFormula = Formula.CdFormula) LEFT JOIN tipoMedia ON verba.cdverba=tipomedia.cdverbamedia"
        GlcSqlCalculo = GlcSqlCalculo & " ORDER BY Verba.sqCalculo, Verba.cdVerba"

        If Not supCreateRecordset(GlcSqlCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma, snpWorkCalculo) Then Exit Sub

        ' MoveLast then MoveFirst makes the DAO RecordCount reflect the whole snapshot before it
        ' sizes the array.
        snpWorkCalculo.MoveLast(0)
        snpWorkCalculo.MoveFirst()

        ReDim arrayVerbaSequencia(snpWorkCalculo.RecordCount)

        x = 0
        Do While snpWorkCalculo.EOF = False
            x = x + 1

            arrayVerbaSequencia(x).cdVerba = snpWorkCalculo("cdverba").Value
            arrayVerbaSequencia(x).SqCalculo = snpWorkCalculo("sqCalculo").Value
            ' Null defaults: a formula of " ", stage numbers of -1 that never equal the zero-based
            ' stage counter, and media type "0".
            arrayVerbaSequencia(x).dsFormula = If(IsNull(snpWorkCalculo("dsComposicaoFormula").Value), " ", snpWorkCalculo("dsComposicaoFormula").Value)
            arrayVerbaSequencia(x).nrEtapaBaseCalculo = If(IsNull(snpWorkCalculo("nrEtapaBaseCalculo").Value), -1, snpWorkCalculo("nrEtapaBaseCalculo").Value)
            arrayVerbaSequencia(x).nrEtapaComplemento = If(IsNull(snpWorkCalculo("nrEtapaComplemento").Value), -1, snpWorkCalculo("nrEtapaComplemento").Value)
            arrayVerbaSequencia(x).tpMedia = If(IsNull(snpWorkCalculo("cdTipoMedia").Value), "0", snpWorkCalculo("cdTipoMedia").Value) 'A média tem que ser zero
            arrayVerbaSequencia(x).tpReferenciaVerba = snpWorkCalculo("tpReferencia").Value
            arrayVerbaSequencia(x).CdFormula = snpWorkCalculo("FormulaVerba").Value

            snpWorkCalculo.MoveNext()
        Loop
        snpWorkCalculo.Close()

        GlcSqlCalculo = "SELECT Verba.CdVerba,Verba.tpCategoria,Verba.tpReferencia,"
        ' The subquery returns the highest process type linked to the verba, or null when none is
        ' linked.
        GlcSqlCalculo = GlcSqlCalculo & " (select max(VerbaTipoProcesso.cdTipoProcesso) as UltimoProcesso From VerbaTipoProcesso Where VerbaTipoProcesso.cdVerba = Verba.CdVerba) as cdTipoProcesso"
        GlcSqlCalculo = GlcSqlCalculo & " FROM Verba"

        If Not supCreateRecordset(GlcSqlCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma, snpWorkCalculo) Then Exit Sub

        snpWorkCalculo.MoveLast(0)
        snpWorkCalculo.MoveFirst()
        ' Resized to the actual verba count, with slots used from 1.
        VB6ArrayMethods.Redim6(arrayVerbaFicha, 0, snpWorkCalculo.RecordCount)

        x = 0
        Do While snpWorkCalculo.EOF = False
            x = x + 1
            arrayVerbaFicha(x).cdVerba = snpWorkCalculo("cdverba").Value
            arrayVerbaFicha(x).TpCategoria.Value = snpWorkCalculo("TpCategoria").Value
            arrayVerbaFicha(x).TpReferencia.Value = snpWorkCalculo("tpReferencia").Value
            arrayVerbaFicha(x).InHabilitadoMovto.Value = "N"
            arrayVerbaFicha(x).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(x).tpPensao = 0
            arrayVerbaFicha(x).cdBeneficiario = 0
            arrayVerbaFicha(x).inVerbaPensao = 0
            arrayVerbaFicha(x).inVerbaCalendario = 0
            arrayVerbaFicha(x).tpHoraCalendario = 0
            ' Retification amounts count by default for every verba; FormulaVerbaVlr and
            ' CalculaFormulaGeral read this flag on the calculated verba.
            arrayVerbaFicha(x).inSomaRetificacao = True

            ' 'F' verbas get inGravaFicha and inGravaFichaProcesso "S" only when at least one
            ' process type is linked; other categories always get "S".
            If snpWorkCalculo("TpCategoria").Value = "F" Then
                If IsNull(snpWorkCalculo("cdTipoProcesso").Value) Then
                    arrayVerbaFicha(x).inGravaFicha.Value = "N"
                    arrayVerbaFicha(x).inGravaFichaProcesso.Value = "N"
                Else
                    arrayVerbaFicha(x).inGravaFicha.Value = "S"
                    arrayVerbaFicha(x).inGravaFichaProcesso.Value = "S"
                End If
            Else
                arrayVerbaFicha(x).inGravaFicha.Value = "S"
                arrayVerbaFicha(x).inGravaFichaProcesso.Value = "S"
            End If

            ' All working values start at zero or blank, so fetches for verbas with no movement
            ' yield 0.
            arrayVerbaFicha(x).inProporcional.Value = "NNNNN"
            arrayVerbaFicha(x).vlComplemento.Value = " "
            arrayVerbaFicha(x).vlBaseCalculo = 0
            arrayVerbaFicha(x).vlIntegral = 0
            arrayVerbaFicha(x).vlMensal = 0
            arrayVerbaFicha(x).qtIntegral = 0
            arrayVerbaFicha(x).QtMensal = 0
            arrayVerbaFicha(x).vlAuxiliar = 0
            arrayVerbaFicha(x).vlTemporario = 0
            arrayVerbaFicha(x).tpHabilitacao.Value = " "
            ' Maps the code to its slot, so other methods read
            ' arrayVerbaFicha(arrayVerbaApontador(code).Apontador).
            arrayVerbaApontador(snpWorkCalculo("cdverba").Value).Apontador = x

            snpWorkCalculo.MoveNext()

        Loop

        snpWorkCalculo.Close()

    End Sub
    Public Sub FormulaFaixaCompara()

        glcValorAux = 0.0

        glcValorPiso = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@FVP") + 4, InStr(glcForm_Substituido, "@FVT") - (InStr(glcForm_Substituido, "@FVP") + 5))
        glcValorTeto = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@FVT") + 4, InStr(InStr(glcForm_Substituido, "@FVT") + 5, glcForm_Substituido, "@") - (InStr(glcForm_Substituido, "@FVT") + 4))

        Select Case Mid(glcForm_Substituido, 5, 1)

            Case "C" 'Função cascata

                Call FormulaFaixaComparaCascata()

            Case "V"

                Call FormulaFaixaComparaValor()

            Case "%"

                Call FormulaFaixaComparaPercentual()

            Case Else

                'Retorno quando estás ultimas opções estiverem selecionadas
                Call FormulaFaixaRetorno(Mid(glcForm_Substituido, 5, 1))

        End Select

        ' Only the three computed modes are clamped. With floor 50 and ceiling 500, a result of 30
        ' becomes 50 and 800 becomes 500.
        If Mid(glcForm_Substituido, 5, 1) = "C" Or Mid(glcForm_Substituido, 5, 1) = "V" _
                                               Or Mid(glcForm_Substituido, 5, 1) = "%" Then

            If glcValorPiso <> 0 Then
                If glcForm_ValorEtapa < glcValorPiso Then glcForm_ValorEtapa = glcValorPiso
            End If


            If glcValorTeto <> 0 Then
                If glcForm_ValorEtapa > glcValorTeto Then glcForm_ValorEtapa = glcValorTeto
            End If

        End If

    End Sub
    ''' <summary>
    ''' Progressive band calculation. Bands are walked in order; each band the previous stage value
    ''' exceeds contributes its whole interval times its percent, and the band that contains the
    ''' value contributes the remaining saldo times its percent. Example: 1500 with band 1 of 1000
    ''' at 10 and band 2 of 2000 at 20 gives 100 + 500 * 20 / 100 = 200. A band with percent 0
    ''' neither adds nor reduces the saldo, and value beyond the last interval adds nothing.
    ''' </summary>
    Public Sub FormulaFaixaComparaCascata()

        Dim locSaldo As Double
        Dim locTotalPercent As Double
        Dim locTotalValor As Double
        Dim locTanto As Short

        locSaldo = glcForm_ValorEtapaAnt
        ' The band count is the text between '@Q' and '@?'.
        glcValorAux = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@Q") + 2, InStr(InStr(glcForm_Substituido, "@Q") + 2, glcForm_Substituido, "@?") - (InStr(glcForm_Substituido, "@Q") + 2))

        locTanto = glcValorAux

        For Y = 1 To locTanto

            ' Each band field is the text between its own marker and the next: interval after
            ' '@<n>I' up to '@<n>%', percent up to '@<n>V', value up to '@<n>O', and operator up
            ' to the following '@'.
            glcValorIntervalo = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "I") + 2 + VB6Methods.Len6(Y), InStr(InStr(glcForm_Substituido, "@" & Y & "I") + 2 + VB6Methods.Len6(Y), glcForm_Substituido, "@" & Y & "%") - (InStr(glcForm_Substituido, "@" & Y & "I") + 2 + VB6Methods.Len6(Y)))
            glcPercentual = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "%") + 2 + VB6Methods.Len6(Y), InStr(InStr(glcForm_Substituido, "@" & Y & "%") + 2 + VB6Methods.Len6(Y), glcForm_Substituido, "@" & Y & "V") - (InStr(glcForm_Substituido, "@" & Y & "%") + 2 + VB6Methods.Len6(Y)))
            glcValor = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "V") + 2 + VB6Methods.Len6(Y), InStr(InStr(glcForm_Substituido, "@" & Y & "V") + 2 + VB6Methods.Len6(Y), glcForm_Substituido, "@" & Y & "O") - (InStr(glcForm_Substituido, "@" & Y & "V") + 2 + VB6Methods.Len6(Y)))
            glcOperador = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "O") + 2 + VB6Methods.Len6(Y), InStr(InStr(glcForm_Substituido, "@" & Y & "O") + 2 + VB6Methods.Len6(Y), glcForm_Substituido, "@") - (InStr(glcForm_Substituido, "@" & Y & "O") + 2 + VB6Methods.Len6(Y)))

            ' The test compares the original previous stage value, not the remaining saldo, with
            ' each band's interval.
            If glcForm_ValorEtapaAnt <= glcValorIntervalo Then
                'Caso o saldo seja menor que o intervalo
                ' Exemplo: Saldo 1.000,00 e Intervalo 500,00 20%
                '           1.000,00 - 500,00 = 500,00
                '           500,00 ( Saldo dentro do intervalo 1.000,00 ) * 20% = 100

                If glcPercentual Then
                    locTotalPercent = locTotalPercent + glcPercentual
                    locTotalValor = locTotalValor + (locSaldo * glcPercentual / 100)
                End If

                Exit For

            Else
                ' Band passed: its whole interval counts at its percent, and the saldo drops by
                ' the interval, rounded to two decimals.
                If glcPercentual Then
                    locTotalPercent = locTotalPercent + glcPercentual
                    locTotalValor = locTotalValor + (glcValorIntervalo * glcPercentual / 100)
                    locSaldo = VB6Methods.Format6(locSaldo - glcValorIntervalo, "0.00", 0, 0)
                End If

            End If
        Next

        ' The total is rounded to two decimals; the caller then applies the floor and ceiling.
        glcForm_ValorEtapa = VB6Methods.Format6(locTotalValor, "0.00", 0, 0)


    End Sub
    ''' <summary>
    ''' The first band whose interval is at least the previous stage value sets the result to value
    ''' * percent / 100, with the percent kept as the complement, or to the floor when its percent
    ''' is 0. The result is rounded to two decimals. Example: 800 in a band of 1000 at 8 gives
    ''' 64.00. With no matching band the stage value is left unchanged.
    ''' </summary>
    Public Sub FormulaFaixaComparaPercentual()

        Dim locTotalPercent As Short = 0
        Dim locTanto As Short
        glcValorAux = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@Q") + 2, InStr(InStr(glcForm_Substituido, "@Q") + 2, glcForm_Substituido, "@?") - (InStr(glcForm_Substituido, "@Q") + 2))
        locTanto = glcValorAux

        For Y = 1 To locTanto

            glcValorIntervalo = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "I") + 2 + VB6Methods.Len6(Y), InStr(InStr(glcForm_Substituido, "@" & Y & "I") + 2 + VB6Methods.Len6(Y), glcForm_Substituido, "@" & Y & "%") - (InStr(glcForm_Substituido, "@" & Y & "I") + 2 + VB6Methods.Len6(Y)))
            glcPercentual = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "%") + 2 + VB6Methods.Len6(Y), InStr(InStr(glcForm_Substituido, "@" & Y & "%") + 2 + VB6Methods.Len6(Y), glcForm_Substituido, "@" & Y & "V") - (InStr(glcForm_Substituido, "@" & Y & "%") + 2 + VB6Methods.Len6(Y)))
            glcValor = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "V") + 2 + VB6Methods.Len6(Y), InStr(InStr(glcForm_Substituido, "@" & Y & "V") + 2 + VB6Methods.Len6(Y), glcForm_Substituido, "@" & Y & "O") - (InStr(glcForm_Substituido, "@" & Y & "V") + 2 + VB6Methods.Len6(Y)))
            glcOperador = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "O") + 2 + VB6Methods.Len6(Y), InStr(InStr(glcForm_Substituido, "@" & Y & "O") + 2 + VB6Methods.Len6(Y), glcForm_Substituido, "@") - (InStr(glcForm_Substituido, "@" & Y & "O") + 2 + VB6Methods.Len6(Y)))
            
            If glcForm_ValorEtapaAnt <= glcValorIntervalo Then

                ' Marks a match so the loop stops at the first qualifying band.
                locTotalPercent = -1

                If glcPercentual = 0 Then
                    glcForm_ValorEtapa = glcValorPiso
                Else
                    glcForm_ValorComplemento = glcPercentual
                    glcForm_ValorEtapa = (glcForm_ValorEtapaAnt * glcPercentual) / 100
                End If

                glcForm_ValorEtapa = VB6Methods.Format6(glcForm_ValorEtapa, "0.00", 0, 0)

            End If

            If locTotalPercent = -1 Then Exit For
        Next

    End Sub
    ''' <summary>
    ''' The first matching band decides the result. With a percent, the result is value * percent /
    ''' 100 rounded, then plus or minus the band value according to its operator; without a percent,
    ''' it is the band value itself. Example: 2000 at 10 with value 50 and operator '-' gives 200 -
    ''' 50 = 150.00.
    ''' </summary>
    Public Sub FormulaFaixaComparaValor()

        Dim locTotalPercent As Short = 0
        Dim locTanto As Short

        glcValorAux = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@Q") + 2, InStr(InStr(glcForm_Substituido, "@Q") + 2, glcForm_Substituido, "@?") - (InStr(glcForm_Substituido, "@Q") + 2))
        locTanto = glcValorAux

        For Y = 1 To locTanto

            glcValorIntervalo = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "I") + 2 + VB6Methods.Len6(Y), InStr(InStr(glcForm_Substituido, "@" & Y & "I") + 2 + VB6Methods.Len6(Y), glcForm_Substituido, "@" & Y & "%") - (InStr(glcForm_Substituido, "@" & Y & "I") + 2 + VB6Methods.Len6(Y)))
            glcPercentual = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "%") + 2 + VB6Methods.Len6(Y), InStr(InStr(glcForm_Substituido, "@" & Y & "%") + 2 + VB6Methods.Len6(Y), glcForm_Substituido, "@" & Y & "V") - (InStr(glcForm_Substituido, "@" & Y & "%") + 2 + VB6Methods.Len6(Y)))
            glcValor = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "V") + 2 + VB6Methods.Len6(Y), InStr(InStr(glcForm_Substituido, "@" & Y & "V") + 2 + VB6Methods.Len6(Y), glcForm_Substituido, "@" & Y & "O") - (InStr(glcForm_Substituido, "@" & Y & "V") + 2 + VB6Methods.Len6(Y)))
            glcOperador = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "O") + 2 + VB6Methods.Len6(Y), InStr(InStr(glcForm_Substituido, "@" & Y & "O") + 2 + VB6Methods.Len6(Y), glcForm_Substituido, "@") - (InStr(glcForm_Substituido, "@" & Y & "O") + 2 + VB6Methods.Len6(Y)))

            If glcForm_ValorEtapaAnt <= glcValorIntervalo Then

                locTotalPercent = -1

                If glcPercentual <> 0 Then
                    glcForm_ValorEtapa = VB6Methods.Format6(glcForm_ValorEtapaAnt * glcPercentual / 100, "0.00", 0, 0)
                    ' A zero band value leaves the percentage result as it is, whatever the
                    ' operator.
                    If glcValor <> 0 Then
                        If glcOperador = "+" Then
                            glcForm_ValorEtapa = glcForm_ValorEtapa + glcValor
                        Else
                            glcForm_ValorEtapa = glcForm_ValorEtapa - glcValor
                        End If
                    End If
                Else
                    glcForm_ValorEtapa = glcValor
                End If

                glcForm_ValorEtapa = VB6Methods.Format6(glcForm_ValorEtapa, "0.00", 0, 0)

            End If

            If locTotalPercent = -1 Then Exit For
        Next

    End Sub
    ''' <summary>
    ''' Returns a raw field of the first matching band: '1' gives the interval, '2' the percent, '3'
    ''' and '4' the value, and other codes give 0. With no matching band the stage value is left
    ''' unchanged. The caller does not clamp these modes with the floor and ceiling.
    ''' </summary>
    Public Sub FormulaFaixaRetorno(ByVal PTipo As String)

        Dim locTotalPercent As Short = 0
        Dim locTanto As Short

        glcValorAux = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@Q") + 2, InStr(InStr(glcForm_Substituido, "@Q") + 2, glcForm_Substituido, "@?") - (InStr(glcForm_Substituido, "@Q") + 2))
        locTanto = glcValorAux

        For Y = 1 To locTanto
            glcValorIntervalo = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "I") + 2 + VB6Methods.Len6(Y), InStr(InStr(glcForm_Substituido, "@" & Y & "I") + 2 + VB6Methods.Len6(Y), glcForm_Substituido, "@" & Y & "%") - (InStr(glcForm_Substituido, "@" & Y & "I") + 2 + VB6Methods.Len6(Y)))
            glcPercentual = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "%") + 2 + VB6Methods.Len6(Y), InStr(InStr(glcForm_Substituido, "@" & Y & "%") + 2 + VB6Methods.Len6(Y), glcForm_Substituido, "@" & Y & "V") - (InStr(glcForm_Substituido, "@" & Y & "%") + 2 + VB6Methods.Len6(Y)))
            glcValor = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "V") + 2 + VB6Methods.Len6(Y), InStr(InStr(glcForm_Substituido, "@" & Y & "V") + 2 + VB6Methods.Len6(Y), glcForm_Substituido, "@" & Y & "O") - (InStr(glcForm_Substituido, "@" & Y & "V") + 2 + VB6Methods.Len6(Y)))
            glcOperador = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "O") + 2 + VB6Methods.Len6(Y), InStr(InStr(glcForm_Substituido, "@" & Y & "O") + 2 + VB6Methods.Len6(Y), glcForm_Substituido, "@") - (InStr(glcForm_Substituido, "@" & Y & "O") + 2 + VB6Methods.Len6(Y)))

            If glcForm_ValorEtapaAnt <= glcValorIntervalo Then

                Select Case PTipo
                    Case "1"
                        glcForm_ValorEtapa = glcValorIntervalo
                    Case "2"
                        glcForm_ValorEtapa = glcPercentual
                    Case "3"
                        glcForm_ValorEtapa = glcValor
                    Case "4"
                        glcForm_ValorEtapa = glcValor
                    Case Else
                        glcForm_ValorEtapa = 0
                End Select

                locTotalPercent = -1

            End If

            If locTotalPercent = -1 Then Exit For
        Next

        ' Mode '4' passes the previous stage value through when the band value is zero or
        ' negative. Example: previous 300 and band value 0 give 300.
        If PTipo = "4" Then
            If Not glcForm_ValorEtapa > 0 Then
                glcForm_ValorEtapa = glcForm_ValorEtapaAnt
            End If
        End If

    End Sub
    ''' <summary>
    ''' Fetches hours of the referenced verba and applies them through CalculaFormulaGeral. Offset 0
    ''' reads the in-memory ficha. Offset 99 reads every FichaFinanceira row for the employee,
    ''' contract, calculation type, sequence and verba, newest first. Any other offset reads the
    ''' single competence that many months back. The query text is built in glbSQL rather than
    ''' GlcSqlCalculo.
    ''' </summary>
    Public Sub FormulaVerbaHrs(ByVal POpcao As String)

        glcValorAux = 0.0

        'Ultimo pagamento
        If glcForm_inMesReferAtual = 0 Then
            If POpcao = "M" Then
                ' The in-memory case applies the referenced verba's own hour total once and
                ' returns without a query.
                glcValorAux = glcValorAux + arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).qtHorasMensal
            Else
                glcValorAux = glcValorAux + arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).qtHorasIntegral
            End If
            CalculaFormulaGeral()
            Exit Sub
        ElseIf glcForm_inMesReferAtual = 99 Then
            glbSQL = "Select * From FichaFinanceira"
            glbSQL = glbSQL & " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value & "" & _
                     "    and sqContrato = " & sncFuncionario("sqContrato").Value & ")"
            glbSQL = glbSQL & "   and (tpCalculo = " & glcTipoCalculo & "" & _
                     "    and sqHabilitacao = " & glcSqHabilitacao & ")"
            glbSQL = glbSQL & "   and (cdVerba = " & glcForm_cdConteudoAtual & ")"
            glbSQL = glbSQL & " ORDER BY dtCompetencia DESC"
        Else
            ' Goes back N months from the calculation date, formatted day-first before the shift.
            locDataFicha = VB6VariantMethods.DateAdd6("m", -glcForm_inMesReferAtual, VB6Methods.Format6(glcDataCalculo, "dd/mm/yyyy", 0, 0))
            ' Competences older than the month before glcDataCalculo come from FichaFinanceira,
            ' the rest from FichaFinanceiraWork; the zero-padded 'yyyy/mm' strings compare
            ' correctly as text. Offset 1 reaches the month before and uses the work table, while
            ' offset 2 uses the history table.
            If VB6Methods.Format6(locDataFicha, "yyyy/mm", 0, 0) < VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glcDataCalculo), "yyyy/mm", 0, 0) Then
                glbSQL = "SELECT * FROM FichaFinanceira"
            Else
                glbSQL = "SELECT * FROM FichaFinanceiraWork"
            End If
            glbSQL = glbSQL & " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value & "" & _
                     "    and sqContrato = " & sncFuncionario("sqContrato").Value & ")"
            glbSQL = glbSQL & "   and dtCompetencia = #" & VB6Methods.Format6(locDataFicha, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "   and (tpCalculo = " & glcTipoCalculo & "" & _
                     "    and sqHabilitacao = " & glcSqHabilitacao & ")"
            glbSQL = glbSQL & "   and cdVerba = " & glcForm_cdConteudoAtual
        End If

        ' A failed query leaves glcValorAux at zero and the stage unchanged.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma, snpWorkCalculo) Then Exit Sub

        Do While snpWorkCalculo.EOF = False
            ' Sign rule by the row verba's category. For 'P' or 'A', rows marked 'B' or 'C' add
            ' and all others subtract. For any other category, rows marked 'B' or 'D' add and all
            ' others subtract.
            If arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdverba").Value).Apontador).TpCategoria.Value = "P" Or _
               arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdverba").Value).Apontador).TpCategoria.Value = "A" Then
                If snpWorkCalculo("inRetificacao").Value = "B" Or snpWorkCalculo("inRetificacao").Value = "C" Then
                    If POpcao = "M" Then
                        glcValorAux = glcValorAux + snpWorkCalculo("qtHorasMensal").Value
                    Else
                        glcValorAux = glcValorAux + snpWorkCalculo("qtHorasIntegral").Value
                    End If
                Else
                    If POpcao = "M" Then
                        glcValorAux = glcValorAux - snpWorkCalculo("qtHorasMensal").Value
                    Else
                        glcValorAux = glcValorAux - snpWorkCalculo("qtHorasIntegral").Value
                    End If
                End If
            Else
                If snpWorkCalculo("inRetificacao").Value = "B" Or snpWorkCalculo("inRetificacao").Value = "D" Then
                    If POpcao = "M" Then
                        glcValorAux = glcValorAux + snpWorkCalculo("qtHorasMensal").Value
                    Else
                        glcValorAux = glcValorAux + snpWorkCalculo("qtHorasIntegral").Value
                    End If
                Else
                    If POpcao = "M" Then
                        glcValorAux = glcValorAux - snpWorkCalculo("qtHorasMensal").Value
                    Else
                        glcValorAux = glcValorAux - snpWorkCalculo("qtHorasIntegral").Value
                    End If
                End If
            End If
            ' Each row updates glcValorAux and is applied through CalculaFormulaGeral before the
            ' next row is read.
            CalculaFormulaGeral()
            snpWorkCalculo.MoveNext()
        Loop

        snpWorkCalculo.Close()

    End Sub
    ''' <summary>
    ''' Same retrieval and sign rules as FormulaVerbaHrs, applied to the quantity columns qtMensal
    ''' and qtIntegral, with the query built in GlcSqlCalculo.
    ''' </summary>
    Public Sub FormulaVerbaQtd(ByVal POpcao As String)
        'História: 1030 - Padronização da fórmula VM
        glcValorAux = 0.0

        'Ultimo pagamento
        If glcForm_inMesReferAtual = 0 Then
            If POpcao = "M" Then
                ' The in-memory case applies the referenced verba's quantity once and returns
                ' without a query.
                glcValorAux = glcValorAux + arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).QtMensal
            Else
                glcValorAux = glcValorAux + arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).qtIntegral
            End If
            CalculaFormulaGeral()
            Exit Sub
        ElseIf glcForm_inMesReferAtual = 99 Then
            GlcSqlCalculo = "Select * From FichaFinanceira"
            GlcSqlCalculo = GlcSqlCalculo & " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value & "" & _
                            "    and sqContrato = " & sncFuncionario("sqContrato").Value & ")"
            GlcSqlCalculo = GlcSqlCalculo & "   and (tpCalculo = " & glcTipoCalculo & "" & _
                            "    and sqHabilitacao = " & glcSqHabilitacao & ")"
            GlcSqlCalculo = GlcSqlCalculo & "   and (cdVerba = " & glcForm_cdConteudoAtual & ")"
            GlcSqlCalculo = GlcSqlCalculo & " ORDER BY dtCompetencia DESC"
        Else
            locDataFicha = VB6VariantMethods.DateAdd6("m", -glcForm_inMesReferAtual, VB6Methods.Format6(glcDataCalculo, "dd/mm/yyyy", 0, 0))
            ' Same month rule as for hours: the month before glcDataCalculo and later use the work
            ' table, and older months use FichaFinanceira.
            If VB6Methods.Format6(locDataFicha, "yyyy/mm", 0, 0) < VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glcDataCalculo), "yyyy/mm", 0, 0) Then
                GlcSqlCalculo = "SELECT * FROM FichaFinanceira"
            Else
                GlcSqlCalculo = "SELECT * FROM FichaFinanceiraWork"
            End If
            GlcSqlCalculo = GlcSqlCalculo & " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value & "" & _
                            "    and sqContrato = " & sncFuncionario("sqContrato").Value & ")"
            GlcSqlCalculo = GlcSqlCalculo & "   and dtCompetencia = #" & VB6Methods.Format6(locDataFicha, "mm/dd/yyyy", 0, 0) & "#"
            GlcSqlCalculo = GlcSqlCalculo & "   and (tpCalculo = " & glcTipoCalculo & "" & _
                            "    and sqHabilitacao = " & glcSqHabilitacao & ")"
            GlcSqlCalculo = GlcSqlCalculo & "   and cdVerba = " & glcForm_cdConteudoAtual
        End If

        If Not supCreateRecordset(GlcSqlCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma, snpWorkCalculo) Then Exit Sub

        Do While snpWorkCalculo.EOF = False
            ' Same category and retification sign rule as FormulaVerbaHrs, applied to quantities.
            If arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdverba").Value).Apontador).TpCategoria.Value = "P" Or _
               arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo("cdverba").Value).Apontador).TpCategoria.Value = "A" Then
                If snpWorkCalculo("inRetificacao").Value = "B" Or snpWorkCalculo("inRetificacao").Value = "C" Then
                    If POpcao = "M" Then
                        glcValorAux = glcValorAux + snpWorkCalculo("qtMensal").Value
                    Else
                        glcValorAux = glcValorAux + snpWorkCalculo("qtIntegral").Value
                    End If
                Else
                    If POpcao = "M" Then
                        glcValorAux = glcValorAux - snpWorkCalculo("qtMensal").Value
                    Else
                        glcValorAux = glcValorAux - snpWorkCalculo("qtIntegral").Value
                    End If
                End If
            Else
                If snpWorkCalculo("inRetificacao").Value = "B" Or snpWorkCalculo("inRetificacao").Value = "D" Then
                    If POpcao = "M" Then
                        glcValorAux = glcValorAux + snpWorkCalculo("qtMensal").Value
                    Else
                        glcValorAux = glcValorAux + snpWorkCalculo("qtIntegral").Value
                    End If
                Else
                    If POpcao = "M" Then
                        glcValorAux = glcValorAux - snpWorkCalculo("qtMensal").Value
                    Else
                        glcValorAux = glcValorAux - snpWorkCalculo("qtIntegral").Value
                    End If
                End If
            End If
            CalculaFormulaGeral()
            snpWorkCalculo.MoveNext()
        Loop

        snpWorkCalculo.Close()

    End Sub
    ''' <summary>
    ''' Fetches a value of the referenced verba and applies it through CalculaFormulaGeral: 'M' is
    ''' monthly, 'I' is integral, and anything else is the base of calculation. Retification totals
    ''' go to glcValorAuxC and glcValorAuxD only when the calculated verba has inSomaRetificacao
    ''' set. All three operands are reset first, so amounts from an earlier token cannot carry into
    ''' this one.
    ''' </summary>
    Public Sub FormulaVerbaVlr(ByVal POpcao As String)


        glcValorAux = 0
        glcValorAuxC = 0
        glcValorAuxD = 0

        'Ultimo pagamento
        If glcForm_inMesReferAtual = 0 Then
            If POpcao = "M" Then

                ' When the calculated verba has inHabilitadoProcesso "S", the monthly value comes
                ' from the referenced verba's vlTemporario instead of vlMensal.
                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inHabilitadoProcesso.Value = "S" Then
                    glcValorAux = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlTemporario
                Else
                    glcValorAux = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlMensal
                End If

                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                    glcValorAuxC = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegralC
                    glcValorAuxD = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegralD
                End If

            ElseIf POpcao = "I" Then
                ' The integral case reads vlIntegral, with the same retification rule as the
                ' monthly case.
                glcValorAux = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegral
                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                    glcValorAuxC = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegralC
                    glcValorAuxD = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegralD
                End If
            Else
                'Base de Cálculo
                glcValorAux = glcValorAux + arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlBaseCalculo
            End If
            ' The in-memory case applies the fetched amounts once and returns without a query.
            CalculaFormulaGeral()
            Exit Sub
        ElseIf glcForm_inMesReferAtual = 99 Then
            GlcSqlCalculo = "SELECT * FROM FichaFinanceira"
            GlcSqlCalculo = GlcSqlCalculo & " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value & "" & _
                            "    and sqContrato = " & sncFuncionario("sqContrato").Value & ")"
            GlcSqlCalculo = GlcSqlCalculo & "   and (tpCalculo = " & glcTipoCalculo & "" & _
                            "    and sqHabilitacao = " & glcSqHabilitacao & ")"
            GlcSqlCalculo = GlcSqlCalculo & "   and cdVerba = " & glcForm_cdConteudoAtual
            GlcSqlCalculo = GlcSqlCalculo & " ORDER BY dtCompetencia DESC"
        Else

            locDataFicha = VB6VariantMethods.DateAdd6("m", -glcForm_inMesReferAtual, VB6Methods.Format6(glcDataCalculo, "dd/mm/yyyy", 0, 0))
            ' Same month rule as for hours and quantities; the competence literal below repeats
            ' the N-month shift used for locDataFicha.
            If VB6Methods.Format6(locDataFicha, "yyyy/mm", 0, 0) < VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glcDataCalculo), "yyyy/mm", 0, 0) Then
                GlcSqlCalculo = "SELECT * FROM FichaFinanceira"
            Else
                GlcSqlCalculo = "SELECT * FROM FichaFinanceiraWork"
            End If

            GlcSqlCalculo = GlcSqlCalculo & " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value & "" & _
                            "    and sqContrato = " & sncFuncionario("sqContrato").Value & ")"
            GlcSqlCalculo = GlcSqlCalculo & "   and dtCompetencia = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -glcForm_inMesReferAtual, VB6Methods.Format6(glcDataCalculo, "dd/mm/yyyy", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
            GlcSqlCalculo = GlcSqlCalculo & "   and (tpCalculo = " & glcTipoCalculo & "" & _
                            "    and sqHabilitacao = " & glcSqHabilitacao & ")"
            GlcSqlCalculo = GlcSqlCalculo & "   and cdVerba = " & glcForm_cdConteudoAtual
        End If

        If Not supCreateRecordset(GlcSqlCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma, snpWorkCalculo) Then Exit Sub


        ' Rows marked 'B' add to the main operand. Rows marked 'D' add their vlIntegralC to
        ' glcValorAuxC, and any other mark adds vlIntegralD to glcValorAuxD. The base option adds
        ' vlBaseCalculo whatever the mark.
        Do While snpWorkCalculo.EOF = False
            If POpcao = "M" Then
                'Verifica se é uma retificação
                If snpWorkCalculo("inRetificacao").Value = "B" Then
                    glcValorAux = glcValorAux + snpWorkCalculo("VlMensal").Value
                ElseIf snpWorkCalculo("inRetificacao").Value = "D" Then
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                        glcValorAuxC = glcValorAuxC + snpWorkCalculo("vlIntegralC").Value
                    End If
                Else
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                        glcValorAuxD = glcValorAuxD + snpWorkCalculo("vlIntegralD").Value
                    End If
                End If
            ElseIf POpcao = "I" Then
                If snpWorkCalculo("inRetificacao").Value = "B" Then
                    glcValorAux = glcValorAux + snpWorkCalculo("vlIntegral").Value
                ElseIf snpWorkCalculo("inRetificacao").Value = "D" Then
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                        glcValorAuxC = glcValorAuxC + snpWorkCalculo("vlIntegralC").Value
                    End If
                Else
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                        glcValorAuxD = glcValorAuxD + snpWorkCalculo("vlIntegralD").Value
                    End If
                End If
            Else
                glcValorAux = glcValorAux + snpWorkCalculo("vlBaseCalculo").Value
            End If
            ' Each row's running totals are applied through CalculaFormulaGeral before the next
            ' row is read.
            CalculaFormulaGeral()
            snpWorkCalculo.MoveNext()
        Loop

        snpWorkCalculo.Close()

    End Sub


End Module
