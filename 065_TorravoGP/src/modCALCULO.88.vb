' Switches on and fills payroll entries in the shared `arrayVerbaFicha` array for one contract's
' vacation one-third payment due on a given date. Each entry is reached through its code in
' `arrayVerbaApontador`. The method reads the parameterized payments for that date with their
' concession and acquisition periods, and switches on a fixed set of entries when at least one row
' exists. It then writes day counts, a percentage and a looked-up value into one group of entries
' for the first row and a second group for every later row. A second query finds
' percentage-category verbas whose formulas refer to the four percentage entries, and switches
' those on too. Results stay in module-level arrays for later steps to read, and errors are shown
' in a message box instead of being raised.
Option Strict Off
Option Explicit On

Imports GP.Dominio
Imports VBLibrary
Imports SULibrary

Partial Public Module modCALCULO

    ''' <summary>
    ''' Works on module-level state only and returns nothing. Callers must have loaded
    ''' `arrayVerbaFicha`, `arrayVerbaApontador`, `locVlFinalIntervalo` and `locVlLimite` before
    ''' calling it.
    ''' </summary>
    Private Sub MovtoTem1TercoFeriasMPV927_20(ByVal pMatricula As Long, ByVal pContrato As Integer, ByVal pData As String, ByVal dadosSelecaoFuncionario As Seleciona, ByVal ptpRegimeContrato As String)

        ' Reused for both queries. It is closed after each one.
        Dim c As DAORecordset
        Try
            ' Returns one row per parameterized concession of this contract whose payment date
            ' equals `pData`. The inner join on absence sequence 1 drops any concession whose
            ' vacation type has no such absence row. Apostrophes in `pData` are doubled so the
            ' date stays inside one SQL string literal. Matricula and contract are numeric, so
            ' they are interpolated directly.
            funConsultaSQLEx($"select PC.NrDiasFeriasConcedidas, IFe.vlPercTercoFerias, IAF.qtDiasFerias,PA.dtInicioPeriodo, PA.dtFimPeriodo, 
                PC.dtInicioConcessao, PC.SqHabilitacaoFicha
                from PARAMRETRIZACAO_PAGAMENTO_UM_TERSO_FERIAS PTF inner join PeriodoConcessao PC
                on PC.CdMatricula = PTF.cdMatricula and PC.SqContrato = PTF.sqContrato
                and PC.DtInicioPeriodo = PTF.DtInicioPeriodo
                and PC.DtInicioConcessao = PTF.DtInicioConcessao
                inner join PeriodoAquisicao PA on PA.CdMatricula = PC.CdMatricula
                and PA.SqContrato = PC.SqContrato
                and PA.DtInicioPeriodo = PC.DtInicioPeriodo
                and PA.NrPeriodo = PC.NrPeriodo
                inner join InstalacaoFerias IFe on IFe.CdTipoFerias = PA.cdTipoFerias
                inner join INSTALACAOAUSENCIAFERIAS IAF on IAF.CdTipoFerias = PA.cdTipoFerias
                and  IAF.sqAusencia = 1
                where PC.cdMatricula = {pMatricula}
                and PC.sqContrato = {pContrato}
                and PTF.dtPagamento = '{Replace(pData, "'", "''")}'", 640, glbDatabaseEmpresaODBC, c)

            With c
                ' Any matching row switches on a fixed set of entries. Most of them get the same
                ' four markers: `inGravaFicha` "S", `InHabilitadoMovto` "S",
                ' `inHabilitadoProcesso` "N" and `tpHabilitacao` "B". When no row matches, none of
                ' these entries is touched.
                If Not .EOF Then
                    arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).tpHabilitacao.Value = "B"

                    arrayVerbaFicha(arrayVerbaApontador(3205).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(3205).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(3205).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(3205).Apontador).tpHabilitacao.Value = "B"

                    arrayVerbaFicha(arrayVerbaApontador(1215).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1215).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1215).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1215).Apontador).tpHabilitacao.Value = "B"

                    arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).tpHabilitacao.Value = "B"

                    ' Entry 1211 takes its integral value and calculation base from the module
                    ' fields `locVlFinalIntervalo` and `locVlLimite`, so those must already hold
                    ' the intended figures.
                    arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).vlIntegral = locVlFinalIntervalo
                    arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).vlBaseCalculo = locVlLimite
                    arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).vlMensal = 0
                    ' `QtMensal` was just set to zero, so the complement text is always "0 Dias"
                    ' and `vlAuxiliar` is always 0.
                    arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).vlComplemento.Value = CStr(arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).QtMensal) & " Dias"
                    arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).QtMensal
                    arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).tpHabilitacao.Value = "B"

                    arrayVerbaFicha(arrayVerbaApontador(1218).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1218).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1218).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1218).Apontador).tpHabilitacao.Value = "B"

                    arrayVerbaFicha(arrayVerbaApontador(1214).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1214).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1214).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1214).Apontador).tpHabilitacao.Value = "B"

                    ' Entry 1161 is switched on with every quantity and value cleared to zero.
                    arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).tpHabilitacao.Value = "B"

                    arrayVerbaFicha(arrayVerbaApontador(1195).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1195).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1195).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1195).Apontador).tpHabilitacao.Value = "B"

                    ' Entry 3121 gets only the first two markers. Its process flag and
                    ' habilitation type keep whatever values they already had.
                    arrayVerbaFicha(arrayVerbaApontador(3121).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(3121).Apontador).InHabilitadoMovto.Value = "S"

                    arrayVerbaFicha(arrayVerbaApontador(3149).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(3149).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(3149).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(3149).Apontador).tpHabilitacao.Value = "B"

                    arrayVerbaFicha(arrayVerbaApontador(3273).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(3273).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(3273).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(3273).Apontador).tpHabilitacao.Value = "B"

                    arrayVerbaFicha(arrayVerbaApontador(1115).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1115).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1115).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1115).Apontador).tpHabilitacao.Value = "B"

                    arrayVerbaFicha(arrayVerbaApontador(1270).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1270).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1270).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1270).Apontador).tpHabilitacao.Value = "B"


                End If
                ' Runs once per matching row, starting from the first row because nothing has
                ' moved the cursor since the query.
                Do While Not .EOF
                    ' The row at position 0 fills entries 1476, 1477, 1480 and 1481. Every other
                    ' row fills 1478, 1479, 1482 and 1483. With three or more rows, each later row
                    ' overwrites that second group, so the last row's figures remain.
                    If .AbsolutePosition = 0 Then
                        ' Recordset values are late-bound here. With `Option Strict` Off they
                        ' convert implicitly to the numeric fields.
                        arrayVerbaFicha(arrayVerbaApontador(1476).Apontador).qtIntegral = c("qtDiasFerias").Value
                        arrayVerbaFicha(arrayVerbaApontador(1476).Apontador).QtMensal = c("NrDiasFeriasConcedidas").Value
                        arrayVerbaFicha(arrayVerbaApontador(1476).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1476).Apontador).InHabilitadoMovto.Value = "S"

                        ' The percentage entry stores 100 as its integral quantity and the
                        ' configured one-third percentage as its monthly quantity. For example, a
                        ' `vlPercTercoFerias` of 33.33 gives 33.33 against 100.
                        arrayVerbaFicha(arrayVerbaApontador(1477).Apontador).qtIntegral = 100
                        arrayVerbaFicha(arrayVerbaApontador(1477).Apontador).QtMensal = c("vlPercTercoFerias").Value
                        arrayVerbaFicha(arrayVerbaApontador(1477).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1477).Apontador).InHabilitadoMovto.Value = "S"

                        ' Looks up a "B"/"VM" value for the contract. The date argument is "01/"
                        ' joined to the month and year of the concession start, so any start day
                        ' within a month gives the same lookup. The row's `SqHabilitacaoFicha` is
                        ' passed along with code 1992, while the non-first branch passes 1991.
                        Dim valorVM As Double = modFOLHA.BuscaValorFicha("B", "VM",
                                                               pMatricula, pContrato, "01/" & Format6(c("dtInicioConcessao").Value, "mm/yyyy", 0, 0), 3, c("SqHabilitacaoFicha").Value, 1992,
                                                               " ")
                        ' Entry 1480 carries the looked-up value alongside the full vacation days
                        ' (`qtDiasFerias`) and the days granted in this concession
                        ' (`NrDiasFeriasConcedidas`).
                        arrayVerbaFicha(arrayVerbaApontador(1480).Apontador).vlIntegral = valorVM
                        arrayVerbaFicha(arrayVerbaApontador(1480).Apontador).qtIntegral = c("qtDiasFerias").Value
                        arrayVerbaFicha(arrayVerbaApontador(1480).Apontador).QtMensal = c("NrDiasFeriasConcedidas").Value
                        arrayVerbaFicha(arrayVerbaApontador(1480).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1480).Apontador).InHabilitadoMovto.Value = "S"

                        arrayVerbaFicha(arrayVerbaApontador(1481).Apontador).qtIntegral = 100
                        arrayVerbaFicha(arrayVerbaApontador(1481).Apontador).QtMensal = c("vlPercTercoFerias").Value
                        arrayVerbaFicha(arrayVerbaApontador(1481).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1481).Apontador).InHabilitadoMovto.Value = "S"
                    Else
                        ' Later rows mirror the first-row layout on the second group of entries,
                        ' using the same fields from the current row.
                        arrayVerbaFicha(arrayVerbaApontador(1478).Apontador).qtIntegral = c("qtDiasFerias").Value
                        arrayVerbaFicha(arrayVerbaApontador(1478).Apontador).QtMensal = c("NrDiasFeriasConcedidas").Value
                        arrayVerbaFicha(arrayVerbaApontador(1478).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1478).Apontador).InHabilitadoMovto.Value = "S"

                        arrayVerbaFicha(arrayVerbaApontador(1479).Apontador).qtIntegral = 100
                        arrayVerbaFicha(arrayVerbaApontador(1479).Apontador).QtMensal = c("vlPercTercoFerias").Value
                        arrayVerbaFicha(arrayVerbaApontador(1479).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1479).Apontador).InHabilitadoMovto.Value = "S"

                        ' Same lookup as for the first row, but with code 1991, so the two groups
                        ' may read different stored values.
                        Dim valorVM As Double = modFOLHA.BuscaValorFicha("B", "VM",
                                                               pMatricula, pContrato, "01/" & Format6(c("dtInicioConcessao").Value, "mm/yyyy", 0, 0), 3, c("SqHabilitacaoFicha").Value, 1991,
                                                               " ")
                        arrayVerbaFicha(arrayVerbaApontador(1482).Apontador).vlIntegral = valorVM
                        arrayVerbaFicha(arrayVerbaApontador(1482).Apontador).qtIntegral = c("qtDiasFerias").Value
                        arrayVerbaFicha(arrayVerbaApontador(1482).Apontador).QtMensal = c("NrDiasFeriasConcedidas").Value
                        arrayVerbaFicha(arrayVerbaApontador(1482).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1482).Apontador).InHabilitadoMovto.Value = "S"

                        arrayVerbaFicha(arrayVerbaApontador(1483).Apontador).qtIntegral = 100
                        arrayVerbaFicha(arrayVerbaApontador(1483).Apontador).QtMensal = c("vlPercTercoFerias").Value
                        arrayVerbaFicha(arrayVerbaApontador(1483).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1483).Apontador).InHabilitadoMovto.Value = "S"
                    End If
                    ' Moving forward is what ends the loop, because `.EOF` turns true after the
                    ' last row.
                    .MoveNext()
                Loop
                ' The first recordset is closed before `c` is reused for the second query.
                .Close()

                ' Finds category 'P' verbas whose formula base reads entry 1477, 1479, 1481 or
                ' 1483 through a VM or VI launch type. This query runs even when the first query
                ' returned no rows.
                funConsultaSQLEx($"Select V.cdVerba from Verba V Inner Join BaseFormula BF
              on BF.cdFormula = V.cdFormula
              where BF.tpLancamento in('VM','VI')
                and BF.cdConteudo in(1477,1481,1479,1483)
				and V.TpCategoria = 'P' ",
                     640, glbDatabaseEmpresaODBC, c)

                ' `c` is named directly instead of using the `With` shorthand. A `With` block
                ' keeps the object that `c` referred to when the block began, while this part must
                ' read the recordset left by the second query.
                Do While Not c.EOF
                    ' Each verba found gets the first three markers but keeps its habilitation
                    ' type. `CInt` assumes the code fits an Integer index into
                    ' `arrayVerbaApontador`.
                    arrayVerbaFicha(arrayVerbaApontador(CInt(c("cdVerba").Value)).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(CInt(c("cdVerba").Value)).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(CInt(c("cdVerba").Value)).Apontador).inHabilitadoProcesso.Value = "N"
                    c.MoveNext()
                Loop
                ' Entry 1484 is switched on only when at least one formula verba was found. It is
                ' checked after the loop, so `RecordCount` reflects the rows just read.
                If c.RecordCount > 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(1484).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1484).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1484).Apontador).inHabilitadoProcesso.Value = "N"
                End If
                c.Close()
            End With

        Catch ex As Exception
            ' Any exception ends the method early. The translated error is shown in a critical
            ' message box, and every flag set before the failure stays in place.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

End Module
