' Evaluates a stored accounting-incidence formula for one payroll item and returns its numeric
' result. CalculaIncidenciaContabil_ES15 reads the formula text and scans it once to collect every
' referenced item code. It loads the matching FichaFinanceira rows in one query, then parses the
' text again term by term, summing each term's values into module-level accumulators.
' CalculaIncidenciaContabil_FormulaGeral applies the current operator to those accumulators and to
' the running total glcForm_ValorEtapa, so every term's fields must be set before it is called.
' "&" markers open grouped sub-expressions whose subtotal is folded into the saved outer total at
' the next "&" or the final "#".
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.ADOLibrary
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary.Controls

Module modFORMINCI15
    ''' <summary>
    ''' Per-term accumulators, zeroed before each term: glcValorAux holds the base value, while the
    ''' PD/PC/ND/NC fields hold retification amounts split by row flag ('D' or other) and by whether
    ''' the term's operator is "+" (P) or not (N).
    ''' </summary>
    Private glcValorAuxP As Double
    Private glcValorAuxPC As Double
    Private glcValorAuxPD As Double
    Private glcValorAuxN As Double
    Private glcValorAuxND As Double
    Private glcValorAuxNC As Double
    Private glcValorAux As Double
    ''' <summary>
    ''' Fields of the term being parsed: a 4-character item or constant code, a 2-digit month
    ''' offset, a 1-character operator and a 2-letter launch type; they keep their last values
    ''' between terms and between calls.
    ''' </summary>
    Private glcForm_cdConteudoAtual As Short
    Private glcForm_inMesReferAtual As Short
    Private glcForm_tpOperacaoAtual As String = ""
    Private glcForm_tpLancamentoAtual As String = ""
    Private glcForm_Substituido As String = ""
    ''' <summary>
    ''' Running total of the current (sub)expression, and the total saved when an "&amp;" group
    ''' opened, which is restored when that group closes.
    ''' </summary>
    Private glcForm_ValorEtapa As Double
    Private glcForm_ValorEtapaAnt As Double

    ''' <summary>
    ''' Returns 0 when the formula is missing, is just "&amp; #", or a lookup fails; otherwise
    ''' returns the final glcForm_ValorEtapa. A nonzero pInRetificacao turns on handling of rows not
    ''' flagged 'B'.
    ''' </summary>
    Function CalculaIncidenciaContabil_ES15(ByVal PVerba As Object, ByVal PcdMatricula As Object, ByVal PsqContrato As Object, ByVal PtpCalculo As Object, ByVal PsqHabilitacao As Object, ByVal PData As Object, ByVal pInRetificacao As Object) As Double
        Dim lrsItens As DAORecordset
        Dim lFormula As String

        Dim lFormulaCategoria As String = ""
        Dim lRetificacao As Short


        Dim lAspasAberto As Short
        Dim lsoma As Short
        Dim lcOperacaoEntreAspas As String = ""

        Dim lSQLIN As String = ""

        'Inicializa o Conteudo das variaveis Globais
        CalculaIncidenciaContabil_ES15 = CDbl(0)
        glcDtPagto = ""
        'Faz leitura inicial da Formula cadastrada.
        lFormula = ""
        lRetificacao = pInRetificacao

        glbSQL = "select * from formula where"
        glbSQL = glbSQL & " cdFormula = (select cdFormula from Verba where cdFormula = " & PVerba & ")"

        ' The branch runs only when supCreateRecordset returns True (-1), because Not of any other
        ' integer is nonzero; the rows are then read from glbSnapShot.
        If (Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)) = 0 Then
            If glbSnapShot.EOF Then
                'É OBRIGATORIO QUE CADA VERBA TENHA SUA FORMULA CADASTRADA.
                glbSnapShot.Close()
                GoTo FechaRecordSet
            End If

            lFormula = glbSnapShot("dsComposicaoFormula").Value
            ' A formula whose trimmed text is exactly "& #" has no terms, so the result stays 0.
            If Trim(lFormula) = "& #" Then
            Else
                glcForm_ValorEtapa = 0
                glcForm_ValorEtapaAnt = 0
                lAspasAberto = 0
                lsoma = 0
                ' Drops the two leading characters and takes the first operator; the text is then
                ' consumed left to right in fixed widths, with Trim absorbing any spaces between
                ' tokens.
                lFormula = Trim(Mid(lFormula, 3))
                glcForm_tpOperacaoAtual = Mid(lFormula, 1, 1)
                lFormula = Trim(Mid(lFormula, 2))
                ' First pass, used only to build lSQLIN. Example: "& + VM 0001 00 - CT 0005 00 #"
                ' yields lSQLIN "0001,0005," and stops at "#".
                Do While True
                    ' This pass never assigns glcForm_tpLancamentoAtual, so the test sees the
                    ' value left by the previous call, which is empty on the first call.
                    If InStr(glcForm_tpLancamentoAtual, "@") > 0 Then
                        lFormula = Trim(Mid(lFormula, InStr(lFormula, "@?") + 2))
                    Else
                        ' Skips the 2-character launch type, appends the 4-character code with a
                        ' trailing comma, then skips the 2-digit month offset.
                        lFormula = Trim(Mid(lFormula, 3))
                        lSQLIN = lSQLIN & Mid(lFormula, 1, 4) & ","
                        lFormula = Trim(Mid(lFormula, 5))
                        glcForm_inMesReferAtual = Mid(lFormula, 1, 2)

                        lFormula = Trim(Mid(lFormula, 3))
                    End If

                    ' Each term is followed by "#" (end), by "&" plus a group operator (skipped in
                    ' this pass), or by a single operator character.
                    If Mid(lFormula, 1, 1) = "#" Then
                        Exit Do
                    ElseIf Mid(lFormula, 1, 1) = "&" Then
                        lFormula = Trim(Mid(lFormula, 3))
                        lcOperacaoEntreAspas = Mid(lFormula, 1, 1)
                        lFormula = Trim(Mid(lFormula, 2))
                    Else
                        glcForm_tpOperacaoAtual = Mid(lFormula, 1, 1)
                        lFormula = Trim(Mid(lFormula, 2))
                    End If

                Loop

                ' Rereads the original text so the evaluating pass starts again from the
                ' beginning.
                lFormula = glbSnapShot("dsComposicaoFormula").Value
                glbSnapShot.Close()

                glbSQL = "SELECT FichaFinanceira.*,tpCategoria FROM FichaFinanceira,Verba"
                glbSQL = glbSQL & " Where (cdMatricula = " & PcdMatricula
                glbSQL = glbSQL & " and sqContrato = " & PsqContrato & ")"
                glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and (tpCalculo = " & PtpCalculo
                glbSQL = glbSQL & " and sqHabilitacao = " & PsqHabilitacao & ")"

                ' Drops the trailing comma of lSQLIN to form the IN list, so one query fetches the
                ' rows for every referenced code at the date PData.
                glbSQL = glbSQL & " and FichaFinanceira.cdVerba IN (" & Mid(lSQLIN, 1, Len6(lSQLIN) - 1) & ")"
                glbSQL = glbSQL & " and Verba.cdVerba = FichaFinanceira.cdVerba"

                If (Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma, lrsItens)) = 0 Then

                    lFormula = Trim(Mid(lFormula, 3))

                    glcForm_tpOperacaoAtual = Mid(lFormula, 1, 1)
                    lFormula = Trim(Mid(lFormula, 2))

                    ' Second pass: each iteration parses one term, computes its value, folds it
                    ' into the running total, then reads the next separator.
                    Do
                        glcForm_tpLancamentoAtual = Mid(lFormula, 1, 2)
                        ' An "@" in the first two characters marks a substitution term: the launch
                        ' type comes from characters 3-4, text up to one character past "@?" is
                        ' kept in glcForm_Substituido, and parsing resumes after "@?". Code and
                        ' month offset keep their previous values.
                        If InStr(glcForm_tpLancamentoAtual, "@") > 0 Then
                            glcForm_tpLancamentoAtual = Mid(lFormula, 3, 2)
                            glcForm_Substituido = Mid(lFormula, 1, InStr(lFormula, "@?") + 2)
                            lFormula = Trim(Mid(lFormula, InStr(lFormula, "@?") + 2))
                        Else
                            lFormula = Trim(Mid(lFormula, 3))
                            glcForm_cdConteudoAtual = Mid(lFormula, 1, 4)
                            lFormula = Trim(Mid(lFormula, 5))
                            glcForm_inMesReferAtual = Mid(lFormula, 1, 2)
                            lFormula = Trim(Mid(lFormula, 3))
                        End If

                        glcValorAux = 0
                        glcValorAuxP = 0
                        glcValorAuxN = 0
                        'ETAPAS ANTERIORES
                        glcValorAuxPD = 0
                        glcValorAuxND = 0
                        glcValorAuxPC = 0
                        glcValorAuxNC = 0

                        ' Only VM, VI and CT terms change the total; any other launch type is
                        ' parsed and skipped.
                        Select Case glcForm_tpLancamentoAtual
                            Case "VM", "VI", "CT"
                                If lrsItens.RecordCount > 0 Then
                                    lrsItens.MoveFirst()
                                End If

                                lFormulaCategoria = ""

                                Do While Not lrsItens.EOF()
                                    ' A row contributes only when its cdVerba equals the term's
                                    ' code and the month offset is 0. VM reads vlMensal and VI
                                    ' reads vlIntegral. The category is taken from the last
                                    ' matching row.
                                    If (glcForm_tpLancamentoAtual = "VM" Or glcForm_tpLancamentoAtual = "VI") AndAlso (glcForm_cdConteudoAtual = lrsItens("cdVerba").Value And glcForm_inMesReferAtual = 0) Then
                                        lFormulaCategoria = lrsItens("TpCategoria").Value
                                        ' Rows flagged 'B' always add to glcValorAux. Other rows
                                        ' count only when retification is on, going to P
                                        ' accumulators under a "+" operator and to N otherwise,
                                        ' and split again into 'D' versus any other flag.
                                        If lrsItens("inRetificacao").Value = "B" Then
                                            glcValorAux = glcValorAux + If(glcForm_tpLancamentoAtual = "VM", lrsItens("vlMensal").Value, lrsItens("vlIntegral").Value)
                                        ElseIf lrsItens("inRetificacao").Value = "D" Then
                                            If lRetificacao Then
                                                If (glcForm_tpOperacaoAtual = "+") Then
                                                    glcValorAuxPD = glcValorAuxPD + If(glcForm_tpLancamentoAtual = "VM", lrsItens("vlMensal").Value, lrsItens("vlIntegral").Value)
                                                Else
                                                    glcValorAuxND = glcValorAuxND + If(glcForm_tpLancamentoAtual = "VM", lrsItens("vlMensal").Value, lrsItens("vlIntegral").Value)
                                                End If
                                            End If
                                        Else
                                            If lRetificacao Then
                                                If (glcForm_tpOperacaoAtual = "+") Then
                                                    glcValorAuxPC = glcValorAuxPC + If(glcForm_tpLancamentoAtual = "VM", lrsItens("vlMensal").Value, lrsItens("vlIntegral").Value)
                                                Else
                                                    glcValorAuxNC = glcValorAuxNC + If(glcForm_tpLancamentoAtual = "VM", lrsItens("vlMensal").Value, lrsItens("vlIntegral").Value)
                                                End If
                                            End If
                                        End If
                                        ' glcDtPagto ends up holding the payment date of the last
                                        ' matching row.
                                        glcDtPagto = lrsItens("DtPagamento").Value
                                    End If
                                    lrsItens.MoveNext()
                                Loop

                                ' A CT term replaces glcValorAux with VlConstante from
                                ' ConstanteCalculo for the code; a failed query returns 0 at once.
                                If glcForm_tpLancamentoAtual = "CT" Then 'Constante de Cálculo...
                                    glbSQL = "Select * from ConstanteCalculo"
                                    glbSQL = glbSQL & " where CdConstante = " & glcForm_cdConteudoAtual
                                    If (Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)) = 0 Then
                                        If glbSnapShot.EOF = False Then
                                            glcValorAux = CDbl(glbSnapShot("VlConstante").Value)
                                        End If
                                        'GPES0015 - Inicio - 22/07/2024
                                        glbSnapShot.Close()
                                        'GPES0015 - Fim - 22/07/2024
                                    Else
                                        GoTo FechaRecordSet
                                    End If
                                End If

                                ' A nonzero offset adds the 'B' row for the same code from that
                                ' many months before PData. For example, offset 2 with PData 03/31
                                ' queries competence 01/31. Only the first row is read; VM adds
                                ' vlMensal and other types add vlIntegral.
                                If glcForm_inMesReferAtual <> 0 Then
                                    glbSQL = "SELECT vlMensal,vlIntegral FROM FichaFinanceira"
                                    glbSQL = glbSQL & " Where (cdMatricula = " & PcdMatricula
                                    glbSQL = glbSQL & " and sqContrato = " & PsqContrato & ")"
                                    glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", glcForm_inMesReferAtual * -1, PData), "mm/dd/yyyy", 0, 0) & "#"
                                    glbSQL = glbSQL & " and (tpCalculo = " & PtpCalculo
                                    glbSQL = glbSQL & " and sqHabilitacao = " & PsqHabilitacao & ")"
                                    glbSQL = glbSQL & " and cdVerba =" & glcForm_cdConteudoAtual
                                    glbSQL = glbSQL & " and inRetificacao = 'B'"
                                    If (Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)) = 0 Then
                                        If glbSnapShot.EOF = False Then
                                            glcValorAux = glcValorAux + If(glcForm_tpLancamentoAtual = "VM", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                                        End If

                                        'GPES0015 - Inicio - 22/07/2024
                                        glbSnapShot.Close()
                                        'GPES0015 - Fim - 22/07/2024
                                    Else
                                        GoTo FechaRecordSet
                                    End If
                                End If

                                ' Applies the current operator with this term's value, using the
                                ' category of the last matching row, or empty if no row matched.
                                CalculaIncidenciaContabil_FormulaGeral(lRetificacao, lFormulaCategoria)
                        End Select


                        ' "#" ends the formula. If a group is open, its subtotal becomes the
                        ' operand applied to the saved outer total, using the operator that
                        ' followed the group's "&".
                        If Mid(lFormula, 1, 1) = "#" Then
                            ' lsoma holds True (-1) once the first "&" has been met.
                            If lsoma = True Then
                                glcValorAux = glcForm_ValorEtapa
                                glcForm_ValorEtapa = glcForm_ValorEtapaAnt
                                glcForm_tpOperacaoAtual = lcOperacaoEntreAspas
                                CalculaIncidenciaContabil_FormulaGeral(lRetificacao, lFormulaCategoria)
                            End If
                            glcForm_ValorEtapaAnt = glcForm_ValorEtapa
                            Exit Do
                        ElseIf Mid(lFormula, 1, 1) = "&" Then
                            If lsoma = True Then
                                glcValorAux = glcForm_ValorEtapa
                                glcForm_ValorEtapa = glcForm_ValorEtapaAnt
                                glcForm_tpOperacaoAtual = lcOperacaoEntreAspas
                                CalculaIncidenciaContabil_FormulaGeral(lRetificacao, lFormulaCategoria)
                            Else
                                lsoma = True
                            End If
                            glcForm_tpOperacaoAtual = "+"
                            glcForm_ValorEtapaAnt = glcForm_ValorEtapa
                            glcForm_ValorEtapa = 0
                            lFormula = Trim(Mid(lFormula, 3))
                            lcOperacaoEntreAspas = Mid(lFormula, 1, 1)
                            lFormula = Trim(Mid(lFormula, 2))
                            lAspasAberto += 1
                        Else
                            glcForm_tpOperacaoAtual = Mid(lFormula, 1, 1)
                            lFormula = Trim(Mid(lFormula, 2))
                        End If
                    Loop
                    '=========================================================================================================================
                    lrsItens.Close()
                    ' The result is the running total after the final "#".
                    CalculaIncidenciaContabil_ES15 = glcForm_ValorEtapa
                End If
            End If
        End If

' Early exits jump here, leaving the return value at the 0 set at the start.
FechaRecordSet:
    End Function

    ''' <summary>
    ''' Combines glcValorAux and the retification accumulators into glcForm_ValorEtapa according to
    ''' glcForm_tpOperacaoAtual; any operator other than + - * / leaves the total unchanged.
    ''' </summary>
    Sub CalculaIncidenciaContabil_FormulaGeral(ByVal pInRetificacao As Short, ByVal locTpCategoria As String)

        Select Case glcForm_tpOperacaoAtual
            Case "+"
                glcForm_ValorEtapa = glcForm_ValorEtapa + glcValorAux
                ' With retification on, category 'D' adds PD and subtracts PC, and any other
                ' category does the reverse. Example: aux 100, PD 20, PC 5, category 'D' gives
                ' +115.
                If pInRetificacao Then
                    If locTpCategoria = "D" Then
                        glcForm_ValorEtapa = glcForm_ValorEtapa + glcValorAuxPD
                        glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAuxPC

                    Else
                        glcForm_ValorEtapa = glcForm_ValorEtapa + glcValorAuxPC
                        glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAuxPD

                    End If
                End If

            Case "-"
                glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAux
                ' Mirrors the "+" case using ND and NC: category 'D' subtracts ND and adds NC, and
                ' other categories do the reverse.
                If pInRetificacao Then
                    If locTpCategoria = "D" Then
                        glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAuxND
                        glcForm_ValorEtapa = glcForm_ValorEtapa + glcValorAuxNC
                    Else
                        glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAuxNC
                        glcForm_ValorEtapa = glcForm_ValorEtapa + glcValorAuxND

                    End If
                End If

            ' Multiply and divide require both operands to be positive; otherwise the total
            ' becomes 0, which also rules out dividing by 0. Retification accumulators are not
            ' used here.
            Case "*"
                If glcForm_ValorEtapa > 0 And glcValorAux > 0 Then
                    glcForm_ValorEtapa = glcForm_ValorEtapa * glcValorAux
                Else
                    glcForm_ValorEtapa = 0
                End If
            Case "/"
                If glcForm_ValorEtapa > 0 And glcValorAux > 0 Then
                    glcForm_ValorEtapa = glcForm_ValorEtapa / glcValorAux
                Else
                    glcForm_ValorEtapa = 0
                End If
        End Select

    End Sub

    '-----------------------------------------------------------------------------------------------------------
End Module
