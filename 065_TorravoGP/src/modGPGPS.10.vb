' Accumulates one employee contract's payroll entries (FichaFinanceira rows) for a competence
' month into module-level GPS totals such as LocVlINSSMes_GPS, LocVlINSSAcumulado_GPS,
' LocBase13_GPS and LocSegurado_GPS. It first drops employees with a qualifying transfer to
' another company. When a rescission date is given, it reads the latest financial rows to set
' verbaLiquida, lsqHabilitacao and the effective payment date. It then builds one FichaFinanceira
' query from the calculation type, habilitação, date window and a verba list, and routes each
' returned row by tpCalculo and cdVerba into the totals. A final maternity-leave step may move
' salary-family or average amounts into the deduction total; only LocBaseFolha_GPS, LocBase13_GPS
' and LocSegurado_GPS are zeroed here, and every other Loc*_GPS total keeps what earlier calls
' left in it.
Option Strict Off
Option Explicit On

Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary.modSULIB
Imports SULibrary

Imports GP.Dominio.BO

Partial Module modGPGPS

    ''' <summary>
    ''' A null PdtRescisao means no rescission. PtpCalculo picks which tpCalculo rows are read: 0,
    ''' 2, 6 and 10 have fixed filters, and other values depend on the rescission lookup.
    ''' PCompetencia13 and PVerifica13Anual choose the competence date window, and PsqHabilitacao
    ''' filters only when above zero. PCategoria, PCI and PConsideraMembro together enable the
    ''' category 13 branches, and dadosSelecaoFuncionario supplies the period start (dtDe) and end
    ''' (dtAte).
    ''' </summary>
    Sub AcumulaVerbasGPS(pcdMatricula As Double, _
                     pSqContrato As Short, _
                     PtpCalculo As Short, _
                     PdtRescisao As Object, _
                     PdtCompetencia As Object, _
                     PCompetencia13 As Boolean, _
                     PdtPagamento13 As Object, _
                     PVerifica13Anual As Boolean, _
                     PsqHabilitacao As Short, _
                     PConsideraMembro As Short, _
                     PCategoria As Object, _
                     PCI As Object, dadosSelecaoFuncionario As Seleciona)

        ' Acumula as variaveis do GPS.
        '----------------------------
        Dim SnpGPS As VBLibrary.DAORecordset
        ' Local sums used only by the maternity adjustment after the loop: lcVlSalarioFamilia
        ' collects verba 1400 values and TotalMedia collects the vlIntegral of verbas 1172 and
        ' 1173.
        Dim lcVlSalarioFamilia, TotalMedia As Double
        ' Despite their names, these two hold the selection period start and end, assigned below
        ' from dadosSelecaoFuncionario.
        Dim ldtRescisao As Object, ldtAdmissaoMes2 As Object

        ' When True, verbas 1111, 1354, 1355, 3124 and the later extra verbas stay out of the main
        ' query's list; it starts False and can only become True when PdtPagamento13 is a date and
        ' one of the checks below matches.
        Dim vlMes As Boolean

        Dim lsSQL As String = ""
        Dim verbaLiquida As Object
        ' Rescission date as text; it stays empty when PdtRescisao is null, which makes every
        ' later IsDate/IsDate6 test on it fail. The rescission lookup may replace it with the
        ' dtPagamento of the first FichaFinanceira row found.
        Dim ldtRecisao As String = ""
        ' Used only for December verba 1354 rows, where an empty rescission becomes "01/01/1900"
        ' so that Month() returns 1 and the December-rescission branch is not taken.
        Dim wdtRescisao As String = ""
        ' Holds the tpCalculo of the first row found by the rescission lookup, or 1 when there is
        ' none; a value of 2 widens the later filter to tpCalculo 1 and 2.
        Dim lsqHabilitacao As Short

        If Not modRotinas.IsNull(PdtRescisao) Then
            ldtRecisao = PdtRescisao
        End If

        If IsDate(PdtPagamento13) Then
            ' Formatted dates are compared as text; "yyyy-mm" and "yyyymmdd" are fixed width, so
            ' string order equals date order. Example: in a non-annual run with competence 2023-11
            ' and the 13th paid 2023-12-20, "2023-11" <> "2023-12" gives vlMes = True.
            If PVerifica13Anual = False And Format6(PdtCompetencia, "yyyy-mm", 0, 0) <> Format6(PdtPagamento13, "yyyy-mm", 0, 0) Then
                vlMes = True
            ElseIf IsDate(ldtRecisao) = True And PVerifica13Anual = False And Format6(ldtRecisao, "yyyymmdd", 0, 0) > Format6(PdtPagamento13, "yyyymmdd", 0, 0) And Format6(PdtCompetencia, "yyyymm", 0, 0) = Format6(ldtRecisao, "yyyymm", 0, 0) Then
                ' Second case: the competence and payment share a month, but the rescission falls
                ' after the 13th payment and inside the competence month. Example: competence
                ' 2023-12, 13th paid 20231220 and rescission 20231228 take this branch.
                vlMes = True
            End If
        End If

        '---------------------------------------------------------
        TotalMedia = 0
        lcVlSalarioFamilia = 0
        ' Only these three totals are reset, so any Exit Sub before the main query runs leaves
        ' them at zero and the other totals unchanged.
        LocBaseFolha_GPS = 0
        LocBase13_GPS = 0
        LocSegurado_GPS = 0
        '---------------------------------------------------------
        verbaLiquida = False
        '---------------------------------------------------------
        ldtRescisao = dadosSelecaoFuncionario.dtDe
        ldtAdmissaoMes2 = dadosSelecaoFuncionario.dtAte
        '-----------------------------------------------------------
        ' Rejeitando os funcionários que possuem transferencia deste mês para outra empresa.
        glbSQL = "SELECT  DtTransferencia, inTransferencia, InServico "
        glbSQL = glbSQL & " FROM HistoricoLotacao "
        ' Selects transfers of this contract to a different company, of type "E", in the year of
        ' the period start.
        glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & pcdMatricula
        glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & pSqContrato
        glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6(ldtRescisao))
        glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
        glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = ""E"""

        ' If the recordset cannot be created, the sub ends with only the three resets applied.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapshot, glbPlataforma, snpWork) Then
            Exit Sub
        End If
        Do While Not snpWork.EOF
            ' Rows with InServico "A" are ignored. A "D" transfer dated before the period start,
            ' or an "O" transfer dated after the period end, ends the sub, so this employee adds
            ' nothing to the GPS totals. Example: for a period starting March 1, a "D" transfer on
            ' February 15 exits.
            If snpWork("InServico").Value <> "A" Then
                If snpWork("inTransferencia").Value = "D" Then
                    If CDate6(ldtRescisao) > CDate6(snpWork("DtTransferencia").Value) Then
                        snpWork.Close()
                        Exit Sub
                    End If
                ElseIf snpWork("inTransferencia").Value = "O" Then
                    If CDate6(ldtAdmissaoMes2) < CDate6(snpWork("DtTransferencia").Value) Then
                        snpWork.Close()
                        Exit Sub
                    End If
                End If
            End If
            snpWork.MoveNext()
        Loop
        snpWork.Close()
        '-----------------------------------------------------------
        lsqHabilitacao = 1
        ' With PtpCalculo 10 the rescission lookup is skipped, so verbaLiquida stays False and
        ' lsqHabilitacao stays 1.
        If PtpCalculo <> 10 Then

            ' The lookup runs only when ldtRecisao holds a date, that is, when a rescission was
            ' given.
            If IsDate6(ldtRecisao) Then
                lsSQL = "Select FF.cdVerba, FF.VlMensal, FF.vlIntegral, FF.inRetificacao, FF.TpCalculo, FF.dtPagamento "
                lsSQL = lsSQL & " FROM FichaFinanceira FF "
                ' Reads tpCalculo 1 rows, plus tpCalculo 2 rows only when HISTORICO_RESCISAO_COMP
                ' has an entry for this contract in the competence year and month.
                lsSQL = lsSQL & " WHERE (FF.cdMatricula = " & pcdMatricula & " AND FF.sqContrato = " & pSqContrato & ")"
                lsSQL = lsSQL & " And ((tpCalculo = 1) "
                lsSQL = lsSQL & " Or (tpCalculo = 2 And EXISTS(SELECT * FROM HISTORICO_RESCISAO_COMP  "
                lsSQL = lsSQL & "                                 WHERE CD_MATRICULA = FF.cdmatricula And SQ_CONTRATO = FF.sqContrato "
                lsSQL = lsSQL & "                                    And NR_ANO_COMPETENCIA = " & Format6(PdtCompetencia, "yyyy", 0, 0)
                lsSQL = lsSQL & "                                    And  NR_MES_COMPETENCIA = " & Format6(PdtCompetencia, "mm", 0, 0) & ")))"

                lsSQL = lsSQL & " And (DtCompetencia = #" & Format6(PdtCompetencia, "mm/dd/yyyy", 0, 0) & "#)"

                ' Descending order puts any tpCalculo 2 row first, so that row supplies the
                ' lsqHabilitacao and dtPagamento values read below.
                lsSQL = lsSQL & " ORDER BY FF.tpCalculo DESC"

                If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapshot, glbPlataforma, snpWork) Then
                    Exit Sub
                End If
                ' Any row sets verbaLiquida, which later admits more verbas and widens several
                ' gates. From here on, ldtRecisao is that row's payment date rather than
                ' PdtRescisao.
                If Not snpWork.EOF Then
                    verbaLiquida = True
                    lsqHabilitacao = snpWork("tpCalculo").Value

                    ldtRecisao = snpWork("DtPagamento").Value
                End If
                '---------------------------------------------------------------------------------------------------------
                If IsDate(PdtPagamento13) Then
                    ' Repeats the two earlier checks with the payment date just read. The second
                    ' case now sets vlMes only for PtpCalculo 9 and clears it otherwise; when
                    ' neither branch matches, the earlier result stands.
                    If PVerifica13Anual = False And Format6(PdtCompetencia, "yyyy-mm", 0, 0) <> Format6(PdtPagamento13, "yyyy-mm", 0, 0) Then
                        vlMes = True
                    ElseIf IsDate(ldtRecisao) = True And PVerifica13Anual = False And Format6(ldtRecisao, "yyyymmdd", 0, 0) > Format6(PdtPagamento13, "yyyymmdd", 0, 0) And Format6(PdtCompetencia, "yyyymm", 0, 0) = Format6(ldtRecisao, "yyyymm", 0, 0) Then
                        If PtpCalculo = 9 Then
                            vlMes = True
                        Else
                            vlMes = False
                        End If
                    End If
                End If
                snpWork.Close()
                '----------------------------------------------------------------------
            End If
        End If

        ' Starts from every row of the contract; the clauses appended below narrow it by
        ' calculation type, habilitação, date window and verba.
        Dim sSQL As New System.Text.StringBuilder(String.Format("SELECT * FROM FichaFinanceira FF WHERE cdMatricula = {0} AND sqContrato = {1}", pcdMatricula, pSqContrato), 1000)

        ' PtpCalculo 0, 2, 6 and 10 get fixed tpCalculo filters. Any other value reads tpCalculo 1
        ' when a rescission row was found, or 1 and 2 when that row was type 2. Without such a
        ' row, the filter opens a parenthesis with tpCalculo 7 that the branches below must close.
        If PtpCalculo = 0 Then
            sSQL.Append(" AND FichaFinanceira.tpCalculo In(2, 10)")
        ElseIf PtpCalculo = 6 Then
            sSQL.Append(String.Format(" AND tpCalculo = {0}", PtpCalculo))
        ElseIf PtpCalculo = 2 Then
            sSQL.Append(String.Format(" AND tpCalculo = {0}", PtpCalculo))
        ElseIf PtpCalculo = 10 Then
            sSQL.Append(" AND tpCalculo = 10")
        ElseIf verbaLiquida Or (PtpCalculo = 0) Then
            If lsqHabilitacao = 2 Then
                sSQL.Append(" AND tpCalculo In (1,2)")
            Else
                sSQL.Append(" AND tpCalculo = 1")
            End If
        Else
            sSQL.Append(" AND (tpCalculo = 7 ")
            ' For category 13 with a positive numeric PCI, these branches decide which of the
            ' tpCalculo 6 and 9 rows for the same verba in the same competence are read.
            If PCategoria = 13 And (IsNumeric(PCI) AndAlso PCI > 0) Then
                ' With PConsideraMembro nonzero, the filter reads types 7 and 9, plus type 6 rows
                ' only for verbas that have no type 9 row. Example: verba 1111 with both a 6 and a
                ' 9 row keeps only the 9 row.
                If PConsideraMembro Then
                    sSQL.Append(" OR (tpCalculo = 6")
                    ' Transformando o SQL dos calculos de media, para validar se já foi contabilizado valores da verba liquida de folha no mes contemplando comp 13 + folha
                    sSQL.Append(" AND FF.cdVerba NOT IN (SELECT F1.cdVerba FROM FichaFinanceira AS F1
                        WHERE F1.cdMatricula = FF.cdMatricula
                        AND F1.sqContrato = FF.sqContrato
                        AND F1.dtCompetencia = FF.dtCompetencia
                        AND F1.tpCalculo = 9
                        AND F1.cdVerba = FF.cdVerba))
                         OR tpCalculo = 9)")
                Else
                    ' Without it, the filter reads types 7 and 9, and the appended clause drops
                    ' any row whose verba also has a type 6 row in that competence. Example: verba
                    ' 1111 with 6 and 9 rows loses its 9 row, and type 6 rows are not read at all.
                    sSQL.Append(" OR tpCalculo = 9)")
                    ' Transformando o SQL dos calculos de media, para validar se já foi contabilizado valores da verba liquida de folha no mes contemplando comp 13 + folha
                    sSQL.Append(" AND (FF.cdVerba NOT IN (SELECT F1.cdVerba FROM FichaFinanceira AS F1
                                        WHERE F1.cdMatricula = FF.cdMatricula
                                        AND F1.sqContrato = FF.sqContrato
                                        AND F1.dtCompetencia = FF.dtCompetencia
                                        AND F1.tpCalculo = 6
                                        AND F1.cdVerba = FF.cdVerba))")
                End If
            Else
                sSQL.Append(" OR tpCalculo = 9)")
            End If
        End If

        ' A zero or negative PsqHabilitacao reads every habilitação.
        If PsqHabilitacao > 0 Then
            sSQL.Append(String.Format(" AND sqHabilitacao = {0}", PsqHabilitacao))
        End If

        ' Date window: a normal competence reads only its own date, an annual 13th reads the whole
        ' competence year, and otherwise the range runs from the competence date through
        ' dadosSelecaoFuncionario.dtAte. Dates are sent as quoted mm/dd/yyyy text.
        If PCompetencia13 = False Then
            sSQL.Append(String.Format(" AND DtCompetencia = '{0}'", Format6(PdtCompetencia, "mm/dd/yyyy", 0, 0)))
        ElseIf PVerifica13Anual Then
            sSQL.Append(String.Format(" AND YEAR(DtCompetencia) = {0}", Format6(PdtCompetencia, "yyyy", 0, 0)))
        Else
            sSQL.Append(String.Format(" AND DtCompetencia BETWEEN '{0}'", Format6(PdtCompetencia, "mm/dd/yyyy", 0, 0)))
            sSQL.Append(String.Format(" AND '{0}'", Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0)))
        End If

        ' These verbas are read whatever vlMes says; the four Loc* codes come from module state.
        Dim lCdVerbas As New List(Of Short) From {
            1110,
            1160,
            1309,
            1302,
            LocCdVerbaSalarioMaternidadeinst_GPS,
            LocCdVerbaSalarioMaternidadeMedia_GPS,       ' DEF-341
            LocCdVerbaSalarioFamilia_4_GPS_Destino_GPS,
            LocCdVerbaCovid19,
            1259,
            3123,
            3159,
            3286,
            1347,
            1075
        }

        ' PROJETO 13º Folha SEGUNDA PARCELA
        If PtpCalculo = 6 Or PCompetencia13 Then lCdVerbas.Add(1300)

        ' These four are read only when vlMes is False; otherwise 1111 and 3124 can still come in
        ' through the rescission clause of the final predicate, but 1354 and 1355 cannot.
        If Not vlMes Then

            lCdVerbas.Add(3124)        ' INSS FOLHA DE PAG
            lCdVerbas.Add(1111)        ' INSS FOLHA SERVIDOR
            lCdVerbas.Add(1355)        ' INSS FOLHA RAT
            lCdVerbas.Add(1354)        ' INSS FOLHA EMPRESA

            ' Adds extra verbas for a 13th competence, when a rescission row was found, or when
            ' PtpCalculo is 0.
            If PCompetencia13 Or verbaLiquida Or (PtpCalculo = 0) Then

                lCdVerbas.Add(1357)         ' Vlr Entidades Consignada Folha
                lCdVerbas.Add(1172)         ' MEDIA
                lCdVerbas.Add(1173)         ' SALARIO MENSAL, gerado quando a empresa possuir mais de uma verba de salario, acumula o valor integral na variavel de salario.
                lCdVerbas.Add(1400)

            End If

        End If

        ' Final verba filter: any code in the list, or 1111 and 3124 when HISTORICO_RESCISAO_COMP
        ' marks this competence with FL_PAGTO_MOVIMENTACAO_V3 = -1. Sorting only fixes the order
        ' of the IN text, and a code appearing in both parts is harmless.
        sSQL.Append(String.Format("
AND (CdVerba IN ({0})
        OR (CdVerba IN ({1}, {2}) AND EXISTS(
        SELECT TOP 1 CD_MATRICULA
        FROM HISTORICO_RESCISAO_COMP
        WHERE CD_MATRICULA = {3}
	        AND SQ_CONTRATO = {4}
	        AND NR_ANO_COMPETENCIA = {5}
	        AND NR_MES_COMPETENCIA = {6}
	        AND FL_PAGTO_MOVIMENTACAO_V3 = -1)))", String.Join(", ", lCdVerbas.OrderBy(Function(v) v).ToArray()), 1111, 3124, pcdMatricula, pSqContrato, Format6(PdtCompetencia, "yyyy", 0, 0), Format6(PdtCompetencia, "mm", 0, 0)))

        ' On failure the mouse pointer is restored and the sub exits before any row is added.
        If Not supCreateRecordset(sSQL.ToString(), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapshot, glbPlataforma, snpGPS) Then
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Rows split three ways: tpCalculo 6, tpCalculo 7, and every other type the filter
        ' returns. A GoTo ProxSqVlbGPS skips the rest of the row.
        Do While Not snpGPS.EOF
            ' For a 13th competence with a rescission, type 6 rows are skipped in three cases. The
            ' first is when no 13th payment date exists. The second, in annual mode, is when the
            ' rescission follows that payment, lies in or before December of the period-start
            ' year, and matches the competence in year and day of month. The third, outside annual
            ' mode, is when the rescission precedes the payment.
            If snpGPS("tpCalculo").Value = 6 Then
                If PCompetencia13 And IsDate6(ldtRecisao) Then
                    If Not IsDate6(PdtPagamento13) Then
                        GoTo ProxSqVlbGPS
                    ElseIf PVerifica13Anual Then
                        If (CDate6(ldtRecisao) > CDate6(PdtPagamento13) And Format6(ldtRecisao, "yyyymm", 0, 0) <= Format6("31/12/" & Format6(dadosSelecaoFuncionario.dtDe, "yyyy", 0, 0), "yyyymm", 0, 0)) And Format6(ldtRecisao, "yyyy/dd", 0, 0) = Format6(PdtCompetencia, "yyyy/dd", 0, 0) Then
                            GoTo ProxSqVlbGPS
                        End If
                    ElseIf CDate6(ldtRecisao) < CDate6(PdtPagamento13) Then
                        GoTo ProxSqVlbGPS
                    End If
                End If

                ' novas médias
                If snpGPS("cdVerba").Value = 1357 Then
                    LocVlEntidadesMes_GPS = LocVlEntidadesMes_GPS + snpGPS("vlMensal").Value
                    LocVlEntidadesAcumulado_GPS = LocVlEntidadesAcumulado_GPS + snpGPS("vlMensal").Value

                ElseIf snpGPS("cdVerba").Value = LocCdVerbaSalarioMaternidadeinst_GPS OrElse
                       snpGPS("cdVerba").Value = LocCdVerbaSalarioMaternidadeMedia_GPS OrElse
                       snpGPS("cdVerba").Value = LocCdVerbaSalarioFamilia_4_GPS_Destino_GPS OrElse
                       snpGPS("cdVerba").Value = LocCdVerbaCovid19 Then
                    ' Valor base de calculo estava zerando em caso de Salario maternidade.

                Else
                    ' Verba 1357 and the maternity, salary-family and Covid codes were handled
                    ' above; those four add nothing for type 6 rows.
                    If snpGPS("cdVerba").Value = 1302 Or snpGPS("cdVerba").Value = 1300 Then
                        ' On type 6 rows, 1302 and 1300 reduce both INSS totals but leave
                        ' LocSegurado_GPS unchanged.
                        LocVlINSSMes_GPS = LocVlINSSMes_GPS - snpGPS("vlMensal").Value
                        LocVlINSSAcumulado_GPS = LocVlINSSAcumulado_GPS - snpGPS("vlMensal").Value

                    ElseIf snpGPS("cdVerba").Value = 1111 Then
                        LocSegurado_GPS = LocSegurado_GPS + snpGPS("vlMensal").Value
                        LocVlINSSMes_GPS = LocVlINSSMes_GPS + snpGPS("vlMensal").Value
                        LocVlINSSAcumulado_GPS = LocVlINSSAcumulado_GPS + snpGPS("vlMensal").Value

                    ElseIf snpGPS("cdVerba").Value = 1354 Then
                        ' The month total takes the value through TruncaDecimal(…, 2) while the
                        ' accumulated total takes it raw; 1355 below follows the same split.
                        LocVlINSSEmpresaMes_GPS = LocVlINSSEmpresaMes_GPS + TruncaDecimal(snpGPS("vlMensal").Value, 2)
                        LocVlINSSEmpresaAcumulado_GPS = LocVlINSSEmpresaAcumulado_GPS + snpGPS("vlMensal").Value

                    ElseIf snpGPS("cdVerba").Value = 1355 Then
                        LocVlINSSRATMes_GPS = LocVlINSSRATMes_GPS + TruncaDecimal(snpGPS("vlMensal").Value, 2)
                        LocVlINSSRATAcumulado_GPS = LocVlINSSRATAcumulado_GPS + snpGPS("vlMensal").Value

                    ElseIf snpGPS("cdVerba").Value = 1172 Or snpGPS("cdVerba").Value = 1173 Then
                        ' Averages add vlIntegral rather than vlMensal; the sum feeds only the
                        ' maternity proration after the loop.
                        TotalMedia = TotalMedia + snpGPS("vlIntegral").Value

                    ElseIf snpGPS("cdVerba").Value = 1400 Then
                        ' 1400 values sum into lcVlSalarioFamilia, which after the loop may move
                        ' into the deduction total.
                        lcVlSalarioFamilia = lcVlSalarioFamilia + snpGPS("vlMensal").Value
                    Else

                        ' Outside December, 3124 always adds to LocBase13_GPS. In December with a
                        ' rescission in the 13th payment's year, it adds only when rescission and
                        ' payment share a month or the run is an annual 13th; a rescission in
                        ' another year, or no rescission, always adds. Example: a December
                        ' competence with rescission 11/10 and the 13th paid 12/20 of the same
                        ' year, not annual, is skipped.
                        If snpGPS("cdVerba").Value = 3124 Then
                            If Month(PdtCompetencia) <> 12 Then
                                LocBase13_GPS = LocBase13_GPS + snpGPS("vlMensal").Value
                            Else
                                If IsDate6(ldtRecisao) Then
                                    If Year(PdtPagamento13) = Year(ldtRecisao) Then
                                        If (Month(ldtRecisao) = Month(PdtPagamento13) Or (PCompetencia13 And PVerifica13Anual)) Then
                                            LocBase13_GPS = LocBase13_GPS + snpGPS("vlMensal").Value
                                        End If
                                    Else
                                        LocBase13_GPS = LocBase13_GPS + snpGPS("vlMensal").Value
                                    End If
                                Else
                                    LocBase13_GPS = LocBase13_GPS + snpGPS("vlMensal").Value
                                End If

                                '--------------------------------
                            End If
                        End If
                    End If
                End If
            ElseIf snpGPS("tpCalculo").Value = 7 Then
                ' Type 7 rows count only 1111, 1354 and 1355. The codes 3123, 3124, 3159 and 3286
                ' are matched but add nothing, and other verbas are ignored. Here 1355 passes
                ' TruncaDecimal for both RAT totals.
                If snpGPS("cdVerba").Value = 1111 Then
                    LocVlINSSMes_GPS = LocVlINSSMes_GPS + snpGPS("vlMensal").Value
                    LocVlINSSAcumulado_GPS = LocVlINSSAcumulado_GPS + snpGPS("vlMensal").Value
                    LocSegurado_GPS = LocSegurado_GPS + snpGPS("vlMensal").Value
                ElseIf snpGPS("cdVerba").Value = 1354 Then
                    LocVlINSSEmpresaMes_GPS = LocVlINSSEmpresaMes_GPS + TruncaDecimal(snpGPS("vlMensal").Value, 2)
                    LocVlINSSEmpresaAcumulado_GPS = LocVlINSSEmpresaAcumulado_GPS + snpGPS("vlMensal").Value
                ElseIf snpGPS("cdVerba").Value = 1355 Then
                    LocVlINSSRATMes_GPS = LocVlINSSRATMes_GPS + TruncaDecimal(snpGPS("vlMensal").Value, 2)
                    LocVlINSSRATAcumulado_GPS = LocVlINSSRATAcumulado_GPS + TruncaDecimal(snpGPS("vlMensal").Value, 2)
                ElseIf snpGPS("cdVerba").Value = 3123 _
                    Or snpGPS("cdVerba").Value = 3124 _
                    Or snpGPS("cdVerba").Value = 3159 _
                    Or snpGPS("cdVerba").Value = 3286 Then

                End If
            Else
                ' Gate for 1354, 1355 and 1111 on the remaining types; rows that pass continue to
                ' the routing below.
                If snpGPS("cdVerba").Value = 1355 _
                    Or snpGPS("cdVerba").Value = 1354 _
                    Or snpGPS("cdVerba").Value = 1111 Then

                    ' In a 13th competence, these count only for PtpCalculo 6 or 0, or when a
                    ' rescission row was found.
                    If PCompetencia13 Then
                        ' Evitando que caso seja feito calculo de rescisao apos pagamento do 13 no ano, seja gerado duplicidade de valores.
                        If PtpCalculo = 6 Or verbaLiquida Or PtpCalculo = 0 Then
                        Else
                            GoTo ProxSqVlbGPS
                        End If
                    Else

                        ' Outside December without a rescission, PtpCalculo 2 also qualifies, as
                        ' does category 13 with PConsideraMembro nonzero and a positive PCI.
                        If Month(PdtCompetencia) <> 12 And Not IsDate6(ldtRecisao) Then

                            If Not (PtpCalculo = 2 Or PtpCalculo = 6 Or verbaLiquida Or PtpCalculo = 0) AndAlso Not (PConsideraMembro And PCategoria = 13 And PCI > 0) Then
                                GoTo ProxSqVlbGPS
                            End If
                        Else

                            ' With a rescission and a 13th payment date, rows are skipped only
                            ' when the rescission precedes the payment and none of PtpCalculo 6,
                            ' PtpCalculo 0 or verbaLiquida applies. Without a payment date, the
                            ' same test applies regardless of timing. December without a
                            ' rescission uses the rule above minus PtpCalculo 2.
                            If IsDate6(ldtRecisao) Then
                                If IsDate6(PdtPagamento13) Then
                                    If CDate6(ldtRecisao) < CDate6(PdtPagamento13) Then
                                        If Not ((PtpCalculo = 6) Or verbaLiquida Or PtpCalculo = 0) Then
                                            GoTo ProxSqVlbGPS
                                        End If
                                    End If
                                Else
                                    If Not (PtpCalculo = 6 Or verbaLiquida Or PtpCalculo = 0) Then
                                        GoTo ProxSqVlbGPS
                                    End If
                                End If
                            Else
                                If Not (PtpCalculo = 6 Or verbaLiquida Or PtpCalculo = 0) AndAlso Not (PConsideraMembro And PCategoria = 13 And PCI > 0) Then
                                    GoTo ProxSqVlbGPS
                                End If
                            End If
                        End If
                    End If

                End If

                ' 1259 and 1357 feed both entity totals with raw values.
                If snpGPS("cdVerba").Value = 1259 Or snpGPS("cdVerba").Value = 1357 Then
                    LocVlEntidadesMes_GPS = LocVlEntidadesMes_GPS + snpGPS("vlMensal").Value
                    LocVlEntidadesAcumulado_GPS = LocVlEntidadesAcumulado_GPS + snpGPS("vlMensal").Value

                ElseIf snpGPS("cdVerba").Value = 1354 Then
                    ' Outside December, 1354 adds truncated values to both totals. In December it
                    ' adds raw values when the rescission month is December or the category 13
                    ' member case holds, and otherwise only when PdtPagamento13 is an empty
                    ' string.
                    If Month(PdtCompetencia) <> 12 Then
                        LocVlINSSEmpresaMes_GPS = LocVlINSSEmpresaMes_GPS + TruncaDecimal(snpGPS("vlMensal").Value, 2)
                        LocVlINSSEmpresaAcumulado_GPS = LocVlINSSEmpresaAcumulado_GPS + TruncaDecimal(snpGPS("vlMensal").Value, 2)
                    Else
                        ' With no rescission, the placeholder date gives month 1, so only the
                        ' category 13 test or the empty-payment test can admit the row.
                        If ldtRecisao = "" Then
                            wdtRescisao = "01/01/1900"
                        Else
                            wdtRescisao = ldtRecisao
                        End If

                        If Month(TrataNulo(wdtRescisao, "D")) = 12 _
                          Or (PConsideraMembro And PCategoria = 13 And PCI > 0) Then
                            LocVlINSSEmpresaMes_GPS = LocVlINSSEmpresaMes_GPS + snpGPS("vlMensal").Value
                            LocVlINSSEmpresaAcumulado_GPS = LocVlINSSEmpresaAcumulado_GPS + snpGPS("vlMensal").Value
                        ElseIf PdtPagamento13 = "" Then
                            LocVlINSSEmpresaMes_GPS = LocVlINSSEmpresaMes_GPS + snpGPS("vlMensal").Value
                            LocVlINSSEmpresaAcumulado_GPS = LocVlINSSEmpresaAcumulado_GPS + snpGPS("vlMensal").Value
                        End If
                    End If

                ElseIf snpGPS("cdVerba").Value = 1355 Then
                    ' 1355 mirrors 1354 but has no category 13 exception in December.
                    If Month(PdtCompetencia) <> 12 Then
                        LocVlINSSRATMes_GPS = LocVlINSSRATMes_GPS + TruncaDecimal(snpGPS("vlMensal").Value, 2)
                        LocVlINSSRATAcumulado_GPS = LocVlINSSRATAcumulado_GPS + TruncaDecimal(snpGPS("vlMensal").Value, 2)
                    ElseIf IsDate6(ldtRecisao) AndAlso Month(ldtRecisao) = 12 Then
                        LocVlINSSRATMes_GPS = LocVlINSSRATMes_GPS + snpGPS("vlMensal").Value
                        LocVlINSSRATAcumulado_GPS = LocVlINSSRATAcumulado_GPS + snpGPS("vlMensal").Value
                    ElseIf PdtPagamento13 = "" Then
                        LocVlINSSRATMes_GPS = LocVlINSSRATMes_GPS + snpGPS("vlMensal").Value
                        LocVlINSSRATAcumulado_GPS = LocVlINSSRATAcumulado_GPS + snpGPS("vlMensal").Value
                    End If

                ElseIf snpGPS("cdVerba").Value = 1302 Then
                    ' On these types, 1302 also reduces LocSegurado_GPS, unlike on type 6 rows.
                    LocVlINSSMes_GPS = LocVlINSSMes_GPS - snpGPS("vlMensal").Value
                    LocSegurado_GPS = LocSegurado_GPS - snpGPS("vlMensal").Value
                    LocVlINSSAcumulado_GPS = LocVlINSSAcumulado_GPS - snpGPS("vlMensal").Value

                ElseIf snpGPS("cdVerba").Value = LocCdVerbaSalarioFamilia_4_GPS_Destino_GPS _
                    Or snpGPS("cdVerba").Value = LocCdVerbaSalarioMaternidadeinst_GPS _
                    Or snpGPS("cdVerba").Value = LocCdVerbaSalarioMaternidadeMedia_GPS _
                    Or snpGPS("cdVerba").Value = LocCdVerbaCovid19 Then
                    ' The month deduction adds the TruncaDecimal value, while the accumulated
                    ' deduction subtracts the raw value.
                    LocVlINSSDeducaoMes_GPS = LocVlINSSDeducaoMes_GPS + TruncaDecimal(snpGPS("vlMensal").Value, 2)
                    LocVlINSSDeducaoAcumulado_GPS = LocVlINSSDeducaoAcumulado_GPS - snpGPS("vlMensal").Value

                ElseIf snpGPS("cdVerba").Value = 1300 Then
                    ' 1300 is subtracted only for a rescission; otherwise the row adds nothing.
                    If IsDate6(ldtRecisao) Then
                        LocVlINSSMes_GPS = LocVlINSSMes_GPS - snpGPS("vlMensal").Value
                        LocSegurado_GPS = LocSegurado_GPS - snpGPS("vlMensal").Value
                        LocVlINSSAcumulado_GPS = LocVlINSSAcumulado_GPS - snpGPS("vlMensal").Value
                    End If

                ElseIf snpGPS("cdVerba").Value = 1172 Or snpGPS("cdVerba").Value = 1173 Then
                    ' Averages count here only when a rescission row was found or PtpCalculo is 0.
                    If verbaLiquida Or PtpCalculo = 0 Then
                        TotalMedia = TotalMedia + snpGPS("vlIntegral").Value
                    End If

                ElseIf snpGPS("cdVerba").Value = 1400 Then
                    ' In a 13th competence, 1400 is ignored. Otherwise it counts outside December
                    ' when a rescission row was found or PtpCalculo is 0. Failing that, a
                    ' rescission counts it when it precedes the 13th payment or no payment date
                    ' exists.
                    If Not PCompetencia13 Then
                        If (Month(PdtCompetencia) <> 12 And (verbaLiquida Or PtpCalculo = 0)) Then
                            lcVlSalarioFamilia = lcVlSalarioFamilia + snpGPS("vlMensal").Value
                        ElseIf IsDate6(ldtRecisao) Then
                            If IsDate6(PdtPagamento13) Then
                                If CDate6(ldtRecisao) < CDate6(PdtPagamento13) Then
                                    lcVlSalarioFamilia = lcVlSalarioFamilia + snpGPS("vlMensal").Value
                                End If
                            Else
                                lcVlSalarioFamilia = lcVlSalarioFamilia + snpGPS("vlMensal").Value
                            End If

                        End If
                    End If

                ElseIf snpGPS("cdVerba").Value = 1075 Then
                    ' 1075 and 1347 go to the company and RAT totals like 1354 and 1355, but
                    ' without the December rules.
                    LocVlINSSEmpresaMes_GPS = LocVlINSSEmpresaMes_GPS + TruncaDecimal(snpGPS("vlMensal").Value, 2)
                    LocVlINSSEmpresaAcumulado_GPS = LocVlINSSEmpresaAcumulado_GPS + snpGPS("vlMensal").Value

                ElseIf snpGPS("cdVerba").Value = 1347 Then
                    LocVlINSSRATMes_GPS = LocVlINSSRATMes_GPS + TruncaDecimal(snpGPS("vlMensal").Value, 2)
                    LocVlINSSRATAcumulado_GPS = LocVlINSSRATAcumulado_GPS + snpGPS("vlMensal").Value

                ElseIf snpGPS("cdVerba").Value = 3123 _
                    Or snpGPS("cdVerba").Value = 3159 _
                    Or snpGPS("cdVerba").Value = 3286 Then
                    LocBaseFolha_GPS = LocBaseFolha_GPS + snpGPS("vlMensal").Value

                ElseIf snpGPS("cdVerba").Value = 3124 Then
                    ' With a rescission and outside a 13th competence, 3124 is skipped when the
                    ' competence is the month after the rescission. When a 13th payment date
                    ' exists, it is also skipped whenever the competence month differs from the
                    ' rescission month. Example: rescission 10/15 and competence 11 give one month
                    ' later 11/15, the same mm/yyyy, so the row is skipped.
                    If IsDate6(ldtRecisao) Then
                        If Format6(DateAdd6("m", 1, ldtRecisao), "mm/yyyy", 0, 0) = Format6(Format6(PdtCompetencia, "00/0000", 0, 0), "mm/yyyy", 0, 0) And PCompetencia13 = False Then
                            GoTo ProxSqVlbGPS
                        ElseIf PCompetencia13 = False Then
                            If IsDate6(PdtPagamento13) Then
                                If Month(PdtCompetencia) <> Month(ldtRecisao) Then
                                    GoTo ProxSqVlbGPS
                                ElseIf CDate6(ldtRecisao) > CDate6(PdtPagamento13) Then
                                End If
                            End If
                        End If
                    End If

                    ' Rows reaching this point, including every 3124 row without a rescission, add
                    ' to the 13th base.
                    LocBase13_GPS = LocBase13_GPS + snpGPS("vlMensal").Value

                Else
                    ' Any other verba that got here, such as 1110, 1111, 1160 and 1309, counts as
                    ' employee contribution in LocSegurado_GPS and both INSS totals, each through
                    ' TruncaDecimal(…, 2).
                    LocSegurado_GPS = LocSegurado_GPS + TruncaDecimal(snpGPS("vlMensal").Value, 2)

                    LocVlINSSMes_GPS = LocVlINSSMes_GPS + TruncaDecimal(snpGPS("vlMensal").Value, 2)
                    LocVlINSSAcumulado_GPS = LocVlINSSAcumulado_GPS + TruncaDecimal(snpGPS("vlMensal").Value, 2)

                End If
            End If
' Every skip lands here, so a skipped row only advances the recordset.
ProxSqVlbGPS:
            snpGPS.MoveNext()
        Loop

        snpGPS.Close()

        ' The maternity adjustment runs only when a leave reason code is set. A positive
        ' salary-family sum moves out of the accumulated INSS and into the month deduction; the
        ' averages are prorated only when that sum is zero.
        If locCdAfastamentoMaternidade_GPS > 0 Then
            If lcVlSalarioFamilia > 0 Then
                LocVlINSSAcumulado_GPS = LocVlINSSAcumulado_GPS - lcVlSalarioFamilia
                LocVlINSSDeducaoMes_GPS = LocVlINSSDeducaoMes_GPS + lcVlSalarioFamilia

            ElseIf TotalMedia > 0 Then

                Dim lcQtdeDiasAfastamento As Short
                lcQtdeDiasAfastamento = 0
                ' Takes the latest leave for that reason by start date; only its start and end
                ' dates are used.
                glbSQL = "Select distinct TOP 1 dtInicioAfastamento, dtFimAfastamento FROM HistoricoAfastamento "
                glbSQL = glbSQL & "WHERE HistoricoAfastamento.cdMatricula = " & pcdMatricula
                glbSQL = glbSQL & " And  HistoricoAfastamento.sqContrato = " & pSqContrato
                glbSQL = glbSQL & " And  HistoricoAfastamento.CdMotivoAfastamento = " & locCdAfastamentoMaternidade_GPS
                glbSQL = glbSQL & " order by HistoricoAfastamento.dtInicioAfastamento desc "
                ' The result is read from glbSnapShot; a failure ends the sub with the loop totals
                ' already applied.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapshot, glbPlataforma) Then
                    Exit Sub
                End If
                ' Counts the leave days inside the competence year, inclusively. A leave ending
                ' after Dec 31 counts from its start to Dec 31, one starting before Jan 1 counts
                ' from Jan 1 to its end, and otherwise the whole leave counts. Example: 10/01 to
                ' 01/28 of the next year gives 91 + 1 = 92 days. A leave with no end date leaves
                ' the count at zero.
                If Not glbSnapShot.EOF AndAlso IsDate6(glbSnapShot("dtFimAfastamento").Value) Then
                    If CDate6(glbSnapShot("dtFimAfastamento").Value) > CDate6("31/12/" & Year(PdtCompetencia)) Then
                        lcQtdeDiasAfastamento = DateDiff6("d", glbSnapShot("dtInicioAfastamento").Value, "31/12/" & Year(PdtCompetencia), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                    ElseIf CDate6(glbSnapShot("dtInicioAfastamento").Value) < CDate6("01/01/" & Year(PdtCompetencia)) Then
                        lcQtdeDiasAfastamento = DateDiff6("d", "01/01/" & Year(PdtCompetencia), glbSnapShot("dtFimAfastamento").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                    Else
                        lcQtdeDiasAfastamento = DateDiff6("d", glbSnapShot("dtInicioAfastamento").Value, glbSnapShot("dtFimAfastamento").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                    End If
                End If
                glbSnapShot.Close()
                If lcQtdeDiasAfastamento > 0 Then
                    ' Averages become a daily value over a 12-month, 30-day year and are
                    ' multiplied by the days. Example: TotalMedia 2400 and 92 days give 2400 / 12
                    ' / 30 × 92 = 613.33, moved from the accumulated INSS to the month deduction.
                    TotalMedia = ((TotalMedia / 12) / 30) * lcQtdeDiasAfastamento
                    LocVlINSSAcumulado_GPS = LocVlINSSAcumulado_GPS - TotalMedia
                    ' Tratativa para retroativo de 13, enquanto estiver afastado pela licença maternidade o valor nao entrava no GPS
                    LocVlINSSDeducaoMes_GPS = LocVlINSSDeducaoMes_GPS + TotalMedia
                End If
            End If

        End If
    End Sub

End Module
