' Builds the INSS charge entries for a thirteenth-salary or payroll calculation by filling entries
' of the shared arrayVerbaFicha table, each reached through arrayVerbaApontador(code).Apontador.
' The employee's TpInss value picks one of two paths. For "C" or "T", the employee deduction goes
' into entry 1029 or 1300, depending on locInDescIRRFeINSS. For any other value it goes into entry
' 1128, and the routine stops there unless TpInss is "1" or "2". Both paths then load entry 1194
' and a fixed set of flagged entries, and finally the employer percentages from the FPAS
' installation table and the third-party contribution records. Amounts come from
' BuscaEncargosAnterior, and the routine relies on module-level state (GlcTipoCalculo,
' glcDataCalculo, the locDt* dates and the open sncFuncionario and snpWorkDecimo records) being
' set before it runs.
Option Strict Off
Option Explicit On

Imports GP.Calculo
Imports GP.Extensoes
Imports GP.Global
Imports GP.Toast
Imports GARMETIX.GP.Utils
Imports GP.Dominio
Imports GP.Comum
Imports GP.Fila.eSocial
Imports VBLibrary.VB6Methods

Partial Public Module modCALCULO


    ''' <summary>
    ''' Returns nothing; all results are left in arrayVerbaFicha entries. Most touched entries end
    ''' with the same flags: inGravaFicha "S", inHabilitadoProcesso "N", tpHabilitacao "B" and
    ''' InHabilitadoMovto usually "S".
    ''' </summary>
    Public Sub EncargosINSS13S()
        'Funcionário autônomo não tem contribuição patronal
        If sncFuncionario("TpInss").Value = "C" Or sncFuncionario("TpInss").Value = "T" Then '13.04.2000
            ' Entries 1111 and 1128 are only flagged here and their amounts are left as they are.
            ' 1111 is also the source code passed to BuscaEncargosAnterior below for entries 1029
            ' and 1300.
            arrayVerbaFicha(arrayVerbaApontador(1111).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1111).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1111).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1111).Apontador).tpHabilitacao.Value = "B"
            arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).inGravaFicha.Value = "S"  '12.04/1999
            arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).InHabilitadoMovto.Value = "S"  '12.04/1999
            arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).inHabilitadoProcesso.Value = "N" '12.04/1999
            arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).tpHabilitacao.Value = "B" '12.04/1999

            ' A locInDescIRRFeINSS of -1 (the VB True value) sends the deduction to entry 1029;
            ' any other value sends it to entry 1300. Both branches run the same steps and differ
            ' only in the target code.
            If locInDescIRRFeINSS = -1 Then
                'INSS DESCONTO SOBRE O SALARIO PARA ORGAOS
                If arrayVerbaFicha(arrayVerbaApontador(1029).Apontador).InHabilitadoMovto.Value <> "I" Then
                    ' The entry is skipped altogether when its InHabilitadoMovto is "I". Otherwise
                    ' both quantities are cleared, so only the amount fields carry the result.
                    arrayVerbaFicha(arrayVerbaApontador(1029).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1029).Apontador).QtMensal = 0
                    ' Calculation types 3 through 8 choose the lookup by the Tp13Salario value of
                    ' snpWorkDecimo. Any other type, for example 2 or 9, reads a single amount
                    ' with code 9 instead.
                    If GlcTipoCalculo > 2 And GlcTipoCalculo < 9 Then
                        ' Tp13Salario "A" needs one lookup with code 5, at the calculation date
                        ' and the thirteenth payment date.
                        If snpWorkDecimo("Tp13Salario").Value = "A" Then
                            arrayVerbaFicha(arrayVerbaApontador(1029).Apontador).vlIntegral = BuscaEncargosAnterior(5, glcDataCalculo, locDtPagto13Slr, 1111, -1, 1029, False, False, True)
                        ElseIf snpWorkDecimo("Tp13Salario").Value = "D" Then
                            ' For "D", the advance portion is looked up only when
                            ' locDtPagto13SlrAdto holds a date. The reference date is forced to
                            ' the first of the advance parcel's month, so a parcel dated the 15th
                            ' of month 11 becomes "01/11/" plus its year.
                            If IsDate6(locDtPagto13SlrAdto) Then
                                arrayVerbaFicha(arrayVerbaApontador(1029).Apontador).vlIntegral = BuscaEncargosAnterior(5, "01/" & Format6(locDtParcela13sAdto, "mm/yyyy", 0, 0), locDtPagto13SlrAdto, 1111, -1, 1029, False, False, True)
                            End If
                            ' The code-6 amount is parked in vlMensal and then added to
                            ' vlIntegral, so an advance of 100 and a current value of 40 end as
                            ' 140. Without an advance date, the addition builds on whatever
                            ' vlIntegral already held.
                            arrayVerbaFicha(arrayVerbaApontador(1029).Apontador).vlMensal = BuscaEncargosAnterior(6, glcDataCalculo, locDtPagto13Slr, 1111, -1, 1029, False, False, True)
                            arrayVerbaFicha(arrayVerbaApontador(1029).Apontador).vlIntegral += arrayVerbaFicha(arrayVerbaApontador(1029).Apontador).vlMensal
                        ElseIf snpWorkDecimo("Tp13Salario").Value = "F" Then
                            ' For "F", nothing is looked up when vlIntegral is already non-zero,
                            ' so a value set earlier is kept. Otherwise the annual parcel (code 6)
                            ' and the current portion (code 7) are summed the same way as in "D".
                            If arrayVerbaFicha(arrayVerbaApontador(1029).Apontador).vlIntegral = 0 Then
                                If IsDate6(locDtPagto13SlrAnual) Then
                                    arrayVerbaFicha(arrayVerbaApontador(1029).Apontador).vlIntegral = BuscaEncargosAnterior(6, "01/" & Format6(locDtParcela13sAnual, "mm/yyyy", 0, 0), locDtPagto13SlrAnual, 1111, -1, 1029, False, False, True)
                                End If
                                arrayVerbaFicha(arrayVerbaApontador(1029).Apontador).vlMensal = BuscaEncargosAnterior(7, glcDataCalculo, locDtPagto13Slr, 1111, -1, 1029, False, False, True)
                                arrayVerbaFicha(arrayVerbaApontador(1029).Apontador).vlIntegral += arrayVerbaFicha(arrayVerbaApontador(1029).Apontador).vlMensal
                            End If
                        End If
                    Else
                        ' Outside types 3 to 8, only one code-9 lookup is made, using the regular
                        ' payroll payment date locDtPagtoFolha.
                        arrayVerbaFicha(arrayVerbaApontador(1029).Apontador).vlIntegral = BuscaEncargosAnterior(9, glcDataCalculo, locDtPagtoFolha, 1111, -1, 1029, False, False, True)
                    End If
                    ' vlMensal only held the current portion, so it is cleared and the total stays
                    ' in vlIntegral alone: for example, 140 remains in vlIntegral and vlMensal
                    ' becomes 0.
                    arrayVerbaFicha(arrayVerbaApontador(1029).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1029).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1029).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1029).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1029).Apontador).tpHabilitacao.Value = "B"
                End If
            Else
                'INSS DESCONTO SOBRE O SALARIO PARA EMPRESAS E AUTONOMOS
                If arrayVerbaFicha(arrayVerbaApontador(1300).Apontador).InHabilitadoMovto.Value <> "I" Then
                    ' Same steps as for entry 1029, now targeting entry 1300, with entry 1111
                    ' still as the source code of every lookup.
                    arrayVerbaFicha(arrayVerbaApontador(1300).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1300).Apontador).QtMensal = 0
                    If GlcTipoCalculo > 2 And GlcTipoCalculo < 9 Then
                        If snpWorkDecimo("Tp13Salario").Value = "A" Then
                            arrayVerbaFicha(arrayVerbaApontador(1300).Apontador).vlIntegral = BuscaEncargosAnterior(5, glcDataCalculo, locDtPagto13Slr, 1111, -1, 1300, False, False, True)
                        ElseIf snpWorkDecimo("Tp13Salario").Value = "D" Then
                            If IsDate6(locDtPagto13SlrAdto) Then
                                arrayVerbaFicha(arrayVerbaApontador(1300).Apontador).vlIntegral = BuscaEncargosAnterior(5, "01/" & Format6(locDtParcela13sAdto, "mm/yyyy", 0, 0), locDtPagto13SlrAdto, 1111, -1, 1300, False, False, True)
                            End If
                            arrayVerbaFicha(arrayVerbaApontador(1300).Apontador).vlMensal = BuscaEncargosAnterior(6, glcDataCalculo, locDtPagto13Slr, 1111, -1, 1300, False, False, True)
                            arrayVerbaFicha(arrayVerbaApontador(1300).Apontador).vlIntegral += arrayVerbaFicha(arrayVerbaApontador(1300).Apontador).vlMensal
                        ElseIf snpWorkDecimo("Tp13Salario").Value = "F" Then
                            If arrayVerbaFicha(arrayVerbaApontador(1300).Apontador).vlIntegral = 0 Then
                                If IsDate6(locDtPagto13SlrAnual) Then
                                    arrayVerbaFicha(arrayVerbaApontador(1300).Apontador).vlIntegral = BuscaEncargosAnterior(6, "01/" & Format6(locDtParcela13sAnual, "mm/yyyy", 0, 0), locDtPagto13SlrAnual, 1111, -1, 1300, False, False, True)
                                End If
                                arrayVerbaFicha(arrayVerbaApontador(1300).Apontador).vlMensal = BuscaEncargosAnterior(7, glcDataCalculo, locDtPagto13Slr, 1111, -1, 1300, False, False, True)
                                arrayVerbaFicha(arrayVerbaApontador(1300).Apontador).vlIntegral += arrayVerbaFicha(arrayVerbaApontador(1300).Apontador).vlMensal
                            End If
                        End If
                    Else
                        arrayVerbaFicha(arrayVerbaApontador(1300).Apontador).vlIntegral = BuscaEncargosAnterior(9, glcDataCalculo, locDtPagtoFolha, 1111, -1, 1300, False, False, True)
                    End If
                    arrayVerbaFicha(arrayVerbaApontador(1300).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1300).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1300).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1300).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1300).Apontador).tpHabilitacao.Value = "B"
                End If
            End If
        Else
            'INSS DESCONTO SOBRE O SALARIO PARA EMPRESAS E AUTONOMOS
            arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).qtIntegral = 0
            ' Employees whose TpInss is neither "C" nor "T" get the deduction in entry 1128, which
            ' is also the source code of each lookup. The type, code and date rules are the same
            ' as for entries 1029 and 1300, including the "F" guard on a non-zero vlIntegral.
            arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).QtMensal = 0
            If GlcTipoCalculo > 2 And GlcTipoCalculo < 9 Then
                If snpWorkDecimo("Tp13Salario").Value = "A" Then
                    arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).vlIntegral = BuscaEncargosAnterior(5, glcDataCalculo, locDtPagto13Slr, 1128, -1, 1128, False, False, True)
                ElseIf snpWorkDecimo("Tp13Salario").Value = "D" Then
                    If IsDate6(locDtPagto13SlrAdto) Then
                        arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).vlIntegral = BuscaEncargosAnterior(5, "01/" & Format6(locDtParcela13sAdto, "mm/yyyy", 0, 0), locDtPagto13SlrAdto, 1128, -1, 1128, False, False, True)
                    End If
                    arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).vlMensal = BuscaEncargosAnterior(6, glcDataCalculo, locDtPagto13Slr, 1128, -1, 1128, False, False, True)
                    arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).vlIntegral += arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).vlMensal
                ElseIf snpWorkDecimo("Tp13Salario").Value = "F" Then
                    If arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).vlIntegral = 0 Then
                        If IsDate6(locDtPagto13SlrAnual) Then
                            arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).vlIntegral = BuscaEncargosAnterior(6, "01/" & Format6(locDtParcela13sAnual, "mm/yyyy", 0, 0), locDtPagto13SlrAnual, 1128, -1, 1128, False, False, True)
                        End If
                        arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).vlMensal = BuscaEncargosAnterior(7, glcDataCalculo, locDtPagto13Slr, 1128, -1, 1128, False, False, True)
                        arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).vlIntegral += arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).vlMensal
                    End If
                End If
            Else
                ' For non-3-to-8 types, entry 1128 reads its own code-9 amount at locDtPagtoFolha.
                arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).vlIntegral = BuscaEncargosAnterior(9, glcDataCalculo, locDtPagtoFolha, 1128, -1, 1128, False, False, True)
            End If
            arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).inGravaFicha.Value = "S"
            ' InHabilitadoMovto is set to "I" here, the same value that makes the "C"/"T" path
            ' skip entries 1029 and 1300.
            arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).InHabilitadoMovto.Value = "I"
            arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).tpHabilitacao.Value = "B"

            ' Only TpInss "1" or "2" continues to the remaining entries and the employer part. Any
            ' other value on this path ends the routine once entry 1128 is filled.
            If Not (sncFuncionario("TpInss").Value = "1" Or sncFuncionario("TpInss").Value = "2") Then '13.04.2000
                Exit Sub
            End If
        End If

        'Inicio   12.04/1999
        'Inicio   30.05/2002, na mudança desta data, substitui a verba 1128 por 1194
        arrayVerbaFicha(arrayVerbaApontador(1194).Apontador).qtIntegral = 0
        ' Entry 1194 is filled on every path that reaches this point, using entry 3124 as the
        ' source code. The type, code and date choices match the earlier blocks.
        arrayVerbaFicha(arrayVerbaApontador(1194).Apontador).QtMensal = 0
        If GlcTipoCalculo > 2 And GlcTipoCalculo < 9 Then
            If snpWorkDecimo("Tp13Salario").Value = "A" Then
                arrayVerbaFicha(arrayVerbaApontador(1194).Apontador).vlIntegral = BuscaEncargosAnterior(5, glcDataCalculo, locDtPagto13Slr, 3124, -1, 1194, False, False, True)
            ElseIf snpWorkDecimo("Tp13Salario").Value = "D" Then
                If IsDate6(locDtPagto13SlrAdto) Then
                    arrayVerbaFicha(arrayVerbaApontador(1194).Apontador).vlIntegral = BuscaEncargosAnterior(5, "01/" & Format6(locDtParcela13sAdto, "mm/yyyy", 0, 0), locDtPagto13SlrAdto, 3124, -1, 1194, False, False, True)
                End If
                arrayVerbaFicha(arrayVerbaApontador(1194).Apontador).vlMensal = BuscaEncargosAnterior(6, glcDataCalculo, locDtPagto13Slr, 3124, -1, 1194, False, False, True)
                arrayVerbaFicha(arrayVerbaApontador(1194).Apontador).vlIntegral += arrayVerbaFicha(arrayVerbaApontador(1194).Apontador).vlMensal
            ElseIf snpWorkDecimo("Tp13Salario").Value = "F" Then
                ' Here only the annual-parcel lookup depends on vlIntegral being zero. The code-7
                ' current portion below is fetched and added in every "F" case, so an earlier
                ' non-zero vlIntegral grows by that amount.
                If arrayVerbaFicha(arrayVerbaApontador(1194).Apontador).vlIntegral = 0 Then
                    If IsDate6(locDtPagto13SlrAnual) Then
                        arrayVerbaFicha(arrayVerbaApontador(1194).Apontador).vlIntegral = BuscaEncargosAnterior(6, "01/" & Format6(locDtParcela13sAnual, "mm/yyyy", 0, 0), locDtPagto13SlrAnual, 3124, -1, 1194, False, False, True)
                    End If
                End If
                arrayVerbaFicha(arrayVerbaApontador(1194).Apontador).vlMensal = BuscaEncargosAnterior(7, glcDataCalculo, locDtPagto13Slr, 3124, -1, 1194, False, False, True)
                arrayVerbaFicha(arrayVerbaApontador(1194).Apontador).vlIntegral += arrayVerbaFicha(arrayVerbaApontador(1194).Apontador).vlMensal
            End If
        Else
            arrayVerbaFicha(arrayVerbaApontador(1194).Apontador).vlIntegral = BuscaEncargosAnterior(9, glcDataCalculo, locDtPagtoFolha, 3124, -1, 1194, False, False, True)
        End If
        ' As in the earlier blocks, the total ends in vlIntegral and vlMensal is cleared.
        arrayVerbaFicha(arrayVerbaApontador(1194).Apontador).vlMensal = 0
        arrayVerbaFicha(arrayVerbaApontador(1194).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1194).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1194).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(1194).Apontador).tpHabilitacao.Value = "B"

        arrayVerbaFicha(arrayVerbaApontador(1210).Apontador).qtIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1210).Apontador).QtMensal = 0
        ' Entry 1210 takes the module-level values directly, locVlFinalIntervalo as its amount and
        ' locVlLimite as its base, with no lookup.
        arrayVerbaFicha(arrayVerbaApontador(1210).Apontador).vlIntegral = locVlFinalIntervalo
        arrayVerbaFicha(arrayVerbaApontador(1210).Apontador).vlBaseCalculo = locVlLimite
        arrayVerbaFicha(arrayVerbaApontador(1210).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1210).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1210).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(1210).Apontador).tpHabilitacao.Value = "B"
        ' Entries 1059 and 1186 are only flagged for writing; their amounts are not changed here.
        arrayVerbaFicha(arrayVerbaApontador(1059).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1059).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1059).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(1059).Apontador).tpHabilitacao.Value = "B"
        arrayVerbaFicha(arrayVerbaApontador(1186).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1186).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1186).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(1186).Apontador).tpHabilitacao.Value = "B"

        ' Entry 3124 is switched on for the movement only when it was "N". Other values such as
        ' "I" are left untouched, and its write flag is not set here.
        If arrayVerbaFicha(arrayVerbaApontador(3124).Apontador).InHabilitadoMovto.Value = "N" Then
            arrayVerbaFicha(arrayVerbaApontador(3124).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(3124).Apontador).inHabilitadoProcesso.Value = "N"
        End If

        '// Parte destinada ao calculo dos encargos especificos de cada empresa
        If sncFuncionario("TpInss").Value = "C" Or sncFuncionario("TpInss").Value = "T" Or sncFuncionario("TpInss").Value = "1" Or sncFuncionario("TpInss").Value = "2" Then
            ' All four employer percentages come from the FPAS installation row indexed by the
            ' employee's cdInstalacaoFPAS. They are kept in module-level variables for the entries
            ' below.
            locInssEmpresa = glbTabelaInstalacaoFPAS(sncFuncionario("cdInstalacaoFPAS").Value).pcInssEmpresa
            locInssEmpresaSat = glbTabelaInstalacaoFPAS(sncFuncionario("cdInstalacaoFPAS").Value).pcSatEmpresa
            locInssComConvenio = glbTabelaInstalacaoFPAS(sncFuncionario("cdInstalacaoFPAS").Value).pcInssEmpCConvenio
            locInssSemConvenio = glbTabelaInstalacaoFPAS(sncFuncionario("cdInstalacaoFPAS").Value).pcInssEmpSConvenio

            ' GerarVerbas1354E1355 is evaluated here and again before entry 1355. A zero result
            ' leaves the corresponding entry exactly as it was.
            If GerarVerbas1354E1355() <> 0 Then
                ' A qtIntegral of 100 with the rate in QtMensal stores the percentage over a base
                ' of 100. A rate of 20 gives QtMensal 20, vlAuxiliar 20 and the text "20 %" in
                ' vlComplemento, with both amounts cleared.
                arrayVerbaFicha(arrayVerbaApontador(1354).Apontador).qtIntegral = 100
                arrayVerbaFicha(arrayVerbaApontador(1354).Apontador).QtMensal = locInssEmpresa
                arrayVerbaFicha(arrayVerbaApontador(1354).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1354).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1354).Apontador).vlComplemento.Value = locInssEmpresa & " %"
                arrayVerbaFicha(arrayVerbaApontador(1354).Apontador).vlAuxiliar = locInssEmpresa
                arrayVerbaFicha(arrayVerbaApontador(1354).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1354).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1354).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1354).Apontador).tpHabilitacao.Value = "B"
            End If

            ' A positive cdCI only flags entry 3286 and skips entries 1355 to 1357 and the
            ' third-party contributions.
            If sncFuncionario("cdCI").Value > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(3286).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(3286).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(3286).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(3286).Apontador).tpHabilitacao.Value = "B"
            Else
                If GerarVerbas1354E1355() <> 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(1355).Apontador).qtIntegral = 100
                    ' The rate is the installation SAT percentage plus the employee's own pcSAT:
                    ' for example, 2 plus 1 gives QtMensal 3 and the text "3 %".
                    arrayVerbaFicha(arrayVerbaApontador(1355).Apontador).QtMensal = locInssEmpresaSat + sncFuncionario("pcSAT").Value
                    arrayVerbaFicha(arrayVerbaApontador(1355).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1355).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1355).Apontador).vlComplemento.Value = (locInssEmpresaSat + sncFuncionario("pcSAT").Value) & " %"
                    arrayVerbaFicha(arrayVerbaApontador(1355).Apontador).vlAuxiliar = locInssEmpresaSat + sncFuncionario("pcSAT").Value
                    arrayVerbaFicha(arrayVerbaApontador(1355).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1355).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1355).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1355).Apontador).tpHabilitacao.Value = "B"
                End If
                ' Entries 1356 and 1357 are filled only when their installation rate is above
                ' zero; a zero or negative rate leaves them untouched. Unlike entries 1354 and
                ' 1355, their amounts are not cleared.
                If locInssComConvenio > 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(1356).Apontador).qtIntegral = 100
                    arrayVerbaFicha(arrayVerbaApontador(1356).Apontador).QtMensal = locInssComConvenio
                    arrayVerbaFicha(arrayVerbaApontador(1356).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1356).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1356).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1356).Apontador).tpHabilitacao.Value = "B"
                End If
                If locInssSemConvenio > 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(1357).Apontador).qtIntegral = 100
                    arrayVerbaFicha(arrayVerbaApontador(1357).Apontador).QtMensal = locInssSemConvenio
                    arrayVerbaFicha(arrayVerbaApontador(1357).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1357).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1357).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1357).Apontador).tpHabilitacao.Value = "B"
                End If

                ' Third-party contributions are skipped for calculation types 2 and 10.
                If GlcTipoCalculo <> 2 And GlcTipoCalculo <> 10 Then
                    ' The records are applied when the employee does not combine TemDecimo 1 with
                    ' an InPagaFolhaMes other than "S". They are also applied when the parcel is
                    ' "D", the installation flag inNaoTransita13Folha is set and the calculation
                    ' type is 5, 6 or 7.
                    If Not (sncFuncionario("TemDecimo").Value = 1 AndAlso snpWorkDecimo("InPagaFolhaMes").Value <> "S") OrElse ((snpWorkDecimo("inParcela").Value = "D" And snpInstalacaoGeral("inNaoTransita13Folha").Value) AndAlso (GlcTipoCalculo = 5 Or GlcTipoCalculo = 6 Or GlcTipoCalculo = 7)) Then
                        ' An empty record set skips the loop. Otherwise the cursor goes to the
                        ' last record and back to the first, so the While loop walks every record
                        ' from the start.
                        If (sncContribuicaoTerceiro.RecordCount > 0) Then
                            sncContribuicaoTerceiro.MoveLast(0)
                            sncContribuicaoTerceiro.MoveFirst()
                            While Not sncContribuicaoTerceiro.EOF
                                If (GlcTipoCalculo = 10) Then
                                    arrayVerbaFicha(arrayVerbaApontador(sncContribuicaoTerceiro("cdVerba").Value).Apontador).InHabilitadoMovto.Value = "N"
                                Else
                                    ' Each record's cdVerba picks the entry, which gets the same
                                    ' base of 100 and the record's PcContribuinte as its rate. If
                                    ' two records share a cdVerba, the later one overwrites the
                                    ' earlier rate.
                                    arrayVerbaFicha(arrayVerbaApontador(sncContribuicaoTerceiro("cdVerba").Value).Apontador).qtIntegral = 100
                                    arrayVerbaFicha(arrayVerbaApontador(sncContribuicaoTerceiro("cdVerba").Value).Apontador).QtMensal = sncContribuicaoTerceiro("PcContribuinte").Value
                                    arrayVerbaFicha(arrayVerbaApontador(sncContribuicaoTerceiro("cdVerba").Value).Apontador).inGravaFicha.Value = "S"
                                    arrayVerbaFicha(arrayVerbaApontador(sncContribuicaoTerceiro("cdVerba").Value).Apontador).InHabilitadoMovto.Value = "S"
                                    arrayVerbaFicha(arrayVerbaApontador(sncContribuicaoTerceiro("cdVerba").Value).Apontador).inHabilitadoProcesso.Value = "N"
                                    arrayVerbaFicha(arrayVerbaApontador(sncContribuicaoTerceiro("cdVerba").Value).Apontador).tpHabilitacao.Value = "B"
                                End If

                                ' Advancing the cursor is what lets the loop reach EOF and end.
                                sncContribuicaoTerceiro.MoveNext()
                            End While
                        End If
                    End If
                End If
            End If
        End If

    End Sub

End Module
