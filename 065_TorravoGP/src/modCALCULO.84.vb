' Fills the rescission payroll entries that depend on the notice period, then triggers the related
' tax and fund charges. HabilitaAvisoPrevio reads the current rescission (snpRescisao) and
' employee (sncFuncionario) records and writes quantities, labels and flags into shared
' arrayVerbaFicha slots, which it finds through arrayVerbaApontador by numeric code. Which slots
' get filled depends on the value of tpAvisoPrevio. Vacation-related slots also depend on a
' vacation setup row and a rescission interval row read from the company database. Afterwards the
' IRRF, INSS, fund and FGTS routines run on what was filled, depending on the employee's flags.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods

Partial Public Module modCALCULO

    Public Sub HabilitaAvisoPrevio()
        ' VB's And evaluates both sides. The vacation setup row is loaded only for calculation
        ' type 2 when locDtPagtoFerias is empty; otherwise sncInstalacaoFerias keeps whatever it
        ' held before this call.
        If GlcTipoCalculo = 2 And locDtPagtoFerias = "" Then
            locSQL = "Select * from InstalacaoFerias, InstalacaoAusenciaFerias "
            ' The join is restricted to absence sequence 1, so one row comes back per vacation
            ' type. The employee's cdTipoFerias value is concatenated straight into the SQL text.
            locSQL = locSQL & " Where InstalacaoFerias.cdTipoFerias =" & sncFuncionario("cdTipoFerias").Value
            locSQL = locSQL & " and InstalacaoAusenciaFerias.cdTipoFerias = Instalacaoferias.cdTipoFerias"
            locSQL = locSQL & " and InstalacaoAusenciaFerias.SqAusencia = 1"

            ' If the recordset cannot be opened, the whole routine ends at Final before any slot
            ' is touched.
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DAREADONLY, glbPlataforma, sncInstalacaoFerias) Then
                GoTo Final
            End If
        End If


        ' Each filled slot follows one pattern. qtIntegral is set to a base, QtMensal to the
        ' quantity and both money values to 0. vlComplemento gets a text label, vlAuxiliar gets a
        ' copy of the quantity, and inGravaFicha and InHabilitadoMovto are set to "S".
        If snpRescisao("tpAvisoPrevio").Value = "I" Then
            glbParametro1 = False
            ' A null inSemPagtoFer13s leaves glbParametro1 False, so the proportional entries
            ' below are filled.
            If Not IsNull(snpRescisao("inSemPagtoFer13s").Value) Then glbParametro1 = snpRescisao("inSemPagtoFer13s").Value

            If Not CBool(glbParametro1) Then

                ' Slots 1144 and 1145 both use a base of 12 and the months in NrMesesIndenizado.
                ' For example, 3 months gives QtMensal 3 and the label "3/12".
                arrayVerbaFicha(arrayVerbaApontador(1144).Apontador).qtIntegral = 12
                arrayVerbaFicha(arrayVerbaApontador(1144).Apontador).QtMensal = snpRescisao("NrMesesIndenizado").Value
                arrayVerbaFicha(arrayVerbaApontador(1144).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1144).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1144).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1144).Apontador).QtMensal & "/12"
                arrayVerbaFicha(arrayVerbaApontador(1144).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1144).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(1144).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1144).Apontador).InHabilitadoMovto.Value = "S"


                arrayVerbaFicha(arrayVerbaApontador(1145).Apontador).qtIntegral = 12
                arrayVerbaFicha(arrayVerbaApontador(1145).Apontador).QtMensal = snpRescisao("NrMesesIndenizado").Value
                arrayVerbaFicha(arrayVerbaApontador(1145).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1145).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1145).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1145).Apontador).QtMensal & "/12"
                arrayVerbaFicha(arrayVerbaApontador(1145).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1145).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(1145).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1145).Apontador).InHabilitadoMovto.Value = "S"

                ' Both cdTipoFerias and TemFerias must be positive; a zero in either skips the
                ' vacation-day slots, and no interval query is run.
                If sncFuncionario("cdTipoFerias").Value > 0 And sncFuncionario("TemFerias").Value > 0 Then
                    '----- D001_VP_FER_INDENIZADAS -----
                    glbSQL = "Select * From IntervaloDesligamento"
                    glbSQL = glbSQL & " Where cdDesligamento =" & snpRescisao("cdDesligamento").Value
                    ' The NrMesesServico value goes in front of BETWEEN, so the query selects the
                    ' interval row whose minimum and maximum bracket the months of service.
                    glbSQL = glbSQL & " and " & snpRescisao("NrMesesServico").Value & "Between IntervaloDesligamento.vlMesesMinimo And IntervaloDesligamento.vlMesesMaximo"
                    ' A failure here jumps to Final after 1144 and 1145 are already set. The
                    ' encargo routines below are then skipped as well.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DAREADONLY, glbPlataforma, snpIntervaloResc) Then
                        GoTo Final
                    End If
                    ' With no matching interval row, slots 1246 to 1249 stay unchanged, but the
                    ' recordset is still closed below.
                    If Not snpIntervaloResc.EOF Then
                        arrayVerbaFicha(arrayVerbaApontador(1246).Apontador).qtIntegral = locNrDiasBaseVlrDia
                        ' Days are pro-rated as QtDiasFerias / qtMesesAquisicao *
                        ' NrMesesIndenizado. For example, 30 / 12 * 3 = 7.5, which is then
                        ' formatted with the pattern "00.00". This reads sncInstalacaoFerias as
                        ' loaded at the top of the routine.
                        arrayVerbaFicha(arrayVerbaApontador(1246).Apontador).QtMensal = Format6(sncInstalacaoFerias("QtDiasFerias").Value / sncInstalacaoFerias("qtMesesAquisicao").Value * snpRescisao("NrMesesIndenizado").Value, "00.00", 0, 0)
                        arrayVerbaFicha(arrayVerbaApontador(1246).Apontador).vlIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1246).Apontador).vlMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1246).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1246).Apontador).QtMensal & " Dias"
                        arrayVerbaFicha(arrayVerbaApontador(1246).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1246).Apontador).QtMensal
                        arrayVerbaFicha(arrayVerbaApontador(1246).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1246).Apontador).InHabilitadoMovto.Value = "S"


                        arrayVerbaFicha(arrayVerbaApontador(1248).Apontador).qtIntegral = locNrDiasBaseVlrDia
                        arrayVerbaFicha(arrayVerbaApontador(1248).Apontador).QtMensal = Format6(sncInstalacaoFerias("QtDiasFerias").Value / sncInstalacaoFerias("qtMesesAquisicao").Value * snpRescisao("NrMesesIndenizado").Value, "00.00", 0, 0)
                        arrayVerbaFicha(arrayVerbaApontador(1248).Apontador).vlIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1248).Apontador).vlMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1248).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1248).Apontador).QtMensal & " Dias"
                        arrayVerbaFicha(arrayVerbaApontador(1248).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1248).Apontador).QtMensal
                        arrayVerbaFicha(arrayVerbaApontador(1248).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1248).Apontador).InHabilitadoMovto.Value = "S"

                        ' The percentage slots are skipped only when InFeriasProporcionais is "N"
                        ' and the percentage is 0 together. A row with a flag other than "N" and a
                        ' 0 percentage still fills them, using the fallback below.
                        If Not (snpIntervaloResc("InFeriasProporcionais").Value = "N" And snpIntervaloResc("pcFeriasProporcionais1Terco").Value = 0) Then
                            '----- D010_VP_FER_INDENIZADAS_13_1_2 -----
                            arrayVerbaFicha(arrayVerbaApontador(1247).Apontador).qtIntegral = 100
                            ' A positive pcFeriasProporcionais1Terco is used as given, for example
                            ' 12.5; zero or negative falls back to 33.3334. qtIntegral 100 makes
                            ' the quantity a share of 100.
                            arrayVerbaFicha(arrayVerbaApontador(1247).Apontador).QtMensal = If(snpIntervaloResc("pcFeriasProporcionais1Terco").Value > 0, snpIntervaloResc("pcFeriasProporcionais1Terco").Value, 33.3334)
                            arrayVerbaFicha(arrayVerbaApontador(1247).Apontador).vlIntegral = 0
                            arrayVerbaFicha(arrayVerbaApontador(1247).Apontador).vlMensal = 0
                            arrayVerbaFicha(arrayVerbaApontador(1247).Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador(1247).Apontador).QtMensal, "00.00", 0, 0) & " %"
                            arrayVerbaFicha(arrayVerbaApontador(1247).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1247).Apontador).QtMensal
                            arrayVerbaFicha(arrayVerbaApontador(1247).Apontador).inGravaFicha.Value = "S"
                            arrayVerbaFicha(arrayVerbaApontador(1247).Apontador).InHabilitadoMovto.Value = "S"


                            arrayVerbaFicha(arrayVerbaApontador(1249).Apontador).qtIntegral = 100
                            arrayVerbaFicha(arrayVerbaApontador(1249).Apontador).QtMensal = If(snpIntervaloResc("pcFeriasProporcionais1Terco").Value > 0, snpIntervaloResc("pcFeriasProporcionais1Terco").Value, 33.3334)
                            arrayVerbaFicha(arrayVerbaApontador(1249).Apontador).vlIntegral = 0
                            arrayVerbaFicha(arrayVerbaApontador(1249).Apontador).vlMensal = 0
                            arrayVerbaFicha(arrayVerbaApontador(1249).Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador(1249).Apontador).QtMensal, "00.00", 0, 0) & " %"
                            arrayVerbaFicha(arrayVerbaApontador(1249).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1249).Apontador).QtMensal
                            arrayVerbaFicha(arrayVerbaApontador(1249).Apontador).inGravaFicha.Value = "S"
                            arrayVerbaFicha(arrayVerbaApontador(1249).Apontador).InHabilitadoMovto.Value = "S"

                        End If
                    End If
                    ' Closing happens only in the branch that opened the interval recordset.
                    snpIntervaloResc.Close()
                End If
            End If

            ' The notice days are the base days plus the additional days. For example, 30 + 9
            ' gives QtMensal 39 and the label "39 Dias".
            arrayVerbaFicha(arrayVerbaApontador(1052).Apontador).qtIntegral = locNrDiasBaseVlrDia
            arrayVerbaFicha(arrayVerbaApontador(1052).Apontador).QtMensal = snpRescisao("NrDiasAvisoPrevio").Value + snpRescisao("NrDiasAdicionaisAvisoPrevio").Value
            arrayVerbaFicha(arrayVerbaApontador(1052).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1052).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1052).Apontador).vlComplemento.Value = (snpRescisao("NrDiasAvisoPrevio").Value + snpRescisao("NrDiasAdicionaisAvisoPrevio").Value) & " Dias"
            arrayVerbaFicha(arrayVerbaApontador(1052).Apontador).vlAuxiliar = snpRescisao("NrDiasAvisoPrevio").Value + snpRescisao("NrDiasAdicionaisAvisoPrevio").Value
            arrayVerbaFicha(arrayVerbaApontador(1052).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1052).Apontador).InHabilitadoMovto.Value = "S"


            '-- Registro do fundo para o aviso previo indenizado --
            If snpRescisao("cdTipoMediaAvisoPrevio").Value > 0 Then
                ' HabilitaMedia is called with glcDtSaldoSalario as both date arguments, and
                ' before slot 1055 is filled with the same day total as 1052.
                HabilitaMedia(snpRescisao("cdTipoMediaAvisoPrevio").Value, glcDtSaldoSalario, glcDtSaldoSalario, 0, 0)
                arrayVerbaFicha(arrayVerbaApontador(1055).Apontador).qtIntegral = locNrDiasBaseVlrDia
                arrayVerbaFicha(arrayVerbaApontador(1055).Apontador).QtMensal = snpRescisao("NrDiasAvisoPrevio").Value + snpRescisao("NrDiasAdicionaisAvisoPrevio").Value
                arrayVerbaFicha(arrayVerbaApontador(1055).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1055).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1055).Apontador).vlComplemento.Value = (snpRescisao("NrDiasAvisoPrevio").Value + snpRescisao("NrDiasAdicionaisAvisoPrevio").Value) & " Dias"
                arrayVerbaFicha(arrayVerbaApontador(1055).Apontador).vlAuxiliar = snpRescisao("NrDiasAvisoPrevio").Value + snpRescisao("NrDiasAdicionaisAvisoPrevio").Value
                arrayVerbaFicha(arrayVerbaApontador(1055).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1055).Apontador).InHabilitadoMovto.Value = "S"
            End If

        ElseIf snpRescisao("tpAvisoPrevio").Value = "T" Then

            ' Here slot 1052 takes only the additional days, and only when there are some. With 0
            ' additional days no notice slot is filled in this branch.
            If snpRescisao("NrDiasAdicionaisAvisoPrevio").Value > 0 Then

                arrayVerbaFicha(arrayVerbaApontador(1052).Apontador).qtIntegral = locNrDiasBaseVlrDia
                arrayVerbaFicha(arrayVerbaApontador(1052).Apontador).QtMensal = snpRescisao("NrDiasAdicionaisAvisoPrevio").Value
                arrayVerbaFicha(arrayVerbaApontador(1052).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1052).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1052).Apontador).vlComplemento.Value = snpRescisao("NrDiasAdicionaisAvisoPrevio").Value & " Dias"
                arrayVerbaFicha(arrayVerbaApontador(1052).Apontador).vlAuxiliar = snpRescisao("NrDiasAdicionaisAvisoPrevio").Value
                arrayVerbaFicha(arrayVerbaApontador(1052).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1052).Apontador).InHabilitadoMovto.Value = "S"

            End If

        Else

            ' Any tpAvisoPrevio other than "I" or "T" fills slot 1054 instead of 1052, with the
            ' same day sum.
            arrayVerbaFicha(arrayVerbaApontador(1054).Apontador).qtIntegral = locNrDiasBaseVlrDia
            arrayVerbaFicha(arrayVerbaApontador(1054).Apontador).QtMensal = snpRescisao("NrDiasAvisoPrevio").Value + snpRescisao("NrDiasAdicionaisAvisoPrevio").Value
            arrayVerbaFicha(arrayVerbaApontador(1054).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1054).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1054).Apontador).vlComplemento.Value = (snpRescisao("NrDiasAvisoPrevio").Value + snpRescisao("NrDiasAdicionaisAvisoPrevio").Value) & " Dias"
            arrayVerbaFicha(arrayVerbaApontador(1054).Apontador).vlAuxiliar = snpRescisao("NrDiasAvisoPrevio").Value + snpRescisao("NrDiasAdicionaisAvisoPrevio").Value
            arrayVerbaFicha(arrayVerbaApontador(1054).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1054).Apontador).InHabilitadoMovto.Value = "S"

        End If

        ' This test uses slot 1144's QtMensal, which this routine sets only in the "I" branch with
        ' glbParametro1 False. Otherwise it holds whatever an earlier step left there.
        If sncFuncionario("TemDecimo").Value = 0 Then
            If arrayVerbaFicha(arrayVerbaApontador(1144).Apontador).QtMensal > 0 Then
                ' IRRF runs only for "S"; INSS and fund run for any TpInss other than "N".
                If sncFuncionario("inIR").Value = "S" Then
                    EncargosIRRF13S()
                End If
                If sncFuncionario("TpInss").Value <> "N" Then
                    EncargosINSS13S()
                    EncargosFundo13S()
                End If

            End If
        End If

        '-- Tratamento para a Rescisao Complementar --
        If GlcTipoCalculo <> 10 Then
            '-- Se optante pelo FGTS, registra o Encargo do FGTS sobre o Aviso Previo indenizado --
            If sncFuncionario("tpFGTS").Value <> "N" Then
                ' The FGTS charge is skipped for calculation type 10 and for employees whose
                ' tpFGTS is "N".
                EncargosFGTSIndeniz()
            End If
        End If

' Every early exit lands here. Slots filled before the failure keep their new values, and the
' remaining slots and charge routines are not run.
Final:
        Exit Sub

    End Sub

End Module
