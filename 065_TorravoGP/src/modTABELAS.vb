' Evaluates the payroll formula attached to each verba and checks, company by company, whether a
' table query returns rows. CarregaVerbas fills three arrays: arrayVerbaSequencia in calculation
' order, arrayVerbaFicha with the working values of each verba, and arrayVerbaApontador, which
' maps a verba code to its arrayVerbaFicha slot. The caller then points x at a sequence entry and
' calls CalculaFormula, which parses that entry's dsFormula one token at a time. Each step passes
' its operand through module fields (glcValorAux and the glcForm_* values) into
' CalculaFormulaGeral or into a table routine for IR, INSS, bands or rounding, so these fields are
' shared state that each formula rebuilds. LeEmpresas drives AbreEmpresa over every registered
' company.
Option Strict Off
Option Explicit On
Imports VBLibrary
Imports SULibrary

Public Module modTABELAS
	'Calculos dos Retroativos
	Dim glcTipoCalculo As Short
	''' <summary>
	''' Compared with verdadeiro, together with a valid glcDtRescisao, to detect a rescission
	''' calculation. That pair gates the step skip in CalculaFormula and the saldo-de-salário
	''' accumulation in CalculaFormulaGeral.
	''' </summary>
	Dim glcRegistroResc As Short
	
	
	''' <summary>
	''' SQL buffer reused by the lookup routines; each routine overwrites it completely before
	''' opening snpWorkCalculo.
	''' </summary>
	Dim GlcSqlCalculo As String = ""
	''' <summary>
	''' When this is not "S" during a rescission, amounts of referenced verbas flagged "R" are also
	''' accumulated into locVlrVerbasSdoSlr.
	''' </summary>
	Dim locInSaldoSalario As String = ""
	''' <summary>
	''' When "H", products and quotients in CalculaFormulaGeral are rounded to two decimals;
	''' otherwise full precision is kept.
	''' </summary>
	Dim locRefVerbaChamaFormula As String = ""
	''' <summary>
	''' Matched exactly against INSS.DtReferencia inside a Jet #...# literal, so it must be text the
	''' database reads as a date.
	''' </summary>
	Dim locDataInicial As String = ""
	''' <summary>
	''' Operand of the current step: CalculaFormulaGeral folds it into glcForm_ValorEtapa with
	''' glcForm_tpOperacaoAtual. It also briefly holds the band count and literal numbers parsed out
	''' of "@" tokens.
	''' </summary>
	Dim glcValorAux As Double
	''' <summary>
	''' Retification amounts (C and D) gathered by FormulaVerbaVlr_TABELAS. CalculaFormulaGeral adds
	''' one and subtracts the other, and which one gets which sign depends on whether the referenced
	''' verba's category is "D".
	''' </summary>
	Dim glcValorAuxC As Double
    Dim glcValorAuxD As Double
	''' <summary>
	''' Payment date whose month selects the IR table for verbas 1115 and 1270.
	''' </summary>
	Dim locDtPagtoFerias As String = ""
	''' <summary>
	''' Payment date whose month selects the IR table for verbas 1116 and 1271.
	''' </summary>
	Dim locDtPagto13Slr As String = ""
	''' <summary>
	''' Running saldo-de-salário total during a rescission: CalculaFormulaGeral adds operands on "+"
	''' steps and subtracts them on "-" steps, together with the signed retification amounts.
	''' </summary>
	Dim locVlrVerbasSdoSlr As Double
	''' <summary>
	''' Shared DAO recordset used by the lookup routines. Each of them opens, walks and closes it
	''' within one call; CalculaFormulaGeral, which they call while it is open, does not use it.
	''' </summary>
	Dim snpWorkCalculo As DAORecordset
    ''' <summary>
    ''' Set to verdadeiro when no IR table exists for the payment month, right after a message is
    ''' printed to file number 1.
    ''' </summary>
    Dim glcAbortaCalculo As Short
	Dim glcValorPiso As Double
	Dim glcValorTeto As Double
	''' <summary>
	''' Fields of the band currently examined: its upper limit, its rate, its fixed value and the
	''' operator used with that value.
	''' </summary>
	Dim glcValorIntervalo As Double
    Dim glcPercentual As Double
    Dim glcValor As Double
    ''' <summary>
    ''' Habilitation sequence used as a filter in each FichaFinanceira history query.
    ''' </summary>
    Dim glcSqHabilitacao As Short
    ''' <summary>
    ''' Competence date n months before glcDataCalculo, computed for the history queries of hours
    ''' and quantities.
    ''' </summary>
    Dim locDataFicha As String = ""
	
	''' <summary>
	''' Verba code read from the four characters after a plain step's code; it selects the
	''' arrayVerbaFicha entry the step reads. An "@" step leaves the previous value here.
	''' </summary>
	Dim glcForm_cdConteudoAtual As Short
	''' <summary>
	''' Month reference of a plain step: 0 reads the in-memory verba values, 99 reads all stored
	''' FichaFinanceira rows for the verba, and any other n reads the row n months before
	''' glcDataCalculo.
	''' </summary>
	Dim glcForm_inMesReferAtual As Short
	
	Dim glcForm_cdverba As String = ""
	''' <summary>
	''' Text of an "@" token, from its start through its "@?" marker. The band, rounding and
	''' literal-value steps parse their parameters out of it.
	''' </summary>
	Dim glcForm_Substituido As String = ""
	Dim glcForm_SubstituidoProximo As String = ""
    Dim glcOperador As String = ""
	
	''' <summary>
	''' Stage value, truncated to two decimals, captured when the stage index equals the verba's
	''' nrEtapaBaseCalculo. CalculaFormulaIR also sets it to the amount being taxed.
	''' </summary>
	Dim glcForm_ValorBase As Double
	''' <summary>
	''' Result of the previous "&amp;"-separated stage. Rounding, IR, INSS, band and ZN steps read
	''' it as their input, and it is the accumulator when stages are combined.
	''' </summary>
	Dim glcForm_ValorEtapaAnt As Double
	
	Dim glcForm_cdConteudoProximo As Short
	Dim glcForm_TeveLancamento As Short
	Dim glcForm_nrDependente As Short
	''' <summary>
	''' Operator character (+, -, * or /) that CalculaFormulaGeral applies to the current step.
	''' </summary>
	Dim glcForm_tpOperacaoAtual As String = ""
	''' <summary>
	''' Two-letter step code that CalculaFormula dispatches on. CalculaFormulaGeral also checks it
	''' to decide whether retification amounts apply.
	''' </summary>
	Dim glcForm_tpLancamentoAtual As String = ""
	Dim glcForm_tpOperacaoProximo As String = ""
	''' <summary>
	''' Set to "S" after an AR step, which stops the stage from being combined with the previous one
	''' when its separator is reached.
	''' </summary>
	Dim glcForm_inArredondamento As String = "" 

    ''' <summary>
    ''' Returns verdadeiro only when three things hold: the company's Access file opens,
    ''' master.dbo.sysdatabases lists the company's server database, and the query on PTabela
    ''' returns at least one row. Any failure leaves falso. PSql is appended directly after the
    ''' table name, so it must start with its own space, as in " where ...".
    ''' </summary>
    Public Function AbreEmpresa(PEmpresa As String, PTabela As String, PSql As String) As Short
        Dim pathEmpresa As String = ""
        Dim DbEmpresa As DAODatabase
        Dim SnpWork As DAORecordset = Nothing
        Dim snpWorkHist As DAORecordset
        Dim bd As String = ""
        AbreEmpresa = falso
        ' With Resume Next active, a failing statement does not stop the function. The Err.Number
        ' checks below are the only places where a failure changes the path.
        On Error Resume Next
        Err.Number = 0
        'Se nao existir o Banco de Dados Fisico, nao adiciona na lista
        pathEmpresa = glbPathDatabase + If(Right(glbPathDatabase, 1) = "\", "", "\") + VB6Methods.Format6(PEmpresa, "0000", 0, 0) + "\gpcetil.mdb"
        ' Opening the file is the existence test. A missing or unreadable file sets Err.Number,
        ' and the function leaves with falso before any server query runs.
        DbEmpresa = VB6Methods.DBEngine6.OpenDatabase(pathEmpresa, False, False, Nothing)
        If Err.Number <> 0 Then Exit Function
        ' Maps the company code to the server database name used by both queries below.
        bd = modComum.TraduzBancoDadosINI(CShort(PEmpresa), "")

        'abrindo uma tabela do mesmo banco de dados para obter se realmente exite uma tabela a ser acesssada
        glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" + Replace(UCase(bd), "'", "''") + "'"

        If Not supCreateRecordset(glbSQL, 64, glbDatabase, glbDataBaseFilter, tpTable, glbPlataforma, SnpWork) Then Exit Function
        snpWorkHist = SnpWork.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

        ' No matching server database: each object opened so far is closed before leaving with
        ' falso.
        If snpWorkHist.EOF Then
            snpWorkHist.Close()
            SnpWork.Close()
            DbEmpresa.Close()
            Exit Function
        Else

            SnpWork.Close()
            snpWorkHist.Close()

            ' Skips the table query if any error was raised since the last reset, for example
            ' while closing the recordsets.
            If Err.Number = 0 Then
                ' The table is qualified with the translated database name and dbo, so the query
                ' reads that company's database even though it is sent through glbDatabase.
                glbSQL = "Select * from " & bd & ".dbo." & PTabela

                glbSQL = glbSQL & PSql


                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpDynaset, glbPlataforma, snpWorkHist) Then
                    DbEmpresa.Close()
                    Exit Function
                End If

                ' Only the presence of a row is tested; no field of it is read.
                If Not snpWorkHist.EOF Then AbreEmpresa = verdadeiro
                snpWorkHist.Close()
            End If

            DbEmpresa.Close()
        End If

    End Function


    ''' <summary>
    ''' Returns the amount that must be added to locvlNormal to reach the next multiple of
    ''' locvlFator, with the factor first rounded to two decimals. For factor 10: 1234.56 gives
    ''' 5.44, 8 gives 2, and 1230 gives 0. A value below 0.01 or a zero factor gives 0.
    ''' </summary>
    Public Function Arredondamento_TABELAS(locvlNormal As Double, locvlFator As Double) As Double

        Dim locVlBase As Double
        Dim locVlInteiro As Double
        Dim locVlArredondado As Double

        locVlBase = CDbl(VB6Methods.Format6(locvlFator, "0.00", 0, 0))
        Arredondamento_TABELAS = 0

        If Not (locvlNormal < 0.01 Or locVlBase = 0) Then

            If locvlNormal < locVlBase Then
                locVlArredondado = locVlBase - locvlNormal
            Else
                ' The quotient is compared truncated and rounded to two decimals. When the two
                ' match, the value counts as already a multiple and 0 is returned; so 1230.04 / 10
                ' = 123.004, which rounds to 123.00, also returns 0.
                locVlInteiro = Int((locvlNormal / locVlBase))
                locVlArredondado = CDbl(VB6Methods.Format6(locvlNormal / locVlBase, "0.00", 0, 0))

                If locVlArredondado = locVlInteiro Then
                    Exit Function
                End If
                ' Distance up to the next multiple, rounded to cents: (123 + 1) × 10 − 1234.56 =
                ' 5.44.
                locVlArredondado = CDbl(VB6Methods.Format6(((locVlInteiro + 1) * locVlBase) - locvlNormal, "0.00", 0, 0))
            End If

            Arredondamento_TABELAS = locVlArredondado
        End If

    End Function


    ''' <summary>
    ''' Dependent count for IRRF taken from the shared glcDependentesIRRF; the QD step uses it as
    ''' its operand.
    ''' </summary>
    Public Function CalculaDependenteVerba() As Short
        CalculaDependenteVerba = glcDependentesIRRF
    End Function


    ''' <summary>
    ''' Evaluates the dsFormula of arrayVerbaSequencia(x), so x must already point at the verba
    ''' being calculated. A formula is a two-character prefix, an operator, then tokens; "&amp;"
    ''' separates stages and "#" ends the formula. The result is left in glcForm_ValorEtapa and
    ''' glcForm_ValorEtapaAnt, and glcForm_ValorBase and glcForm_ValorComplemento are taken from the
    ''' stages named by nrEtapaBaseCalculo and nrEtapaComplemento. PTipoFormula -1 makes IR steps
    ''' use the table rates.
    ''' </summary>
    Public Sub CalculaFormula(PTipoFormula As Double, PIntervalo As Double, PVlrMinRetencao As Double)
        Dim locSqlFormula As String = arrayVerbaSequencia(x).dsFormula
        ' Becomes verdadeiro once an earlier stage exists that must be combined with the current
        ' stage at the next separator. IR, INSS and band steps reset it, so their stage replaces
        ' the previous result instead of combining with it.
        Dim locSubtraiu As Short
        ' Operator read right after an "&". It joins the previous stage to the new one when the
        ' new stage closes, and the AR step uses it to choose its rounding mode.
        Dim locOperacaoAnt As String = ""
        ' Zero-based index of the current stage. It is compared with nrEtapaBaseCalculo and
        ' nrEtapaComplemento, which are -1 when unset and so then match no stage.
        Dim locSqEtapa As Short

        ' Results are reset so that nothing from the previously evaluated verba carries into this
        ' one.
        glcForm_ValorComplemento = 0
        glcForm_ValorBase = 0

        glcForm_ValorEtapa = 0
        glcForm_ValorEtapaAnt = 0

        glcForm_tpOperacaoProximo = ""

        ' "& #" is an empty formula, and the verba keeps zero results.
        If Trim(locSqlFormula) = "& #" Then
            Exit Sub
        End If

        ' Drops the two-character prefix; the next character is the operator of the first step.
        locSqlFormula = Trim(Mid(locSqlFormula, 3))

        glcForm_tpOperacaoAtual = Mid(locSqlFormula, 1, 1)
        locSqlFormula = Trim(Mid(locSqlFormula, 2))


' Example: "& +VI0100 00 #" takes the prefix and "+", reads step VI for verba 100 with month 0,
' adds that verba's integral value to zero, and the "#" ends the formula with that value.
repeteformula:

        ' A token with "@" in its first two characters carries inline parameters. Its code sits in
        ' characters 3 and 4, and the whole token through "@?" is kept in glcForm_Substituido.
        glcForm_tpLancamentoAtual = Mid(locSqlFormula, 1, 2)

        If InStr(glcForm_tpLancamentoAtual, "@") > 0 Then
            glcForm_tpLancamentoAtual = Mid(locSqlFormula, 3, 2)
            glcForm_Substituido = Mid(locSqlFormula, 1, InStr(locSqlFormula, "@?") + 2)
            locSqlFormula = Trim(Mid(locSqlFormula, InStr(locSqlFormula, "@?") + 2))
        Else

            ' A plain token is a two-letter code, a four-digit verba code and a two-digit month
            ' reference, each optionally followed by spaces. The text-to-Short assignments rely on
            ' Option Strict Off.
            locSqlFormula = Trim(Mid(locSqlFormula, 3))
            glcForm_cdConteudoAtual = Mid(locSqlFormula, 1, 4)
            locSqlFormula = Trim(Mid(locSqlFormula, 5))

            glcForm_inMesReferAtual = Mid(locSqlFormula, 1, 2)
            locSqlFormula = Trim(Mid(locSqlFormula, 3))
        End If

        '   Aqui,quando a formula busca o vlr de verbas da 13a.Integral
        '   dentro da rescisao,verifica se veio normal da folha(13 proporci-
        '   onal) ou ja foi dividido por 12.Nesta versao esta fixo p verba
        '   Adiantamento Natalino Redutor file 1109
        '   se origem do FF de 1109 for diferente de 1,significa que ja foi
        '   dividido}
        If Not (VB6Methods.IsDate6(glcDtRescisao) And glcRegistroResc = verdadeiro) OrElse glcTipoCalculo = 9 _
        OrElse arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).cdverbaOrigem <> 1109 Then

            ' Reaching here means the step is evaluated. The whole step is skipped only when all
            ' of these hold: a valid rescission is flagged, the calculation type is not 9, and the
            ' referenced verba's origin is 1109. The separator handling below runs either way.
            If (arrayVerbaSequencia(x).cdVerba = 3242) Or arrayVerbaSequencia(x).cdVerba = 3243 _
            Or arrayVerbaSequencia(x).cdVerba = 3244 Then
                ' For verbas 3242 to 3244, a step that finds both working values at zero is seeded
                ' with the verba's own integral value before it applies.
                If glcForm_ValorEtapa = 0 And glcForm_ValorEtapaAnt = 0 Then
                    glcForm_ValorEtapa = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral

                End If
            End If
            ' Cleared on each evaluated step, so only an AR step that is the last one evaluated
            ' before a separator blocks the stage combination.
            glcForm_inArredondamento = "N"

            Select Case (glcForm_tpLancamentoAtual)

                Case "AR"

                    ' The rounding factor is the number between the token's four-character header
                    ' and its closing marker.
                    glcValorAux = Mid(glcForm_Substituido, 5, VB6Methods.Len6(glcForm_Substituido) - 5 - 2)
                    CalculaFormulaArredondamento(locOperacaoAnt)

                    glcForm_inArredondamento = "S"


                Case "FC"
                    ' Band lookup on the previous stage value. Resetting locSubtraiu makes its
                    ' result replace the previous stage rather than combine with it.
                    FormulaFaixaCompara_TABELAS()
                    locSubtraiu = 0

                Case "VS"

                    ' Literal-value step: the number written in the token is applied with the
                    ' current operator.
                    glcValorAux = Mid(glcForm_Substituido, 5, VB6Methods.Len6(glcForm_Substituido) - 5 - 2)
                    CalculaFormulaGeral()


                Case "CG"

                Case "VB"
                    FormulaVerbaVlr_TABELAS("B")
                Case "VM"
                    FormulaVerbaVlr_TABELAS("M")

                Case "VI"
                    FormulaVerbaVlr_TABELAS("I")

                Case "QM"
                    FormulaVerbaQtd_TABELAS("M")

                Case "QI"
                    FormulaVerbaQtd_TABELAS("I")

                Case "HM"
                    ' A verba code of 0 leaves the hour step without a source, so the step
                    ' contributes nothing.
                    If glcForm_cdConteudoAtual = 0 Then Exit Select
                    FormulaVerbaHrs_TABELAS("M")

                Case "HI"
                    If glcForm_cdConteudoAtual = 0 Then Exit Select
                    FormulaVerbaHrs_TABELAS("I")


                Case "VL"
                    ' VL uses the integral value of the verba being calculated, not of a verba
                    ' named in the token.
                    glcValorAux = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral

                    CalculaFormulaGeral()

                Case "IR"

                    ' -1 selects the bracket rates of the IR table. Any other PTipoFormula applies
                    ' the fixed rate PIntervalo and zeroes results below PVlrMinRetencao.
                    If PTipoFormula = -1 Then
                        CalculaFormulaIR(0, 0)
                    Else
                        CalculaFormulaIR(PIntervalo, PVlrMinRetencao)
                    End If

                    locSubtraiu = 0
                Case "IF"
                    ' INSS steps return the rate of the matching bracket, pcEmpregado for IF and
                    ' pcIR for II, not an amount; a later step multiplies it.
                    CalculaFormulaINSS("F")

                    locSubtraiu = 0
                Case "II"
                    CalculaFormulaINSS("I")

                    locSubtraiu = 0
                Case "QD"

                    ' A QD step without a verba code is attributed to the verba being calculated.
                    ' The dependent count is also stored as the complement value.
                    If glcForm_cdConteudoAtual = 0 Then
                        glcForm_cdConteudoAtual = arrayVerbaSequencia(x).cdVerba
                    End If

                    glcValorAux = CalculaDependenteVerba()
                    glcForm_ValorComplemento = glcValorAux
                    CalculaFormulaGeral()

                Case "ZN"
                    ' ZN raises a negative previous stage to zero and clears the current stage as
                    ' well.
                    If glcForm_ValorEtapaAnt < 0 Then
                        glcForm_ValorEtapaAnt = 0
                        glcForm_ValorEtapa = 0
                    End If

                Case "ZP"
                    '[10/06/2010]
                    'Se valor hora integral for maior que ZERO ABANDONAR CALCULO DO VALOR HORA INSALUBRIDADE
                    If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegral > 0 Then
                        glcForm_ValorEtapaAnt = 0
                        glcForm_ValorEtapa = 0
                    End If

            End Select

        End If

        ' "#" closes the last stage. Base and complement are captured if this stage is the
        ' configured one, the stage is combined with the previous one when locSubtraiu is set, and
        ' the final result ends up in both glcForm_ValorEtapa and glcForm_ValorEtapaAnt.
        If Mid(locSqlFormula, 1, 1) = "#" Then
            If arrayVerbaSequencia(x).nrEtapaBaseCalculo = locSqEtapa Then glcForm_ValorBase = TruncaDecimal(glcForm_ValorEtapa, 2)
            If arrayVerbaSequencia(x).nrEtapaComplemento = locSqEtapa Then glcForm_ValorComplemento = TruncaDecimal(glcForm_ValorEtapa, 2)

            If glcForm_inArredondamento = "N" Then
                If locSubtraiu = verdadeiro Then
                    ' Combining swaps roles: the current stage becomes the operand and the
                    ' previous stage the accumulator, so with "-" the result is the previous stage
                    ' minus the current one.
                    glcValorAux = glcForm_ValorEtapa
                    glcForm_ValorEtapa = glcForm_ValorEtapaAnt
                    glcForm_tpOperacaoAtual = locOperacaoAnt
                    CalculaFormulaGeral()
                End If
            End If

            glcForm_ValorEtapaAnt = glcForm_ValorEtapa

            Exit Sub
        ElseIf Mid(locSqlFormula, 1, 1) = "&" Then

            If arrayVerbaSequencia(x).nrEtapaBaseCalculo = locSqEtapa Then glcForm_ValorBase = TruncaDecimal(glcForm_ValorEtapa, 2)
            If arrayVerbaSequencia(x).nrEtapaComplemento = locSqEtapa Then glcForm_ValorComplemento = TruncaDecimal(glcForm_ValorEtapa, 2)

            If glcForm_inArredondamento = "N" Then
                If locSubtraiu = verdadeiro Then
                    glcValorAux = glcForm_ValorEtapa
                    glcForm_ValorEtapa = glcForm_ValorEtapaAnt
                    glcForm_tpOperacaoAtual = locOperacaoAnt
                    CalculaFormulaGeral()
                Else
                    locSubtraiu = verdadeiro
                End If
            End If

            ' Each new stage starts from zero with "+", and the previous result is kept in
            ' glcForm_ValorEtapaAnt. Example: "& +VI0100 00 & - VI0200 00 #" with values 500 and
            ' 120, for an ordinary verba without retification amounts. Stage 0 gives 500, the "&"
            ' stores it and reads "-", stage 1 gives 120, and "#" computes 500 − 120 = 380.
            glcForm_tpOperacaoAtual = "+"

            glcForm_ValorEtapaAnt = glcForm_ValorEtapa
            glcForm_ValorEtapa = 0
            ' Skips the "&" and the single character after it, then reads the joining operator, so
            ' one space is expected between "&" and that operator.
            locSqlFormula = Trim(Mid(locSqlFormula, 3))
            locOperacaoAnt = Mid(locSqlFormula, 1, 1)
            locSqlFormula = Trim(Mid(locSqlFormula, 2))
            ' The stage counter advances so that the next stage can match nrEtapaBaseCalculo or
            ' nrEtapaComplemento.
            locSqEtapa = CShort(locSqEtapa) + 1
            GoTo repeteformula
        Else
            ' Any other character is the operator of the next step within the same stage. Looping
            ' continues until a "#" is reached, so each formula must end with one.
            glcForm_tpOperacaoAtual = Mid(locSqlFormula, 1, 1)
            locSqlFormula = Trim(Mid(locSqlFormula, 2))
            GoTo repeteformula
        End If

    End Sub

    ''' <summary>
    ''' After a "*" only the amount missing to the next multiple is produced. Otherwise the previous
    ''' stage is rounded up to the multiple: 1234.56 with factor 10 becomes 1240.
    ''' </summary>
    Public Sub CalculaFormulaArredondamento(POperacao As String)
        Select Case (POperacao)
            Case "*"
                glcForm_ValorEtapa = Arredondamento_TABELAS(glcForm_ValorEtapaAnt, glcValorAux)
            Case Else
                glcForm_ValorEtapa = Arredondamento_TABELAS(glcForm_ValorEtapaAnt, glcValorAux) + glcForm_ValorEtapaAnt

        End Select
    End Sub

    ''' <summary>
    ''' Applies glcValorAux to glcForm_ValorEtapa using glcForm_tpOperacaoAtual. For value and
    ''' quantity steps under "+" or "-", it also folds in the retification amounts, moves them
    ''' between verbas 3242, 3243 and 1155 when calculating those verbas, and tracks
    ''' saldo-de-salário amounts during a rescission. Other steps just add or subtract the operand,
    ''' and an unknown operator leaves the value unchanged.
    ''' </summary>
    Public Sub CalculaFormulaGeral()

        If glcForm_tpOperacaoAtual = "+" Then

            ' Retification handling covers only steps that read verba values or quantities; hours,
            ' literals and table results fall through to the plain addition below.
            If glcForm_tpLancamentoAtual = "VI" Or glcForm_tpLancamentoAtual = "VM" Or glcForm_tpLancamentoAtual = "VB" _
            Or glcForm_tpLancamentoAtual = "QI" Or glcForm_tpLancamentoAtual = "QM" Then
                ' When the referenced verba's category is "D", D amounts follow the operation's
                ' sign and C amounts take the opposite sign. The non-"D" branch below mirrors this
                ' with C and D swapped.
                If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).TpCategoria.Value = "D" Then
                    ' When verba 3243 reads a "D" verba that sums retifications and has a positive
                    ' C amount, that amount is moved onto verba 3242's integral and mensal values,
                    ' with 3242's base set to its integral. Verba 1155 is then given the same
                    ' three values as 3242.
                    If arrayVerbaSequencia(x).cdVerba = 3243 Then
                        ' A referenced verba flagged "S" in inHabilitadoProcesso has its
                        ' retification amounts dropped, so only its plain value counts.
                        If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).inHabilitadoProcesso.Value = "S" Then        'adiantamento - tratar como verba normal
                            glcValorAuxC = 0
                            glcValorAuxD = 0
                        End If
                        glcForm_ValorEtapa = glcForm_ValorEtapa + glcValorAux
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                            glcForm_ValorEtapa = glcForm_ValorEtapa + glcValorAuxD
                            If glcValorAuxC > 0 Then
                                arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlIntegral += glcValorAuxC
                                arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlMensal += glcValorAuxC
                                arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlIntegral
                                arrayVerbaFicha(arrayVerbaApontador(1155).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlIntegral
                                arrayVerbaFicha(arrayVerbaApontador(1155).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlMensal
                                arrayVerbaFicha(arrayVerbaApontador(1155).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlBaseCalculo
                            End If
                        End If

                        ' In a rescission whose saldo flag is not "S", amounts of referenced
                        ' verbas flagged "R" are also added to locVlrVerbasSdoSlr, with the same
                        ' signs as above.
                        If VB6Methods.IsDate6(glcDtRescisao) And glcRegistroResc = verdadeiro And locInSaldoSalario <> "S" Then
                            If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).inHabilitadoProcesso.Value = "R" Then
                                locVlrVerbasSdoSlr = locVlrVerbasSdoSlr + glcValorAux
                                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                                    locVlrVerbasSdoSlr = locVlrVerbasSdoSlr + glcValorAuxD
                                    locVlrVerbasSdoSlr = locVlrVerbasSdoSlr - glcValorAuxC
                                    Exit Sub
                                End If
                            End If
                        End If
                    Else
                        glcForm_ValorEtapa = glcForm_ValorEtapa + glcValorAux
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                            glcForm_ValorEtapa = glcForm_ValorEtapa + glcValorAuxD
                            glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAuxC
                            Exit Sub
                        End If
                    End If

                Else

                    ' Mirror case: verbas 3242 and 3244 reading a non-"D" verba add the C amount
                    ' and move any positive D amount onto verba 3243's integral and mensal values.
                    If (arrayVerbaSequencia(x).cdVerba = 3242) Or arrayVerbaSequencia(x).cdVerba = 3244 Then
                        '10/09/2008
                        If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).inHabilitadoProcesso.Value = "S" Then        'adiantamento - tratar como verba normal
                            glcValorAuxC = 0
                            glcValorAuxD = 0
                        End If
                        glcForm_ValorEtapa = glcForm_ValorEtapa + glcValorAux
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                            glcForm_ValorEtapa = glcForm_ValorEtapa + glcValorAuxC
                            If glcValorAuxD > 0 Then
                                arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlIntegral += glcValorAuxD
                                arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlMensal += glcValorAuxD
                            End If
                        End If

                        If VB6Methods.IsDate6(glcDtRescisao) And glcRegistroResc = verdadeiro And locInSaldoSalario <> "S" Then
                            If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).inHabilitadoProcesso.Value = "R" Then
                                locVlrVerbasSdoSlr = locVlrVerbasSdoSlr + glcValorAux
                                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                                    locVlrVerbasSdoSlr = locVlrVerbasSdoSlr + glcValorAuxC
                                    locVlrVerbasSdoSlr = locVlrVerbasSdoSlr - glcValorAuxD
                                    Exit Sub
                                End If
                            End If
                        End If

                    Else
                        glcForm_ValorEtapa = glcForm_ValorEtapa + glcValorAux
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                            glcForm_ValorEtapa = glcForm_ValorEtapa + glcValorAuxC
                            glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAuxD
                            Exit Sub
                        End If
                    End If

                End If
            Else
                ' Steps without retification handling use plain addition: an operand of 150 on a
                ' stage at 200 gives 350.
                glcForm_ValorEtapa = glcForm_ValorEtapa + glcValorAux
                Exit Sub
            End If

        ElseIf glcForm_tpOperacaoAtual = "-" Then

            ' "-" mirrors "+" with each sign reversed, including the adjustments pushed onto
            ' verbas 3242, 3243 and 1155.
            If glcForm_tpLancamentoAtual = "VI" Or glcForm_tpLancamentoAtual = "VM" Or glcForm_tpLancamentoAtual = "VB" _
            Or glcForm_tpLancamentoAtual = "QI" Or glcForm_tpLancamentoAtual = "QM" Then

                If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).TpCategoria.Value = "D" Then

                    If arrayVerbaSequencia(x).cdVerba = 3243 Then
                        If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).inHabilitadoProcesso.Value = "S" Then        'adiantamento - tratar como verba normal
                            glcValorAuxC = 0
                            glcValorAuxD = 0
                        End If
                        glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAux
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                            glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAuxD
                            If glcValorAuxC > 0 Then
                                arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlIntegral -= glcValorAuxC
                                arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlMensal -= glcValorAuxC
                                arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlIntegral
                                arrayVerbaFicha(arrayVerbaApontador(1155).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlIntegral
                                arrayVerbaFicha(arrayVerbaApontador(1155).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlMensal
                                arrayVerbaFicha(arrayVerbaApontador(1155).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlBaseCalculo

                            End If
                        End If
                        If VB6Methods.IsDate6(glcDtRescisao) And glcRegistroResc = verdadeiro And locInSaldoSalario <> "S" Then
                            If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).inHabilitadoProcesso.Value = "R" Then
                                locVlrVerbasSdoSlr = locVlrVerbasSdoSlr - glcValorAux
                                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                                    locVlrVerbasSdoSlr = locVlrVerbasSdoSlr - glcValorAuxD
                                    locVlrVerbasSdoSlr = locVlrVerbasSdoSlr + glcValorAuxC
                                    Exit Sub
                                End If
                            End If
                        End If
                    Else
                        glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAux
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                            glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAuxD
                            glcForm_ValorEtapa = glcForm_ValorEtapa + glcValorAuxC
                            Exit Sub
                        End If
                    End If
                Else
                    If (arrayVerbaSequencia(x).cdVerba = 3242) Or (arrayVerbaSequencia(x).cdVerba = 3244) Then

                        If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).inHabilitadoProcesso.Value = "S" Then
                            glcValorAuxC = 0
                            glcValorAuxD = 0
                        End If

                        glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAux
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                            glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAuxC
                            If glcValorAuxD > 0 Then
                                arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlIntegral -= glcValorAuxD
                                arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlMensal -= glcValorAuxD
                            End If
                        End If  '18/02/2003

                        If VB6Methods.IsDate6(glcDtRescisao) And glcRegistroResc = verdadeiro And locInSaldoSalario <> "S" Then
                            If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).inHabilitadoProcesso.Value = "R" Then
                                locVlrVerbasSdoSlr = locVlrVerbasSdoSlr - glcValorAux
                                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                                    locVlrVerbasSdoSlr = locVlrVerbasSdoSlr - glcValorAuxC
                                    locVlrVerbasSdoSlr = locVlrVerbasSdoSlr + glcValorAuxD
                                    Exit Sub
                                End If
                            End If
                        End If

                    Else
                        glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAux
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                            glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAuxC
                            glcForm_ValorEtapa = glcForm_ValorEtapa + glcValorAuxD
                            Exit Sub
                        End If
                    End If
                End If
            Else
                glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAux
                Exit Sub
            End If

        ElseIf glcForm_tpOperacaoAtual = "*" Then

            ' The product is computed only when both values are positive; otherwise the stage
            ' becomes 0, so a negative stage times a rate yields zero.
            If glcForm_ValorEtapa > 0 And glcValorAux > 0 Then
                If locRefVerbaChamaFormula = "H" Then
                    glcForm_ValorEtapa = CDbl(VB6Methods.Format6(glcForm_ValorEtapa * glcValorAux, "0.00", 0, 0))
                Else
                    glcForm_ValorEtapa = glcForm_ValorEtapa * glcValorAux
                End If
            Else
                glcForm_ValorEtapa = 0.00
            End If
        ElseIf glcForm_tpOperacaoAtual = "/" Then

            ' Division follows the same positivity rule, so a zero divisor is never used. 1500 /
            ' 220 keeps 6.8181…, or becomes 6.82 when locRefVerbaChamaFormula is "H".
            If glcForm_ValorEtapa > 0 And glcValorAux > 0 Then
                If locRefVerbaChamaFormula = "H" Then
                    glcForm_ValorEtapa = CDbl(VB6Methods.Format6(glcForm_ValorEtapa / glcValorAux, "0.00", 0, 0))
                Else
                    glcForm_ValorEtapa = glcForm_ValorEtapa / glcValorAux
                End If
            Else
                glcForm_ValorEtapa = 0.00
            End If

        End If
    End Sub


    ''' <summary>
    ''' Produces a rate, not an amount. The first INSS row, in recordset order, whose
    ''' VlFinalIntervalo is at least the previous stage value supplies pcEmpregado for "F" or pcIR
    ''' for "I". With rows ending at 1000 and 2000, a stage of 1500 takes the second row.
    ''' Calculation type 8, a failed query or an empty table give 0.
    ''' </summary>
    Public Sub CalculaFormulaINSS(PTipo As String)

        glcForm_ValorEtapa = 0
        If glcTipoCalculo = 8 Then Exit Sub

        GlcSqlCalculo = "SELECT * FROM INSS"
        GlcSqlCalculo = GlcSqlCalculo & " WHERE ((DtReferencia=#" & locDataInicial & "# ))"

        If Not supCreateRecordset(GlcSqlCalculo, 0, glbDatabase, glbDataBaseODBC, tpDynaset, glbPlataforma, snpWorkCalculo) Then
            Exit Sub
        End If

        Do While Not snpWorkCalculo.EOF

            ' The rate is assigned before the limit test, so a stage above every limit keeps the
            ' last row's rate.
            If PTipo = "F" Then
                glcForm_ValorEtapa = snpWorkCalculo!pcEmpregado.Value
            ElseIf PTipo = "I" Then
                glcForm_ValorEtapa = snpWorkCalculo!pcIR.Value
            End If

            If glcForm_ValorEtapaAnt <= snpWorkCalculo!VlFinalIntervalo.Value Then
                Exit Do
            End If
            snpWorkCalculo.MoveNext()

        Loop

        snpWorkCalculo.Close()


    End Sub

    ''' <summary>
    ''' Computes income tax on the previous stage value, using the IR bracket table for the month of
    ''' the relevant payment date. With bracket rates, the first bracket whose VlFinalIntervalo
    ''' covers the value gives value × PcIntervalo / 100 − VlDeduzir, and the rate is stored as the
    ''' complement. For example, 3000 in a 15% bracket with a 300 deduction gives 150.
    ''' </summary>
    Public Sub CalculaFormulaIR(PIntervalo As Double, PVlrMinRetencao As Double)
        Dim locData As String = ""

        ' Verbas 1115 and 1270 use the vacation payment date, 1116 and 1271 the 13th-salary date,
        ' and every other verba the payroll date.
        Select Case (arrayVerbaSequencia(x).cdVerba)


            Case 1114, 1269

                locData = locDtPagtoFolha

            Case 1115, 1270

                locData = locDtPagtoFerias

            Case 1116, 1271
                '15/12/2011
                locData = locDtPagto13Slr


            Case Else
                locData = locDtPagtoFolha

        End Select

        ' Type 8 under regime "M" skips the whole lookup and leaves the stage value untouched.
        If Not (glcTipoCalculo = 8 And snpInstalacaoGeral!tpRegimeIR.Value = "M") Then
            
            GlcSqlCalculo = "SELECT IR.*, IntervaloIR.*"
            GlcSqlCalculo = GlcSqlCalculo & " FROM IR"
            GlcSqlCalculo = GlcSqlCalculo & " INNER JOIN IntervaloIR"
            GlcSqlCalculo = GlcSqlCalculo & "    ON IR.DtReferencia = IntervaloIR.DtReferencia"

            ' The date is rebuilt as the first day of its month, in mm/dd/yyyy inside a Jet
            ' literal, so a payment on the 20th uses the table dated the 1st of that month.
            GlcSqlCalculo = GlcSqlCalculo & " Where IR.DtReferencia=#" & VB6Methods.Format6("01/" & VB6Methods.Format6(locData, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"

            If Not supCreateRecordset(GlcSqlCalculo, 0, glbDatabase, glbDataBaseODBC, tpDynaset, glbPlataforma, snpWorkCalculo) Then
                Exit Sub
            End If

            ' A missing table is reported to file 1 and glcAbortaCalculo is raised; the stage
            ' value is not changed.
            If snpWorkCalculo.EOF Then
                VB6FileMethods.FilePrintLine6(1, New Object() {"Tabela do IR inexistente para " & Month(CDate(locData)) & "/" & Year(CDate(locData))})
                glcAbortaCalculo = verdadeiro
                Exit Sub

            End If
            ' The amount being taxed is kept as the base before the bracket search overwrites the
            ' stage value.
            glcForm_ValorBase = glcForm_ValorEtapaAnt

            Do While Not snpWorkCalculo.EOF
                If PIntervalo = 0 Then

                    If glcForm_ValorEtapaAnt <= snpWorkCalculo!VlFinalIntervalo.Value Then
                        glcForm_ValorEtapa = ((glcForm_ValorEtapaAnt * snpWorkCalculo!PcIntervalo.Value) / 100)
                        glcForm_ValorEtapa = glcForm_ValorEtapa - snpWorkCalculo!VlDeduzir.Value
                        glcForm_ValorComplemento = snpWorkCalculo!PcIntervalo.Value
                        Exit Do
                    End If
                    snpWorkCalculo.MoveNext()
                Else
                    ' Fixed-rate mode still uses the deduction of the matching bracket. With value
                    ' 5000, PIntervalo 10 and deduction 300 the result is 200, which becomes 0 if
                    ' PVlrMinRetencao is 250.
                    If glcForm_ValorEtapaAnt <= snpWorkCalculo!VlFinalIntervalo.Value Then
                        glcForm_ValorEtapa = glcForm_ValorEtapaAnt * PIntervalo / 100
                        glcForm_ValorEtapa = glcForm_ValorEtapa - snpWorkCalculo!VlDeduzir.Value
                        glcForm_ValorComplemento = PIntervalo
                        If glcForm_ValorEtapa < PVlrMinRetencao Then glcForm_ValorEtapa = 0
                        Exit Do
                    End If
                    snpWorkCalculo.MoveNext()

                End If
            Loop
            ' The floor applies only when a bracket matched: results below vlPiso become 0, except
            ' for verba 1116. If no bracket covers the value, the stage keeps its earlier value.
            If snpWorkCalculo.EOF = falso Then

                If arrayVerbaSequencia(x).cdVerba <> 1116 Then

                    If glcForm_ValorEtapa < snpWorkCalculo!vlPiso.Value Then
                        glcForm_ValorEtapa = 0
                    End If
                End If
            End If

            snpWorkCalculo.Close()
        End If


    End Sub

    ''' <summary>
    ''' Builds the three verba arrays that formula evaluation reads and leaves x at the number of
    ''' loaded sequence entries. arrayVerbaApontador is indexed directly by verba code, from 0 to
    ''' the highest code, and stores the arrayVerbaFicha slot for that code. The sequence and ficha
    ''' arrays are filled from index 1 and slot 0 is not filled, so a code with no Verba row points
    ''' at slot 0.
    ''' </summary>
    Public Sub CarregaVerbas()

        GlcSqlCalculo = "Select max(cdVerba) as MaiorVerba from Verba"
        If Not supCreateRecordset(GlcSqlCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpDynaset, glbPlataforma, snpWorkCalculo) Then
            Exit Sub
        End If

        If Not snpWorkCalculo.EOF Then
            ' Sized to the highest code so that any existing code can be used directly as an
            ' index.
            arrayVerbaApontador = New VerbaApontador(snpWorkCalculo!MaiorVerba.Value) {}
        End If

        VB6ArrayMethods.Redim6(arrayVerbaFicha, 0, snpWorkCalculo!MaiorVerba.Value)

        snpWorkCalculo.Close()

        GlcSqlCalculo = "SELECT Verba.cdVerba, Verba.sqCalculo, verba.tpReferencia, verba.cdFormula AS FormulaVerba, formula.*, tipoMedia.cdtipomedia"
        GlcSqlCalculo = GlcSqlCalculo & " FROM (Verba LEFT JOIN Formula ON Verba.CdFormula = Formula.CdFormula) LEFT JOIN tipoMedia ON verba.cdverba=tipomedia.cdverbamedia"
        GlcSqlCalculo = GlcSqlCalculo & " ORDER BY Verba.sqCalculo, Verba.cdVerba"

        If Not supCreateRecordset(GlcSqlCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpDynaset, glbPlataforma, snpWorkCalculo) Then
            Exit Sub
        End If

        ' MoveLast populates the dynaset fully, so RecordCount is the real row count before the
        ' array is sized.
        snpWorkCalculo.MoveLast(0)
        snpWorkCalculo.MoveFirst()
        ' Entries follow sqCalculo and then cdVerba, which is the order formulas run in when the
        ' caller walks x upward.
        ReDim arrayVerbaSequencia(snpWorkCalculo.RecordCount)
        x = 0

        Do While Not snpWorkCalculo.EOF

            x = x + 1
            arrayVerbaSequencia(x).cdVerba = snpWorkCalculo("cdVerba").Value
            arrayVerbaSequencia(x).SqCalculo = snpWorkCalculo("SqCalculo").Value
            ' Missing formula data gets defaults: a one-space formula, stage indexes of -1, which
            ' no stage matches because stages count from 0, and tpMedia "0".
            arrayVerbaSequencia(x).dsFormula = If(IsNull(snpWorkCalculo("dsComposicaoFormula").Value), " ", snpWorkCalculo("dsComposicaoFormula").Value)
            arrayVerbaSequencia(x).nrEtapaBaseCalculo = If(IsNull(snpWorkCalculo("nrEtapaBaseCalculo").Value), -1, snpWorkCalculo("nrEtapaBaseCalculo").Value)
            arrayVerbaSequencia(x).nrEtapaComplemento = If(IsNull(snpWorkCalculo("nrEtapaComplemento").Value), -1, snpWorkCalculo("nrEtapaComplemento").Value)
            arrayVerbaSequencia(x).tpMedia = If(IsNull(snpWorkCalculo("cdTipoMedia").Value), "0", snpWorkCalculo("cdTipoMedia").Value)
            arrayVerbaSequencia(x).tpReferenciaVerba = snpWorkCalculo("TpReferencia").Value
            arrayVerbaSequencia(x).CdFormula = snpWorkCalculo("FormulaVerba").Value

            snpWorkCalculo.MoveNext()

        Loop
        snpWorkCalculo.Close()
        GlcSqlCalculo = "SELECT Verba.CdVerba,Verba.tpCategoria,Verba.tpReferencia,"
        ' The subquery returns the highest process type linked to each verba, or Null when there
        ' is none.
        GlcSqlCalculo = GlcSqlCalculo & " (select max(VerbaTipoProcesso.cdTipoProcesso) as UltimoProcesso From VerbaTipoProcesso Where VerbaTipoProcesso.cdVerba = Verba.CdVerba) as cdTipoProcesso"
        GlcSqlCalculo = GlcSqlCalculo & " FROM Verba"

        If Not supCreateRecordset(GlcSqlCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpDynaset, glbPlataforma, snpWorkCalculo) Then
            Exit Sub
        End If

        snpWorkCalculo.MoveLast(0)
        snpWorkCalculo.MoveFirst()
        ' Resizes the ficha array to the row count, replacing the highest-code size set earlier.
        VB6ArrayMethods.Redim6(arrayVerbaFicha, 0, snpWorkCalculo.RecordCount)
        x = 0
        Do While Not snpWorkCalculo.EOF
            x = x + 1

            arrayVerbaFicha(x).cdVerba = snpWorkCalculo("cdVerba").Value
            arrayVerbaFicha(x).TpCategoria.Value = snpWorkCalculo("TpCategoria").Value
            arrayVerbaFicha(x).TpReferencia.Value = snpWorkCalculo("TpReferencia").Value
            arrayVerbaFicha(x).InHabilitadoMovto.Value = "N"
            arrayVerbaFicha(x).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(x).tpPensao = 0
            arrayVerbaFicha(x).cdBeneficiario = 0
            arrayVerbaFicha(x).inVerbaPensao = 0
            arrayVerbaFicha(x).inVerbaCalendario = 0
            arrayVerbaFicha(x).tpHoraCalendario = 0
            arrayVerbaFicha(x).inSomaRetificacao = verdadeiro
            ' Category "F" verbas are marked for writing to the ficha only when linked to a
            ' process type; other categories are always marked "S".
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

            ' Working values start at zero or blank for each verba, and inSomaRetificacao starts
            ' enabled, so retification amounts are summed unless something changes it.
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
            ' Records this code's slot; every lookup through arrayVerbaApontador depends on it.
            arrayVerbaApontador(CInt(snpWorkCalculo("cdVerba").Value)).Apontador = x
            snpWorkCalculo.MoveNext()
        Loop
        snpWorkCalculo.Close()

    End Sub

    Public Sub FormulaFaixaCompara_TABELAS()
        Dim locTipo As String

        glcValorAux = 0
        glcValorPiso = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@FVP") + 4, InStr(glcForm_Substituido, "@FVT") - (InStr(glcForm_Substituido, "@FVP") + 5))
        glcValorTeto = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@FVT") + 4, InStr(InStr(glcForm_Substituido, "@FVT") + 5, glcForm_Substituido, "@") - (InStr(glcForm_Substituido, "@FVT") + 4))

        locTipo = Mid(glcForm_Substituido, 5, 1)

        Select Case locTipo

            Case "C"
                FormulaFaixaComparaCascata_TABELAS()

            Case "V"
                FormulaFaixaComparaValor_TABELAS()

            Case "%"
                FormulaFaixaComparaPercentual_TABELAS()

            Case Else

                FormulaFaixaRetorno_TABELAS(Mid(glcForm_Substituido, 5, 1))

        End Select

        If Mid(glcForm_Substituido, 5, 1) = "C" Or Mid(glcForm_Substituido, 5, 1) = "V" Or Mid(glcForm_Substituido, 5, 1) = "%" Then

            If glcValorPiso <> 0 Then
                If glcForm_ValorEtapa < glcValorPiso Then
                    glcForm_ValorEtapa = glcValorPiso
                End If
            End If

            If glcValorTeto <> 0 Then
                If glcForm_ValorEtapa > glcValorTeto Then
                    glcForm_ValorEtapa = glcValorTeto
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Progressive calculation. For each band whose limit the previous stage value exceeds, the
    ''' limit times the band rate is added and the limit is taken off the remaining base. The first
    ''' band whose limit reaches the value applies its rate to what remains. With bands 1000 at 5%
    ''' and 5000 at 10%, a value of 3000 gives 50 + 2000 × 10% = 250.
    ''' </summary>
    Public Sub FormulaFaixaComparaCascata_TABELAS()
        Dim locValorBaseCalculo As Double
        Dim i As Double
        Dim locPerc As Double
        Dim locValor As Double

        locValorBaseCalculo = glcForm_ValorEtapaAnt

        ' The band count is the text between "@Q" and "@?".
        glcValorAux = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@Q") + 2, InStr(InStr(glcForm_Substituido, "@Q") + 2, glcForm_Substituido, "@?") - (InStr(glcForm_Substituido, "@Q") + 2))

        For i = 1 To glcValorAux

            ' Each field of band i is read from just after its marker ("@iI", "@i%", "@iV" or
            ' "@iO") up to the next marker; the marker grows longer as i gains digits.
            glcValorIntervalo = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & i & "I") + 2 + VB6Methods.Len6(CStr(i)), InStr(InStr(glcForm_Substituido, "@" & i & "I") + 2 + VB6Methods.Len6(CStr(i)), glcForm_Substituido, "@" & i & "%") - (InStr(glcForm_Substituido, "@" & i & "I") + 2 + VB6Methods.Len6(CStr(i))))
            glcPercentual = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & i & "%") + 2 + VB6Methods.Len6(CStr(i)), InStr(InStr(glcForm_Substituido, "@" & i & "%") + 2 + VB6Methods.Len6(CStr(i)), glcForm_Substituido, "@" & i & "V") - (InStr(glcForm_Substituido, "@" & i & "%") + 2 + VB6Methods.Len6(CStr(i))))
            glcValor = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & i & "V") + 2 + VB6Methods.Len6(CStr(i)), InStr(InStr(glcForm_Substituido, "@" & i & "V") + 2 + VB6Methods.Len6(CStr(i)), glcForm_Substituido, "@" & i & "O") - (InStr(glcForm_Substituido, "@" & i & "V") + 2 + VB6Methods.Len6(CStr(i))))
            glcOperador = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & i & "O") + 2 + VB6Methods.Len6(CStr(i)), InStr(InStr(glcForm_Substituido, "@" & i & "O") + 2 + VB6Methods.Len6(CStr(i)), glcForm_Substituido, "@") - (InStr(glcForm_Substituido, "@" & i & "O") + 2 + VB6Methods.Len6(CStr(i))))


            ' The test compares the full previous stage value with each limit, while the reduced
            ' base is used only in the amounts.
            If glcForm_ValorEtapaAnt <= glcValorIntervalo Then

                If glcPercentual <> 0 Then
                    locPerc += glcPercentual
                    locValor += ((locValorBaseCalculo * glcPercentual) / 100)

                End If
                Exit For
            Else

                ' A band with a zero rate neither adds anything nor reduces the base.
                If glcPercentual <> 0 Then
                    locPerc += glcPercentual
                    locValor += ((glcValorIntervalo * glcPercentual) / 100)
                    locValorBaseCalculo = CDbl(VB6Methods.Format6(locValorBaseCalculo - glcValorIntervalo, "0.00", 0, 0))
                End If

            End If
        Next

        glcForm_ValorEtapa = CDbl(VB6Methods.Format6(locValor, "0.00", 0, 0))

    End Sub

    ''' <summary>
    ''' The first band whose limit is at least the previous stage value decides. A zero rate returns
    ''' glcValorPiso; otherwise the result is value × rate rounded to cents, and the rate is stored
    ''' as the complement. A value of 2000 in a band up to 2500 at 8% gives 160. If no band matches,
    ''' the stage value is left as it was.
    ''' </summary>
    Public Sub FormulaFaixaComparaPercentual_TABELAS()
        Dim locFaixasUtilizadas As Short
        Dim i As Double

        glcValorAux = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@Q") + 2, InStr(InStr(glcForm_Substituido, "@Q") + 2, glcForm_Substituido, "@?") - (InStr(glcForm_Substituido, "@Q") + 2))


        For i = 1 To glcValorAux

            glcValorIntervalo = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & i & "I") + 2 + VB6Methods.Len6(CStr(i)), InStr(InStr(glcForm_Substituido, "@" & i & "I") + 2 + VB6Methods.Len6(CStr(i)), glcForm_Substituido, _
                                                                                                                      "@" & i & "%") - (InStr(glcForm_Substituido, "@" & i & "I") + 2 + VB6Methods.Len6(CStr(i))))
            glcPercentual = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & i & "%") + 2 + VB6Methods.Len6(CStr(i)), InStr(InStr(glcForm_Substituido, "@" & i & "%") + 2 + VB6Methods.Len6(CStr(i)), glcForm_Substituido, _
                                                                                                                      "@" & i & "V") - (InStr(glcForm_Substituido, "@" & i & "%") + 2 + VB6Methods.Len6(CStr(i))))
            glcValor = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & i & "V") + 2 + VB6Methods.Len6(CStr(i)), InStr(InStr(glcForm_Substituido, "@" & i & "V") + 2 + VB6Methods.Len6(CStr(i)), glcForm_Substituido, _
                                                                                                                  "@" & i & "O") - (InStr(glcForm_Substituido, "@" & i & "V") + 2 + VB6Methods.Len6(CStr(i))))
            glcOperador = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & i & "O") + 2 + VB6Methods.Len6(CStr(i)), InStr(InStr(glcForm_Substituido, "@" & i & "O") + 2 + VB6Methods.Len6(CStr(i)), glcForm_Substituido, _
                                                                                                                   "@") - (InStr(glcForm_Substituido, "@" & i & "O") + 2 + VB6Methods.Len6(CStr(i))))


            If glcForm_ValorEtapaAnt <= glcValorIntervalo Then
                locFaixasUtilizadas = verdadeiro

                If glcPercentual = 0 Then
                    'Valor
                    glcForm_ValorEtapa = glcValorPiso
 
                    'Percentual
                Else
                    glcForm_ValorComplemento = glcPercentual
                    glcForm_ValorEtapa = ((glcForm_ValorEtapaAnt * glcPercentual) / 100)
                End If

                glcForm_ValorEtapa = CDbl(VB6Methods.Format6(glcForm_ValorEtapa, "0.00", 0, 0))

            End If
            If locFaixasUtilizadas = verdadeiro Then
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Chooses the band the same way. With a rate, the result is value × rate rounded to cents,
    ''' then the band's fixed value is added when its operator is "+" and subtracted for any other
    ''' operator; 2000 at 8% with fixed value 20 and operator "-" gives 140. With a zero rate, the
    ''' result is the band's fixed value.
    ''' </summary>
    Public Sub FormulaFaixaComparaValor_TABELAS()
        Dim locFaixasUtilizadas As Short
        Dim i As Double

        glcValorAux = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@Q") + 2, InStr(InStr(glcForm_Substituido, "@Q") + 2, glcForm_Substituido, "@?") - (InStr(glcForm_Substituido, "@Q") + 2))

        For i = 1 To glcValorAux

            glcValorIntervalo = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & i & "I") + 2 + VB6Methods.Len6(CStr(i)), InStr(InStr(glcForm_Substituido, "@" & i & "I") + 2 + VB6Methods.Len6(CStr(i)), glcForm_Substituido, _
                                                                                                                      "@" & i & "%") - (InStr(glcForm_Substituido, "@" & i & "I") + 2 + VB6Methods.Len6(CStr(i))))
            glcPercentual = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & i & "%") + 2 + VB6Methods.Len6(CStr(i)), InStr(InStr(glcForm_Substituido, "@" & i & "%") + 2 + VB6Methods.Len6(CStr(i)), glcForm_Substituido, _
                                                                                                                      "@" & i & "V") - (InStr(glcForm_Substituido, "@" & i & "%") + 2 + VB6Methods.Len6(CStr(i))))
            glcValor = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & i & "V") + 2 + VB6Methods.Len6(CStr(i)), InStr(InStr(glcForm_Substituido, "@" & i & "V") + 2 + VB6Methods.Len6(CStr(i)), glcForm_Substituido, _
                                                                                                                  "@" & i & "O") - (InStr(glcForm_Substituido, "@" & i & "V") + 2 + VB6Methods.Len6(CStr(i))))
            glcOperador = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & i & "O") + 2 + VB6Methods.Len6(CStr(i)), InStr(InStr(glcForm_Substituido, "@" & i & "O") + 2 + VB6Methods.Len6(CStr(i)), glcForm_Substituido, _
                                                                                                                   "@") - (InStr(glcForm_Substituido, "@" & i & "O") + 2 + VB6Methods.Len6(CStr(i))))


            If glcForm_ValorEtapaAnt <= glcValorIntervalo Then
                locFaixasUtilizadas = verdadeiro

                If glcPercentual <> 0 Then

                    glcForm_ValorEtapa = CDbl(VB6Methods.Format6(((glcForm_ValorEtapaAnt * glcPercentual) / 100), "0.00", 0, 0))

                    If glcValor <> 0 Then
                        If glcOperador = "+" Then
                            glcForm_ValorEtapa += glcValor
                        Else
                            glcForm_ValorEtapa -= glcValor
                        End If

                    End If

                Else

                    glcForm_ValorEtapa = glcValor
                End If

                glcForm_ValorEtapa = CDbl(VB6Methods.Format6(glcForm_ValorEtapa, "0.00", 0, 0))

            End If
            If locFaixasUtilizadas = verdadeiro Then
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns one field of the first band covering the previous stage value: "1" gives its limit,
    ''' "2" its rate, "3" and "4" its fixed value, and any other code 0. If no band matches, the
    ''' stage value is not changed by the loop.
    ''' </summary>
    Public Sub FormulaFaixaRetorno_TABELAS(PTipo As String)
        Dim locFaixasUtilizadas As Short
        Dim i As Double

        glcValorAux = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@Q") + 2, InStr(InStr(glcForm_Substituido, "@Q") + 2, glcForm_Substituido, "@?") - (InStr(glcForm_Substituido, "@Q") + 2))

        For i = 1 To glcValorAux

            glcValorIntervalo = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & i & "I") + 2 + VB6Methods.Len6(CStr(i)), InStr(InStr(glcForm_Substituido, "@" & i & "I") + 2 + VB6Methods.Len6(CStr(i)), glcForm_Substituido, _
                                                                                                                      "@" & i & "%") - (InStr(glcForm_Substituido, "@" & i & "I") + 2 + VB6Methods.Len6(CStr(i))))
            glcPercentual = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & i & "%") + 2 + VB6Methods.Len6(CStr(i)), InStr(InStr(glcForm_Substituido, "@" & i & "%") + 2 + VB6Methods.Len6(CStr(i)), glcForm_Substituido, _
                                                                                                                      "@" & i & "V") - (InStr(glcForm_Substituido, "@" & i & "%") + 2 + VB6Methods.Len6(CStr(i))))
            glcValor = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & i & "V") + 2 + VB6Methods.Len6(CStr(i)), InStr(InStr(glcForm_Substituido, "@" & i & "V") + 2 + VB6Methods.Len6(CStr(i)), glcForm_Substituido, _
                                                                                                                  "@" & i & "O") - (InStr(glcForm_Substituido, "@" & i & "V") + 2 + VB6Methods.Len6(CStr(i))))
            glcOperador = Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & i & "O") + 2 + VB6Methods.Len6(CStr(i)), InStr(InStr(glcForm_Substituido, "@" & i & "O") + 2 + VB6Methods.Len6(CStr(i)), glcForm_Substituido, _
                                                                                                                   "@") - (InStr(glcForm_Substituido, "@" & i & "O") + 2 + VB6Methods.Len6(CStr(i))))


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
                locFaixasUtilizadas = verdadeiro

            End If
            If locFaixasUtilizadas = verdadeiro Then
                Exit For
            End If
        Next

        ' For "4", a result of zero or less falls back to the previous stage value; a band with
        ' fixed value 0 passes 1800 through unchanged.
        If PTipo = "4" And glcForm_ValorEtapa <= 0 Then
            glcForm_ValorEtapa = glcForm_ValorEtapaAnt
        End If

    End Sub


    ''' <summary>
    ''' Loads hour quantities of the referenced verba as the operand. Month 0 uses the in-memory
    ''' monthly or integral hours, 99 sums all stored months, and n reads the competence n months
    ''' back. Stored rows are signed by their retification mark: for verbas of category "P" or "A",
    ''' marks "B" and "C" add and the others subtract; for other categories, "B" and "D" add.
    ''' </summary>
    Public Sub FormulaVerbaHrs_TABELAS(POpcao As String)
        glcValorAux = 0.00
        If glcForm_inMesReferAtual = 0 Then

            If POpcao = "M" Then
                glcValorAux = glcValorAux + arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).qtHorasMensal
            Else
                glcValorAux = glcValorAux + arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).qtHorasIntegral
            End If
            CalculaFormulaGeral()
            Exit Sub
        ElseIf glcForm_inMesReferAtual = 99 Then
            glbSQL = "Select * From FichaFinanceira"
            glbSQL = glbSQL & " Where (cdMatricula = " & sncFuncionario!cdMatricula.Value
            glbSQL = glbSQL & "    and sqContrato = " & sncFuncionario!Sqcontrato.Value & ")"
            glbSQL = glbSQL & "   and (tpCalculo = " & glcTipoCalculo
            glbSQL = glbSQL & "    and sqHabilitacao = " & glcSqHabilitacao & ")"
            glbSQL = glbSQL & "   and (cdVerba = " & glcForm_cdConteudoAtual & ")"
            glbSQL = glbSQL & " ORDER BY dtCompetencia DESC"
        Else
            ' Competence n months before the calculation date. Months earlier than the one just
            ' before the calculation month come from FichaFinanceira, later ones from
            ' FichaFinanceiraWork. For a March calculation, n = 1 reads February from the work
            ' table and n = 2 reads January from the history table. dtCompetencia must equal that
            ' exact date, day included.
            locDataFicha = VB6VariantMethods.DateAdd6("m", -glcForm_inMesReferAtual, VB6Methods.Format6(glcDataCalculo, "dd/mm/yyyy", 0, 0))

            If VB6Methods.Format6(locDataFicha, "yyyy/mm", 0, 0) < VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glcDataCalculo), "yyyy/mm", 0, 0) Then
                glbSQL = "SELECT * FROM FichaFinanceira"
            Else
                glbSQL = "SELECT * FROM FichaFinanceiraWork"
            End If

            glbSQL = glbSQL & " Where (cdMatricula = " & sncFuncionario!cdMatricula.Value
            glbSQL = glbSQL & "    and sqContrato = " & sncFuncionario!Sqcontrato.Value & ")"
            glbSQL = glbSQL & "   and dtCompetencia = #" & VB6Methods.Format6(locDataFicha, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "   and (tpCalculo = " & glcTipoCalculo
            glbSQL = glbSQL & "    and sqHabilitacao = " & glcSqHabilitacao & ")"
            glbSQL = glbSQL & "   and cdVerba = " & glcForm_cdConteudoAtual
        End If


        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpDynaset, glbPlataforma, snpWorkCalculo) Then
            Exit Sub
        End If

        Do While Not snpWorkCalculo.EOF
            If arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo!cdVerba.Value).Apontador).TpCategoria.Value = "P" Or arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo!cdVerba.Value).Apontador).TpCategoria.Value = "A" Then
                If snpWorkCalculo!inRetificacao.Value = "B" Or snpWorkCalculo!inRetificacao.Value = "C" Then
                    If POpcao = "M" Then
                        glcValorAux = glcValorAux + snpWorkCalculo!qtHorasMensal.Value
                    Else
                        glcValorAux = glcValorAux + snpWorkCalculo!qtHorasIntegral.Value
                    End If
                Else
                    If POpcao = "M" Then
                        glcValorAux = glcValorAux - snpWorkCalculo!qtHorasMensal.Value
                    Else
                        glcValorAux = glcValorAux - snpWorkCalculo!qtHorasIntegral.Value

                    End If
                End If
            Else
                If snpWorkCalculo!inRetificacao.Value = "B" Or snpWorkCalculo!inRetificacao.Value = "D" Then
                    If POpcao = "M" Then
                        glcValorAux = glcValorAux + snpWorkCalculo!qtHorasMensal.Value
                    Else
                        glcValorAux = glcValorAux + snpWorkCalculo!qtHorasIntegral.Value
                    End If
                Else
                    If POpcao = "M" Then
                        glcValorAux = glcValorAux - snpWorkCalculo!qtHorasMensal.Value
                    Else
                        glcValorAux = glcValorAux - snpWorkCalculo!qtHorasIntegral.Value
                    End If
                End If
            End If

            ' CalculaFormulaGeral runs after each row with the total accumulated so far, not with
            ' that row's amount alone.
            CalculaFormulaGeral()
            snpWorkCalculo.MoveNext()
        Loop

        snpWorkCalculo.Close()

    End Sub

    ''' <summary>
    ''' Same pattern as the hours routine, reading QtMensal or qtIntegral and building its query in
    ''' GlcSqlCalculo.
    ''' </summary>
    Public Sub FormulaVerbaQtd_TABELAS(POpcao As String)
        glcValorAux = 0.00
        If glcForm_inMesReferAtual = 0 Then

            If POpcao = "M" Then
                glcValorAux = glcValorAux + arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).QtMensal
            Else
                glcValorAux = glcValorAux + arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).qtIntegral
            End If
            CalculaFormulaGeral()
            Exit Sub
        ElseIf glcForm_inMesReferAtual = 99 Then
            GlcSqlCalculo = "Select * From FichaFinanceira"
            GlcSqlCalculo = GlcSqlCalculo & " Where (cdMatricula = " & sncFuncionario!cdMatricula.Value
            GlcSqlCalculo = GlcSqlCalculo & "    and sqContrato = " & sncFuncionario!Sqcontrato.Value & ")"
            GlcSqlCalculo = GlcSqlCalculo & "   and (tpCalculo = " & glcTipoCalculo
            GlcSqlCalculo = GlcSqlCalculo & "    and sqHabilitacao = " & glcSqHabilitacao & ")"
            GlcSqlCalculo = GlcSqlCalculo & "   and (cdVerba = " & glcForm_cdConteudoAtual & ")"
            GlcSqlCalculo = GlcSqlCalculo & " ORDER BY dtCompetencia DESC"
        Else
            ' Same month arithmetic and table choice as for hours: only a competence earlier than
            ' the month before the calculation month reads FichaFinanceira.
            locDataFicha = VB6VariantMethods.DateAdd6("m", -glcForm_inMesReferAtual, VB6Methods.Format6(glcDataCalculo, "dd/mm/yyyy", 0, 0))

            If VB6Methods.Format6(locDataFicha, "yyyy/mm", 0, 0) < VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glcDataCalculo), "yyyy/mm", 0, 0) Then
                GlcSqlCalculo = "SELECT * FROM FichaFinanceira"
            Else
                GlcSqlCalculo = "SELECT * FROM FichaFinanceiraWork"
            End If

            GlcSqlCalculo = GlcSqlCalculo & " Where (cdMatricula = " & sncFuncionario!cdMatricula.Value
            GlcSqlCalculo = GlcSqlCalculo & "    and sqContrato = " & sncFuncionario!Sqcontrato.Value & ")"
            GlcSqlCalculo = GlcSqlCalculo & "   and dtCompetencia = #" & VB6Methods.Format6(locDataFicha, "mm/dd/yyyy", 0, 0) & "#"
            GlcSqlCalculo = GlcSqlCalculo & "   and (tpCalculo = " & glcTipoCalculo
            GlcSqlCalculo = GlcSqlCalculo & "    and sqHabilitacao = " & glcSqHabilitacao & ")"
            GlcSqlCalculo = GlcSqlCalculo & "   and cdVerba = " & glcForm_cdConteudoAtual
        End If


        If Not supCreateRecordset(GlcSqlCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpDynaset, glbPlataforma, snpWorkCalculo) Then
            Exit Sub
        End If

        Do While Not snpWorkCalculo.EOF
            If arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo!cdVerba.Value).Apontador).TpCategoria.Value = "P" Or arrayVerbaFicha(arrayVerbaApontador(snpWorkCalculo!cdVerba.Value).Apontador).TpCategoria.Value = "A" Then
                If snpWorkCalculo!inRetificacao.Value = "B" Or snpWorkCalculo!inRetificacao.Value = "C" Then
                    If POpcao = "M" Then
                        glcValorAux = glcValorAux + snpWorkCalculo!QtMensal.Value
                    Else
                        glcValorAux = glcValorAux + snpWorkCalculo!qtIntegral.Value
                    End If
                Else
                    If POpcao = "M" Then
                        glcValorAux = glcValorAux - snpWorkCalculo!QtMensal.Value
                    Else
                        glcValorAux = glcValorAux - snpWorkCalculo!qtIntegral.Value
                    End If
                End If
            Else
                If snpWorkCalculo!inRetificacao.Value = "B" Or snpWorkCalculo!inRetificacao.Value = "D" Then
                    If POpcao = "M" Then
                        glcValorAux = glcValorAux + snpWorkCalculo!QtMensal.Value
                    Else
                        glcValorAux = glcValorAux + snpWorkCalculo!qtIntegral.Value
                    End If
                Else
                    If POpcao = "M" Then
                        glcValorAux = glcValorAux - snpWorkCalculo!QtMensal.Value
                    Else
                        glcValorAux = glcValorAux - snpWorkCalculo!qtIntegral.Value

                    End If
                End If
            End If

            CalculaFormulaGeral()
            snpWorkCalculo.MoveNext()
        Loop

        snpWorkCalculo.Close()
    End Sub


    ''' <summary>
    ''' Loads the referenced verba's value as the operand, together with its retification amounts:
    ''' "M" monthly, "I" integral, any other option the calculation base. For month 0, "M" reads
    ''' vlTemporario instead of vlMensal when the verba being calculated is flagged "S" in
    ''' inHabilitadoProcesso. C and D come from vlIntegralC and vlIntegralD only when the
    ''' calculating verba sums retifications.
    ''' </summary>
    Public Sub FormulaVerbaVlr_TABELAS(POpcao As String)
        ' All three are cleared so that amounts from an earlier step are not reused by
        ' CalculaFormulaGeral.
        glcValorAux = 0.00
        glcValorAuxC = 0.00
        glcValorAuxD = 0.00
        If glcForm_inMesReferAtual = 0 Then

            If POpcao = "M" Then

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
                glcValorAux = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegral
                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                    glcValorAuxC = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegralC
                    glcValorAuxD = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegralD
                End If
            Else
                glcValorAux = glcValorAux + arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlBaseCalculo

            End If

            CalculaFormulaGeral()
            Exit Sub
        ElseIf glcForm_inMesReferAtual = 99 Then
            GlcSqlCalculo = "SELECT * FROM FichaFinanceira"
            GlcSqlCalculo = GlcSqlCalculo & " Where (cdMatricula = " & sncFuncionario!cdMatricula.Value
            GlcSqlCalculo = GlcSqlCalculo & "    and sqContrato = " & sncFuncionario!Sqcontrato.Value & ")"
            GlcSqlCalculo = GlcSqlCalculo & "   and (tpCalculo = " & glcTipoCalculo
            GlcSqlCalculo = GlcSqlCalculo & "    and sqHabilitacao = " & glcSqHabilitacao & ")"
            GlcSqlCalculo = GlcSqlCalculo & "   and cdVerba = " & glcForm_cdConteudoAtual
            GlcSqlCalculo = GlcSqlCalculo & " ORDER BY dtCompetencia DESC"
        Else
            locDataFicha = VB6VariantMethods.DateAdd6("m", -glcForm_inMesReferAtual, VB6Methods.Format6(glcDataCalculo, "dd/mm/yyyy", 0, 0))

            If VB6Methods.Format6(locDataFicha, "yyyy/mm", 0, 0) < VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glcDataCalculo), "yyyy/mm", 0, 0) Then
                GlcSqlCalculo = "SELECT * FROM FichaFinanceira"
            Else
                GlcSqlCalculo = "SELECT * FROM FichaFinanceiraWork"
            End If

            GlcSqlCalculo = GlcSqlCalculo & " Where (cdMatricula = " & sncFuncionario!cdMatricula.Value
            GlcSqlCalculo = GlcSqlCalculo & "    and sqContrato = " & sncFuncionario!Sqcontrato.Value & ")"

            GlcSqlCalculo = GlcSqlCalculo & "   and dtCompetencia = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -glcForm_inMesReferAtual, VB6Methods.Format6(glcDataCalculo, "dd/mm/yyyy", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
            GlcSqlCalculo = GlcSqlCalculo & "   and (tpCalculo = " & glcTipoCalculo
            GlcSqlCalculo = GlcSqlCalculo & "    and sqHabilitacao = " & glcSqHabilitacao & ")"
            GlcSqlCalculo = GlcSqlCalculo & "   and cdVerba = " & glcForm_cdConteudoAtual
        End If


        If Not supCreateRecordset(GlcSqlCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpDynaset, glbPlataforma, snpWorkCalculo) Then
            Exit Sub
        End If

        ' For history rows, mark "B" adds to the main operand. Mark "D" adds vlIntegralC to the C
        ' amount and any other mark adds vlIntegralD to the D amount, both only when the
        ' calculating verba sums retifications. The base option adds vlBaseCalculo whatever the
        ' mark.
        Do While Not snpWorkCalculo.EOF
            If POpcao = "M" Then
                If snpWorkCalculo!inRetificacao.Value = "B" Then
                    glcValorAux = glcValorAux + snpWorkCalculo!vlMensal.Value
                ElseIf snpWorkCalculo!inRetificacao.Value = "D" Then
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                        glcValorAuxC = glcValorAuxC + snpWorkCalculo!vlIntegralC.Value
                    End If
                Else
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                        glcValorAuxD = glcValorAuxD + snpWorkCalculo!vlIntegralD.Value
                    End If
                End If
            ElseIf POpcao = "I" Then
                If snpWorkCalculo!inRetificacao.Value = "B" Then
                    glcValorAux = glcValorAux + snpWorkCalculo!vlIntegral.Value
                ElseIf snpWorkCalculo!inRetificacao.Value = "D" Then
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                        glcValorAuxC = glcValorAuxC + snpWorkCalculo!vlIntegralC.Value
                    End If
                Else
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaRetificacao Then
                        glcValorAuxD = glcValorAuxD + snpWorkCalculo!vlIntegralD.Value
                    End If
                End If
            Else
                glcValorAux = glcValorAux + snpWorkCalculo!vlBaseCalculo.Value
            End If

            CalculaFormulaGeral()
            snpWorkCalculo.MoveNext()
        Loop
        snpWorkCalculo.Close()
    End Sub

    ''' <summary>
    ''' Calls AbreEmpresa for each company in RolEmpresas, in code order, and returns verdadeiro if
    ''' at least one returned rows. The loop still visits all companies after a success. At the end
    ''' the working directory returns to the current company's folder, taken from glbCdEmpresa.
    ''' </summary>
    Public Function LeEmpresas(PTabela As String, PSql As String) As Short
        LeEmpresas = falso


        'Rotina para leitura de todas as empresas

        glbSQL = "Select * from RolEmpresas order by cdEmpresa"
        supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpDynaset, glbPlataforma, snpWork)

        ' Error trapping starts only after the company list is opened.
        On Error Resume Next
        ' On platform 3 the physical company database is opened before the loop.
        If glbPlataforma = 3 Then
            Abre_DataBaseEmpresaFisico()
        End If
        Do While Not snpWork.EOF
            ' Cleared for each company, so an error left over from an earlier company does not
            ' mark this one as missing.
            Err.Number = 0

            ChDir(glbPathDatabase + If(Right(glbPathDatabase, 1) = "\", "", "\") + VB6Methods.Format6(snpWork("cdEmpresa").Value, "0000", 0, 0))

            ' Error 76 (path not found) from ChDir means the company has no folder on disk, so it
            ' is skipped.
            If Err.Number = 76 Then
                'Esta empresa não existe em disco
            Else
                If AbreEmpresa(snpWork("cdEmpresa").Value, PTabela, PSql) Then
                    LeEmpresas = verdadeiro
                End If
            End If

            snpWork.MoveNext()
        Loop

        snpWork.Close()
        ChDir(glbPathDatabase + If(Right(glbPathDatabase, 1) = "\", "", "\") + VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0))
    End Function
End Module
