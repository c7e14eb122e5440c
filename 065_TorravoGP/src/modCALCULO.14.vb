' Payroll calculation helpers that share module-wide globals such as glbSQL, glbSnapShot,
' snpWork1, the glc* calculation settings and the current employee row sncFuncionario. One routine
' reads last month's code 1160 rows. It recomputes an amount from the 1110 figures, asks the user
' once for a destination code, and inserts MovimentoVariavel rows at glbDtRef. Another fills
' FichaFinanceiraHeaderCalculo and renumbers its receipts through a work table. HabilitaEncargos
' chooses which encargos, IRRF, INSS and FGTS routines run, from the calculation type and the
' employee's flags. Most queries are limited to contracts listed in the table named by
' LocNomeTabelaValida.
Option Strict Off
Option Explicit On

Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.GP.AcessoDados
Imports GARMETIX.GP.Utils
Imports GP.Global
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.ModuleCoreStrings
Imports VBLibrary.VB6CoreDateMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Module modCALCULO



    ''' <summary>
    ''' Returns -1 when the scan finishes and also when any query fails, because -1 is set before
    ''' any work. It returns 0 only when the user leaves the code prompt empty.
    ''' </summary>
    Public Function GeraRetificacaoVerbaDestino1110() As Short

        Dim locVL_BASE_1160 As Double
        Dim locVL_1160 As Double
        Dim locDt_Competencia As String
        Dim locVerba As String
        Dim locAchou As Short
        ' Reads use the month before glbDtRef, while inserted movements are dated glbDtRef itself.
        ' For example, if glbDtRef falls in month 8, the rows read are from month 7.
        locDt_Competencia = CStr(DateAdd6("m", -1, glbDtRef))
        locVerba = ""
        GeraRetificacaoVerbaDestino1110 = -1

        ' Gives one row per contract that has code 1160 with tpCalculo 9 and sqHabilitacao 1 in
        ' the prior month. The two correlated subqueries bring the same contract's 1110 base and
        ' monthly value as vb1110 and vl1110. They are Null when the contract has no 1110 row.
        glbSQL = "Select cdMatricula, sqContrato, vlBaseCalculo, vlMensal, vlComplemento,"
        glbSQL = glbSQL & "(Select vlBaseCalculo from FichaFinanceira as F1 "
        glbSQL = glbSQL & " where F1.cdMatricula = FichaFinanceira.cdMatricula"
        glbSQL = glbSQL & " And F1.sqContrato = FichaFinanceira.sqContrato"
        glbSQL = glbSQL & " And F1.dtCompetencia = " & "#" & Format6(locDt_Competencia, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " And F1.tpCalculo = 9"
        glbSQL = glbSQL & " And F1.sqHabilitacao = 1"
        glbSQL = glbSQL & " And F1.cdVerba = 1110) as vb1110, "

        glbSQL = glbSQL & "(Select vlMensal from FichaFinanceira as F1 "
        glbSQL = glbSQL & " where F1.cdMatricula = FichaFinanceira.cdMatricula"
        glbSQL = glbSQL & " And F1.sqContrato = FichaFinanceira.sqContrato"
        glbSQL = glbSQL & " And F1.dtCompetencia = " & "#" & Format6(locDt_Competencia, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " And F1.tpCalculo = 9"
        glbSQL = glbSQL & " And F1.sqHabilitacao = 1"
        glbSQL = glbSQL & " And F1.cdVerba = 1110) as vl1110 "

        glbSQL = glbSQL & " From FichaFinanceira"
        glbSQL = glbSQL & " where dtCompetencia = " & "#" & Format6(locDt_Competencia, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " And tpCalculo = 9"
        glbSQL = glbSQL & " And sqHabilitacao = 1"
        glbSQL = glbSQL & " And cdVerba = 1160"
        ' EXISTS keeps only contracts present in the valid-contracts work table.
        glbSQL = glbSQL & " And exists (Select * from " & LocNomeTabelaValida
        glbSQL = glbSQL & "  where " & LocNomeTabelaValida & ".cdMatricula = FichaFinanceira.cdMatricula"
        glbSQL = glbSQL & "  And " & LocNomeTabelaValida & ".sqContrato = FichaFinanceira.sqContrato)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork1) Then
            Exit Function
        End If

        Do While Not snpWork1.EOF
            locVL_BASE_1160 = 0
            ' Null subquery results become 0 so the arithmetic below never sees Null.
            If IsNull(snpWork1.Item("vB1110").Value) = False Then
                locVL_BASE_1160 = snpWork1.Item("vB1110").Value
            End If

            locVL_1160 = 0
            If IsNull(snpWork1.Item("vl1110").Value) = False Then
                locVL_1160 = snpWork1.Item("vl1110").Value
            End If

            glcValorAux1 = 0
            ' vlComplemento is read as a percentage. A blank or non-numeric value leaves it 0,
            ' which makes the recomputed amount 0.
            If IsNumeric6(Trim(snpWork1.Item("vlComplemento").Value)) Then
                glcValorAux1 = Trim(snpWork1.Item("vlComplemento").Value)
            End If

            ' Example: vlBaseCalculo 1000, vb1110 500 and complement 8 give 1500 * 8 / 100 = 120,
            ' passed through TruncaDecimal with 2 places.
            glcValorAux = TruncaDecimal((snpWork1.Item("vlBaseCalculo").Value + locVL_BASE_1160) * glcValorAux1 / 100, 2)

            ' A movement is written only when the stored 1110 monthly value equals the recomputed
            ' amount exactly.
            If locVL_1160 = glcValorAux Then
                '#################################################################
                If Not locAchou Then
                    locAchou = -1
                    ' The code saved in the INI file on an earlier run becomes the prompt's
                    ' default text.
                    locVerba = LerIniVerba1110("VERBA", "PROVENTO")
                    Do While True
                        ' The loop repeats until a code passes every check. Non-numeric text
                        ' matches neither branch, so the prompt reappears. The month label shows
                        ' Julho for month 7 and Agosto for any other month.
                        locVerba = InputBox6("Informe a Verba para Devolução Diferença INSS Descontado a Maior em " & If(Month(CDate(locDt_Competencia)) = 7, "Julho", "Agosto") & "/2011.", "Código da Verba", locVerba, -1, -1)
                        If locVerba = "" Then
                            GeraRetificacaoVerbaDestino1110 = 0
                            snpWork1.Close()
                            Exit Function
                        ElseIf IsNumeric6(locVerba) Then
                            ' Without a recordset argument, supCreateRecordset fills glbSnapShot,
                            ' which the checks below read. The code must exist in Verba with
                            ' TpCategoria "P"; otherwise a message is shown and control jumps to
                            ' labelVerbas to prompt again.
                            glbSQL = "Select * from Verba "
                            glbSQL = glbSQL & " where cdVerba =" & locVerba
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                                Exit Function
                            End If
                            If glbSnapShot.EOF = False Then
                                If glbSnapShot.Item("TpCategoria").Value <> "P" Then
                                    supSMsgBox("Verba deve ser de categoria Provento.", vbExclamation)
                                    glbSnapShot.Close()
                                    GoTo labelVerbas
                                End If
                                glbSnapShot.Close()
                            Else
                                supSMsgBox("Verba não Cadastrada.", vbExclamation)
                                glbSnapShot.Close()
                                GoTo labelVerbas
                            End If
                            ' A code that appears as cdVerbaDestino in VinculoEmpregaticioVerba is
                            ' rejected and the prompt reappears.
                            glbSQL = "Select * from VinculoEmpregaticioVerba"
                            glbSQL = glbSQL & " where cdVerbaDestino =" & locVerba
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                                Exit Function
                            End If
                            If glbSnapShot.EOF = False Then
                                supSMsgBox("Verba não pode ser de Vínculo Empresa.", vbExclamation)
                                glbSnapShot.Close()
                                GoTo labelVerbas
                            End If
                            glbSnapShot.Close()
                            Exit Do
                        End If
labelVerbas:
                    Loop
                    ' Saves the accepted code so the next run offers it as the default.
                    x = gravaIniVerba1110("VERBA", "PROVENTO", locVerba)
                End If
                '#################################################################
                glbSQL = "Select * from MovimentoVariavel"
                glbSQL = glbSQL & " where MovimentoVariavel.cdMatricula =" & snpWork1.Item("cdMatricula").Value
                glbSQL = glbSQL & " And MovimentoVariavel.sqContrato = " & snpWork1.Item("Sqcontrato").Value
                glbSQL = glbSQL & " And dtCompetencia =" & "#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " And tpCalculo = 9"
                glbSQL = glbSQL & " And sqHabilitacao = 1"
                glbSQL = glbSQL & " And sqIntegracao = 0"
                glbSQL = glbSQL & " And SqMovimento = 1"

                glbSQL = glbSQL & " And cdVerba = " & locVerba

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                    Exit Function
                End If
                If glbSnapShot.EOF Then
                    ' The new movement copies the 1160 row's vlMensal, converted by
                    ' supConverteNumeroFormatoAmericano for the SQL text. It is marked
                    ' inRetificacao 'B'. A failed insert is ignored and the scan continues.
                    glbSQL = "INSERT INTO MovimentoVariavel ("
                    glbSQL = glbSQL & "CdMatricula, "
                    glbSQL = glbSQL & "SqContrato, "
                    glbSQL = glbSQL & "tpCalculo, "
                    glbSQL = glbSQL & "sqHabilitacao, "
                    glbSQL = glbSQL & "sqIntegracao, "
                    glbSQL = glbSQL & "SqMovimento, "
                    glbSQL = glbSQL & "CdVerba, "
                    glbSQL = glbSQL & "inRetificacao, "
                    glbSQL = glbSQL & "dtCompetencia, "
                    glbSQL = glbSQL & "vlMovimento) "
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & snpWork1.Item("cdMatricula").Value
                    glbSQL = glbSQL & ", " & snpWork1.Item("Sqcontrato").Value
                    glbSQL = glbSQL & ", " & 9
                    glbSQL = glbSQL & ", " & 1
                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ", " & 1
                    glbSQL = glbSQL & ", " & locVerba
                    glbSQL = glbSQL & ", " & "'B'"
                    glbSQL = glbSQL & ", " & "#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpWork1.Item("vlMensal").Value)
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    End If
                End If

                ' The lookup snapshot is closed whether or not an insert was made.
                glbSnapShot.Close()
            End If

            snpWork1.MoveNext()
        Loop

        snpWork1.Close()

        ' Resets the shared work values so later calculations do not see this routine's last
        ' amounts.
        glcValorAux = 0
        glcValorAux1 = 0

    End Function


    ''' <summary>
    ''' Works in three dependent steps: insert missing header rows, number every header of the
    ''' competence into a work table, then copy the numbers back. It returns False if any of these
    ''' steps fails, and True otherwise; the final drop's result is ignored.
    ''' </summary>
    Private Function GravaFichaFinanceiraHeaderCalculo() As Boolean

        Dim locSQL As String
        Dim locNomeTabelaHeader As String

        locSQL = "Insert into FichaFinanceiraHeaderCalculo"
        ' The work-table name is the valid-contracts table name plus "Header" plus Timer6
        ' formatted as six digits.
        locNomeTabelaHeader = LocNomeTabelaValida & "Header" & Format6(Timer6(), "000000", 0, 0)

        GravaFichaFinanceiraHeaderCalculo = False
        ' Inserts one distinct row per key with sqHabilitacao > 0 at glcDataCalculo that is not
        ' yet in the header table, for valid contracts only. The receipt number starts at 0 and
        ' the last column at Null. With no column list, the selected values must follow the
        ' table's column order.
        locSQL = locSQL & " SELECT DISTINCT cdMatricula,"
        locSQL = locSQL & " sqContrato,"
        locSQL = locSQL & " dtcompetencia,"
        locSQL = locSQL & " tpCalculo,"
        locSQL = locSQL & " sqhabilitacao,"
        locSQL = locSQL & " 0,"
        locSQL = locSQL & " Null"

        locSQL = locSQL & " FROM fichafinanceira F1 WITH(NOLOCK)"
        locSQL = locSQL & " Where F1.sqHabilitacao > 0"
        locSQL = locSQL & " and dtCompetencia = " & "#" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
        locSQL = locSQL & " and NOT EXISTS"
        locSQL = locSQL & " (Select cdmatricula From FichaFinanceiraHeaderCalculo F2 WITH(NOLOCK)"
        locSQL = locSQL & " Where F1.cdMatricula = F2.cdMatricula"
        locSQL = locSQL & " And F1.sqContrato = F2.sqContrato"
        locSQL = locSQL & " And F1.dtCompetencia = F2.dtCompetencia"
        locSQL = locSQL & " And F1.tpCalculo = F2.tpCalculo"
        locSQL = locSQL & " And F1.sqHabilitacao = F2.sqHabilitacao"
        locSQL = locSQL & " )"
        locSQL = locSQL & " AND EXISTS"
        locSQL = locSQL & " (Select * from " & LocNomeTabelaValida & " W"
        locSQL = locSQL & " Where F1.cdMatricula = W.cdMatricula"
        locSQL = locSQL & " And F1.sqContrato = W.sqContrato"
        locSQL = locSQL & " )"

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            Exit Function
        End If

        locSQL = "SELECT"
        locSQL = locSQL & " FC.cdMatricula,"
        locSQL = locSQL & " FC.sqContrato,"
        locSQL = locSQL & " FC.dtCompetencia,"
        locSQL = locSQL & " FC.tpCalculo,"
        locSQL = locSQL & " FC.sqHabilitacao,"
        ' Numbering restarts for each matricula, contract and competence, ordered by tpCalculo.
        ' For example, rows with tpCalculo 1 and 9 get 1 and 2. sqHabilitacao is not in the
        ' partition, so rows that differ only by it get consecutive numbers.
        locSQL = locSQL & " row_number() OVER(PARTITION BY FC.cdmatricula,FC.sqContrato,FC.dtCompetencia ORDER BY FC.tpCalculo) AS nrReciboPagto"


        ' SELECT INTO creates the work table in the database named by NomeDatabaseGPWork.
        locSQL = locSQL & " INTO " & NomeDatabaseGPWork & ".DBO." & locNomeTabelaHeader

        locSQL = locSQL & " FROM FichaFinanceiraHeaderCalculo FC WITH(NOLOCK)"
        locSQL = locSQL & " INNER JOIN " & LocNomeTabelaValida & " W ON (FC.cdMatricula = W.cdMatricula"
        locSQL = locSQL & " And FC.sqContrato = W.sqContrato)"
        locSQL = locSQL & " WHERE FC.dtCompetencia = " & "#" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            Exit Function
        End If

        ' Every header of the competence for the valid contracts gets its number from the work
        ' table, older rows included. Each also has dtEnvioFila_eSocial cleared.
        locSQL = "UPDATE FichaFinanceiraHeaderCalculo "
        locSQL = locSQL & " Set nrReciboPagto = W.nrReciboPagto, dtEnvioFila_eSocial = Null"

        locSQL = locSQL & " FROM " & NomeDatabaseGPWork & ".DBO." & locNomeTabelaHeader & " W"

        locSQL = locSQL & " INNER JOIN FichaFinanceiraHeaderCalculo F WITH(NOLOCK) ON"
        locSQL = locSQL & " ("
        locSQL = locSQL & " F.cdMatricula = W.cdMatricula"
        locSQL = locSQL & " AND F.sqContrato = W.sqContrato"
        locSQL = locSQL & " AND F.dtCompetencia = W.dtCompetencia"
        locSQL = locSQL & " AND F.tpCalculo = W.tpCalculo"
        locSQL = locSQL & " AND F.sqHabilitacao = W.sqHabilitacao"
        locSQL = locSQL & " )"

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            Exit Function
        End If

        ' The drop runs against the work database using the unqualified name. Its failure is
        ' ignored.
        locSQL = "DROP TABLE " & locNomeTabelaHeader

        If Not supCreateRecordset(locSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
        End If

        GravaFichaFinanceiraHeaderCalculo = True

    End Function

    ''' <summary>
    ''' Stores GlcOpcaoCalculo on the current employee's history row for the month and year of
    ''' glcDataCalculo. If no row matches, nothing changes; a failed update returns silently.
    ''' </summary>
    Public Sub GravaHistoricoRescisaoComplementar()

        glbSQL = "Update HISTORICO_RESCISAO_COMP "
        glbSQL = glbSQL & " set IN_OPCAO_CALCULO =" & CStr(GlcOpcaoCalculo)

        glbSQL = glbSQL & " where CD_MATRICULA =" & sncFuncionario.Item("cdMatricula").Value
        glbSQL = glbSQL & " and SQ_CONTRATO =" & sncFuncionario.Item("Sqcontrato").Value
        glbSQL = glbSQL & " and NR_MES_COMPETENCIA = " & Month(CDate(glcDataCalculo))
        glbSQL = glbSQL & " and NR_ANO_COMPETENCIA = " & Year(CDate(glcDataCalculo))

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            Exit Sub
        End If


    End Sub

    ''' <summary>
    ''' Writes section/key/value through the Windows WritePrivateProfileString call to
    ''' GPVerbaDif1110.INI and returns its result converted to Short.
    ''' </summary>
    Private Function gravaIniVerba1110(ByRef section As String, ByRef key As String, ByRef palavra As String)
        gravaIniVerba1110 = CType(WritePrivateProfileString(section, key, palavra,
                                                                 "GPVerbaDif1110.INI"), Short)
    End Function

    ''' <summary>
    ''' First fetches earlier encargos according to GlcTipoCalculo and its options. It then runs
    ''' IRRF, INSS/fund and FGTS according to the employee's inIR, TpInss and tpFGTS flags.
    ''' </summary>
    Public Sub HabilitaEncargos()

        ' Type 10 with semEncargos skips everything in the routine, including the IRRF, INSS and
        ' FGTS steps below.
        If (GlcTipoCalculo = 10) And (glcCalculoRetroativoEncargos = enuCalculoRetroativoEncargos.semEncargos) Then
            Exit Sub
        End If

        Select Case GlcTipoCalculo
            Case 2

                ' For type 2, options 1 to 3 use either the prior-complementary fetch or the
                ' other-contracts path plus complementary IRRF, depending on
                ' locFL_PAGTO_MOVIMENTACAO_V3. Option 4 leaves the routine before any IRRF, INSS
                ' or FGTS step. Other options fall through to them.
                Select Case GlcOpcaoCalculo
                    Case 1, 2, 3
                        If Not locFL_PAGTO_MOVIMENTACAO_V3 Then
                            Call BuscaEncargosFolhaAntComplementar()
                        Else
                            '18/06/2019 - BUSCAR ENCARGOS NA FFINANCEIRA DE OUTROS CONTRATOS
                            Call BuscaEncargosFolhaAnteriorOutrosContratosParaComplementar(glcDataCalculo, 9)
                            Call EncargosIRRFFolhaComplementar(9)
                        End If
                    Case 4
                        Exit Sub
                End Select
            Case 10

                ' For type 10 only these two modes fetch earlier encargos. Every mode still
                ' continues to the IRRF and other steps below.
                Select Case glcCalculoRetroativoEncargos
                    Case enuCalculoRetroativoEncargos.buscaEncargosDaUltimaFichaFinanceira, enuCalculoRetroativoEncargos.naoBuscar
                        Call BuscaEncargosFolhaAntComplementar()
                    Case Else

                End Select
            Case Else

                ' Dates are compared as "yyyy/mm/dd" strings, whose text order matches date order.
                ' So the exit applies when the ponto period ends before the reference period
                ' starts.
                If GlcTipoCalculo = 9 And Format6(modESCALA.glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < Format6(modESCALA.glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0) And glcCalculoRetroativoEncargos = enuCalculoRetroativoEncargos.semEncargos Then
                    ' 8/1/18 - 1 No competência normal não deve recalcular IRRF
                    Exit Sub
                End If

                ' For other types, other-contract encargos are fetched only when
                ' glcCalculoRetroativoSemFichaMes is set.
                If glcCalculoRetroativoSemFichaMes Then
                    '18/06/2019 - BUSCAR ENCARGOS NA FFINANCEIRA DE OUTROS CONTRATOS
                    Call BuscaEncargosFolhaAnteriorOutrosContratosParaComplementar(glcDataCalculo, GlcTipoCalculo)
                End If

        End Select

        ' IRRF runs only when inIR is "S". Type 10, and type 9 with the same period condition as
        ' above, use the complementary routine with 10; all other cases use the regular one.
        If sncFuncionario.Item("inIR").Value = "S" Then
            If (GlcTipoCalculo = 10) Or (GlcTipoCalculo = 9 And Format6(modESCALA.glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < Format6(modESCALA.glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0)) Then
                Call EncargosIRRFFolhaComplementar(10)
            Else
                Call EncargosIRRFFolha()
            End If
        End If

        ' 09/08/2021
        If sncFuncionario.Item("TpInss").Value = "N" Then
            ' When TpInss is "N", the INSS and fund routines are skipped. If inIR is also "S",
            ' slots 1127, 1199 and 1343 are filled from BuscaEncargosAnterior instead, and each
            ' slot's quantities are zeroed.
            If sncFuncionario.Item("inIR").Value = "S" Then
                'baseINSS
                arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).qtIntegral = 0

                arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).QtMensal = 0
                ' For 1127 the earlier amount is added to whatever vlIntegral already holds, while
                ' 1199 below is overwritten.
                arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).vlIntegral =
                    arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).vlIntegral +
                    BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha,
                                          1127, -1, 1127, False, False, True)

                arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).InHabilitadoMovto.Value =
                    "I"
                arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).inHabilitadoProcesso.Value =
                    "N"
                arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).tpHabilitacao.Value = "B"
                'baseFGTS
                arrayVerbaFicha(arrayVerbaApontador(1199).Apontador).qtIntegral = 0

                arrayVerbaFicha(arrayVerbaApontador(1199).Apontador).QtMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1199).Apontador).vlIntegral =
                    BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1199,
                                          -1, 1199, False, False, True)

                arrayVerbaFicha(arrayVerbaApontador(1199).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1199).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1199).Apontador).InHabilitadoMovto.Value = "I"
                arrayVerbaFicha(arrayVerbaApontador(1199).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1199).Apontador).tpHabilitacao.Value = "B"
                'DescontoIRRF
                If arrayVerbaFicha(arrayVerbaApontador(1343).Apontador).InHabilitadoMovto.Value = "N" _
                    Then

                    arrayVerbaFicha(arrayVerbaApontador(1343).Apontador).qtIntegral = 0

                    arrayVerbaFicha(arrayVerbaApontador(1343).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1343).Apontador).vlIntegral =
                        BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha,
                                              1178, -1, 1343, False, False, True)

                    arrayVerbaFicha(arrayVerbaApontador(1343).Apontador).inGravaFicha.Value = "S"

                    arrayVerbaFicha(arrayVerbaApontador(1343).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1343).Apontador).inHabilitadoProcesso.Value = _
                        "N"
                    arrayVerbaFicha(arrayVerbaApontador(1343).Apontador).tpHabilitacao.Value = "B"

                End If
            End If
        Else
            If Not GlcTipoCalculo = 8 Then  '26/09/2016 - Rescisão de Estágio
                Call EncargosINSSFolha()
                Call EncargosFundoFolha()
            End If
        End If
        ' FGTS runs for any tpFGTS other than "N", whatever TpInss is, except in calculation type
        ' 8.
        If sncFuncionario.Item("tpFGTS").Value <> "N" Then
            If Not GlcTipoCalculo = 8 Then  '26/09/2016 - Rescisão de Estágio
                Call EncargosFGTSFolha()
            End If
        End If

    End Sub

End Module
