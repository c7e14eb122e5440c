' Fills the payroll entries (verbas) for the INSS charges on "other" vacation pay in the in-memory
' ficha. Each verba is reached through arrayVerbaApontador(COL_x).Apontador, which gives its slot
' in arrayVerbaFicha. Day counts are copied from base verbas into deduction and proportional-third
' verbas, chosen by whether LocTipoPeriodo is "A". When the combined monthly days are positive,
' they are summed into COL_FeriasOutras, and the IR, prior-charge and INSS verbas are derived from
' that total. The code reads shared state that must already be loaded: the snpWorkFerias and
' sncFuncionario recordsets, GlcTipoCalculo, glcDataCalculo, locDtPagtoFerias, locDiasFerias_2Mes
' and the TemFerias2Per flag.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.DateAndTime
Imports VBLibrary.ConstantsVB6
Imports VBLibrary.FileSystemVB6
Imports VBLibrary.Financial
Imports VBLibrary.InteractionVB6
Imports VBLibrary.VariablesVB6
Imports VBLibrary.StringsVB6


Imports GP.DAO
Imports GP.Dominio
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.eSocial.Model
Imports GP.INSSEncargos
Imports LayoutsESocial.LayoutESocial3

Imports <xmlns:ns="http://www.esocial.gov.br/schema/evt/evtCAT/v_S_01_01_00">

Partial Public Module modCALCULO

    ''' <summary>
    ''' PLeituraTabela is never read here; it is only passed on to BuscaEncargosAnterior. Most
    ''' verbas are filled the same way: qtIntegral and QtMensal carry days, vlIntegral and vlMensal
    ''' are cleared, vlComplemento and vlAuxiliar repeat QtMensal, and the "S" flags mark the entry
    ''' to be written and enabled. The only early return is a failed FichaFinanceira query, which
    ''' leaves every later verba untouched.
    ''' </summary>
    Public Sub EncargosINSSFeriasOutras(ByVal PLeituraTabela As Boolean)

        'Permite deduzir a base do desconto do INSS
        If LocTipoPeriodo.Value = "A" Then
            ' The first deduction is gated on the days already in the first encargos verba. The
            ' second pair, further down, is gated on its base verba instead.
            If arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasOutras1).Apontador).qtIntegral > 0 Then
                ' Both the whole-period days and the month's days come from the base verba, so the
                ' deduction covers the same span as the base.
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasOutras1BaseDeducao).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras1BaseEncargos).Apontador).qtIntegral
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasOutras1BaseDeducao).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras1BaseEncargos).Apontador).QtMensal
                ' Only days are carried over. The money fields start at zero, while vlComplemento
                ' and vlAuxiliar receive the monthly day count.
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasOutras1BaseDeducao).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasOutras1BaseDeducao).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasOutras1BaseDeducao).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasOutras1BaseDeducao).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasOutras1BaseDeducao).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasOutras1BaseDeducao).Apontador).QtMensal
                ' "S" in inGravaFicha and InHabilitadoMovto makes the entry part of what is saved
                ' and processed for this calculation.
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasOutras1BaseDeducao).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasOutras1BaseDeducao).Apontador).InHabilitadoMovto.Value = "S"
            Else
                ' With no days, the pair is handed to
                ' HabilitaIncidenciaSomenteBaseDeducaoBINSSFerias instead of being filled here.
                HabilitaIncidenciaSomenteBaseDeducaoBINSSFerias(COL_EncargosINSSFeriasOutras1BaseDeducao, COL_FeriasOutras1BaseEncargos)
            End If
            ' This is the same fill as above, for the second period.
            If arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras2BaseEncargos).Apontador).qtIntegral > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasOutras2BaseDeducao).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras2BaseEncargos).Apontador).qtIntegral
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasOutras2BaseDeducao).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras2BaseEncargos).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasOutras2BaseDeducao).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasOutras2BaseDeducao).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasOutras2BaseDeducao).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasOutras2BaseDeducao).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasOutras2BaseDeducao).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasOutras2BaseDeducao).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasOutras2BaseDeducao).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasOutras2BaseDeducao).Apontador).InHabilitadoMovto.Value = "S"
            Else
                ' Same fallback as the first period, applied to the second deduction and base
                ' pair.
                HabilitaIncidenciaSomenteBaseDeducaoBINSSFerias(COL_EncargosINSSFeriasOutras2BaseDeducao, COL_FeriasOutras2BaseEncargos)
            End If
            'Permite pagar 1/3 de Ferias Proporcional
            If arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutrasPropBaseEncargos).Apontador).qtIntegral > 0 Then
                ' The flag starts at -1, which is True when tested by If. Setting it to 0 skips
                ' the proportional-third fill below.
                Dim L_ferias2Per As Short = -1
                'Verificar  se esta pagando ferias a vista
                If snpWorkFerias("inPgtoFerias").Value = "N" And GlcTipoCalculo = 9 Then
                    ' This chain only applies when vacations are not paid up front and the
                    ' calculation type is 9. The middle ElseIf is empty on purpose: when it
                    ' matches, the flag stays -1 and the last ElseIf is never tested.
                    If locInVerbaProcesso38 Then
                        ' Format6 with "yyyy/mm" reduces both dates to year and month, so any day
                        ' within the concession's starting month matches.
                        If Format6(glcDataCalculo, "yyyy/mm") = Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm") Then
                            ' The query looks for type-3 ficha rows of this employee and contract
                            ' that use a verba of process type 38. It searches the competence
                            ' month where the concession starts, under the same habilitação.
                            glbSQL = "Select cdMatricula, sqContrato from FichaFinanceira"
                            glbSQL = glbSQL & " where cdMatricula = " & sncFuncionario("cdMatricula").Value
                            glbSQL = glbSQL & " and sqContrato = " & sncFuncionario("Sqcontrato").Value
                            ' The competence is the first day of the concession's start month,
                            ' written month-first between # signs as a date literal.
                            glbSQL = glbSQL & " and dtCompetencia = #" & Format6("01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy"), "mm/dd/yyyy") & "#"
                            glbSQL = glbSQL & " and tpCalculo = 3"
                            glbSQL = glbSQL & " and sqHabilitacao = " & snpWorkFerias("sqhabilitacaoficha").Value
                            glbSQL = glbSQL & " and cdVerba in(Select cdVerba from VerbaTipoProcesso where cdTipoProcesso = 38)"
                            ' If the recordset cannot be opened, the whole method ends here. The
                            ' flag stays -1, and none of the later verbas, including the totals,
                            ' are filled.
                            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_ABERTURA.RS_DinamicoSomenteLeitura, glbPlataforma, snpWork1) Then Exit Sub
                            ' An empty result means no process-38 payment exists for that month,
                            ' so the proportional third is suppressed.
                            If snpWork1.EOF Then
                                L_ferias2Per = 0
                            End If
                            ' snpWork1 is shared, so it is closed at once, before other code
                            ' reuses it.
                            snpWork1.Close()
                        End If
                    ElseIf snpWorkFerias("InTransicaoVerbas").Value = "P" And snpWorkFerias("InPagtoFolha").Value = "S" And GlcTipoCalculo = 9 And locMesTransitaFeriasFolha = Month(glcDataCalculo) Then
                    ElseIf snpWorkFerias("InTipoConcessao").Value = "A" And snpWorkFerias("InTransicaoVerbas").Value = "P" And snpWorkFerias("InPagtoFolha").Value = "N" And GlcTipoCalculo = 9 And locMesTransitaFeriasFolha = Month(glcDataCalculo) Then
                        ' This branch is reached only for concession type "A" with transition "P",
                        ' no folha payment, and the transition month matching the calculation
                        ' month. It suppresses the third only when the calculation is outside the
                        ' concession's start month.
                        If Format6(glcDataCalculo, "yyyy/mm") <> Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm") Then
                            L_ferias2Per = 0
                        End If
                    End If
                End If
                ' Any non-zero value counts as True, so only an explicit 0 from the checks above
                ' skips this block.
                If L_ferias2Per Then
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase1Encargo).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutrasPropBaseEncargos).Apontador).qtIntegral
                    ' Type "R" copies the base's monthly days as they are. The up-front "A/P/N"
                    ' case uses the whole-period days as the month's days, so the third is not
                    ' made proportional.
                    If snpWorkFerias("InTipoConcessao").Value = "R" Then
                        arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase1Encargo).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutrasPropBaseEncargos).Apontador).QtMensal
                    ElseIf snpWorkFerias("InTipoConcessao").Value = "A" And snpWorkFerias("InTransicaoVerbas").Value = "P" And snpWorkFerias("InPagtoFolha").Value = "N" And GlcTipoCalculo = 9 And locMesTransitaFeriasFolha = Month(glcDataCalculo) Then
                        'Pagamento de ferias a vista - 1/3 nao proporcional
                        arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase1Encargo).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase1Encargo).Apontador).qtIntegral
                    Else
                        ' The days in the second month are taken from the base's monthly days. For
                        ' example, a base QtMensal of 30 with locDiasFerias_2Mes(2) = 10 gives 20.
                        ' If the second-month days are larger, the result goes negative.
                        arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase1Encargo).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutrasPropBaseEncargos).Apontador).QtMensal - locDiasFerias_2Mes(2)
                    End If
                    ' The money fields are cleared, and vlComplemento and vlAuxiliar receive
                    ' whichever QtMensal was just chosen.
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase1Encargo).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase1Encargo).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase1Encargo).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase1Encargo).Apontador).QtMensal
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase1Encargo).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase1Encargo).Apontador).QtMensal
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase1Encargo).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase1Encargo).Apontador).InHabilitadoMovto.Value = "S"
                End If
                ' For type "R", the second-period verba is filled from the same proportional base
                ' whatever the flag holds. So an "R" concession still gets this entry when the
                ' first-period fill was suppressed.
                If snpWorkFerias("InTipoConcessao").Value = "R" Then
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase2Encargo).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutrasPropBaseEncargos).Apontador).qtIntegral
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase2Encargo).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutrasPropBaseEncargos).Apontador).QtMensal
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase2Encargo).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase2Encargo).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase2Encargo).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase2Encargo).Apontador).QtMensal
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase2Encargo).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase2Encargo).Apontador).QtMensal
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase2Encargo).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase2Encargo).Apontador).InHabilitadoMovto.Value = "S"
                End If
            End If
        Else
            'Permite deduzir a base do desconto do INSS
            If arrayVerbaFicha(arrayVerbaApontador(COL_FeriasBase1Encargo).Apontador).qtIntegral > 0 Then
                ' This is the branch for any LocTipoPeriodo other than "A". The deduction verbas
                ' here have their own COL names, but they follow the same copy-or-fallback pattern
                ' from COL_FeriasBase1Encargo.
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSBaseFeriasBaseDeducao1).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasBase1Encargo).Apontador).qtIntegral
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSBaseFeriasBaseDeducao1).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasBase1Encargo).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSBaseFeriasBaseDeducao1).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSBaseFeriasBaseDeducao1).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSBaseFeriasBaseDeducao1).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSBaseFeriasBaseDeducao1).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSBaseFeriasBaseDeducao1).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSBaseFeriasBaseDeducao1).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSBaseFeriasBaseDeducao1).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSBaseFeriasBaseDeducao1).Apontador).InHabilitadoMovto.Value = "S"
            Else
                ' No days in the base, so the pair goes to the same fallback routine used in the
                ' "A" branch.
                HabilitaIncidenciaSomenteBaseDeducaoBINSSFerias(COL_EncargosINSSBaseFeriasBaseDeducao1, COL_FeriasBase1Encargo)
            End If
            ' Second period, gated on its base verba as in the "A" branch.
            If arrayVerbaFicha(arrayVerbaApontador(COL_FeriasBase2Encargo).Apontador).qtIntegral > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSBaseFeriasBaseDeducao2).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasBase2Encargo).Apontador).qtIntegral
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSBaseFeriasBaseDeducao2).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasBase2Encargo).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSBaseFeriasBaseDeducao2).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSBaseFeriasBaseDeducao2).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSBaseFeriasBaseDeducao2).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSBaseFeriasBaseDeducao2).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSBaseFeriasBaseDeducao2).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSBaseFeriasBaseDeducao2).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSBaseFeriasBaseDeducao2).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSBaseFeriasBaseDeducao2).Apontador).InHabilitadoMovto.Value = "S"
            Else
                ' Fallback for the second base and deduction pair.
                HabilitaIncidenciaSomenteBaseDeducaoBINSSFerias(COL_EncargosINSSBaseFeriasBaseDeducao2, COL_FeriasBase2Encargo)
            End If

            'Permite pagar 1/3 de Ferias Proporcional
            If arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase1Encargo).Apontador).qtIntegral > 0 Then
                ' The flag has the same meaning as in the "A" branch: -1 lets COL_FeriasProp1Per
                ' be filled, and 0 suppresses it.
                Dim L_ferias2Per As Short = -1
                'Verificar  se esta pagando ferias a vista
                If sncFuncionario("TemAlteracaoSlr").Value = 1 And sncInstalacaoFerias("inPgtoDiferencaFerias").Value = "S" And snpWorkFerias("inPgtoFerias").Value = "N" And snpWorkFerias("InTransicaoVerbas").Value = "P" And locMesTransitaFeriasFolha = Month(locDtPagtoFerias) And Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm") = Format6(glcDataCalculo, "yyyy/mm") Then
                    ' This case needs all of the following: a salary change, the installation
                    ' paying vacation differences, no up-front payment, transition "P", the
                    ' transition month equal to the payment month, and the concession starting in
                    ' the calculation month. The afastamento proportional verba then gets the
                    ' conceded vacation days in every day field. The regular proportional fill is
                    ' skipped entirely.
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutrasAfasProp1Per).Apontador).qtIntegral = snpWorkFerias("NrDiasFeriasConcedidas").Value
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutrasAfasProp1Per).Apontador).QtMensal = snpWorkFerias("NrDiasFeriasConcedidas").Value
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutrasAfasProp1Per).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutrasAfasProp1Per).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutrasAfasProp1Per).Apontador).vlComplemento.Value = snpWorkFerias("NrDiasFeriasConcedidas").Value
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutrasAfasProp1Per).Apontador).vlAuxiliar = snpWorkFerias("NrDiasFeriasConcedidas").Value
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutrasAfasProp1Per).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutrasAfasProp1Per).Apontador).InHabilitadoMovto.Value = "S"
                Else
                    'ferias a vista nao pode desecontar inss
                    If snpWorkFerias("inPgtoFerias").Value = "N" And GlcTipoCalculo = 9 Then
                        ' The process-38 lookup is identical to the "A" branch. Its outcome only
                        ' affects the flag, not the afastamento verba.
                        If locInVerbaProcesso38 Then
                            If Format6(glcDataCalculo, "yyyy/mm") = Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm") Then
                                glbSQL = "Select cdMatricula, sqContrato from FichaFinanceira"
                                glbSQL = glbSQL & " where cdMatricula = " & sncFuncionario("cdMatricula").Value
                                glbSQL = glbSQL & " and sqContrato = " & sncFuncionario("Sqcontrato").Value
                                glbSQL = glbSQL & " and dtCompetencia = #" & Format6("01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy"), "mm/dd/yyyy") & "#"
                                glbSQL = glbSQL & " and tpCalculo = 3"
                                glbSQL = glbSQL & " and sqHabilitacao = " & snpWorkFerias("sqhabilitacaoficha").Value
                                glbSQL = glbSQL & " and cdVerba in(Select cdVerba from VerbaTipoProcesso where cdTipoProcesso = 38)"
                                ' A failed query ends the method here as well, before any totals
                                ' are built.
                                If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_ABERTURA.RS_DinamicoSomenteLeitura, glbPlataforma, snpWork1) Then Exit Sub
                                If snpWork1.EOF Then
                                    L_ferias2Per = 0
                                End If
                                snpWork1.Close()
                            End If
                        ElseIf snpWorkFerias("InTransicaoVerbas").Value = "P" And snpWorkFerias("InPagtoFolha").Value = "S" And GlcTipoCalculo = 9 And locMesTransitaFeriasFolha = Month(glcDataCalculo) Then
                        ElseIf Format6(glcDataCalculo, "yyyy/mm") <> Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm") Then
                            ' Unlike the "A" branch, this last test has no concession-type or
                            ' transition conditions. Any calculation month other than the
                            ' concession's start month suppresses the first-period third.
                            L_ferias2Per = 0
                        End If
                    End If
                    ' COL_FeriasPropBase1Encargo is the source here. In the "A" branch it is the
                    ' target, so which verba holds the days depends on LocTipoPeriodo.
                    If L_ferias2Per Then
                        arrayVerbaFicha(arrayVerbaApontador(COL_FeriasProp1Per).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase1Encargo).Apontador).qtIntegral
                        If snpWorkFerias("InTipoConcessao").Value = "R" Then
                            arrayVerbaFicha(arrayVerbaApontador(COL_FeriasProp1Per).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase1Encargo).Apontador).QtMensal
                        Else
                            ' This branch subtracts the first-month days, locDiasFerias_2Mes(1),
                            ' where the "A" branch uses index 2. For example, 30 monthly days
                            ' minus 12 gives 18.
                            arrayVerbaFicha(arrayVerbaApontador(COL_FeriasProp1Per).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase1Encargo).Apontador).QtMensal - locDiasFerias_2Mes(1)
                        End If
                        arrayVerbaFicha(arrayVerbaApontador(COL_FeriasProp1Per).Apontador).vlIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(COL_FeriasProp1Per).Apontador).vlMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(COL_FeriasProp1Per).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasProp1Per).Apontador).QtMensal
                        arrayVerbaFicha(arrayVerbaApontador(COL_FeriasProp1Per).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasProp1Per).Apontador).QtMensal
                        arrayVerbaFicha(arrayVerbaApontador(COL_FeriasProp1Per).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(COL_FeriasProp1Per).Apontador).InHabilitadoMovto.Value = "S"
                    End If
                End If
                ' For type "R", the second-period verba copies the second proportional base,
                ' whatever the flag holds.
                If snpWorkFerias("InTipoConcessao").Value = "R" Then
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasProp2Per).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase2Encargo).Apontador).qtIntegral
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasProp2Per).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase2Encargo).Apontador).QtMensal
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasProp2Per).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasProp2Per).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasProp2Per).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasProp2Per).Apontador).QtMensal
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasProp2Per).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasProp2Per).Apontador).QtMensal
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasProp2Per).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(COL_FeriasProp2Per).Apontador).InHabilitadoMovto.Value = "S"
                End If
            End If
        End If

        'Total de ferias outras
        If arrayVerbaFicha(arrayVerbaApontador(COL_FeriasProp1Per).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(COL_FeriasProp2Per).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutrasAfasProp1Per).Apontador).QtMensal > 0 Then
            ' The total adds the first-period, second-period and afastamento verbas. The "A"
            ' branch above writes none of them, so in that case the total depends on values
            ' already in the array. For example, whole-period days of 30 + 0 + 0 give a total of
            ' 30.
            arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasProp1Per).Apontador).qtIntegral + arrayVerbaFicha(arrayVerbaApontador(COL_FeriasProp2Per).Apontador).qtIntegral + arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutrasAfasProp1Per).Apontador).qtIntegral
            If snpWorkFerias("InTipoConcessao").Value = "R" Then
                ' Type "R" uses the whole-period days as the month's days. For example, with Prop1
                ' at 30 whole and 20 monthly, "R" gives a QtMensal of 30, while other types give
                ' the summed 20.
                arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).qtIntegral
            Else
                arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasProp1Per).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(COL_FeriasProp2Per).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutrasAfasProp1Per).Apontador).QtMensal
            End If
            ' Only the monthly calculation stores a value in the total verba. The value is the two
            ' proportional bases minus the INSS charged on them. For example, 1000 + 500 - (80 +
            ' 40) = 1380.
            If GlcTipoCalculo = ConstTpCalculoMensal Then
                arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase1).Apontador).vlIntegral + arrayVerbaFicha(arrayVerbaApontador(COL_FeriasPropBase2).Apontador).vlIntegral - (arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasPropBase1).Apontador).vlMensal + arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasPropBase2).Apontador).vlMensal)
                ' The monthly case marks the total "I" rather than "S". Other calculation types
                ' clear the value and mark it "S".
                arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).InHabilitadoMovto.Value = "I"
            Else
                arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).InHabilitadoMovto.Value = "S"
            End If
            ' vlMensal is always cleared. vlComplemento and vlAuxiliar take the final monthly days
            ' of the total.
            arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).inGravaFicha.Value = "S"

            ' Only one of the two deduction verbas is filled. The plain vacation deduction is used
            ' for a vacation calculation without salary in the vacation month. The proportional
            ' "outras" deduction is used in every other case. Both get zero days and a value from
            ' BuscaEncargosAnterior keyed on COL_FeriasOutras.
            If GlcTipoCalculo = ConstTpCalculoFerias And locinPgtoSalarioMesFerias = "N" Then
                arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoEncargosINSSFerias).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoEncargosINSSFerias).Apontador).QtMensal = 0
                ' The value comes from BuscaEncargosAnterior, with this deduction verba as the
                ' target and -1 as the fifth argument. It is marked "I", with processing off and
                ' habilitação type "B".
                arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoEncargosINSSFerias).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFerias, COL_FeriasOutras, -1, COL_DeducaoEncargosINSSFerias, False, PLeituraTabela, True)
                arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoEncargosINSSFerias).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoEncargosINSSFerias).Apontador).InHabilitadoMovto.Value = "I"
                arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoEncargosINSSFerias).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoEncargosINSSFerias).Apontador).tpHabilitacao.Value = "B"
            Else
                arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoEncargosINSSFeriasProporcionalOutras).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoEncargosINSSFeriasProporcionalOutras).Apontador).QtMensal = 0
                ' This is the same lookup, targeting the proportional "outras" deduction verba
                ' instead.
                arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoEncargosINSSFeriasProporcionalOutras).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFerias, COL_FeriasOutras, -1, COL_DeducaoEncargosINSSFeriasProporcionalOutras, False, PLeituraTabela, True)
                arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoEncargosINSSFeriasProporcionalOutras).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoEncargosINSSFeriasProporcionalOutras).Apontador).InHabilitadoMovto.Value = "I"
                arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoEncargosINSSFeriasProporcionalOutras).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoEncargosINSSFeriasProporcionalOutras).Apontador).tpHabilitacao.Value = "B"
            End If
            ' The IR verba for proportional "outras" vacations only gets its flags. No days or
            ' values are set for it here.
            arrayVerbaFicha(arrayVerbaApontador(COL_IRFeriasProporcionalOutras).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(COL_IRFeriasProporcionalOutras).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(COL_IRFeriasProporcionalOutras).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(COL_IRFeriasProporcionalOutras).Apontador).tpHabilitacao.Value = "B"
            'Verbas de ir sobre base de inss de 1/3 de ferias proporcional
            'Permite pagar 1/3 de Ferias Proporcional
            arrayVerbaFicha(arrayVerbaApontador(COL_IRBaseFerias1proporcionalOutras).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).qtIntegral
            ' The IR base verbas take the total's whole-period days. Their monthly days are the
            ' total's QtMensal, except in a vacation calculation without salary in the month,
            ' where the whole-period days are used.
            If GlcTipoCalculo = ConstTpCalculoFerias Then
                ' This test reads inPgtoSalarioMesFerias from the vacation recordset. The
                ' deduction choice above uses locinPgtoSalarioMesFerias instead.
                If snpWorkFerias("inPgtoSalarioMesFerias").Value = "S" Then
                    arrayVerbaFicha(arrayVerbaApontador(COL_IRBaseFerias1proporcionalOutras).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).QtMensal
                Else
                    arrayVerbaFicha(arrayVerbaApontador(COL_IRBaseFerias1proporcionalOutras).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(COL_IRBaseFerias1proporcionalOutras).Apontador).qtIntegral
                End If
            Else
                arrayVerbaFicha(arrayVerbaApontador(COL_IRBaseFerias1proporcionalOutras).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).QtMensal
            End If
            arrayVerbaFicha(arrayVerbaApontador(COL_IRBaseFerias1proporcionalOutras).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(COL_IRBaseFerias1proporcionalOutras).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(COL_IRBaseFerias1proporcionalOutras).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(COL_IRBaseFerias1proporcionalOutras).Apontador).tpHabilitacao.Value = "B"
            'Ir Sobre ferias 2
            arrayVerbaFicha(arrayVerbaApontador(COL_IRBaseFerias2proporcionalOutras).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).qtIntegral
            ' This applies the same day rule to the second IR base verba, so both IR bases always
            ' carry equal day counts.
            If GlcTipoCalculo = ConstTpCalculoFerias Then
                If snpWorkFerias("inPgtoSalarioMesFerias").Value = "S" Then
                    arrayVerbaFicha(arrayVerbaApontador(COL_IRBaseFerias2proporcionalOutras).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).QtMensal
                Else
                    arrayVerbaFicha(arrayVerbaApontador(COL_IRBaseFerias2proporcionalOutras).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(COL_IRBaseFerias2proporcionalOutras).Apontador).qtIntegral
                End If
            Else
                arrayVerbaFicha(arrayVerbaApontador(COL_IRBaseFerias2proporcionalOutras).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).QtMensal
            End If
            arrayVerbaFicha(arrayVerbaApontador(COL_IRBaseFerias2proporcionalOutras).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(COL_IRBaseFerias2proporcionalOutras).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(COL_IRBaseFerias2proporcionalOutras).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(COL_IRBaseFerias2proporcionalOutras).Apontador).tpHabilitacao.Value = "B"

            'Obtendo encargos inss de 1/3 de ferias sobre base de inss de 1/3 de ferias e H.Extra 60% pagos com ferias
            arrayVerbaFicha(arrayVerbaApontador(COL_ValorEncargoFeriasPagasFeriasProp).Apontador).qtIntegral = 0
            ' The days of this prior-charge verba are always zero. Only vlIntegral varies, and in
            ' some paths it is left as it was.
            arrayVerbaFicha(arrayVerbaApontador(COL_ValorEncargoFeriasPagasFeriasProp).Apontador).QtMensal = 0
            If sncFuncionario("TemFeriasOutras2Per").Value = 1 Then 'Pagamento de 1/3 de ferias proporcional.
                ' When a second "outras" period exists, a vacation calculation zeroes the value
                ' only the first time. It then sets the shared TemFerias2Per to 1, so later
                ' vacation calculations keep whatever value is already there.
                If GlcTipoCalculo = ConstTpCalculoFerias Then
                    If TemFerias2Per = 0 Then
                        arrayVerbaFicha(arrayVerbaApontador(COL_ValorEncargoFeriasPagasFeriasProp).Apontador).vlIntegral = 0
                        TemFerias2Per = 1
                    End If
                Else
                    ' Other calculation types look up prior charges on COL_IRBaseFerias1. They
                    ' pass 0 as the fifth argument, where the path below passes -1.
                    arrayVerbaFicha(arrayVerbaApontador(COL_ValorEncargoFeriasPagasFeriasProp).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFerias, COL_IRBaseFerias1, 0, COL_ValorEncargoFeriasPagasFeriasProp, False, PLeituraTabela, True)
                End If
            Else
                ' Without a second period, the lookup runs only for type-9 calculations. It also
                ' needs either no salary in the vacation month and no multiple vacations, or an
                ' employee with TemMovMVin set. Otherwise vlIntegral is left unchanged.
                If (locinPgtoSalarioMesFerias = "N" And GlcTipoCalculo = 9 And sncFuncionario("TemMultiFerias").Value = 0) Or (sncFuncionario("TemMovMVin").Value = 1 And GlcTipoCalculo = 9) Then
                    arrayVerbaFicha(arrayVerbaApontador(COL_ValorEncargoFeriasPagasFeriasProp).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFerias, COL_IRBaseFerias1, -1, COL_ValorEncargoFeriasPagasFeriasProp, False, PLeituraTabela, True)
                End If
            End If
            ' The flags are set on every path, including those where the value was not
            ' recalculated.
            arrayVerbaFicha(arrayVerbaApontador(COL_ValorEncargoFeriasPagasFeriasProp).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(COL_ValorEncargoFeriasPagasFeriasProp).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(COL_ValorEncargoFeriasPagasFeriasProp).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(COL_ValorEncargoFeriasPagasFeriasProp).Apontador).tpHabilitacao.Value = "B"

            'Permite deduzir .. (verba de encargos inss + Verba Deducao Encargos Inss, apenas uma vez,
            'mais somente para o funcionario do regime Celetista ou de outro regime que desconta inss.
            If (sncFuncionario("TpInss").Value = "C" Or sncFuncionario("TpInss").Value = "T") Then
                'Ferias Monetizadas no desconta inss, exceto quando esta em férias no final de ano
                'Somando os encargos inss
                If Not (GlcTipoCalculo = ConstTpCalculoFerias And locinPgtoSalarioMesFerias = "N") Then
                    ' Testing for "N" and then setting "S" means these two INSS verbas are filled
                    ' at most once. Later calls find "S" and leave them alone. This applies only
                    ' to INSS types "C" and "T", and never to a vacation calculation without
                    ' salary in the month.
                    If arrayVerbaFicha(arrayVerbaApontador(COL_INSSFeriasOutras).Apontador).InHabilitadoMovto.Value = "N" Then
                        ' The INSS verba and its deduction both take the total's monthly days as
                        ' their whole and monthly counts. Their values are cleared.
                        arrayVerbaFicha(arrayVerbaApontador(COL_INSSFeriasOutras).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).QtMensal
                        arrayVerbaFicha(arrayVerbaApontador(COL_INSSFeriasOutras).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).QtMensal
                        arrayVerbaFicha(arrayVerbaApontador(COL_INSSFeriasOutras).Apontador).vlIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(COL_INSSFeriasOutras).Apontador).vlMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(COL_INSSFeriasOutras).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(COL_INSSFeriasOutras).Apontador).InHabilitadoMovto.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(COL_INSSFeriasOutras).Apontador).inHabilitadoProcesso.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(COL_INSSFeriasOutras).Apontador).tpHabilitacao.Value = "B"
                        ' The deduction mirrors the INSS verba exactly, so the two always carry
                        ' the same days.
                        arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoINSSFeriasOutras).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).QtMensal
                        arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoINSSFeriasOutras).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).QtMensal
                        arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoINSSFeriasOutras).Apontador).vlIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoINSSFeriasOutras).Apontador).vlMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoINSSFeriasOutras).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoINSSFeriasOutras).Apontador).InHabilitadoMovto.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoINSSFeriasOutras).Apontador).inHabilitadoProcesso.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoINSSFeriasOutras).Apontador).tpHabilitacao.Value = "B"
                    End If
                End If
            End If
            ' The "difference" charge and its deduction use the same fill-once guard. Unlike the
            ' INSS pair, this guard does not depend on TpInss or on the calculation type.
            If arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasProporcionalDifeOutras).Apontador).InHabilitadoMovto.Value = "N" Then
                ' Both day fields take the total's whole-period days, not its monthly days. So a
                ' total of 30 whole and 20 monthly days gives 30 here.
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasProporcionalDifeOutras).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).qtIntegral
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasProporcionalDifeOutras).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).qtIntegral
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasProporcionalDifeOutras).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasProporcionalDifeOutras).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasProporcionalDifeOutras).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasProporcionalDifeOutras).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasProporcionalDifeOutras).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasProporcionalDifeOutras).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasProporcionalDifeOutras).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasProporcionalDifeOutras).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasProporcionalDifeOutras).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(COL_EncargosINSSFeriasProporcionalDifeOutras).Apontador).tpHabilitacao.Value = "B"
                arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoINSSFeriasProporcionalDifeOutras).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).qtIntegral
                arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoINSSFeriasProporcionalDifeOutras).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).qtIntegral
                arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoINSSFeriasProporcionalDifeOutras).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoINSSFeriasProporcionalDifeOutras).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoINSSFeriasProporcionalDifeOutras).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoINSSFeriasProporcionalDifeOutras).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoINSSFeriasProporcionalDifeOutras).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoINSSFeriasProporcionalDifeOutras).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoINSSFeriasProporcionalDifeOutras).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoINSSFeriasProporcionalDifeOutras).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoINSSFeriasProporcionalDifeOutras).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(COL_DeducaoINSSFeriasProporcionalDifeOutras).Apontador).tpHabilitacao.Value = "B"
            End If
            ' Only type "R" concessions get the first-installment IR verba, again filled once
            ' through the "N" guard. It copies both day counts of the total.
            If snpWorkFerias("InTipoConcessao").Value = "R" Then
                If arrayVerbaFicha(arrayVerbaApontador(COL_Ir1ParcelaOutras).Apontador).InHabilitadoMovto.Value = "N" Then
                    arrayVerbaFicha(arrayVerbaApontador(COL_Ir1ParcelaOutras).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).qtIntegral
                    arrayVerbaFicha(arrayVerbaApontador(COL_Ir1ParcelaOutras).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(COL_FeriasOutras).Apontador).QtMensal
                    arrayVerbaFicha(arrayVerbaApontador(COL_Ir1ParcelaOutras).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(COL_Ir1ParcelaOutras).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(COL_Ir1ParcelaOutras).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(COL_Ir1ParcelaOutras).Apontador).QtMensal
                    arrayVerbaFicha(arrayVerbaApontador(COL_Ir1ParcelaOutras).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(COL_Ir1ParcelaOutras).Apontador).QtMensal
                    arrayVerbaFicha(arrayVerbaApontador(COL_Ir1ParcelaOutras).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(COL_Ir1ParcelaOutras).Apontador).InHabilitadoMovto.Value = "S"
                End If
            End If
        End If

    End Sub

End Module
