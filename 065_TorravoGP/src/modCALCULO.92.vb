' Works out the salary entries of one employee's payroll calculation and enables them through
' HabilitarVerba. Retroactive calculations take a shortcut that fills fixed entry codes from the
' salary band list and from values already stored on the ficha. Other calculations run in two
' phases. The first phase covers the contract-movement days and only runs when the employee has a
' movement contract. The second phase covers the remaining days. Both phases get their day counts
' and amounts from BuscaSalario and share module-level state such as sncFuncionario,
' arrayVerbaFicha and the Glc* calculation settings.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary
Imports System.Windows.Forms
Imports VBLibrary

Imports GP.Dominio
Imports GP.AcessoDados
Imports System.Data.SqlClient
Imports System.Linq

Imports GARMETIX.GP.AcessoDados

Partial Public Module modCALCULO

    ''' <summary>
    ''' Entry point for salary entries. When ehCalculoRetroativo is set,
    ''' usarFaixasSalariaisParametrizadas chooses between the band-driven retroactive routine and
    ''' one that only enables the movement entries; both exit before any BuscaSalario call.
    ''' Otherwise the movement phase runs first and saves its day counts, and the regular phase then
    ''' subtracts them so days are not paid twice.
    ''' </summary>
    Public Sub HabilitaSalario(ByVal ehCalculoRetroativo As Boolean, ByVal faixasSalariais As System.Collections.Generic.List(Of ParametrizacaoFaixasVerbasFuncionario),
 ByVal verbasSalarioCalcular As List(Of ParametrizacaoVerbasSalario), Optional usarFaixasSalariaisParametrizadas As Boolean = False)

        Dim locTpPagamento As String
        Dim locVlSalarioDia As Double
        Dim locVlSalarioFixo As Double
        Dim locQtHorasSalario As Double
        Dim locQtDiasSalarioDia As Short
        Dim locQtDiasSalarioFixo As Short
        Dim locQtDiasFaixa As Short
        Dim locQtDiasMovto As Short
        Dim locQtDiasDiaMovto As Short
        Dim locQtDiasFixoMovto As Short
        Dim locFlAdmAdmissao As Short
        Dim locFlDiasSalario As Short
        Dim locQtDiasSalario As Short



        ' Retroactive runs never reach the BuscaSalario logic below; each branch exits right after
        ' its helper.
        If ehCalculoRetroativo And usarFaixasSalariaisParametrizadas Then
            HabilitaSalarioCalculoRetroativo(faixasSalariais, verbasSalarioCalcular)
            Exit Sub
        ElseIf ehCalculoRetroativo And Not usarFaixasSalariaisParametrizadas Then
            Dim dataCalculoMensal As Date = Date.MinValue
            faixasSalariais.Where(Function(faixa) faixa.dtRef = dataCalculoMensal).FirstOrDefault()
            HabilitarVerbasMovtoFixoSalarioRetroativo(verbasSalarioCalcular)
            Exit Sub
        End If

        ' Compares zero-padded, year-first strings, so string order follows date order. If the
        ' calculation date is earlier than glbDtRef for calculation type 9, the flag is set, and
        ' the Do loop below may retry the lookup once with option 1.
        If GlcTipoCalculo = 9 And VB6Methods.Format6(glcDataCalculo, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm/dd", 0, 0) Then
            locFlAdmAdmissao = -1
        End If

        ' Only the first character of the pay type is used. "M" and "D" choose the hours-per-day
        ' source further down; any other value leaves the hours at 1.
        locTpPagamento = Left$(sncFuncionario!tpPagamento.Value, 1)
        ' The movement phase runs only for contracts with movement, and only when either of the
        ' two pecunia parameter flags is zero.
        If Not sncFuncionario!TemMovcontrato.Value = 0 Then
            If GlfParametrosCalculoPecuniaLicencaPremio.Fields("inCalculoParcelaPecuniaLicenaPremio").AsInteger = 0 OrElse GlfParametrosCalculoPecuniaLicencaPremio.Fields("inNaoConsideraMovimentoContrato").AsInteger = 0 Then
                If GlcTipoCalculo = TipoCalculo.FolhaComplementar Then
                    ' For complementary payroll this call uses glbDtRef instead of the calculation
                    ' date. When the admission option also applies, the next If makes another call
                    ' with glcDataCalculo and option 2.
                    Call BuscaSalario(sncFuncionario!cdMatricula.Value, sncFuncionario!Sqcontrato.Value, sncFuncionario!cdEscalaTrabalho.Value, -1,
                         glbDtRef, locTpPagamento, locVlSalarioDia, locVlSalarioFixo, locUltimoDiaMes, locQtDiasSalarioDia, locQtDiasSalarioFixo, locQtDiasFaixa, glbSlrFixoFaixaMes, locPSimulado, locHrsMvtoVerba2100, CheckState.Unchecked, CheckState.Unchecked, 0, 0, 0, locFlDiasSalario)
                End If

                If GlcOpcaoCalculo = TipoOpcaoFolhaMensal.FolhaIndividualAdmissao And GlcTipoCalculo = TipoCalculo.FolhaComplementar Then
                    Call BuscaSalario(sncFuncionario!cdMatricula.Value, sncFuncionario!Sqcontrato.Value, sncFuncionario!cdEscalaTrabalho.Value, -1, glcDataCalculo, locTpPagamento, locVlSalarioDia, locVlSalarioFixo, locUltimoDiaMes, locQtDiasSalarioDia, locQtDiasSalarioFixo, locQtDiasFaixa, glbSlrFixoFaixaMes, 2, locHrsMvtoVerba2100, CheckState.Unchecked, CheckState.Unchecked, 0, 0, 0, locFlDiasSalario)
                ElseIf GlcTipoCalculo = TipoCalculo.FolhaRescisao Then
                    ' For termination payroll the reference date is the employee's termination
                    ' date, not glcDataCalculo.
                    Call BuscaSalario(sncFuncionario!cdMatricula.Value, sncFuncionario!Sqcontrato.Value, sncFuncionario!cdEscalaTrabalho.Value, -1, sncFuncionario!dtRescisao.Value, locTpPagamento, locVlSalarioDia, locVlSalarioFixo, locUltimoDiaMes, locQtDiasSalarioDia, locQtDiasSalarioFixo, locQtDiasFaixa, glbSlrFixoFaixaMes, 2, locHrsMvtoVerba2100, CheckState.Unchecked, CheckState.Unchecked, 0, 0, 0, locFlDiasSalario)
                Else
                    Call BuscaSalario(sncFuncionario!cdMatricula.Value, sncFuncionario!Sqcontrato.Value, sncFuncionario!cdEscalaTrabalho.Value, -1, glcDataCalculo, locTpPagamento, locVlSalarioDia, locVlSalarioFixo, locUltimoDiaMes, locQtDiasSalarioDia, locQtDiasSalarioFixo, locQtDiasFaixa, glbSlrFixoFaixaMes, locPSimulado, locHrsMvtoVerba2100, CheckState.Unchecked, CheckState.Unchecked, 0, 0, 0, locFlDiasSalario)
                End If

                ' The movement-phase counts go into separate variables because the same locals are
                ' passed to BuscaSalario again after this block. The Do block uses these saved
                ' counts to take movement days out of the regular ones.
                locQtDiasMovto = locQtDiasFaixa
                locQtDiasDiaMovto = locQtDiasSalarioDia
                locQtDiasFixoMovto = locQtDiasSalarioFixo
                ' A value whose matching day count is zero is cleared, so only the day-based or
                ' fixed part that actually covers days gets enabled.
                If locQtDiasMovto > 0 Then
                    If locQtDiasSalarioDia = 0 Then 'Dia
                        locVlSalarioDia = 0
                    End If
                    If locQtDiasSalarioFixo = 0 Then 'Mes
                        locVlSalarioFixo = 0
                    End If
                    ' Entries are enabled when some salary value exists, or in option 2
                    ' complementary payroll even without one. In that case the value falls back to
                    ' the integral value already on the ficha for entry 1280, or for 1290 if 1280
                    ' is zero.
                    If locVlSalarioDia + locVlSalarioFixo <> 0 Or (GlcOpcaoCalculo = 2 And GlcTipoCalculo = TipoCalculo.FolhaComplementar) Then
                        If locVlSalarioDia + locVlSalarioFixo = 0 Then 'Caso nao seja encontrado historico no mes
                            locVlSalarioDia = arrayVerbaFicha(arrayVerbaApontador(1280).Apontador).vlIntegral
                            If locVlSalarioDia = 0 Then
                                locVlSalarioFixo = arrayVerbaFicha(arrayVerbaApontador(1290).Apontador).vlIntegral
                            End If
                            locTpPagamento = Left$(sncFuncionario!tpPagamento.Value, 1)
                        End If
                        If locVlSalarioDia > 0 Then
                            If (GlcTipoCalculo = TipoCalculo.FolhaComplementar Or GlcTipoCalculo = TipoCalculo.FolhaRescisao) And GlcOpcaoCalculo = TipoOpcaoFolhaMensal.FolhaIndividualAdmissao Then
                                If locVlIndicadorCompl > 0 Then
                                    ' Raises the value by a percentage. For example, an indicator
                                    ' of 10 multiplies by 1.10, so 2000 becomes 2200. This only
                                    ' applies to complementary or termination payroll run as
                                    ' individual admission.
                                    locVlSalarioDia = locVlSalarioDia * ((locVlIndicadorCompl / 100) + 1)
                                End If
                            End If
                            'Fórmula Vl Salario
                            Call HabilitarVerba(1280, 0, 0, locVlSalarioDia, 0, "S", "S", 0)
                            'Fórmula Qt Dias
                            locQtHorasSalario = 1
                            ' The hours quantity defaults to 1. With pay type "M" it comes from
                            ' the first installation calendar row; with "D" it comes from the
                            ' work-schedule hours per day.
                            If locTpPagamento = "M" Then
                                locQtHorasSalario = MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1
                            ElseIf locTpPagamento = "D" Then
                                locQtHorasSalario = glcHrsUnicoDiaEscala
                            End If
                            Call HabilitarVerba(1287, locQtHorasSalario, 1, 0, 0, "S", "S", 0)
                            'Fórmula Qt Horas
                            Call HabilitarVerba(1288, 1, MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1, 0, 0, "S", "S", 0)
                            'Fórmula Qt Integral Dias
                            Call HabilitarVerba(1289, locUltimoDiaMes, locQtDiasSalarioDia, 0, 0, "S", "S", 0)
                        End If
                        If locVlSalarioFixo > 0 Then
                            If (GlcTipoCalculo = TipoCalculo.FolhaComplementar Or GlcTipoCalculo = TipoCalculo.FolhaRescisao) And GlcOpcaoCalculo = TipoOpcaoFolhaMensal.FolhaIndividualAdmissao Then
                                If locVlIndicadorCompl > 0 Then
                                    locVlSalarioFixo = locVlSalarioFixo * ((locVlIndicadorCompl / 100) + 1)
                                End If
                            End If
                            'Fórmula Vl Salario
                            Call HabilitarVerba(1290, 0, 0, locVlSalarioFixo, 0, "S", "S", 0)
                            'Fórmula Qt Dias
                            locQtHorasSalario = 1
                            If locTpPagamento = "M" Then
                                locQtHorasSalario = MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1
                            ElseIf locTpPagamento = "D" Then
                                locQtHorasSalario = glcHrsUnicoDiaEscala
                            End If
                            Call HabilitarVerba(1291, locQtHorasSalario, 1, 0, 0, "S", "S", 0)
                            'Fórmula Qt Horas
                            Call HabilitarVerba(1292, 1, MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1, 0, 0, "S", "S", 0)
                            'Fórmula Qt Integral Dias
                            Call HabilitarVerba(1293, If(locFlDiasSalario = 1, locQtDiasSalarioFixo, locUltimoDiaMes), locQtDiasSalarioFixo, 0, 0, "S", "S", 0)
                        End If
                    End If
                End If
                ' The integral quantity for entry 1294 starts as glcUltimoDiaMes and is replaced
                ' by BuscaSalario's last day when positive. With days flag 1 it becomes the
                ' movement days, so for example 12 movement days give 12/12.
                locQtHorasSalario = glcUltimoDiaMes
                If locUltimoDiaMes > 0 Then
                    locQtHorasSalario = locUltimoDiaMes
                End If
                If locFlDiasSalario = 1 Then
                    locQtHorasSalario = locQtDiasMovto
                End If
                Call HabilitarVerba(1294, locQtHorasSalario, locQtDiasMovto, glbSlrFixoFaixaMes, 0, "S", "I", 0)
            End If
        End If
        ' Regular-phase lookups pass 0 where the movement phase passed -1, and always pass 0 as
        ' the last argument. They refresh the same locals that the movement phase left behind.
        If GlcTipoCalculo = TipoCalculo.FolhaComplementar Then
            Call BuscaSalario(sncFuncionario!cdMatricula.Value, sncFuncionario!Sqcontrato.Value, sncFuncionario!cdEscalaTrabalho.Value, 0,
                 glbDtRef, locTpPagamento, locVlSalarioDia, locVlSalarioFixo, locUltimoDiaMes, locQtDiasSalarioDia, locQtDiasSalarioFixo, locQtDiasFaixa, glbSlrFixoFaixaMes, locPSimulado, 0, CheckState.Unchecked, CheckState.Unchecked, 0, 0, 0, 0)
        End If
        If GlcOpcaoCalculo = TipoOpcaoFolhaMensal.FolhaIndividualAdmissao And GlcTipoCalculo = TipoCalculo.FolhaComplementar Then
            Call BuscaSalario(sncFuncionario!cdMatricula.Value, sncFuncionario!Sqcontrato.Value, sncFuncionario!cdEscalaTrabalho.Value, 0, glcDataCalculo, locTpPagamento, locVlSalarioDia, locVlSalarioFixo, locUltimoDiaMes, locQtDiasSalarioDia, locQtDiasSalarioFixo, locQtDiasFaixa, glbSlrFixoFaixaMes, 2, locHrsMvtoVerba2100, CheckState.Unchecked, CheckState.Unchecked, 0, 0, 0, 0)
        ElseIf GlcTipoCalculo = TipoCalculo.FolhaRescisao Then
            ' Termination payroll again uses the termination date as the reference date.
            Call BuscaSalario(sncFuncionario!cdMatricula.Value, sncFuncionario!Sqcontrato.Value, sncFuncionario!cdEscalaTrabalho.Value, 0, sncFuncionario!dtRescisao.Value, locTpPagamento, locVlSalarioDia, locVlSalarioFixo, locUltimoDiaMes, locQtDiasSalarioDia, locQtDiasSalarioFixo, locQtDiasFaixa, glbSlrFixoFaixaMes, locPSimulado, locHrsMvtoVerba2100, CheckState.Unchecked, CheckState.Unchecked, 0, 0, 0, 0)
        ElseIf GlcTipoCalculo = TipoCalculo.FolhaComplementar Then
            Call BuscaSalario(sncFuncionario!cdMatricula.Value, sncFuncionario!Sqcontrato.Value, sncFuncionario!cdEscalaTrabalho.Value, 0, glcDataCalculo, locTpPagamento, locVlSalarioDia, locVlSalarioFixo, locUltimoDiaMes, locQtDiasSalarioDia, locQtDiasSalarioFixo, locQtDiasFaixa, glbSlrFixoFaixaMes, locPSimulado, 0, CheckState.Unchecked, CheckState.Unchecked, 0, 0, 0, 0)
        Else
            Call BuscaSalario(sncFuncionario!cdMatricula.Value, sncFuncionario!Sqcontrato.Value, sncFuncionario!cdEscalaTrabalho.Value, 0, glcDataCalculo, locTpPagamento, locVlSalarioDia, locVlSalarioFixo, locUltimoDiaMes, locQtDiasSalarioDia, locQtDiasSalarioFixo, locQtDiasFaixa, glbSlrFixoFaixaMes, locPSimulado, locHrsMvtoVerba2100, CheckState.Unchecked, CheckState.Unchecked, 0, 0, 0, 0)
        End If

        ' The loop body normally runs once and leaves at Exit Do. Continue Do repeats it only
        ' after the admission retry below, which clears locFlAdmAdmissao, so there is at most one
        ' retry.
        Do
            ' When the day-based and fixed movement days together fill the month, the regular
            ' phase has nothing left. For example, 10 + 20 = 30 with glcUltimoDiaMes 30 clears all
            ' regular day counts.
            If locQtDiasDiaMovto + locQtDiasFixoMovto = glcUltimoDiaMes Then 'SE PERMANECEU 30 DIAS NA FAIXA
                locQtDiasSalario = 0
                locQtDiasSalarioDia = 0
                locQtDiasSalarioFixo = 0
            Else
                ' Regular days are band days minus movement days. For example, 30 band days minus
                ' 12 movement days leaves 18.
                locQtDiasSalario = locQtDiasFaixa - locQtDiasMovto
                locQtDiasSalarioDia = locQtDiasSalarioDia - locQtDiasDiaMovto
                ' Checks the ficha quantities of entries 1293 and 1289 against the last day of the
                ' calculation month, found by adding one month and subtracting one day. If they
                ' are partial and the day-based count still equals the whole month, the fixed
                ' movement days of 1293 are removed. For example, 30 - 10 = 20.
                If (arrayVerbaFicha(arrayVerbaApontador(1293).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(1289).Apontador).QtMensal) > 0 _
                AndAlso (arrayVerbaFicha(arrayVerbaApontador(1293).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(1289).Apontador).QtMensal) < Day(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glcDataCalculo))) _
                AndAlso locQtDiasSalarioDia = Day(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glcDataCalculo))) _
                AndAlso locQtDiasSalarioDia > 0 And arrayVerbaFicha(arrayVerbaApontador(1293).Apontador).QtMensal > 0 Then
                    locQtDiasSalarioDia = locQtDiasSalarioDia - arrayVerbaFicha(arrayVerbaApontador(1293).Apontador).QtMensal
                End If
                ' Fixed-salary days drop by all movement days. For example, 30 - (10 + 5) leaves
                ' 15.
                locQtDiasSalarioFixo = locQtDiasSalarioFixo - (locQtDiasFixoMovto + locQtDiasDiaMovto)
            End If
            If locQtDiasSalario > 0 Then
                If locQtDiasSalarioDia = 0 Then 'Dia
                    locVlSalarioDia = 0
                End If
                If locQtDiasSalarioFixo = 0 Then 'Mês
                    locVlSalarioFixo = 0
                End If
                If locVlSalarioDia + locVlSalarioFixo <> 0 Or (GlcOpcaoCalculo = 2 And GlcTipoCalculo = TipoCalculo.FolhaComplementar) Then
                    ' If no salary history is found in the month, the value falls back to the
                    ' integral value already on the ficha for entry 1003, or for 1279 if 1003 is
                    ' zero. The pay type is read again for the hours choice below.
                    If locVlSalarioDia + locVlSalarioFixo = 0 Then 'Caso nao seja encontrado historico no mes
                        locVlSalarioDia = arrayVerbaFicha(arrayVerbaApontador(1003).Apontador).vlIntegral
                        If locVlSalarioDia = 0 Then
                            locVlSalarioFixo = arrayVerbaFicha(arrayVerbaApontador(1279).Apontador).vlIntegral
                        End If
                        locTpPagamento = Left$(sncFuncionario!tpPagamento.Value, 1)
                    End If
                    If locVlSalarioDia > 0 Then
                        If (GlcTipoCalculo = TipoCalculo.FolhaComplementar Or GlcTipoCalculo = TipoCalculo.FolhaRescisao) And GlcOpcaoCalculo = TipoOpcaoFolhaMensal.FolhaIndividualAdmissao Then
                            If locVlIndicadorCompl > 0 Then
                                locVlSalarioDia = locVlSalarioDia * ((locVlIndicadorCompl / 100) + 1)
                            End If
                        End If
                        'Fórmula Vl Salario
                        Call HabilitarVerba(1003, 0, 0, locVlSalarioDia, locVlSalarioDia, "S", "I", 0)
                        'Fórmula Qt Dias
                        locQtHorasSalario = 1
                        If locTpPagamento = "M" Then
                            locQtHorasSalario = MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1
                        ElseIf locTpPagamento = "D" Then
                            locQtHorasSalario = glcHrsUnicoDiaEscala
                        End If
                        Call HabilitarVerba(1276, locQtHorasSalario, 1, 0, 0, "S", "S", 0)
                        'Fórmula Qt Horas
                        Call HabilitarVerba(1277, 1, MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1, 0, 0, "S", "S", 0)
                        'Fórmula Qt Integral Dias
                        Call HabilitarVerba(1278, locUltimoDiaMes, locQtDiasSalarioDia, 0, 0, "S", "S", 0)
                    End If
                    If locVlSalarioFixo > 0 Then
                        If (GlcTipoCalculo = TipoCalculo.FolhaComplementar Or GlcTipoCalculo = TipoCalculo.FolhaRescisao) And GlcOpcaoCalculo = TipoOpcaoFolhaMensal.FolhaIndividualAdmissao Then
                            If locVlIndicadorCompl > 0 Then
                                locVlSalarioFixo = locVlSalarioFixo * ((locVlIndicadorCompl / 100) + 1)
                            End If
                        End If
                        'Fórmula Vl Salario
                        Call HabilitarVerba(1279, 0, 0, locVlSalarioFixo, 0, "S", "S", 0)
                        'Fórmula Qt Dias
                        locQtHorasSalario = 1
                        If locTpPagamento = "M" Then
                            locQtHorasSalario = MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1
                        ElseIf locTpPagamento = "D" Then
                            locQtHorasSalario = glcHrsUnicoDiaEscala
                        End If
                        Call HabilitarVerba(1281, locQtHorasSalario, 1, 0, 0, "S", "S", 0)
                        'Fórmula Qt Horas
                        Call HabilitarVerba(1282, 1, MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1, 0, 0, "S", "S", 0)
                        'Fórmula Qt Integral Dias
                        Call HabilitarVerba(1283, locUltimoDiaMes, locQtDiasSalarioFixo, 0, 0, "S", "S", 0)
                    End If
                End If
            End If

            ' Entry 1284 is enabled on every pass, even when no salary value was found. It carries
            ' the regular days, the band's monthly fixed salary and the 0.99999 final argument.
            Call HabilitarVerba(1284, locUltimoDiaMes, locQtDiasSalario, glbSlrFixoFaixaMes, 0, "S", "I", 0.99999)

            ' No movement days and no regular days means no salary history. Contracts with
            ' movement get a log line; otherwise the flagged case retries the lookup with option
            ' 1.
            If locQtDiasMovto = 0 And locQtDiasSalario = 0 Then
                If sncFuncionario!TemMovcontrato.Value > 0 Then
                    ' Writes to file number 1, which has to be open before this routine runs, or
                    ' the write fails.
                    VB6FileMethods.FilePrintLine6(1, "Funcionário:" & sncFuncionario!cdMatricula.Value & "/" & sncFuncionario!Sqcontrato.Value & " Funcionário Sem Histórico Salarial p/ Cargo Movto Contrato")
                ElseIf locFlAdmAdmissao <> 0 Then
                    Call BuscaSalario(sncFuncionario!cdMatricula.Value, sncFuncionario!Sqcontrato.Value, sncFuncionario!cdEscalaTrabalho.Value, 0, glcDataCalculo, locTpPagamento, locVlSalarioDia, locVlSalarioFixo, locUltimoDiaMes, locQtDiasSalarioDia, locQtDiasSalarioFixo, locQtDiasFaixa, glbSlrFixoFaixaMes, 1, locHrsMvtoVerba2100, CheckState.Unchecked, CheckState.Unchecked, 0, 0, 0, 0)
                    locFlAdmAdmissao = 0
                    Continue Do
                Else
                    VB6FileMethods.FilePrintLine6(1, "Funcionário:" & sncFuncionario!cdMatricula.Value & "/" & sncFuncionario!Sqcontrato.Value & " Funcionário Sem Histórico Salarial p/ Cargo Reg.Contrato")
                End If
            End If
            Exit Do
        Loop
        '*****************************************
        '* Verbas de Quinquênio GP654            *
        '*****************************************
        Call HabilitarVerba(1297, MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1, MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1, 0, 0, "S", "S", 0)

        ' Only when the calculation date matches locGlcDataCalculo to the day: entry 1295 is
        ' filled through ValorFicha from the previous month, marked "I" for movement, and entry
        ' 1296 is enabled.
        If VB6Methods.Format6(glcDataCalculo, "yyyy/mm/dd", 0, 0) = VB6Methods.Format6(locGlcDataCalculo, "yyyy/mm/dd", 0, 0) Then
            Call ValorFicha("G", 9, 1, "C", VB6VariantMethods.DateAdd6("m", -1, glcDataCalculo), 1297, 1295, 0)
            arrayVerbaFicha(arrayVerbaApontador(1295).Apontador).InHabilitadoMovto.Value = "I"
            Call HabilitarVerba(1296, MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1, MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1, 0, 0, "S", "S", 0)
        End If

        'GP1262 - gravando as verbas para salvar as ferias gozadas
        Call HabilitarVerba(1017, MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1, 1, 0, 0, "S", "S", 0)

        ' Entries 1017 and 1198 are enabled at the end of every non-retroactive run, whatever the
        ' branches above did. The retroactive routine enables the same codes.
        Call HabilitarVerba(1198, MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1, 1, 0, 0, "S", "S", 0)
    End Sub

    ''' <summary>
    ''' Retroactive path driven by parametrized bands. It takes the first band whose dtRef equals
    ''' Date.MinValue and uses its Valor as the amount for entries 1279 and 1284. The other listed
    ''' codes get a zero value but keep the quantities already stored on the ficha. Movement entries
    ''' follow at the end.
    ''' </summary>
    Private Sub HabilitaSalarioCalculoRetroativo(ByVal faixasSalariais As System.Collections.Generic.List(Of ParametrizacaoFaixasVerbasFuncionario),
                                                  ByVal verbasSalarioCalcular As List(Of ParametrizacaoVerbasSalario))

        Dim dataCalculoMensal As Date = Date.MinValue
        Dim last = faixasSalariais.Where(Function(faixa) faixa.dtRef = dataCalculoMensal).FirstOrDefault()
        Dim valorUltimaFaixaSalarial As Decimal = last.Valor


        HabilitarVerbaCalculoRetroativo(1279, valorUltimaFaixaSalarial, "S", "S")
        HabilitarVerbaCalculoRetroativo(1281, 0, "S", "S")
        HabilitarVerbaCalculoRetroativo(1282, 0, "S", "S")
        HabilitarVerbaCalculoRetroativo(1283, 0, "S", "S")
        ' Only entry 1284 also reads and passes on the auxiliary value, which matches the 0.99999
        ' argument given to it on the non-retroactive path.
        HabilitarVerbaCalculoRetroativo(1284, valorUltimaFaixaSalarial, "S", "I", True)
        HabilitarVerbaCalculoRetroativo(1296, 0, "S", "S")
        HabilitarVerbaCalculoRetroativo(1297, 0, "S", "S")
        HabilitarVerbaCalculoRetroativo(1017, 0, "S", "S")
        HabilitarVerbaCalculoRetroativo(1198, 0, "S", "S")

        HabilitarVerbasMovtoFixoSalarioRetroativo(verbasSalarioCalcular)

    End Sub


    ''' <summary>
    ''' Enables one entry with the given integral value. The integral and monthly quantities come
    ''' from the monthly ficha at glcDataCalculo rather than being computed. The auxiliary value is
    ''' fetched and passed on only when buscarVlAuxiliar is set; otherwise the last argument is 0.
    ''' </summary>
    Private Sub HabilitarVerbaCalculoRetroativo(ByVal verba As Integer,
                                              ByVal vlIntegral As Double,
                                               Optional ByVal inGravaFicha As String = "S",
                                               Optional ByVal inHabilitaMovto As String = "S",
                                               Optional buscarVlAuxiliar As Boolean = False)


        Dim qtIntegral As Double, qtMensal As Double, vlAuxiliar As Double

        Call BuscarValorFichaCalculoRetroativo(verba, qtIntegral, qtMensal, vlAuxiliar, buscarVlAuxiliar)

        Call HabilitarVerba(verba, qtIntegral, qtMensal, vlIntegral, 0, inGravaFicha, inHabilitaMovto, If(buscarVlAuxiliar, vlAuxiliar, 0))
    End Sub


    ''' <summary>
    ''' Reads the QI, QM and, on request, VX fields of the given entry from the monthly payroll
    ''' ficha of the current employee and contract at glcDataCalculo. Results come back through the
    ''' ByRef parameters. vlAuxiliar is left untouched when buscarVlAuxiliar is False.
    ''' </summary>
    Private Function BuscarValorFichaCalculoRetroativo(ByVal verba As Integer, ByRef qtIntegral As Double, ByRef qtMensal As Double, ByRef vlAuxiliar As Double, Optional buscarVlAuxiliar As Boolean = False)
        Dim locVlFicha As Object
        Dim locCdMatricula As Object = sncFuncionario("cdMatricula").Value
        Dim locSqContrato As Object = sncFuncionario("sqContrato").Value

        qtIntegral = BuscaValorFicha("B", "QI", locCdMatricula, locSqContrato, glcDataCalculo, TipoCalculo.FolhaMensal, 1, verba, " ")
        qtMensal = BuscaValorFicha("B", "QM", locCdMatricula, locSqContrato, glcDataCalculo, TipoCalculo.FolhaMensal, 1, verba, " ")
        If buscarVlAuxiliar Then
            vlAuxiliar = BuscaValorFicha("B", "VX", locCdMatricula, locSqContrato, glcDataCalculo, TipoCalculo.FolhaMensal, 1, verba, " ")
        End If


        Return locVlFicha
    End Function
End Module
