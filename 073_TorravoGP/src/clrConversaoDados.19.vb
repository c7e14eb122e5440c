' Converts a fixed-width payroll text export into 13th-salary records. For each employee line in
' Cadfp2.fpg, it writes an advance installment and an annual installment to Periodo13SParcelas and
' the matching payroll entries to FichaFinanceira. The reference year comes from the first line of
' Param2.fpg. The setup row, read once from Instalacao13Salario, supplies the flags copied into
' every installment. Each line is validated field by field; failures are written to Err13slr.Rel
' and shown at the end, and lines for unknown or dismissed employees are skipped. Existing rows
' for the same employee and month are deleted before new ones are written.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrConversaoDados
    Inherits SUControlador

#Region "13º Salário"

    ''' <summary>
    ''' Makes one pass over Cadfp2.fpg and handles each line in two stages. The advance stage writes
    ''' installment type 'A' and calculation type 5. The annual stage writes installment type 'D'
    ''' and calculation type 6. Each stage runs only when its month field yields a date. Amounts sit
    ''' in the text as 11 digits whose last two are the decimals. Any nonzero return from
    ''' supCreateRecordset ends the routine at that point, so later lines are not converted.
    ''' </summary>
    Private Sub Converte13Slr()

        ' Verba code given to the copied row built from an existing 1198 entry, in both the
        ' advance stage and the annual stage.
        Const cKte13SLRFérias As Short = 2100

        ' Setup row from Instalacao13Salario. It stays open for the whole loop because every
        ' installment insert reads its flag columns, and it is closed only after both files.
        Dim cpy13Slr As DAORecordset
        ' First day of the month before the one named in Param2.fpg. Every payment date and every
        ' NrAnoPeriodo below takes its year from this value. It stays empty when Param2.fpg has no
        ' bytes.
        Dim locDataCalc As String = ""

        ' Destination verba codes, set again for each employee from VinculoEmpregaticioVerba
        ' lookups. The advance stage and the annual stage reuse the same variables with different
        ' origin codes, so each stage must do its lookups before it writes.
        Dim cdVerba13Direito As Short
        Dim cdVerba13Devido As Short
        Dim cdVerba13Aviso As Short

        Dim cdVerba13VoltaFerias As Short       'P=1186 v=1215    F=1125 v=1225
        ' Amounts of the current stage read from the line. They are reset to zero before each
        ' stage, so a zero field never carries over a value from the previous employee or stage.
        Dim locDeb13Direito As Double
        Dim locDeb13Devido As Double
        ' Keeps the advance amount after locDeb13Direito is reused by the annual stage. There it
        ' is subtracted from the annual value and also written under its own verba.
        Dim locAdt13SLR_I As Double

        ' Built as day 01 of a month taken from the line plus the year of locDataCalc. It stays
        ' empty when the month field is zero, which makes the IsDate6 test fail and skips the
        ' stage.
        Dim locDataPagto As String = ""

        Dim locVlParcela As Double

        ' Only the first row of the setup table is ever read.
        glbSQL = "Select * from Instalacao13Salario"

        ' A nonzero return means the query failed, so the routine leaves before touching any file.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, cpy13Slr) <> 0 Then
            Exit Sub
        End If

        ' Without a setup row the installment flags have no source, so the routine stops before
        ' opening Param2.fpg or Cadfp2.fpg.
        If cpy13Slr.EOF Then
            supSMsgBox("Falta a instalação do 13º Salário.", 48)
            cpy13Slr.Close()
            Exit Sub
        End If

        ' Both input files are read from the folder currently selected in dirArquivo.
        locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\Param2.fpg"

        ' Param2.fpg takes file number 1 and is closed before the same number is reused for
        ' Cadfp2.fpg.
        FileOpen6(1, locArquivotxt, OpenMode.Input)

        If FileLen(locArquivotxt) > 0 Then
            locLinha = FileLineInput6(1)
            ' The first six characters are formatted with the mask 00/0000 and prefixed with day
            ' 01. Stepping one month back then means month 03 yields month 02 of the same year,
            ' and month 01 yields month 12 of the year before.
            locDataCalc = DateAdd6("m", -1, "01/" & Format6(Mid(locLinha, 1, 6), "00/0000"))
        End If

        FileClose6(1)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Each line of Cadfp2.fpg is one employee contract. Columns 1 to 7 hold the matricula and
        ' columns 23 to 24 the contract sequence, both read with Val.
        locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\Cadfp2.fpg"

        FileOpen6(1, locArquivotxt, OpenMode.Input)

        ' The error report is opened for output on every run, so criticisms from an earlier run do
        ' not remain. Its size decides at the end whether it is shown.
        FileOpen6(2, LocPathDataBase & "Err13slr.Rel", OpenMode.Output)

        ' An empty Cadfp2.fpg skips the loop but still closes both files and the setup row.
        If FileLen(locArquivotxt) > 0 Then
            ' LocX counts every line read, including skipped ones, so the sequence quoted in each
            ' error message equals the line's position in Cadfp2.fpg.
            LocX = 0
            While Not EOF6(1)

                locLinha = FileLineInput6(1)

                LocX += 1

                DoEvents6()

                'Exibe a sequencia do registro corrente
                txtSequencia.Text = Format6(LocX, "######")

                glbSQL = "Select * from Funcionario"
                ' The matricula and contract sequence from the line select the employee. Val turns
                ' blank or non-numeric text into 0, which simply finds no employee.
                glbSQL = glbSQL & " where cdMatricula =" & Val(Mid(locLinha, 1, 7))
                glbSQL = glbSQL & " and   sqContrato  =" & Val(Mid(locLinha, 23, 2))

                ' Opens the shared snpFuncionario. Its cdVinculoEmpregaticio, cdMatricula and
                ' Sqcontrato values are read by every later query for this line.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpFuncionario) <> 0 Then Exit Sub

                ' A line with no matching Funcionario row is skipped silently, with no entry in
                ' the error report.
                If snpFuncionario.EOF Then
                    snpFuncionario.Close()
                    GoTo Proximo
                End If

                ' Employees whose termination date holds a valid date are skipped without an error
                ' line, so neither stage writes anything for them.
                If IsDate6(snpFuncionario("dtRescisao").Value) Then 'Funcionário Desligado
                    GoTo Proximo
                End If

                ' Every amount field and month field used later is tested here before any
                ' conversion, so the later CDbl calls only see numeric text. The first field that
                ' fails writes one report line with LocX and skips the whole employee, leaving
                ' both stages unwritten.
                If Not IsNumeric6(Mid(locLinha, 1087, 11)) Then
                    FilePrintLine6(2, "Campo Valor Adiantamento 13º Slr(Acumulado) não Numérico Seq.= " & LocX)
                    GoTo Proximo
                End If

                If Not IsNumeric6(Mid(locLinha, 1070, 11)) Then
                    FilePrintLine6(2, "Campo Valor Adiantamento 13º Slr(Mês) não Numérico Seq.= " & LocX)
                    GoTo Proximo
                End If

                If Not IsNumeric6(Mid(locLinha, 1194, 2)) Then
                    FilePrintLine6(2, "Campo Data Adiantamento 13º Slr(Mês) não Numérico Seq.= " & LocX)
                    GoTo Proximo
                End If

                If Not IsNumeric6(Mid(locLinha, 462, 11)) Then
                    FilePrintLine6(2, "Campo Média Adiantamento 13º Slr(Acumulado) não Numérico Seq.= " & LocX)
                    GoTo Proximo
                End If

                If Not IsNumeric6(Mid(locLinha, 473, 11)) Then
                    FilePrintLine6(2, "Campo Média Adiantamento 13º Slr(Mês) não Numérico Seq.= " & LocX)
                    GoTo Proximo
                End If

                If Not IsNumeric6(Mid(locLinha, 1225, 2)) Then
                    FilePrintLine6(2, "Campo Data Adiantamento 13º Slr(Último) não Numérico Seq.= " & LocX)
                    GoTo Proximo
                End If

                If Not IsNumeric6(Mid(locLinha, 1059, 11)) Then
                    FilePrintLine6(2, "Campo Valor Anual 13º Slr não Numérico Seq.= " & LocX)
                    GoTo Proximo
                End If

                If Not IsNumeric6(Mid(locLinha, 484, 11)) Then
                    FilePrintLine6(2, "Campo Valor Média Parc. Anual 13º Slr não Numérico Seq.= " & LocX)
                    GoTo Proximo
                End If

                If Not IsNumeric6(Mid(locLinha, 1192, 2)) Then
                    FilePrintLine6(2, "Campo Data 13º Slr Anual não Numérico Seq.= " & LocX)
                    GoTo Proximo
                End If

                If Not IsNumeric6(Mid(locLinha, 247, 11)) Then
                    FilePrintLine6(2, "Campo IAPAS Parc. Anual 13º Slr não Numérico Seq.= " & LocX)
                    GoTo Proximo
                End If

                If Not IsNumeric6(Mid(locLinha, 258, 11)) Then
                    FilePrintLine6(2, "Campo IAPAS Parc. Anual 13º Slr não Numérico Seq.= " & LocX)
                    GoTo Proximo
                End If

                ' The advance stage starts from zero amounts and no date for each employee.
                locDeb13Direito = 0
                locDataPagto = ""
                locDeb13Devido = 0

                ' Worked example: the field 00000012345 splits into 000000123, padded to
                ' 0000000123, and 45. These are joined as 0000000123,45, which CDbl reads as
                ' 123.45 when the current culture uses a comma for decimals. The accumulated field
                ' is read first; the monthly field at 1070, tested next, replaces it when above
                ' zero.
                If CDbl(Mid(locLinha, 1087, 11)) > 0 Then
                    locDeb13Direito = CDbl(Format6(Mid(locLinha, 1087, 9), "0000000000") & "," & Format6(Mid(locLinha, 1096, 2), "00"))
                End If

                If CDbl(Mid(locLinha, 1070, 11)) > 0 Then
                    locDeb13Direito = CDbl(Format6(Mid(locLinha, 1070, 9), "0000000000") & "," & Format6(Mid(locLinha, 1079, 2), "00"))
                End If

                'ADTO 13° Último pagamento
                If CDbl(Mid(locLinha, 1225, 2)) > 0 Then
                    ' A month field of 11 gives 01/11/ followed by the year of locDataCalc. The
                    ' field at 1194, tested next, replaces this date whenever it is nonzero.
                    locDataPagto = "01/" & Mid(locLinha, 1225, 2) & "/" & Year(CDate(locDataCalc))
                End If

                'ADTO 13° Último mês trabalhado
                If CDbl(Mid(locLinha, 1194, 2)) > 0 Then
                    locDataPagto = "01/" & Mid(locLinha, 1194, 2) & "/" & Year(CDate(locDataCalc))
                End If

                ' The accumulated average at 462 is read first, and the monthly average at 473
                ' replaces it when above zero. This amount only reaches vlMediaCalculado in the
                ' installment row.
                If CDbl(Mid(locLinha, 462, 11)) > 0 Then
                    locDeb13Devido = CDbl(Format6(Mid(locLinha, 462, 9), "0000000000") & "," & Format6(Mid(locLinha, 471, 2), "00"))
                End If

                If CDbl(Mid(locLinha, 473, 11)) > 0 Then
                    locDeb13Devido = CDbl(Format6(Mid(locLinha, 473, 9), "0000000000") & "," & Format6(Mid(locLinha, 482, 2), "00"))
                End If

                locAdt13SLR_I = locDeb13Direito    'Adiantamento 13° Adto no nEga

                'Verifica qual verba que é destino do veto de adiantamentos 13° mês parcelas
                glbSQL = "SELECT top 1 * FROM VinculoEmpregaticioVerba"
                ' The lookup takes the first row ordered ascending by cdVinculoEmpregaticio. When
                ' the employee's bond code is above zero, a row with code 0 sorts first and is
                ' chosen over one for that bond. When no row matches, the origin code itself stays
                ' as the destination.
                glbSQL = glbSQL & " WHERE (cdVerbaOrigem = 1136)"
                glbSQL = glbSQL & "   and (cdVinculoEmpregaticio=0 or cdVinculoEmpregaticio=" & snpFuncionario("cdVinculoEmpregaticio").Value & ")"
                glbSQL = glbSQL & " order by cdVinculoEmpregaticio"

                ' No recordset argument is passed, so the result lands in the shared glbSnapShot.
                ' That is why it is read and closed right after, before the next query reuses it.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) <> 0 Then Exit Sub


                cdVerba13Direito = 1136 'Média 13º Salário
                If Not glbSnapShot.EOF Then
                    cdVerba13Direito = glbSnapShot("cdverbaDestino").Value
                End If
                glbSnapShot.Close()

                'Verifica qual verba que é destino do veto de adiantamentos 13° mês média
                cdVerba13VoltaFerias = 1137 'Média 13º Proporcional  - 13° proporcional sobre médias muda a verba de destino antes era 1215
                glbSQL = "SELECT top 1 * FROM VinculoEmpregaticioVerba"
                ' Same lookup pattern as above, for origin 1137, feeding the second advance entry.
                glbSQL = glbSQL & " WHERE (cdVerbaOrigem = 1137)"
                glbSQL = glbSQL & "   and (cdVinculoEmpregaticio=0 or cdVinculoEmpregaticio=" & snpFuncionario("cdVinculoEmpregaticio").Value & ")"
                glbSQL = glbSQL & " order by cdVinculoEmpregaticio"

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) <> 0 Then Exit Sub

                If Not glbSnapShot.EOF Then
                    cdVerba13VoltaFerias = glbSnapShot("cdverbaDestino").Value
                End If
                glbSnapShot.Close()

                ' The advance stage runs only when one of the two month fields produced a date.
                If IsDate6(locDataPagto) Then

                    'Parcela 1 - Adiantamento 13 Salário Valor da Parcela
                    glbSQL = "Delete * from Periodo13SParcelas"
                    ' Removes any installment for the same employee, year and parcel date before
                    ' the insert, so running the conversion again replaces the row instead of
                    ' adding another.
                    glbSQL = glbSQL & " where cdMatricula =" & Val(Mid(locLinha, 1, 7))
                    glbSQL = glbSQL & " and   sqContrato  =" & Val(Mid(locLinha, 23, 2))
                    glbSQL = glbSQL & " and  NrAnoPeriodo =" & Year(CDate(locDataPagto))
                    glbSQL = glbSQL & " and dtParcela =#" & Format6(locDataPagto, "mm/dd/yyyy") & "#"

                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) <> 0 Then Exit Sub

                    locSQL = "INSERT INTO Periodo13SParcelas ("
                    locSQL = locSQL & "CdMatricula, "
                    locSQL = locSQL & "sqContrato, "
                    locSQL = locSQL & "NrAnoPeriodo, "
                    locSQL = locSQL & "Tp13Salario, "
                    locSQL = locSQL & "dtParcela, "
                    locSQL = locSQL & "NrMesProjetado, "
                    locSQL = locSQL & "NrAvosTrab, "
                    locSQL = locSQL & "NrAvosProjetado, "
                    locSQL = locSQL & "nrAvosParcela, "
                    locSQL = locSQL & "InPagtoParcela, "
                    locSQL = locSQL & "pcParcela, "
                    locSQL = locSQL & "vlParcela, "
                    locSQL = locSQL & "InPagaMediaParcela, "
                    locSQL = locSQL & "CdTipoMedia, "
                    locSQL = locSQL & "InDesconta13SAnterior, "
                    locSQL = locSQL & "InPagaAdtoAnterior, "
                    locSQL = locSQL & "InPagaFolhaMes, "
                    locSQL = locSQL & "dtPagamento, "
                    locSQL = locSQL & "vlAnterior, "
                    locSQL = locSQL & "pcAnterior, "
                    locSQL = locSQL & "vlMediaAnterior, "
                    locSQL = locSQL & "pcMediaAnterior, "
                    locSQL = locSQL & "InParcela, "
                    locSQL = locSQL & "InPagaAvosPerdidos, "
                    locSQL = locSQL & "vlBase13S, "
                    locSQL = locSQL & "vlBaseMedia13S, "
                    locSQL = locSQL & "vlCalculado, "
                    locSQL = locSQL & "vlMediaCalculado, "
                    locSQL = locSQL & "pcVlCalculado, "
                    locSQL = locSQL & "PcVlMediaCalculado, "
                    locSQL = locSQL & "InColetivo) "
                    locSQL = locSQL & "VALUES ("
                    locSQL = locSQL & Val(Mid(locLinha, 1, 7))
                    locSQL = locSQL & ", " & Val(Mid(locLinha, 23, 2))
                    ' NrAnoPeriodo uses the year of locDataCalc while the delete above uses the
                    ' year of locDataPagto. Both are the same because locDataPagto took its year
                    ' from locDataCalc.
                    locSQL = locSQL & ", " & Year(CDate(locDataCalc))
                    locSQL = locSQL & ", 'A'"                                                               '13 Salario Antecipado
                    locSQL = locSQL & ", #" & Format6(locDataPagto, "mm/dd/yyyy") & "#"                     'dtParcela
                    ' The payment month number fills all four month and avos columns; for example,
                    ' month 11 writes 11 in each.
                    locSQL = locSQL & ", " & Month(CDate(locDataPagto))                                     'NrMesProjetado
                    locSQL = locSQL & ", " & Month(CDate(locDataPagto))                                     'NrAvosTrab
                    locSQL = locSQL & ", " & Month(CDate(locDataPagto))                                     'NrAvosProjetado
                    locSQL = locSQL & ", " & Month(CDate(locDataPagto))                                     'nrAvosParcela
                    locSQL = locSQL & ", 'V'"                                                               'InPagtoParcela
                    locSQL = locSQL & ", " & 0                                                              'pcParcela
                    locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(locDeb13Direito)             'vlParcela
                    ' The advance stage takes its flags from the setup row's advance columns, and
                    ' CdTipoMedia is shared with the annual stage.
                    locSQL = locSQL & ", '" & cpy13Slr("InPagaMedia13sAdto").Value & "'"                    'InPagaMediaParcela
                    locSQL = locSQL & ", " & cpy13Slr("CdTipoMedia").Value
                    locSQL = locSQL & ", '" & cpy13Slr("InDescAnt13sAdto").Value & "'"                      'InDesconta13SAnterior
                    locSQL = locSQL & ", '" & cpy13Slr("InPagaAdtoAnterior").Value & "'"                    'InPagaAdtoAnterior
                    locSQL = locSQL & ", '" & cpy13Slr("InPagaFolhaAdto").Value & "'"                       'InPagaFolhaMes
                    ' When the setup marks the advance as paid in the monthly payroll, dtPagamento
                    ' is left NULL; otherwise it equals the parcel date.
                    If cpy13Slr("InPagaFolhaAdto").Value = "S" Then
                        locSQL = locSQL & ", NULL"                                                          'dtPagamento
                    Else
                        locSQL = locSQL & ", #" & Format6(locDataPagto, "mm/dd/yyyy") & "#"                 'dtPagamento
                    End If
                    locSQL = locSQL & ", " & 0                                                               'vlAnterior
                    locSQL = locSQL & ", " & 0                                                               'pcAnterior
                    locSQL = locSQL & ", " & 0                                                               'vlMediaAnterior
                    locSQL = locSQL & ", " & 0                                                               'pcMediaAnterior
                    locSQL = locSQL & ", 'D'"                                                                'InParcela   - 'D'=Direito, 'V'=Devido
                    locSQL = locSQL & ", 'N'"                                                                'InPagaAvosPerdidos
                    locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(0)                           'vlBase13S
                    locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(0)                           'vlBaseMedia13S
                    ' vlCalculado repeats the vlParcela amount, and vlMediaCalculado holds the
                    ' average read from 462 or 473.
                    locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(locDeb13Direito)             'vlCalculado
                    locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(locDeb13Devido)              'vlMediaCalculado
                    locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(0)                           'pcVlCalculado
                    locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(0)                           'PcVlMediaCalculado
                    locSQL = locSQL & ", " & False                                                          'InColetivo
                    locSQL = locSQL & ")"

                    If supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) <> 0 Then Exit Sub

                    ' Clears every FichaFinanceira row of calculation type 5 for this employee and
                    ' month, including a 2100 row copied on an earlier run, before the new entries
                    ' are written.
                    glbSQL = "Delete from FichaFinanceira "
                    glbSQL = glbSQL & " Where (cdMatricula = " & snpFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & "    and sqContrato = " & snpFuncionario("Sqcontrato").Value & ")"
                    glbSQL = glbSQL & "   and dtCompetencia = #" & Format6(locDataPagto, "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & "   and tpCalculo = 5 "
                    glbSQL = glbSQL & "   and sqHabilitacao = 1"
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) <> 0 Then Exit Sub

                    ' Keeps the latest competence across all employees in state shared outside
                    ' this routine. YYYYMM strings compare in date order because they are fixed
                    ' width with the year first.
                    If Format6(locDataPagto, "YYYYMM") > Format6(locdtCompetencia_Maior, "YYYYMM") Then
                        locdtCompetencia_Maior = Format6(locDataPagto, "dd/mm/yyyy")
                    End If

                    ' At this point locAdt13SLR_I equals locDeb13Direito, so both conditional
                    ' entries carry the same amount, and codes 1155 and 1013 receive twice that
                    ' amount. For an advance of 400.00, two entries of 400.00 are written and
                    ' 800.00 goes to both totals, while 1156 and 1157 are written as zero.
                    If locDeb13Direito > 0 Then GravaVerbaFicha(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, locDataPagto, cdVerba13Direito, locDeb13Direito, 5)
                    If locAdt13SLR_I > 0 Then GravaVerbaFicha(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, locDataPagto, cdVerba13VoltaFerias, locAdt13SLR_I, 5)
                    GravaVerbaFicha(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, locDataPagto, 1155, locDeb13Direito + locAdt13SLR_I, 5)
                    GravaVerbaFicha(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, locDataPagto, 1156, 0, 5)
                    GravaVerbaFicha(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, locDataPagto, 1157, 0, 5)
                    GravaVerbaFicha(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, locDataPagto, 1013, locDeb13Direito + locAdt13SLR_I, 5)

                    'A verba 1198 está sendo incluída no arquivo local para ser considerada a Base Base 13 Salário para
                    'configurar limite de desconto para as pensões e mantém a verba disponível para ser utilizada pelo RH
                    'para controle conforme solicitação do RH
                    'As pensões estão sendo calculadas com mês cheio e houve um mau entendimento do que deveria ter sido 
                    'feito
                    'A verba deverá ser incluída na conversão até que o módulo de conversões40 seja gerado novamente

                    glbSQL = "Select * from FichaFinanceira "
                    ' Looks for an existing 1198 entry of calculation type 9 in the same month for
                    ' this employee.
                    glbSQL = glbSQL & " Where (cdMatricula = " & snpFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & "    and sqContrato = " & snpFuncionario("Sqcontrato").Value & ")"
                    glbSQL = glbSQL & "   and dtCompetencia = #" & Format6(locDataPagto, "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & "   and tpCalculo = 9 and sqHabilitacao = 1"
                    glbSQL = glbSQL & "   and cdVerba = 1198"
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then Exit Sub

                    ' When that entry exists, a copy under verba 2100 is inserted at calculation
                    ' type 5. The copy uses the found row's competence date and its quantity and
                    ' value columns. When none exists, nothing is added.
                    If Not glbSnapShot.EOF Then
                        glbSQL = "INSERT INTO FichaFinanceira ("
                        glbSQL = glbSQL & "CdMatricula, "
                        glbSQL = glbSQL & "SqContrato, "
                        glbSQL = glbSQL & "dtCompetencia, "
                        glbSQL = glbSQL & "tpCalculo, "
                        glbSQL = glbSQL & "sqHabilitacao, "
                        glbSQL = glbSQL & "CdVerba, "
                        glbSQL = glbSQL & "inRetificacao, "
                        glbSQL = glbSQL & "inHabilitadoMovto, "
                        glbSQL = glbSQL & "dtPagamento, "
                        glbSQL = glbSQL & "vlComplemento, "
                        glbSQL = glbSQL & "vlBaseCalculo, "
                        glbSQL = glbSQL & "vlIntegral, "
                        glbSQL = glbSQL & "vlMensal, "
                        glbSQL = glbSQL & "vlAuxiliar, "
                        glbSQL = glbSQL & "qtIntegral, "
                        glbSQL = glbSQL & "qtMensal, "
                        glbSQL = glbSQL & "InGerado, "
                        glbSQL = glbSQL & "qtHorasIntegral, "
                        glbSQL = glbSQL & "qtHorasMensal) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & snpFuncionario("cdMatricula").Value
                        glbSQL = glbSQL & ", " & snpFuncionario("Sqcontrato").Value
                        ' Competence and payment dates of the copy both come from the found 1198
                        ' row, not from locDataPagto, although the query forces them to match.
                        glbSQL = glbSQL & ", #" & Format6(glbSnapShot("DtCompetencia").Value, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", " & 5
                        glbSQL = glbSQL & ", " & 1
                        glbSQL = glbSQL & ", " & cKte13SLRFérias
                        ' Text values are wrapped in double quotes after supDuplicaAspas, while
                        ' the other text columns use single quotes.
                        glbSQL = glbSQL & ", " & """" & supDuplicaAspas("B") & """"
                        glbSQL = glbSQL & ", " & "'S'"
                        glbSQL = glbSQL & ", " & "#" & Format6(glbSnapShot("DtCompetencia").Value, "mm/dd/yyyy") & "#"
                        ' vlComplemento receives QtIntegral as quoted text. vlBaseCalculo,
                        ' vlAuxiliar, qtIntegral and both hour columns also take QtIntegral,
                        ' vlIntegral and vlMensal take VlIntegral, and qtMensal takes QtMensal.
                        glbSQL = glbSQL & ", " & "'" & glbSnapShot("QtIntegral").Value & "'"
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("QtIntegral").Value)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("VlIntegral").Value)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("VlIntegral").Value)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("QtIntegral").Value)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("QtIntegral").Value)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("QtMensal").Value)
                        glbSQL = glbSQL & ", " & """" & supDuplicaAspas("S") & """"
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("QtIntegral").Value)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("QtIntegral").Value)
                        glbSQL = glbSQL & ")"
                        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) <> 0 Then Exit Sub
                    End If

                    ' Closes the 1198 snapshot whether or not a row was found.
                    glbSnapShot.Close()
                End If

                '********** Inclusão Lançamentos 13° Pago Mês **************

                'Verifica qual verba que é destino do veto de adiantamentos 13° mês parcelas
                glbSQL = "SELECT top 1 * FROM VinculoEmpregaticioVerba"
                ' The annual stage repeats the lookups with origins 1138 and 1139 for its two
                ' entries, and 1111 and 1116 for the amounts at 247 and 258. These overwrite the
                ' destinations used by the advance stage.
                glbSQL = glbSQL & " WHERE (cdVerbaOrigem = 1138)"
                glbSQL = glbSQL & "   and (cdVinculoEmpregaticio=0 or cdVinculoEmpregaticio=" & snpFuncionario("cdVinculoEmpregaticio").Value & ")"
                glbSQL = glbSQL & " order by cdVinculoEmpregaticio"

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) <> 0 Then Exit Sub


                ' Default used when no mapping row exists for origin 1138.
                cdVerba13Direito = 1138 'Média 13º Salário
                If Not glbSnapShot.EOF Then
                    cdVerba13Direito = glbSnapShot("cdverbaDestino").Value
                End If
                glbSnapShot.Close()

                'Verifica qual verba que é destino do veto de adiantamentos 13° mês média
                cdVerba13VoltaFerias = 1139 'Média 13º Proporcional - Paga no último mês trabalhado
                glbSQL = "SELECT top 1 * FROM VinculoEmpregaticioVerba"
                ' Same lookup pattern for origin 1139, which receives the advance amount again
                ' inside the annual stage.
                glbSQL = glbSQL & " WHERE (cdVerbaOrigem = 1139)"
                glbSQL = glbSQL & "   and (cdVinculoEmpregaticio=0 or cdVinculoEmpregaticio=" & snpFuncionario("cdVinculoEmpregaticio").Value & ")"
                glbSQL = glbSQL & " order by cdVinculoEmpregaticio"

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) <> 0 Then Exit Sub

                If Not glbSnapShot.EOF Then
                    cdVerba13VoltaFerias = glbSnapShot("cdverbaDestino").Value
                End If
                glbSnapShot.Close()

                'Verifica qual verba que é destino do veto de adiantamentos 13° mês média
                cdVerba13Devido = 1111  '13° devido sobre férias
                glbSQL = "SELECT top 1 * FROM VinculoEmpregaticioVerba"
                ' Destination for the amount read at column 247.
                glbSQL = glbSQL & " WHERE (cdVerbaOrigem = 1111)"
                glbSQL = glbSQL & "   and (cdVinculoEmpregaticio=0 or cdVinculoEmpregaticio=" & snpFuncionario("cdVinculoEmpregaticio").Value & ")"
                glbSQL = glbSQL & " order by cdVinculoEmpregaticio"

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) <> 0 Then Exit Sub

                If Not glbSnapShot.EOF Then
                    cdVerba13Devido = glbSnapShot("cdverbaDestino").Value
                End If
                glbSnapShot.Close()

                ' Destination for the amount read at column 258, defaulting to 1116 when unmapped.
                cdVerba13Aviso = 1116
                glbSQL = "SELECT top 1 * FROM VinculoEmpregaticioVerba"
                glbSQL = glbSQL & " WHERE (cdVerbaOrigem = 1116)"
                glbSQL = glbSQL & "   and (cdVinculoEmpregaticio=0 or cdVinculoEmpregaticio=" & snpFuncionario("cdVinculoEmpregaticio").Value & ")"
                glbSQL = glbSQL & " order by cdVinculoEmpregaticio"

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) <> 0 Then Exit Sub

                If Not glbSnapShot.EOF Then
                    cdVerba13Aviso = glbSnapShot("cdverbaDestino").Value
                End If
                glbSnapShot.Close()

                ' Clears the amounts and date before the annual stage. locAdt13SLR_I is kept
                ' because the annual values depend on it.
                locDeb13Direito = 0
                locDataPagto = ""
                locDeb13Devido = 0

                ' Net annual amount: an annual 1000.00 with an advance of 400.00 gives 600.00.
                ' When the annual field is zero, no subtraction happens and the amount stays 0.
                If CDbl(Mid(locLinha, 1059, 11)) > 0 Then
                    locDeb13Direito = CDbl(Format6(Mid(locLinha, 1059, 9), "0000000000") & "," & Format6(Mid(locLinha, 1068, 2), "00"))
                    locDeb13Direito = locDeb13Direito - locAdt13SLR_I
                End If

                ' The annual average from 484 only reaches vlMediaCalculado.
                If CDbl(Mid(locLinha, 484, 11)) > 0 Then
                    locDeb13Devido = CDbl(Format6(Mid(locLinha, 484, 9), "0000000000") & "," & Format6(Mid(locLinha, 493, 2), "00"))
                End If

                ' Only the month at 1192 dates the annual stage; a zero there skips the whole
                ' stage.
                If CDbl(Mid(locLinha, 1192, 2)) > 0 Then
                    locDataPagto = "01/" & Mid(locLinha, 1192, 2) & "/" & Year(CDate(locDataCalc))
                End If

                If IsDate6(locDataPagto) Then

                    'Parcela 1 - 13° Salário Valor da Parcela
                    glbSQL = "Delete * from Periodo13SParcelas"
                    ' The filter does not include Tp13Salario. When the annual month equals the
                    ' advance month, this delete also removes the 'A' row written earlier for this
                    ' employee.
                    glbSQL = glbSQL & " where cdMatricula =" & Val(Mid(locLinha, 1, 7))
                    glbSQL = glbSQL & " and   sqContrato  =" & Val(Mid(locLinha, 23, 2))
                    glbSQL = glbSQL & " and  NrAnoPeriodo =" & Year(CDate(locDataPagto))
                    glbSQL = glbSQL & " and dtParcela =#" & Format6(locDataPagto, "mm/dd/yyyy") & "#"

                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) <> 0 Then Exit Sub

                    locSQL = "INSERT INTO Periodo13SParcelas ("
                    locSQL = locSQL & "CdMatricula, "
                    locSQL = locSQL & "sqContrato, "
                    locSQL = locSQL & "NrAnoPeriodo, "
                    locSQL = locSQL & "Tp13Salario, "
                    locSQL = locSQL & "dtParcela, "
                    locSQL = locSQL & "NrMesProjetado, "
                    locSQL = locSQL & "NrAvosTrab, "
                    locSQL = locSQL & "NrAvosProjetado, "
                    locSQL = locSQL & "nrAvosParcela, "
                    locSQL = locSQL & "InPagtoParcela, "
                    locSQL = locSQL & "pcParcela, "
                    locSQL = locSQL & "vlParcela, "
                    locSQL = locSQL & "InPagaMediaParcela, "
                    locSQL = locSQL & "CdTipoMedia, "
                    locSQL = locSQL & "InDesconta13SAnterior, "
                    locSQL = locSQL & "InPagaAdtoAnterior, "
                    locSQL = locSQL & "InPagaFolhaMes, "
                    locSQL = locSQL & "dtPagamento, "
                    locSQL = locSQL & "vlAnterior, "
                    locSQL = locSQL & "pcAnterior, "
                    locSQL = locSQL & "vlMediaAnterior, "
                    locSQL = locSQL & "pcMediaAnterior, "
                    locSQL = locSQL & "InParcela, "
                    locSQL = locSQL & "InPagaAvosPerdidos, "
                    locSQL = locSQL & "vlBase13S, "
                    locSQL = locSQL & "vlBaseMedia13S, "
                    locSQL = locSQL & "vlCalculado, "
                    locSQL = locSQL & "vlMediaCalculado, "
                    locSQL = locSQL & "pcVlCalculado, "
                    locSQL = locSQL & "PcVlMediaCalculado, "
                    locSQL = locSQL & "InColetivo) "
                    locSQL = locSQL & "VALUES ("
                    locSQL = locSQL & Val(Mid(locLinha, 1, 7))
                    locSQL = locSQL & ", " & Val(Mid(locLinha, 23, 2))
                    ' Same year rule as in the advance stage; the delete and the insert agree
                    ' because both years come from locDataCalc.
                    locSQL = locSQL & ", " & Year(CDate(locDataCalc))
                    locSQL = locSQL & ", 'D'"                                                   '13 Salario Antecipado
                    locSQL = locSQL & ", #" & Format6(locDataPagto, "mm/dd/yyyy") & "#"         'dtParcela
                    locSQL = locSQL & ", " & Month(CDate(locDataPagto))                         'NrMesProjetado
                    locSQL = locSQL & ", " & Month(CDate(locDataPagto))                         'NrAvosTrab
                    locSQL = locSQL & ", " & Month(CDate(locDataPagto))                         'NrAvosProjetado
                    locSQL = locSQL & ", " & Month(CDate(locDataPagto))                         'nrAvosParcela
                    locSQL = locSQL & ", 'V'"                                                   'InPagtoParcela
                    locSQL = locSQL & ", " & 0                                                  'pcParcela
                    locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(locDeb13Direito) 'vlParcela
                    ' The annual stage reads the setup row's annual columns, and InDescAnt13sAnual
                    ' fills both InDesconta13SAnterior and InPagaAdtoAnterior.
                    locSQL = locSQL & ", '" & cpy13Slr("InPagaMediaAnual").Value & "'"          'InPagaMediaParcela
                    locSQL = locSQL & ", " & cpy13Slr("CdTipoMedia").Value
                    locSQL = locSQL & ", '" & cpy13Slr("InDescAnt13sAnual").Value & "'"         'InDesconta13SAnterior
                    locSQL = locSQL & ", '" & cpy13Slr("InDescAnt13sAnual").Value & "'"         'InPagaAdtoAnterior
                    locSQL = locSQL & ", '" & cpy13Slr("InPagaFolhaAnual").Value & "'"          'InPagaFolhaMes
                    ' Same NULL rule as the advance stage, driven by InPagaFolhaAnual.
                    If cpy13Slr("InPagaFolhaAnual").Value = "S" Then
                        locSQL = locSQL & ", NULL"                                              'dtPagamento
                    Else
                        locSQL = locSQL & ", #" & Format6(locDataPagto, "mm/dd/yyyy") & "#"     'dtPagamento
                    End If
                    locSQL = locSQL & ", " & 0                                                   'vlAnterior
                    locSQL = locSQL & ", " & 0                                                   'pcAnterior
                    locSQL = locSQL & ", " & 0                                                   'vlMediaAnterior
                    locSQL = locSQL & ", " & 0                                                   'pcMediaAnterior
                    locSQL = locSQL & ", 'D'"                                                    'InParcela   - 'D'=Direito, 'V'=Devido
                    locSQL = locSQL & ", 'N'"                                                    'InPagaAvosPerdidos
                    locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(0)                'vlBase13S
                    locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(0)                'vlBaseMedia13S
                    locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(locDeb13Direito)  'vlCalculado
                    locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(locDeb13Devido)   'vlMediaCalculado
                    locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(0)                'pcVlCalculado
                    locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(0)                'PcVlMediaCalculado
                    locSQL = locSQL & ", " & False                                               'InColetivo
                    locSQL = locSQL & ")"

                    If supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) <> 0 Then Exit Sub

                    ' Same latest-competence tracking as the advance stage.
                    If Format6(locDataPagto, "YYYYMM") > Format6(locdtCompetencia_Maior, "YYYYMM") Then
                        locdtCompetencia_Maior = Format6(locDataPagto, "dd/mm/yyyy")
                    End If

                    ' Only calculation type 6 rows are cleared, so the type 5 advance entries in
                    ' the same month survive this delete.
                    glbSQL = "Delete from FichaFinanceira "
                    glbSQL = glbSQL & " Where (cdMatricula = " & snpFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & "    and sqContrato = " & snpFuncionario("Sqcontrato").Value & ")"
                    glbSQL = glbSQL & "   and dtCompetencia = #" & Format6(locDataPagto, "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & "   and tpCalculo = 6 and sqHabilitacao = 1"
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) <> 0 Then Exit Sub

                    ' Writes the net annual amount, skipped when it is zero or negative.
                    If locDeb13Direito > 0 Then GravaVerbaFicha(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, locDataPagto, cdVerba13Direito, locDeb13Direito, 6)            '13° salário Pago

                    ' Writes the advance again under its own destination, so the net entry plus
                    ' this one add up to the full annual value.
                    If locAdt13SLR_I > 0 Then GravaVerbaFicha(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, locDataPagto, cdVerba13VoltaFerias, locAdt13SLR_I, 6)       '13° subtrai 13° já pago

                    ' Each amount is rebuilt from 9 digits plus 2 decimals, the same way as the
                    ' other amounts. It is written only when above zero.
                    If CDbl(Mid(locLinha, 247, 11)) > 0 Then GravaVerbaFicha(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, locDataPagto, cdVerba13Devido, CDbl(Format6(Mid(locLinha, 247, 9), "0000000000") & "," & Format6(Mid(locLinha, 256, 2), "00")), 6)   'Devido 13
                    If CDbl(Mid(locLinha, 258, 11)) > 0 Then GravaVerbaFicha(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, locDataPagto, cdVerba13Aviso, CDbl(Format6(Mid(locLinha, 258, 9), "0000000000") & "," & Format6(Mid(locLinha, 267, 2), "00")), 6) '13o sobre aviso inden.

                    ' Totals: a net amount of 600.00, an advance of 400.00, 50.00 at column 247
                    ' and 30.00 at column 258 give 1000.00 for 1155, 80.00 for 1156, zero for 1157
                    ' and 920.00 for 1013. These four are written even when every amount is zero.
                    GravaVerbaFicha(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, locDataPagto, 1155, locDeb13Direito + locAdt13SLR_I, 6)
                    GravaVerbaFicha(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, locDataPagto, 1156, CDbl(Format6(Mid(locLinha, 247, 9), "0000000000") & "," & Format6(Mid(locLinha, 256, 2), "00")) + CDbl(Format6(Mid(locLinha, 258, 9), "0000000000") & "," & Format6(Mid(locLinha, 267, 2), "00")), 6)
                    GravaVerbaFicha(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, locDataPagto, 1157, 0, 6)
                    GravaVerbaFicha(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, locDataPagto, 1013, locDeb13Direito + locAdt13SLR_I _
                                                                                                                               - (CDbl(Format6(Mid(locLinha, 247, 9), "0000000000") & "," & Format6(Mid(locLinha, 256, 2), "00")) _
                                                                                                                               + CDbl(Format6(Mid(locLinha, 258, 9), "0000000000") & "," & Format6(Mid(locLinha, 267, 2), "00"))), 6)

                    ' Same 1198 copy as in the advance stage, now inserted at calculation type 6.
                    glbSQL = "Select * from FichaFinanceira "
                    glbSQL = glbSQL & " Where (cdMatricula = " & snpFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & "    and sqContrato = " & snpFuncionario("Sqcontrato").Value & ")"
                    glbSQL = glbSQL & "   and dtCompetencia = #" & Format6(locDataPagto, "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & "   and tpCalculo = 9 and sqHabilitacao = 1"
                    glbSQL = glbSQL & "   and cdVerba = 1198"
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then Exit Sub

                    If Not glbSnapShot.EOF Then
                        glbSQL = "INSERT INTO FichaFinanceira ("
                        glbSQL = glbSQL & "CdMatricula, "
                        glbSQL = glbSQL & "SqContrato, "
                        glbSQL = glbSQL & "dtCompetencia, "
                        glbSQL = glbSQL & "tpCalculo, "
                        glbSQL = glbSQL & "sqHabilitacao, "
                        glbSQL = glbSQL & "CdVerba, "
                        glbSQL = glbSQL & "inRetificacao, "
                        glbSQL = glbSQL & "inHabilitadoMovto, "
                        glbSQL = glbSQL & "dtPagamento, "
                        glbSQL = glbSQL & "vlComplemento, "
                        glbSQL = glbSQL & "vlBaseCalculo, "
                        glbSQL = glbSQL & "vlIntegral, "
                        glbSQL = glbSQL & "vlMensal, "
                        glbSQL = glbSQL & "vlAuxiliar, "
                        glbSQL = glbSQL & "qtIntegral, "
                        glbSQL = glbSQL & "qtMensal, "
                        glbSQL = glbSQL & "InGerado, "
                        glbSQL = glbSQL & "qtHorasIntegral, "
                        glbSQL = glbSQL & "qtHorasMensal) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & snpFuncionario("cdMatricula").Value
                        glbSQL = glbSQL & ", " & snpFuncionario("Sqcontrato").Value
                        glbSQL = glbSQL & ", #" & Format6(glbSnapShot("DtCompetencia").Value, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", " & 6
                        glbSQL = glbSQL & ", " & 1
                        glbSQL = glbSQL & ", " & cKte13SLRFérias
                        glbSQL = glbSQL & ", " & """" & supDuplicaAspas("B") & """"
                        glbSQL = glbSQL & ", " & "'S'"
                        glbSQL = glbSQL & ", " & "#" & Format6(glbSnapShot("DtCompetencia").Value, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", " & "'" & glbSnapShot("QtIntegral").Value & "'"
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("QtIntegral").Value)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("VlIntegral").Value)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("VlIntegral").Value)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("QtIntegral").Value)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("QtIntegral").Value)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("QtMensal").Value)
                        glbSQL = glbSQL & ", " & """" & supDuplicaAspas("S") & """"
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("QtIntegral").Value)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("QtIntegral").Value)
                        glbSQL = glbSQL & ")"
                        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) <> 0 Then Exit Sub
                    End If

                    ' Closes the 1198 snapshot of the annual stage.
                    glbSnapShot.Close()
                End If

                snpFuncionario.Close()
' Target of every skip; the loop then reads the next line.
Proximo:
            End While

        End If

        ' Closes Cadfp2.fpg first, then the error report, so the report's length is final before
        ' FileLen reads it.
        FileClose6(1)

        FileClose6(2)

        cpy13Slr.Close()

        MostraMensagemTempoExecucao()

        ' The report has content only when some line failed a numeric check, since only those
        ' checks write to file number 2.
        If FileLen(LocPathDataBase & "Err13slr.Rel") > 0 Then
            supSMsgBox("Verifique críticas no arquivo " & LocPathDataBase & "Err13slr.Rel.", 16)
            supVisualizacaoRelatorio(True, "Err13slr.Rel")
        End If

    End Sub

#End Region

End Class
