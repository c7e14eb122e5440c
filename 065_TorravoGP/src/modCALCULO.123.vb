' Copies the current employee's financial-record entries with tpCalculo = 3 for one period into
' the in-memory verba table arrayVerbaFicha, so the running calculation can carry them into the
' payroll. It reads the current rows of sncFuncionario, snpInstalacaoGeral and snpWorkFerias, so
' these must be positioned before the call. It writes shared module state: the dates
' locDtPagtoFolha, locDtPagtoFerias and locDtPagto13Slr, the totals locVlrVantagem_C and
' locVlrVantagem_D, and the entries of arrayVerbaFicha. Each fetched row either adjusts those
' dates (verba 1013) or picks a target verba that receives its quantities and values, after which
' SubCarregaValoAuxiliarVerbaFeriasAbono runs for that target. A final pass changes the movement
' flag of verbas gathered under process 38.
Option Strict Off
Option Explicit On

Imports GP.Dominio
Imports GP.DAO
Imports GP.Global
Imports GP.Calculo
Imports GP.Funcoes
Imports GP.Comum
Imports GP.Utils
Imports SUControls.Vision
Imports SULibrary.modSULIB
Imports GARMETIX.eSocial.eSocialFila
Imports SUControls.Compartilhado
Imports SULibrary.modSUAplic
Imports GARMETIX.eSocial.Model

Partial Module modCALCULO

    ''' <summary>
    ''' PDataInicio selects the competence month and PDataPgto the payment month; any day inside
    ''' each month works because both are moved to day 1 first. pNrPeriodo is matched against
    ''' sqHabilitacao, and a true PParcial limits the rows to verbas 1004, 1166, 1005 and 1007.
    ''' </summary>
    Public Sub TransitaFeriasFolha(ByVal PDataInicio, ByVal PDataPgto, ByVal pNrPeriodo, ByVal PParcial)

        '--------------------------------------------------------------------------
        Dim lcActiveOutro30 As Short

        ' Index over the process-38 code list in the final pass.
        Dim np As Short

        ' Collects the verbas flagged under process 38 as "code@" pieces. Because every piece ends
        ' with "@", Split always leaves an empty last element. A code can appear twice if both
        ' option tests below match.
        Dim locVerbasProcesso38 As String = ""


        '-------------------------
        PDataInicio = VB6.VB6Methods.Format6("01/" & CStr(Month(PDataInicio)) & "/" & CStr(Year(PDataInicio)), "dd/mm/yyyy")
        ' Both dates become the first day of their month as dd/mm/yyyy text, e.g. 17/03/2024 gives
        ' 01/03/2024, so the Between ranges below cover whole calendar months.
        PDataPgto = VB6.VB6Methods.Format6("01/" & CStr(Month(PDataPgto)) & "/" & CStr(Year(PDataPgto)), "dd/mm/yyyy")

        '----
        glbSQL = "Select * FROM FichaFinanceira"
        ' Restricts the query to the employee and contract of the current sncFuncionario record.
        glbSQL = glbSQL & " Where (cdMatricula = " & sncFuncionario.Item("cdMatricula").Value
        glbSQL = glbSQL & "    And sqContrato = " & sncFuncionario.Item("Sqcontrato").Value & ")"
        glbSQL = glbSQL & " And (((dtCompetencia "
        glbSQL = glbSQL & "        Between #" & VB6.VB6Methods.Format6(PDataInicio, "mm/dd/yyyy") & "#"
        ' Month end is one month later minus one day: 01/02/2024 yields 29/02/2024 and 01/12/2024
        ' yields 31/12/2024. Dates are written between # marks in mm/dd/yyyy order.
        glbSQL = glbSQL & "            And #" & VB6.VB6Methods.Format6(DateAdd("d", -1, DateAdd("m", 1, PDataInicio)), "mm/dd/yyyy") & "#)"

        ' With tpRegimeIR "C", a row qualifies when either its competence or its payment falls in
        ' the chosen month; with any other regime, both must match. Example: a row with competence
        ' March and payment April, queried with March for both dates, is returned only under "C".
        If snpInstalacaoGeral.Item("tpRegimeIR").Value = "C" Then
            glbSQL = glbSQL & "   Or (dtPagamento "
        Else
            glbSQL = glbSQL & "   And (dtPagamento "
        End If

        glbSQL = glbSQL & "        Between #" & VB6.VB6Methods.Format6(PDataPgto, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & "           And #" & VB6.VB6Methods.Format6(DateAdd("d", -1, DateAdd("m", 1, PDataPgto)), "mm/dd/yyyy") & "#))"

        ' The closing parenthesis ends the group opened before dtCompetencia, so the date test,
        ' tpCalculo = 3 and the period number are all required together with the employee filter.
        glbSQL = glbSQL & "   And tpCalculo = 3 And sqHabilitacao = " & pNrPeriodo & ")"

        If PParcial Then
            ' Partial mode keeps only these four verbas and leaves every other row of the period
            ' untouched.
            glbSQL = glbSQL & " And (cdVerba = 1004 Or cdVerba = 1166 Or cdVerba = 1005 Or cdVerba = 1007)"
        End If

        ' If the recordset cannot be opened, the routine returns without changing any shared
        ' state.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork2) Then Exit Sub

        Do While Not snpWork2.EOF

            ' Verba 1013 carries no amounts here; its payment date only sets the module payment
            ' dates that later steps use, such as the 1345 test below.
            If snpWork2.Item("cdVerba").Value = 1013 Then
                '-Aqui é 1/3 de duas Competencias -
                If GlcTipoCalculo > 8 Then
                    '-mensal, mas se for Sexto distr.de adiant.-
                    If snpWorkFerias.Item("InPagtoFolha").Value = "S" Then
                        'Ajusta pelo Meio da Fold. para Cr/Meio da Fold. e Ps
                        If Not ((VB6.VB6Methods.Format6(snpWork2.Item("DtPagamento").Value, "YYYYMM") = VB6.VB6Methods.Format6(glcDataCalculo, "YYYYMM") And VB6.VB6Methods.Format6(snpWork2.Item("DtCompetencia").Value, "YYYYMM") > VB6.VB6Methods.Format6(glcDataCalculo, "YYYYMM")) And snpInstalacaoGeral.Item("tpRegimeIR").Value = "M") Then
                            ' Skipped only when the row is paid in the calculation month, its
                            ' competence is a later month and the IR regime is "M"; otherwise the
                            ' vacation date follows the payroll date. The YYYYMM strings compare
                            ' correctly as text, e.g. "202403" < "202404".
                            locDtPagtoFerias = locDtPagtoFolha
                        End If

                        ' locDtPagto13Slr keeps the first date it receives; later 1013 rows do not
                        ' overwrite it.
                        If Not IsDate(locDtPagto13Slr) Then
                            locDtPagto13Slr = locDtPagtoFolha 'Só ajusta se estiver vazia
                        End If
                    Else
                        ' When InPagtoFolha is not "S", the row's own payment date sets the
                        ' vacation date. It also sets the payroll date when inPgtoSalarioMesFerias
                        ' is "S".
                        If snpWorkFerias.Item("inPgtoSalarioMesFerias").Value = "S" Then
                            locDtPagtoFolha = snpWork2.Item("DtPagamento").Value
                        End If

                        locDtPagtoFerias = snpWork2.Item("DtPagamento").Value

                        If Not IsDate(locDtPagto13Slr) Then
                            locDtPagto13Slr = snpWork2.Item("DtPagamento").Value
                        End If
                    End If
                Else
                    ' For calculation type 1 the payroll date is kept; every other type up to 8
                    ' takes the row's payment date.
                    If GlcTipoCalculo <> 1 Then
                        locDtPagtoFolha = snpWork2.Item("DtPagamento").Value
                    End If

                    locDtPagtoFerias = snpWork2.Item("DtPagamento").Value

                    If Not IsDate(locDtPagto13Slr) Then
                        locDtPagto13Slr = snpWork2.Item("DtPagamento").Value
                    End If
                End If

            Else
                ' arrayVerbaApontador maps a verba code to its slot in arrayVerbaFicha, and every
                ' lookup here goes through that pair. The test below treats a destination of zero
                ' or less as none, and OrElse keeps such a value from being used as a key.
                locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(snpWork2.Item("cdVerba").Value).Apontador).cdverbaDestino

                '-Se a Verba é integrante do Salario-
                '15/06/2016 Correção de Troca de Vaga- Não deve Calcular as verbas de transporte 1091 ,1092 e 1004 que são referentes ao registro de V
                If locVerbaDestino <= 0 OrElse arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).TpCategoria.Value <> "V" Then
                    '15/06/2016 Alteração para devolução dos valores ao Passivo de Ferias

                    '19/10/2017  - Se a Verba historica do 13 conter Calendario FÉRIAS/ABONO
                    '               nao trasfere para nao viabilizado
                    If snpWorkFerias.Item("inPgtoSalarioMesFerias").Value <> "S" OrElse
                        arrayVerbaFicha(arrayVerbaApontador(snpWork2.Item("cdVerba").Value).Apontador).inVerbaCalendario <> -1 Then
                        ' Y marks rows transferred because of their code; the Select on the origin
                        ' sets it to -1, which VB reads as True.
                        Y = 0
                        locVerbaTransita = 0
                        locVerbaOrigem = arrayVerbaFicha(arrayVerbaApontador(snpWork2.Item("cdVerba").Value).Apontador).cdverbaOrigem
                        ' This first Select keys on the row's origin verba; a later Select keys on
                        ' the row's own code when no broader rule applies.
                        Select Case locVerbaOrigem
                            Case 1026, 1991, 1992, 1093, 1094, 1095, 1096, 1097, 1098, 1315, 1316, 1317, 1318, 1319, 1320, 1321, 1322, 1323, 1307, 1325
                                Y = -1
                            Case 1345
                                '-- 1345  - IRRF-Ferias
                                If snpWorkFerias.Item("InPagtoFolha").Value = "S" Then
                                    ' Verba 1345 is transferred only when the vacation payment
                                    ' date, formatted with the same pattern, sorts before the
                                    ' concession start.
                                    If Format(locDtPagtoFerias, "yyyy/mm") < Format(snpWorkFerias.Item("dtInicioConcessao").Value, "yyyy/mm") Then Y = -1 'Somente no Fol Mes Ini Conc
                                End If
                            ' Codes 1134 to 1137 leave Y at zero, so they fall through to the
                            ' concession-type rules.
                            Case 1134, 1135, 1136, 1137
                                'Verba Origem: 1135  - 1069 - Sal Fami
                                'Verba Origem: 1136  - 1070 - Sal Famil
                                'Verba Origem: 1035  - 1026 - Sal Famil
                                'Verba Origem: 1137  - 1007 - Sal Famil
                                'Se o salario ja foi transferido,
                                'nao deve fazer mais nada,
                                'so quando for cessao que deve ser descontado integral
                            Case 1004, 1166
                                'Verba Origem: 1004  - Dsc Transp
                                Y = -1
                            Case 1368
                                ' Rows whose origin is 1368 are skipped entirely and jump straight
                                ' to the MoveNext.
                                GoTo ProximoRegistro
                        End Select

                        ' The first branch that matches picks the target verba; each later branch
                        ' is tried only when the earlier ones failed.
                        If Y Then
                            ' Rows marked by origin transfer into their own code.
                            locVerbaTransita = snpWork2.Item("cdVerba").Value

                        ElseIf (snpWorkFerias.Item("InTipoConcessao").Value = "A" Or
                      snpWorkFerias.Item("InTipoConcessao").Value = "F" Or
                      snpWorkFerias.Item("InTipoConcessao").Value = "I") And
                      arrayVerbaFicha(arrayVerbaApontador(snpWork2.Item("cdVerba").Value).Apontador).TpCategoria.Value <> "F" And
                      snpWork2.Item("cdVerba").Value <> 1245 And
                      locVerbaOrigem <> 1208 Then
                            '-Todas as Verbas Integrantes do Salario devem ser transferidas no Abono ou Ferias Fol. Bco Horas-

                            '-Verifica se a Verba Nao Deve ser Transferida - Verba de Transporte-
                            If arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inOpcoesVerba(10) = 6 Then
                                '- Nao faz Transferencia da Verba que não pode ser Transferida-

                                locVerbaTransita = 0
                            Else
                                ' For concession types A, F or I, every verba outside category F,
                                ' other than 1245 and not originating from 1208, is transferred to
                                ' itself unless its origin has option 10 equal to 6.
                                locVerbaTransita = snpWork2.Item("cdVerba").Value
                            End If

                        ElseIf snpWorkFerias.Item("InTipoConcessao").Value = "A" And
                          snpWork2.Item("cdVerba").Value = 1097 Then
                            '-Abono de ferias deve ter o DSR transferido integral
                            locVerbaTransita = snpWork2.Item("cdVerba").Value

                        ElseIf snpWorkFerias.Item("InTipoConcessao").Value = "I" And
                      snpWork2.Item("cdVerba").Value = 1324 Then
                            'Transfere a verba historica 1324 caso ja tenha sido criada e a concessao for ABONO INS
                            locVerbaTransita = snpWork2.Item("cdVerba").Value

                        Else
                            ' This last resort keys on the row's own code. Y can only be set here,
                            ' since a Y from the origin Select was already taken by the first
                            ' branch.
                            Select Case snpWork2.Item("cdVerba").Value
                                Case 1026, 1991, 1992, 1093, 1094, 1095, 1096, 1097, 1098, 1315, 1316, 1317, 1318, 1319, 1320, 1321, 1322, 1323, 1307, 1325
                                    '1026 - Sal Familia
                                    '1991 - Rem Doméstica Nao Paga No Recibo
                                    '1992 - Rem Doméstica Nao Paga No Recibo Proporcional
                                    'Transporte, tem verbas no Holerite que nao entram na folha de pagamento,
                                    'So entram na ficha financeira
                                    Y = -1

                                Case 1345
                                    '-- 1345  - IRRF-Ferias
                                    If snpWorkFerias.Item("InPagtoFolha").Value = "S" Then
                                        If Format(locDtPagtoFerias, "yyyy/mm") < Format(snpWorkFerias.Item("dtInicioConcessao").Value, "yyyy/mm") Then Y = -1 'Somente no Fol Mes Ini Conc
                                    End If

                                Case 1134, 1135, 1136, 1137
                                    'Verba Origem: 1135  - 1069 - Sal Fami
                                    'Verba Origem: 1136  - 1070 - Sal Famil
                                    'Verba Origem: 1035  - 1026 - Sal Famil
                                    'Verba Origem: 1137  - 1007 - Sal Famil
                                    'Se o salario ja foi transferido,
                                    'nao deve fazer mais nada,
                                    'so quando for cessao que deve ser descontado integral
                                Case 1004, 1166
                                    'Verba Origem: 1004  - Dsc Transp
                                    Y = -1
                                ' Only 1005 and 1007 pick their own code as target here. The other
                                ' codes that set Y get a target only if the process-20 step below
                                ' supplies the destination.
                                Case 1005, 1007
                                    '-------------------------------------------------------------------------
                                    'Verba Origem: 1005  - 1004 - Dsc Transp
                                    ' Se a verba está vazia ou a rubrica np recibo de ferias é "S" então a transfere
                                    Y = -1
                                    locVerbaTransita = snpWork2.Item("cdVerba").Value
                            End Select

                            ' When the destination's inVerbaFerNaoPagaNoRecibo is "S" and the
                            ' vacation record enables process 20, the target becomes the
                            ' destination instead. A null InVerbasProcesso20 counts as disabled.
                            If Y AndAlso arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).inVerbaFerNaoPagaNoRecibo.Value = "S" Then
                                locInVerbaProcesso20 = If(IsNull(snpWorkFerias.Item("InVerbasProcesso20").Value), False, snpWorkFerias.Item("InVerbasProcesso20").Value)
                                If locInVerbaProcesso20 Then
                                    locVerbaTransita = locVerbaDestino
                                End If
                            End If
                        End If

                        ' Process 38 records verbas whose origin has option 10 = 6. It also
                        ' records those with option 10 = 2 when verbas 1284 and 1295 hold
                        ' different integral values. ChrW(64) is the "@" separator that the final
                        ' pass splits on.
                        If locInVerbaProcesso38 Then
                            If locVerbaOrigem > 0 Then
                                If arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inOpcoesVerba(10) = 6 Then
                                    locVerbasProcesso38 = locVerbasProcesso38 & snpWork2.Item("cdVerba").Value & ChrW(64)
                                End If

                                If arrayVerbaFicha(arrayVerbaApontador(1284).Apontador).vlIntegral <> arrayVerbaFicha(arrayVerbaApontador(1295).Apontador).vlIntegral Then
                                    If arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inOpcoesVerba(10) = 2 Then
                                        locVerbasProcesso38 = locVerbasProcesso38 & snpWork2.Item("cdVerba").Value & ChrW(64)
                                    End If
                                End If
                            End If
                        End If

                        '-------------------------------------------------------------------------
                        'Se a Rubrica no Recibo for "N" entao integra e lancada como NaoViabilizado
                        If Format(snpWorkFerias.Item("DtPgtoFolha").Value, "yyyy/mm") <> Format(snpWorkFerias.Item("dtInicioConcessao").Value, "yyyy/mm") Then
                            'Modificacao para que a logica do processo 38 funcione integralmente
                            If locInVerbaProcesso38 And arrayVerbaFicha(arrayVerbaApontador(snpWork2.Item("cdVerba").Value).Apontador).inVerbaFerPagaNaConcessao.Value = "S" Then '18/04/2019
                                ' When the payroll payment month differs from the concession start
                                ' month, process 38 lets a verba with inVerbaFerPagaNaConcessao
                                ' "S" transfer only in the concession month, and one marked "N"
                                ' only outside it. Otherwise its transfer is cancelled.
                                If Format(glcDataCalculo, "yyyy/mm") <> Format(snpWorkFerias.Item("dtInicioConcessao").Value, "yyyy/mm") Then
                                    locVerbaTransita = 0
                                    ' lcActiveOutro30 records that at least one transfer was
                                    ' cancelled this way. It is a Short, so True is stored as -1,
                                    ' and the final pass runs only when it is set.
                                    lcActiveOutro30 = True
                                End If
                            End If

                            If locInVerbaProcesso38 And arrayVerbaFicha(arrayVerbaApontador(snpWork2.Item("cdVerba").Value).Apontador).inVerbaFerPagaNaConcessao.Value = "N" Then '18/04/2019
                                If Format(glcDataCalculo, "yyyy/mm") = Format(snpWorkFerias.Item("dtInicioConcessao").Value, "yyyy/mm") Then
                                    locVerbaTransita = 0
                                    lcActiveOutro30 = True
                                End If
                            End If
                        End If


                        '-Atualiza Verba Para transferencia-------------------------------------------------------------------------------------------------
                        If locVerbaTransita > 0 Then

                            ' Quantities accumulate, so several rows with the same target add up.
                            arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).qtIntegral += snpWork2.Item("qtIntegral").Value
                            arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).QtMensal += snpWork2.Item("QtMensal").Value

                            ' A target whose monthly value is still zero has its integral value
                            ' cleared before anything is added, so no leftover integral remains
                            ' when no monthly value has been summed yet.
                            If arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlMensal = 0 Then
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlIntegral = 0

                            End If

                            ' inRetificacao routes the amount: "B" adds to the regular values, "D"
                            ' to vlIntegralD, and any other value to vlIntegralC. The C and D
                            ' branches take vlMensal, never vlIntegral.
                            If snpWork2.Item("inRetificacao").Value = "B" Then
                                ' When the target or the destination is category V and
                                ' InPagtoFolha is not "S", the amount goes to vlIntegralC and
                                ' locVlrVantagem_C instead of the regular values.
                                If arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).TpCategoria.Value = "V" Or
                                    arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).TpCategoria.Value = "V" Then

                                    If snpWorkFerias.Item("InPagtoFolha").Value = "S" Then
                                        arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlIntegral += snpWork2.Item("vlIntegral").Value
                                        arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlMensal += snpWork2.Item("vlMensal").Value
                                    Else
                                        ' Example: a B row with vlMensal 150 for a category V
                                        ' target, with InPagtoFolha not "S", adds 150 to
                                        ' vlIntegralC and to locVlrVantagem_C and leaves
                                        ' vlIntegral and vlMensal unchanged.
                                        arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlIntegralC += snpWork2.Item("vlMensal").Value

                                        locVlrVantagem_C += snpWork2.Item("vlMensal").Value
                                    End If


                                Else
                                    'SOMA NA VERBA TRANSITADA COM A VERBA TRANSITADA NA FAIXA 0 NORMAL

                                    arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlIntegral += snpWork2.Item("vlIntegral").Value
                                    arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlMensal += snpWork2.Item("vlMensal").Value
                                End If

                            ElseIf snpWork2.Item("inRetificacao").Value = "D" Then
                                ' D rows add to locVlrVantagem_D only when the target itself is
                                ' category V; the destination category is not checked.
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlIntegralD += snpWork2.Item("vlMensal").Value

                                If arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).TpCategoria.Value = "V" Then
                                    locVlrVantagem_D += snpWork2.Item("vlMensal").Value
                                End If
                            Else
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlIntegralC += snpWork2.Item("vlMensal").Value

                                If arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).TpCategoria.Value = "V" Then
                                    locVlrVantagem_C += snpWork2.Item("vlMensal").Value
                                End If
                            End If

                            arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlAuxiliar += snpWork2.Item("vlAuxiliar").Value
                            ' vlComplemento is replaced, not summed, so the last row for a target
                            ' sets it.
                            arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlComplemento.Value = snpWork2.Item("vlComplemento").Value
                            arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlBaseCalculo += snpWork2.Item("vlBaseCalculo").Value

                            arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).inGravaFicha.Value = "S"
                            arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).inHabilitadoProcesso.Value = "N"

                            ' Origin 1307 forces the integral value to equal the accumulated
                            ' monthly value and uses movement flag "I".
                            If locVerbaOrigem = 1307 Then
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlMensal
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).InHabilitadoMovto.Value = "I"

                            ElseIf locVerbaTransita = 1005 Or
                               locVerbaTransita = 1007 Or
                               locVerbaTransita = 1307 Then
                                ' Targets 1005, 1007 and 1307 get "I" in calculation type 1 and
                                ' "F" otherwise. Every other target gets "I", the flag the final
                                ' pass looks for.
                                If GlcTipoCalculo = 1 Then
                                    'Se for Faixa 0, de Pagto de Fer. pois para gerar a ficha não a transita'
                                    arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).InHabilitadoMovto.Value = "I"

                                Else
                                    arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).InHabilitadoMovto.Value = "F"
                                End If

                            Else
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).InHabilitadoMovto.Value = "I"
                            End If

                            ' Runs after all values of this row are added, so the helper sees the
                            ' target's updated totals.
                            SubCarregaValoAuxiliarVerbaFeriasAbono(locVerbaTransita)

                        End If
                    End If
                End If
            End If


            '----------------------------------------------------------------------
ProximoRegistro:
            ' Reached by every row, including those skipped by the 1368 jump, so the loop always
            ' advances.
            snpWork2.MoveNext()
        Loop
        ' The recordset is closed before the final pass, which works only on arrayVerbaFicha.
        snpWork2.Close()

        If lcActiveOutro30 And locVerbasProcesso38 <> "" Then
            Dim locCategoriaVerbas() As String = Split(locVerbasProcesso38, "@")
            ' The loop stops one short of UBound to drop the empty piece after the trailing "@".
            ' For example, "1091@1092@" splits into three elements, and only indices 0 and 1 are
            ' read.
            For np = 0 To UBound(locCategoriaVerbas) - 1
                ' The text code is converted to the numeric key implicitly, which Option Strict
                ' Off allows.
                If arrayVerbaFicha(arrayVerbaApontador(locCategoriaVerbas(np)).Apontador).InHabilitadoMovto.Value = "I" Then
                    ' A listed verba flagged "I" becomes "S" unless three things hold: process 38
                    ' is active, its inVerbaFerPagaNaConcessao is "S", and the payroll payment
                    ' month differs from the concession start. Entries with any other flag are
                    ' left as they are.
                    If Not (locInVerbaProcesso38 And arrayVerbaFicha(arrayVerbaApontador(locCategoriaVerbas(np)).Apontador).inVerbaFerPagaNaConcessao.Value = "S" And
                   Format(snpWorkFerias.Item("DtPgtoFolha").Value, "yyyy/mm") <> Format(snpWorkFerias.Item("dtInicioConcessao").Value, "yyyy/mm")) Then
                        arrayVerbaFicha(arrayVerbaApontador(locCategoriaVerbas(np)).Apontador).InHabilitadoMovto.Value = "S"
                    End If
                End If
            Next
        End If

    End Sub

End Module
