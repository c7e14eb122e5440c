' Computes one employee's monthly transport-voucher quantity and amount for the current line and
' period, and stores it as the outbound (InSentido '0') MovimentoTransporte row. It first looks
' for an existing row with the same reference date, employee, contract, lotação, company, line and
' period. It takes the base and extra quantities from that row's informed values or from the
' employee record, then prices them with VlTarifa, either per unit or as a monthly fare spread
' over working days. A positive total updates or inserts the row; otherwise a critique line is
' printed and the employee's rows for the month are deleted. It reads shared state prepared
' elsewhere (sncFuncionario, snpLinhaPeriodo, the glf day counters and dates, chkqtMensal), writes
' glfValor, glfqtTotal and glfNrCritica, and runs its writes between supBeginTrans and
' supCommitTrans.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrCalculoValeTransp
    Inherits SULibrary.SUControlador

#Region "Funcões Comuns"

    '*------------------------------------------------------------------------------------------------------------------
    Private Sub GravaCalculoPelaQtMensal()
        '*------------------------------------------------------------------------------------------------------------------
        Dim lswMovtoMensal As String

        ' Builds the lookup for an existing movement row. The date goes out as mm/dd/yyyy between
        ' # delimiters, glfTeste is matched against CdLotacao with its single quotes doubled, and
        ' only the outbound direction '0' is searched.
        lswMovtoMensal = String.Format( _
           "SELECT * " & vbNewLine & _
           "                         FROM MovimentoTransporte " & vbNewLine & _
           "                        WHERE DtRefPeriodo    = #{0}# " & vbNewLine & _
           "                          AND CdMatricula     =  {1} " & vbNewLine & _
           "                          AND SqContrato      =  {2}" & vbNewLine & _
           "                          AND CdLotacao       = '{3}' " & vbNewLine & _
           "                          AND CdEmpresaTransp =  {4} " & vbNewLine & _
           "                          AND CdLinhaTransp   =  {5} " & vbNewLine & _
           "                          AND CdPeriodoTransp =  {6}" & vbNewLine & _
           "                          AND InSentido       = '0'", _
           VB6Methods.Format6(glfDtApura, "mm/dd/yyyy", 0, 0), _
           sncFuncionario("cdMatricula").Value, _
           sncFuncionario("sqContrato").Value, _
           Replace(glfTeste, "'", "''"), _
           sncFuncionario("CdEmpresaTransp").Value, _
           sncFuncionario("CdLinhaTransp").Value, _
           snpLinhaPeriodo("CdPeriodoTransp").Value)

        ' Loads the match into snpMovtoMensal as a snapshot. Its EOF state later decides both how
        ' quantities are taken and whether the result is updated or inserted. If the query fails,
        ' the method returns before any transaction is opened.
        If Not supCreateRecordset(lswMovtoMensal, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapShot, glbPlataforma, snpMovtoMensal) Then Exit Sub

        ' Every UPDATE, INSERT and DELETE below runs inside this transaction, which is committed
        ' only at the end of the method.
        Call supBeginTrans()

        ' glfValor and glfqtTotal are shared fields that the steps below add to with +=. Zeroing
        ' them here keeps the previous employee's figures from carrying over.
        glfValor = 0
        glfqtTotal = 0

        ' Existing-row path. A positive QtMensalInformado on the stored row overrides the
        ' employee's configured qtMensal. Otherwise qtMensal is used, with or without discounted
        ' days depending on chkqtMensal.
        If Not snpMovtoMensal.EOF Then
            If snpMovtoMensal("QtMensalInformado").Value > 0 Then
                glfqtTotal += snpMovtoMensal("QtMensalInformado").Value

                If snpLinhaPeriodo("inTarifaMensal").Value Then
                    ' Monthly fare: VlTarifa / glfNrDiasUteisTotal gives a per-day price, which is
                    ' multiplied by the informed quantity only. Example: fare 220, 22 total
                    ' working days, 20 informed gives 10 * 20 = 200.
                    glfValor = (snpLinhaPeriodo("VlTarifa").Value / glfNrDiasUteisTotal) * snpMovtoMensal("QtMensalInformado").Value
                Else
                    ' Per-unit fare: each voucher costs VlTarifa, e.g. 4.50 * 40 informed = 180.
                    glfValor = (snpLinhaPeriodo("VlTarifa").Value * snpMovtoMensal("QtMensalInformado").Value)
                End If
            Else
                ' chkqtMensal = 1 selects the first set of counters (glfNrDiasUteis,
                ' glfDiasDescontados). Any other value selects the counters ending in 2, and in
                ' this path those subtract no discounted days at all.
                If chkqtMensal.Value = 1 Then
                    ' Quantity is qtMensal minus discounted days, e.g. 44 - 4 = 40. If discounts
                    ' exceed qtMensal this becomes negative, and the later glfValor > 0 test
                    ' routes the employee to the critique branch.
                    glfqtTotal += sncFuncionario("qtMensal").Value - glfDiasDescontados
                    If snpLinhaPeriodo("inTarifaMensal").Value Then
                        ' With a monthly fare the per-day price is multiplied by both the counted
                        ' working days and the net quantity. Example: 220 / 22 = 10, times 20
                        ' days, times (2 - 0) = 400.
                        glfValor = (snpLinhaPeriodo("VlTarifa").Value / glfNrDiasUteisTotal) * glfNrDiasUteis * ((sncFuncionario("qtMensal").Value) - glfDiasDescontados)
                    Else
                        glfValor = (snpLinhaPeriodo("VlTarifa").Value * ((sncFuncionario("qtMensal").Value) - glfDiasDescontados))
                    End If
                Else
                    ' Plain assignment, which gives the same result as += because glfqtTotal was
                    ' just zeroed.
                    glfqtTotal = sncFuncionario("qtMensal").Value

                    If snpLinhaPeriodo("inTarifaMensal").Value Then
                        ' Same monthly formula as the checked case, but it uses glfNrDiasUteis2
                        ' and the undiscounted qtMensal.
                        glfValor = (snpLinhaPeriodo("VlTarifa").Value / glfNrDiasUteisTotal) * glfNrDiasUteis2 * sncFuncionario("qtMensal").Value
                    Else
                        glfValor = (snpLinhaPeriodo("VlTarifa").Value * sncFuncionario("qtMensal").Value)
                    End If
                End If
            End If

            ' Extras
            If snpMovtoMensal("QtExtraInformado").Value > 0 Then
                ' Stored extras are adjusted for ceding: the previously stored QtCedido is removed
                ' and the current glfQtCedido is added. Example: 10 informed, 3 stored ceded, 5
                ' now ceded gives 10 - 3 + 5 = 12 extra units.
                glfqtTotal += ((snpMovtoMensal("QtExtraInformado").Value - snpMovtoMensal("QtCedido").Value) + glfQtCedido)
                If snpLinhaPeriodo("inTarifaMensal").Value Then
                    ' For monthly fares the informed extras are priced at the per-day rate only,
                    ' without the working-day factor used for configured extras.
                    glfValor += ((snpLinhaPeriodo("VlTarifa").Value / glfNrDiasUteisTotal) * ((snpMovtoMensal("QtExtraInformado").Value - snpMovtoMensal("QtCedido").Value) + glfQtCedido))
                Else
                    glfValor += (snpLinhaPeriodo("VlTarifa").Value * ((snpMovtoMensal("QtExtraInformado").Value - snpMovtoMensal("QtCedido").Value) + glfQtCedido))
                End If
            Else
                ' Extra
                If sncFuncionario("QtExtra").Value > 0 Then
                    ' Reached only when the stored row has no informed extras, so the employee's
                    ' configured QtExtra is used instead.
                    glfqtTotal += sncFuncionario("QtExtra").Value
                    If snpLinhaPeriodo("inTarifaMensal").Value Then

                        ' Configured extras under a monthly fare are scaled by the working-day
                        ' count of the mode chosen by chkqtMensal, mirroring the base-quantity
                        ' formula.
                        If chkqtMensal.Value = 1 Then
                            glfValor += ((snpLinhaPeriodo("VlTarifa").Value / glfNrDiasUteisTotal) * glfNrDiasUteis * sncFuncionario("QtExtra").Value)
                        Else
                            glfValor += ((snpLinhaPeriodo("VlTarifa").Value / glfNrDiasUteisTotal) * glfNrDiasUteis2 * sncFuncionario("QtExtra").Value)
                        End If
                    Else
                        glfValor += (snpLinhaPeriodo("VlTarifa").Value * sncFuncionario("QtExtra").Value)
                    End If
                End If

                ' Cedido
                If glfQtCedido > 0 Then
                    ' Ceded units are added separately only on this path, because the
                    ' informed-extra path already folded glfQtCedido into its count.
                    glfqtTotal += glfQtCedido
                    If snpLinhaPeriodo("inTarifaMensal").Value Then
                        glfValor += ((snpLinhaPeriodo("VlTarifa").Value / glfNrDiasUteisTotal) * glfQtCedido)
                    Else
                        glfValor += (snpLinhaPeriodo("VlTarifa").Value * glfQtCedido)
                    End If
                End If
            End If
        Else
            ' No stored row: the base quantity always comes from the employee's qtMensal. Under a
            ' monthly fare the discounted days of the selected mode are subtracted, including
            ' glfDiasDescontados2 when chkqtMensal is not 1.
            If snpLinhaPeriodo("inTarifaMensal").Value Then
                If chkqtMensal.Value = 1 Then
                    glfqtTotal += sncFuncionario("qtMensal").Value - glfDiasDescontados
                    glfValor = (snpLinhaPeriodo("VlTarifa").Value / glfNrDiasUteisTotal) * glfNrDiasUteis * ((sncFuncionario("qtMensal").Value) - glfDiasDescontados)
                Else
                    glfqtTotal += sncFuncionario("qtMensal").Value - glfDiasDescontados2
                    glfValor = (snpLinhaPeriodo("VlTarifa").Value / glfNrDiasUteisTotal) * glfNrDiasUteis2 * ((sncFuncionario("qtMensal").Value) - glfDiasDescontados2)
                End If
            ElseIf chkqtMensal.Value = 1 Then
                ' Per-unit fare with chkqtMensal = 1: discounted days are subtracted only when
                ' fewer days were counted than the period holds. Example: 22 total and 20 counted
                ' gives qtMensal - glfDiasDescontados, while 22 and 22 gives the full qtMensal.
                If glfNrDiasUteisTotal - glfNrDiasUteis > 0 Then
                    glfqtTotal += sncFuncionario("qtMensal").Value - glfDiasDescontados
                    glfValor = (snpLinhaPeriodo("VlTarifa").Value * ((sncFuncionario("qtMensal").Value) - glfDiasDescontados))
                Else
                    glfqtTotal += sncFuncionario("qtMensal").Value
                    glfValor = (snpLinhaPeriodo("VlTarifa").Value * sncFuncionario("qtMensal").Value)
                End If
            Else
                ' Per-unit fare without chkqtMensal: the full qtMensal is charged and no discount
                ' is applied.
                glfqtTotal += sncFuncionario("qtMensal").Value
                glfValor = (snpLinhaPeriodo("VlTarifa").Value * sncFuncionario("qtMensal").Value)
            End If

            ' Extra
            If sncFuncionario("QtExtra").Value > 0 Then
                ' Extras come from the employee record, priced the same way as the existing-row
                ' path when no extras were informed.
                glfqtTotal += sncFuncionario("QtExtra").Value
                If snpLinhaPeriodo("inTarifaMensal").Value Then

                    If chkqtMensal.Value = 1 Then
                        glfValor += ((snpLinhaPeriodo("VlTarifa").Value / glfNrDiasUteisTotal) * glfNrDiasUteis * sncFuncionario("QtExtra").Value)
                    Else
                        glfValor += ((snpLinhaPeriodo("VlTarifa").Value / glfNrDiasUteisTotal) * glfNrDiasUteis2 * sncFuncionario("QtExtra").Value)
                    End If
                Else
                    glfValor += (snpLinhaPeriodo("VlTarifa").Value * sncFuncionario("QtExtra").Value)
                End If
            End If

            ' Cedido
            If glfQtCedido > 0 Then
                ' Ceded units are added at the per-day rate for monthly fares, or at the unit fare
                ' otherwise.
                glfqtTotal += glfQtCedido
                If snpLinhaPeriodo("inTarifaMensal").Value Then
                    glfValor += ((snpLinhaPeriodo("VlTarifa").Value / glfNrDiasUteisTotal) * glfQtCedido)
                Else
                    glfValor += (snpLinhaPeriodo("VlTarifa").Value * glfQtCedido)
                End If
            End If
        End If

        ' Only a positive amount is persisted. Zero or a negative amount, for example when
        ' discounted days exceed qtMensal, produces a critique line instead.
        If glfValor > 0 Then
            ' A row found by the initial lookup is updated in place; otherwise a new row is
            ' inserted.
            If Not snpMovtoMensal.EOF Then
                ' The SET clause rewrites the key columns with the same values used in WHERE, plus
                ' the computed fields. Text values are wrapped in doubled double quotes and dates
                ' in #. Placeholder {8} receives a whole block of assignments, with its own
                ' leading comma, chosen by chkqtMensal.
                lswMovtoMensal = _
                "UPDATE MovimentoTransporte" & vbNewLine & _
                "                              SET DtRefPeriodo               =  #{0}#" & vbNewLine & _
                "                                  , CdLotacao                = ""{1}""" & vbNewLine & _
                "                                  , CdMatricula              =   {2}" & vbNewLine & _
                "                                  , sqContrato               =   {3}" & vbNewLine & _
                "                                  , CdEmpresaTransp          =   {4}" & vbNewLine & _
                "                                  , CdPeriodoTransp          =   {5}" & vbNewLine & _
                "                                  , cdLinhaTransp            =   {6}" & vbNewLine & _
                "                                  , InSentido                = ""{7}""" & vbNewLine & _
                "                                  {8}" & vbNewLine & _
                "                                    , QtDiasPeriodo          =  {9}" & vbNewLine & _
                "                                    , VlTarifa               =  {10}" & vbNewLine & _
                "                                    , VlGasto                =  {11}" & vbNewLine & _
                "                                    , qtTotal                =  {12}" & vbNewLine & _
                "                                    , QtCedido               =  {13}" & vbNewLine & _
                "                                    , cdVerba                =  {14}" & vbNewLine & _
                "                                    , cdVerbaDesconto        =  {15}" & vbNewLine & _
                "                                    , qtExtraInformado       =  {16}" & vbNewLine & _
                "                                    , DtRefDesconto          = #{17}#" & vbNewLine & _
                "                                    , NrInicioValeTransporte =  {18}" & vbNewLine & _
                "                                    , NrFinalValeTransporte  =  {19}" & vbNewLine & _
                "                              WHERE DtRefPeriodo    =  #{20}#" & vbNewLine & _
                "                                AND CdLotacao       = ""{21}""" & vbNewLine & _
                "                                AND CdEmpresaTransp =   {22}" & vbNewLine & _
                "                                AND CdLinhaTransp   =   {23}" & vbNewLine & _
                "                                AND CdPeriodoTransp =   {24}" & vbNewLine & _
                "                                AND CdMatricula     =   {25}" & vbNewLine & _
                "                                AND SqContrato      =   {26}" & vbNewLine & _
                "                                AND InSentido       = ""{27}"""

                ' Arguments must stay in placeholder order. {0}-{7} are the key values, {8} is the
                ' day and discount block for the selected mode, and {9} is the period's total
                ' working days. Only the fare and the amount go through
                ' supConverteNumeroFormatoAmericano; the other numbers use String.Format's default
                ' formatting. {16} recomputes the informed extras as stored extras minus stored
                ' cedido plus current cedido, the same figure priced earlier. {20}-{27} repeat the
                ' key for WHERE.
                lswMovtoMensal = String.Format(lswMovtoMensal, _
                                            VB6Methods.Format6(glfDtApura, "mm/dd/yyyy", 0, 0), _
                                            supDuplicaAspas(glfTeste), _
                                            sncFuncionario("cdMatricula").Value, _
                                            sncFuncionario("sqContrato").Value, _
                                            sncFuncionario("CdEmpresaTransp").Value, _
                                            snpLinhaPeriodo("CdPeriodoTransp").Value, _
                                            sncFuncionario("CdLinhaTransp").Value, _
                                            supDuplicaAspas("0"), _
                                            If(chkqtMensal.Value = 1, _
                                                String.Format(", QtDiasCalculado        = {0}" & vbNewLine & _
                                                "                                    , QtDiasDescontados      = {1}" & vbNewLine & _
                                                "                                    , QtFeriasDesc           = {2}" & vbNewLine & _
                                                "                                    , QtFeriadoDesc          = {3}" & vbNewLine & _
                                                "                                    , QtAfastDesc            = {4}" & vbNewLine & _
                                                "                                    , QtFaltaDesc            = {5}", _
                                                        glfNrDiasUteis, _
                                                        glfDiasDescontados, _
                                                        glfFeriasDesc, _
                                                        glfFeriadoDesc, _
                                                        glfAfastDesc, _
                                                        glfFaltaDesc), _
                                                String.Format(", QtDiasCalculado        = {0}" & vbNewLine & _
                                                "                                    , QtDiasDescontados      = {1}" & vbNewLine & _
                                                "                                    , QtFeriasDesc           = {2}" & vbNewLine & _
                                                "                                    , QtFeriadoDesc          = {3}" & vbNewLine & _
                                                "                                    , QtAfastDesc            = {4}" & vbNewLine & _
                                                "                                    , QtFaltaDesc            = {5}", _
                                                        glfNrDiasUteis2, _
                                                        glfDiasDescontados2, _
                                                        glfFeriasDesc2, _
                                                        glfFeriadoDesc2, _
                                                        glfAfastDesc2, _
                                                        glfFaltaDesc2)), _
                                            glfNrDiasUteisTotal, _
                                            supConverteNumeroFormatoAmericano(snpLinhaPeriodo("VlTarifa").Value), _
                                            supConverteNumeroFormatoAmericano(glfValor), _
                                            glfqtTotal, _
                                            glfQtCedido, _
                                            sncFuncionario("cdVerba").Value, _
                                            sncFuncionario("cdverbaDesconto").Value, _
                                            snpMovtoMensal("QtExtraInformado").Value - snpMovtoMensal("QtCedido").Value + glfQtCedido, _
                                            VB6Methods.Format6(glfDtRefDesconto, "mm/dd/yyyy", 0, 0), _
                                            0, _
                                            0, _
                                            VB6Methods.Format6(glfDtApura, "mm/dd/yyyy", 0, 0), _
                                            supDuplicaAspas(glfTeste), _
                                            sncFuncionario("CdEmpresaTransp").Value, _
                                            sncFuncionario("CdLinhaTransp").Value, _
                                            snpLinhaPeriodo("CdPeriodoTransp").Value, _
                                            sncFuncionario("cdMatricula").Value, _
                                            sncFuncionario("sqContrato").Value, _
                                            supDuplicaAspas("0"))

                ' eExecuteSQL runs the statement without returning rows; on failure the method
                ' returns at once.
                If Not supCreateRecordset(lswMovtoMensal, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecuteSQL, glbPlataforma) Then Exit Sub
            Else
                ' The statement lists 35 columns but only 31 placeholders, because {20} expands
                ' into the five discount columns from QtDiasDescontados to QtFaltaDesc. Adding or
                ' removing a column means renumbering both the VALUES list and the argument list.
                lswMovtoMensal = _
                "INSERT INTO MovimentoTransporte " & vbNewLine & _
                "                               (" & vbNewLine & _
                "                                 DtRefPeriodo, " & vbNewLine & _
                "                                 CdLotacao, " & vbNewLine & _
                "                                 CdMatricula, " & vbNewLine & _
                "                                 sqContrato, " & vbNewLine & _
                "                                 CdEmpresaTransp, " & vbNewLine & _
                "                                 CdPeriodoTransp, " & vbNewLine & _
                "                                 cdLinhaTransp, " & vbNewLine & _
                "                                 InSentido, " & vbNewLine & _
                "                                 QtDiasPeriodo, " & vbNewLine & _
                "                                 QtDiasCalculado, " & vbNewLine & _
                "                                 QtDiasInformado, " & vbNewLine & _
                "                                 vlGasto, " & vbNewLine & _
                "                                 QtValesPorDia, " & vbNewLine & _
                "                                 VlTarifa, " & vbNewLine & _
                "                                 inTarifaMensal, " & vbNewLine & _
                "                                 QtMensal, " & vbNewLine & _
                "                                 QtMensalInformado, " & vbNewLine & _
                "                                 QtExtra, " & vbNewLine & _
                "                                 QtExtraInformado, " & vbNewLine & _
                "                                 QtCedido, " & vbNewLine & _
                "                                 QtDiasDescontados, " & vbNewLine & _
                "                                 QtFeriasDesc, " & vbNewLine & _
                "                                 QtFeriadoDesc, " & vbNewLine & _
                "                                 QtAfastDesc, " & vbNewLine & _
                "                                 QtFaltaDesc, " & vbNewLine & _
                "                                 QtVales, " & vbNewLine & _
                "                                 nrVersaoCalculo, " & vbNewLine & _
                "                                 nrCartao, " & vbNewLine & _
                "                                 cdVerba, " & vbNewLine & _
                "                                 cdVerbaDesconto, " & vbNewLine & _
                "                                 QtTotal, " & vbNewLine & _
                "                                 QtDevolvida, " & vbNewLine & _
                "                                 DtRefDesconto, " & vbNewLine & _
                "                                 NrInicioValeTransporte , " & vbNewLine & _
                "                                 NrFinalValeTransporte" & vbNewLine & _
                "                               ) " & vbNewLine & _
                "                          VALUES " & vbNewLine & _
                "                               (" & vbNewLine & _
                "                                 #{0}#" & vbNewLine & _
                "                                 , ""{1}""" & vbNewLine & _
                "                                 , {2}" & vbNewLine & _
                "                                 , {3}" & vbNewLine & _
                "                                 , {4}" & vbNewLine & _
                "                                 , {5}" & vbNewLine & _
                "                                 , {6}" & vbNewLine & _
                "                                 , ""{7}"" " & vbNewLine & _
                "                                 , {8}" & vbNewLine & _
                "                                 , {9}" & vbNewLine & _
                "                                 , {10}" & vbNewLine & _
                "                                 , {11}" & vbNewLine & _
                "                                 , {12}" & vbNewLine & _
                "                                 , {13}" & vbNewLine & _
                "                                 , {14}" & vbNewLine & _
                "                                 , {15}" & vbNewLine & _
                "                                 , {16}" & vbNewLine & _
                "                                 , {17}" & vbNewLine & _
                "                                 , {18}" & vbNewLine & _
                "                                 , {19}" & vbNewLine & _
                "                                 {20}" & vbNewLine & _
                "                                 , {21}" & vbNewLine & _
                "                                 , {22}" & vbNewLine & _
                "                                 , {23}" & vbNewLine & _
                "                                 , {24}" & vbNewLine & _
                "                                 , {25}" & vbNewLine & _
                "                                 , {26}" & vbNewLine & _
                "                                 , {27}" & vbNewLine & _
                "                                 , #{28}# " & vbNewLine & _
                "                                 , {29}" & vbNewLine & _
                "                                 , {30}" & vbNewLine & _
                "                              )"

                ' Mapping, in order: QtDiasPeriodo takes the total working days, and
                ' QtDiasCalculado takes the selected mode's counted days. QtDiasInformado,
                ' QtValesPorDia and QtMensalInformado are 0, and QtExtraInformado and QtCedido
                ' both receive glfQtCedido. QtVales is 0, nrVersaoCalculo is 3, then come the
                ' card, the two verbas and QtTotal. QtDevolvida is 0, followed by DtRefDesconto,
                ' and both voucher numbers are 0. Because the ceded amount is stored as both
                ' informed extras and cedido, a later run on this row computes extras as
                ' glfQtCedido - glfQtCedido + the new cedido.
                lswMovtoMensal = String.Format(lswMovtoMensal, VB6Methods.Format6(glfDtApura, "mm/dd/yyyy", 0, 0), _
                                                            supDuplicaAspas(glfTeste), _
                                                            sncFuncionario("cdMatricula").Value, _
                                                            sncFuncionario("sqContrato").Value, _
                                                            sncFuncionario("CdEmpresaTransp").Value, _
                                                            snpLinhaPeriodo("CdPeriodoTransp").Value, _
                                                            sncFuncionario("CdLinhaTransp").Value, _
                                                            supDuplicaAspas("0"), _
                                                            glfNrDiasUteisTotal, _
                                                            If(chkqtMensal.Value = 1, _
                                                            glfNrDiasUteis, _
                                                            glfNrDiasUteis2), _
                                                            0, _
                                                            supConverteNumeroFormatoAmericano(glfValor), _
                                                            0, _
                                                            supConverteNumeroFormatoAmericano(snpLinhaPeriodo("VlTarifa").Value), _
                                                            snpLinhaPeriodo("inTarifaMensal").Value, _
                                                            sncFuncionario("qtMensal").Value, _
                                                            0, _
                                                            sncFuncionario("QtExtra").Value, _
                                                            glfQtCedido, _
                                                            glfQtCedido, _
                                                            If(chkqtMensal.Value = 1, _
                                                                String.Format(", {0}" & vbNewLine & _
                                                           "                                   , {1}" & vbNewLine & _
                                                           "                                   , {2}" & vbNewLine & _
                                                           "                                   , {3}" & vbNewLine & _
                                                           "                                   , {4}", glfDiasDescontados, _
                                                                      glfFeriasDesc, _
                                                                      glfFeriadoDesc, _
                                                                      glfAfastDesc, _
                                                                      glfFaltaDesc), _
                                                                 String.Format(", {0}" & vbNewLine & _
                                                           "                                   , {1}" & vbNewLine & _
                                                           "                                   , {2}" & vbNewLine & _
                                                           "                                   , {3}" & vbNewLine & _
                                                           "                                   , {4}", glfDiasDescontados2, glfFeriasDesc2, glfFeriadoDesc2, glfAfastDesc2, glfFaltaDesc2)), _
                                                            0, _
                                                            3, _
                                                            sncFuncionario("nrCartaoValeTransp").Value, _
                                                            sncFuncionario("cdVerba").Value, _
                                                            sncFuncionario("cdverbaDesconto").Value, _
                                                            glfqtTotal, _
                                                            0, _
                                                            VB6Methods.Format6(glfDtRefDesconto, "mm/dd/yyyy", 0, 0), _
                                                            0, _
                                                            0)

                ' Runs the INSERT; a failure returns before the critique, cleanup and commit
                ' steps.
                If Not supCreateRecordset(lswMovtoMensal, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecuteSQL, glbPlataforma) Then Exit Sub
            End If

        Else
            ' The critique text always reports the first-mode glfDiasDescontados against qtMensal,
            ' whichever mode chkqtMensal selected.
            lswMovtoMensal = _
                "- Dias Descontado(" & CStr(CInt(glfDiasDescontados)) & _
                ") maior que tem para receber(" & sncFuncionario("qtMensal").Value & ")"

            ' Each discount component is appended only when nonzero, truncated to an integer, e.g.
            ' " - Feriado = 2".
            If glfFeriadoDesc > 0 Then
                lswMovtoMensal = lswMovtoMensal & " - Feriado = " & CStr(CInt(glfFeriadoDesc))
            End If

            If glfFeriasDesc > 0 Then
                lswMovtoMensal = lswMovtoMensal & " - Ferias = " & CStr(CInt(glfFeriasDesc))
            End If

            If glfAfastDesc > 0 Then
                lswMovtoMensal = lswMovtoMensal & " - Afastamento = " & CStr(CInt(glfAfastDesc))
            End If

            If glfFaltaDesc > 0 Then
                lswMovtoMensal = lswMovtoMensal & " - Falta = " & CStr(CInt(glfFaltaDesc))
            End If

            glfDetalhe = Space(132)

            ' Fixed-width report line: the matrícula zero-padded to 6 digits, "/ ", the contract
            ' padded to 2 digits, then 5 spaces. Next comes the trimmed name cut and right-padded
            ' to 30 characters, one space, and the message cut to 80. Example: matrícula 123,
            ' contract 1 starts "000123/ 01", and the whole line is at most 126 characters.
            glfDetalhe = VB6Methods.Format6(sncFuncionario("cdMatricula").Value, "000000", 0, 0) & "/ " & VB6Methods.Format6(sncFuncionario("sqContrato").Value, "00", 0, 0) & _
                                Space$(5) & Mid$(Trim(CStr(sncFuncionario("nmFuncionario").Value)), 1, 30) & _
                                Space$(30 - (VB6Methods.Len6(Mid$(Trim(CStr(sncFuncionario("nmFuncionario").Value)), 1, 30)))) & _
                                Space$(1) & Mid$(Trim(lswMovtoMensal), 1, 80)

            glfLinha = glfDetalhe

            ' Prints the line on the critique report; glfNrCritica counts how many such lines this
            ' run produced.
            Call supImprimeLinha(glfLinha, "")
            glfNrCritica += 1

            ' Runs only when a row already existed. The DELETE matches every row for this employee
            ' and contract whose DtRefPeriodo falls in the month and year of glfDtApura, whatever
            ' the line, period or direction.
            If Not snpMovtoMensal.EOF Then
                lswMovtoMensal = String.Format("DELETE  " & vbNewLine & _
                                "                             FROM MovimentoTransporte " & vbNewLine & _
                                "                            WHERE MovimentoTransporte.CdMatricula         = {0}" & vbNewLine & _
                                "                              AND MovimentoTransporte.SqContrato          = {1}" & vbNewLine & _
                                "                              AND MONTH(MovimentoTransporte.DtRefPeriodo) = {2}" & vbNewLine & _
                                "                              AND YEAR(MovimentoTransporte.DtRefPeriodo)  = {3}", _
                                sncFuncionario("cdMatricula").Value, _
                                sncFuncionario("sqContrato").Value, _
                                VB6Methods.Format6(glfDtApura, "mm", 0, 0), _
                                VB6Methods.Format6(glfDtApura, "yyyy", 0, 0))

                ' A failed delete returns before the commit.
                If Not supCreateRecordset(lswMovtoMensal, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecuteSQL, glbPlataforma) Then Exit Sub
            End If
        End If

        ' The ceded quantity is reported as its own critique line whenever it is positive, whether
        ' or not the movement was saved.
        If glfQtCedido > 0 Then
            lswMovtoMensal = "- Qt. CEDIDA = " & CStr(CInt(glfQtCedido))

            glfDetalhe = Space(132)

            glfDetalhe = VB6Methods.Format6(sncFuncionario("cdMatricula").Value, "000000", 0, 0) & "/ " & VB6Methods.Format6(sncFuncionario("sqContrato").Value, "00", 0, 0) & _
                                Space$(5) & Mid$(Trim(CStr(sncFuncionario("nmFuncionario").Value)), 1, 30) & _
                                Space$(30 - (VB6Methods.Len6(Mid$(Trim(CStr(sncFuncionario("nmFuncionario").Value)), 1, 30)))) & _
                                Space$(1) & Mid$(Trim(lswMovtoMensal), 1, 80)

            glfLinha = glfDetalhe

            Call supImprimeLinha(glfLinha, "")
            glfNrCritica += 1
        End If

        ' Called on every path that reaches here, inside the same transaction, for this employee
        ' and contract with the fixed code 39.
        Call DeletaFiltroResultadoCod(sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value, 39)

        ' Commits the write, the critique-path delete and the cleanup call together.
        Call supCommitTrans()

        ' Releases the snapshot opened by the initial lookup. The Exit Sub branches above return
        ' before reaching this line.
        Call snpMovtoMensal.Close()
    End Sub

#End Region

End Class
