' Fills the day counts, percentages and labels of the vacation pay items for a monthly vacation
' calculation. All state is shared: the snpWorkFerias vacation record, the arrayVerbaFicha item
' table, and arrayVerbaApontador, which maps an item code to its slot in that table.
' FeriasNormais1Mes first asks two helpers whether proportional vacation and proportional average
' apply, then picks a day count and a period type. It then writes target items from source items
' in a fixed order, because later blocks read what earlier ones wrote, such as 1094's label and
' 1097's quantity. It ends by switching off some destination items for analytic advance payment
' and then calls subFeriasDobro and subFeriasInterrompidasTotal.
Imports GP.Fenix
Imports System.Runtime.InteropServices
Imports GP.Cls_Global_EnterPrise
Imports System.Windows.Forms
Imports GP.Formularios
Imports GP.cls_Calculo
Imports VBLibrary.VB6Methods

Partial Public Module modCALCULO

    ' rotinas que calculo de ferias --------------------------------

    Public Sub FeriasNormais1Mes()


        ' Day count written as the monthly quantity of items 1330 and 1331 in the proportional
        ' branches. It comes from the installation calendar or from the granted days below.
        Dim nrDiasVerba As Short

        ' Period type that steers every later block. "F" selects the 109x, 1026 and 1324 items
        ' with "dias" labels. Any other value selects the 13xx items, labelled with the period
        ' number. It starts as "F" so a null period type keeps the "F" path.
        Dim inTipo As String : inTipo = "F"

        ' A nonzero result from FeriasNormais1MesProporcionalFerias sends the integral vacation
        ' block to item 1330 instead of 1093 or 1315.
        Dim blContem1066 As Short

        ' Called before anything is written here, because the integral block branches on its
        ' result.
        blContem1066 = FeriasNormais1MesProporcionalFerias()

        ' A nonzero result sends the average integral block to item 1331. It also counts as True
        ' in the 1098 condition further down.
        Dim blContem1067 As Short

        blContem1067 = FeriasNormais1MesProporcionalMedia()

        ' A null period type goes straight to calendar entry 5 and leaves inTipo at "F".
        If IsNull(snpWorkFerias("inTipoPeriodo").Value) = False Then
            If snpWorkFerias("inTipoPeriodo").Value = "A" Then
                ' Type "A" takes the day count from calendar entry 4.
                nrDiasVerba = MatrizInstalacaoCalendario(4).nrDias_1
            Else
                ' Any other non-null type starts from calendar entry 5.
                nrDiasVerba = MatrizInstalacaoCalendario(5).nrDias_1
                ' When the sqhabilitacaoficha value is at least three characters long, the granted
                ' days on the vacation record replace the calendar count. For example, a calendar
                ' value of 30 with NrDiasFeriasConcedidas at 20 gives 20.
                If Len6(snpWorkFerias("sqhabilitacaoficha").Value) >= 3 Then
                    nrDiasVerba = snpWorkFerias("NrDiasFeriasConcedidas").Value
                End If
            End If

            ' The raw period type becomes inTipo, so a type of "A" sends every later block to the
            ' 13xx items.
            inTipo = snpWorkFerias("inTipoPeriodo").Value
            ' A blank or space-only type falls back to "F".
            If Trim(inTipo) = "" Then inTipo = "F"
        Else
            nrDiasVerba = MatrizInstalacaoCalendario(5).nrDias_1
        End If


        '-----------------------------------------------------------------------
        '-------------------------- FERIAS NORMAIS (17) INTEGRAL ---------------
        '-----------------------------------------------------------------------

        If blContem1066 <> 0 Then
            ' With calculation type 3, item 1330 is not written even when the proportional helper
            ' returned nonzero. The 1093/1315 branch is not taken either, so no integral vacation
            ' item is filled at all.
            If GlcTipoCalculo <> 3 Then
                ' The integral quantity copies 1066's monthly quantity, while the monthly quantity
                ' holds the chosen day count. For example, 1066 at 20 and nrDiasVerba at 30 give
                ' qtIntegral 20, QtMensal 30 and the label "30 dias".
                arrayVerbaFicha(arrayVerbaApontador(1330).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1066).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(1330).Apontador).QtMensal = nrDiasVerba
                arrayVerbaFicha(arrayVerbaApontador(1330).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1330).Apontador).QtMensal & " dias"
                ' Both amounts are reset to zero, since this block only sets quantities, label and
                ' flags.
                arrayVerbaFicha(arrayVerbaApontador(1330).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1330).Apontador).vlMensal = 0
                ' Together with InHabilitadoMovto, this is the "S" pair set on each item this
                ' routine fills.
                arrayVerbaFicha(arrayVerbaApontador(1330).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1330).Apontador).InHabilitadoMovto.Value = "S"
            End If

        Else
            ' Without proportional vacation, type "F" copies 1066's monthly days into 1093, with
            ' the integral and monthly quantities equal.
            If inTipo = "F" Then
                arrayVerbaFicha(arrayVerbaApontador(1093).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1066).Apontador).QtMensal
                ' The monthly value is read back from the field just written, so both quantities
                ' end up identical.
                arrayVerbaFicha(arrayVerbaApontador(1093).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1093).Apontador).qtIntegral
                arrayVerbaFicha(arrayVerbaApontador(1093).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1093).Apontador).QtMensal & " dias"
                arrayVerbaFicha(arrayVerbaApontador(1093).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1093).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1093).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1093).Apontador).InHabilitadoMovto.Value = "S"
            Else
                ' Other types read 1083 instead and label with the period number padded to two
                ' digits. For example, 15 days in period 2 gives "15d.-02".
                arrayVerbaFicha(arrayVerbaApontador(1315).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(1315).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1315).Apontador).qtIntegral
                arrayVerbaFicha(arrayVerbaApontador(1315).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1315).Apontador).QtMensal & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00")
                arrayVerbaFicha(arrayVerbaApontador(1315).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1315).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1315).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1315).Apontador).InHabilitadoMovto.Value = "S"
            End If
        End If

        '-----------------------------------------------------------------------
        '-------------------------- FERIAS NORMAIS (17) ACUMULADO --------------
        '-----------------------------------------------------------------------

        If inTipo = "F" Then
            ' Type "F" copies 1067's monthly quantity into 1094 and labels it as a percentage with
            ' pattern "00.00". That label is copied to 1307 further down.
            arrayVerbaFicha(arrayVerbaApontador(1094).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(1094).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1094).Apontador).qtIntegral
            arrayVerbaFicha(arrayVerbaApontador(1094).Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).QtMensal, "00.00") & " %"
            arrayVerbaFicha(arrayVerbaApontador(1094).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1094).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1094).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1094).Apontador).InHabilitadoMovto.Value = "S"
        Else
            ' Other types take the quantity from 1084 but build the percentage label from 1078's
            ' quantity with pattern "00.0", followed by the period number.
            arrayVerbaFicha(arrayVerbaApontador(1316).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(1316).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1316).Apontador).qtIntegral
            arrayVerbaFicha(arrayVerbaApontador(1316).Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador(1078).Apontador).QtMensal, "00.0") & "%-" & Format6(snpWorkFerias("NrPeriodo").Value, "00")
            arrayVerbaFicha(arrayVerbaApontador(1316).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1316).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1316).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1316).Apontador).InHabilitadoMovto.Value = "S"
        End If

        '-----------------------------------------------------------------------
        '-------------------------- FERIAS VENDIDAS ----------------------------
        '-----------------------------------------------------------------------

        If inTipo = "F" Then
            ' Type "F" fills 1095 with 1068's monthly quantity in both quantity fields.
            arrayVerbaFicha(arrayVerbaApontador(1095).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1068).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(1095).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1095).Apontador).qtIntegral
            arrayVerbaFicha(arrayVerbaApontador(1095).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1095).Apontador).QtMensal & " dias"
            arrayVerbaFicha(arrayVerbaApontador(1095).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1095).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1095).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1095).Apontador).InHabilitadoMovto.Value = "S"

        Else
            ' Other types fill 1317 from 1085 with a period-numbered label.
            arrayVerbaFicha(arrayVerbaApontador(1317).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1085).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(1317).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1317).Apontador).qtIntegral
            arrayVerbaFicha(arrayVerbaApontador(1317).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1317).Apontador).QtMensal & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00")
            arrayVerbaFicha(arrayVerbaApontador(1317).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1317).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1317).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1317).Apontador).InHabilitadoMovto.Value = "S"

        End If

        If inTipo = "F" Then
            ' 1096 is filled from the same 1068 quantity as 1095, so the two items carry the same
            ' day count.
            arrayVerbaFicha(arrayVerbaApontador(1096).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1068).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(1096).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1096).Apontador).qtIntegral
            arrayVerbaFicha(arrayVerbaApontador(1096).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1096).Apontador).QtMensal & " dias"
            arrayVerbaFicha(arrayVerbaApontador(1096).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1096).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1096).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1096).Apontador).InHabilitadoMovto.Value = "S"

        Else
            ' 1318 likewise repeats 1317, since both are taken from 1085.
            arrayVerbaFicha(arrayVerbaApontador(1318).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1085).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(1318).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1318).Apontador).qtIntegral
            arrayVerbaFicha(arrayVerbaApontador(1318).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1318).Apontador).QtMensal & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00")
            arrayVerbaFicha(arrayVerbaApontador(1318).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1318).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1318).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1318).Apontador).InHabilitadoMovto.Value = "S"

        End If


        '-----------------------------------------------------------------------
        '-------------------------- MEDIA NORMAL (20) INTEGRAL -----------------
        '-----------------------------------------------------------------------

        If blContem1067 <> 0 Then
            ' As with 1330, calculation type 3 skips 1331 and the separate allowance average items
            ' nested under it.
            If GlcTipoCalculo <> 3 Then
                ' The integral quantity is a sum of two sources. For example, 1070 at 20 and 1068
                ' at 10 give 30, while QtMensal holds nrDiasVerba.
                arrayVerbaFicha(arrayVerbaApontador(1331).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1070).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(1068).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(1331).Apontador).QtMensal = nrDiasVerba
                arrayVerbaFicha(arrayVerbaApontador(1331).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1331).Apontador).QtMensal & " dias"
                arrayVerbaFicha(arrayVerbaApontador(1331).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1331).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1331).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1331).Apontador).InHabilitadoMovto.Value = "S"

                ' The null check comes first because the field is then tested directly as a
                ' boolean.
                If IsNull(snpWorkFerias("inMediaAbonoSeparado").Value) = False Then
                    If snpWorkFerias("inMediaAbonoSeparado").Value Then
                        If inTipo = "F" Then
                            ' With the allowance average kept separate, type "F" fills 1026 with
                            ' the integral from 1064 and the monthly value from 1062, so the two
                            ' quantities can differ.
                            arrayVerbaFicha(arrayVerbaApontador(1026).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1064).Apontador).QtMensal
                            arrayVerbaFicha(arrayVerbaApontador(1026).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1062).Apontador).QtMensal
                            arrayVerbaFicha(arrayVerbaApontador(1026).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1026).Apontador).QtMensal & " dias"
                            arrayVerbaFicha(arrayVerbaApontador(1026).Apontador).vlIntegral = 0
                            arrayVerbaFicha(arrayVerbaApontador(1026).Apontador).vlMensal = 0
                            arrayVerbaFicha(arrayVerbaApontador(1026).Apontador).inGravaFicha.Value = "S"
                            arrayVerbaFicha(arrayVerbaApontador(1026).Apontador).InHabilitadoMovto.Value = "S"

                        Else
                            ' Other types fill 1323 with the integral from 1081 and the monthly
                            ' value from 1079.
                            arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1081).Apontador).QtMensal
                            arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1079).Apontador).QtMensal
                            arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).QtMensal & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00")
                            arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).vlIntegral = 0
                            arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).vlMensal = 0
                            arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).inGravaFicha.Value = "S"
                            arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).InHabilitadoMovto.Value = "S"

                        End If
                    End If
                End If


            End If

        Else
            ' Without proportional average, 1097 (type "F") or 1319 (other types) take their days
            ' from 1070 or 1087. The separate allowance block below may overwrite this.
            If inTipo = "F" Then
                arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1070).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).qtIntegral
                arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).QtMensal & " dias"
                arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).InHabilitadoMovto.Value = "S"
            Else
                arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).qtIntegral
                arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).QtMensal & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00")
                arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).InHabilitadoMovto.Value = "S"
            End If

            ' 1324 or 1326 is filled in this branch whatever the separate allowance setting is,
            ' from the same sources later used for 1026 or 1323.
            If inTipo = "F" Then
                arrayVerbaFicha(arrayVerbaApontador(1324).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1064).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(1324).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1062).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(1324).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1324).Apontador).QtMensal & " dias"
                arrayVerbaFicha(arrayVerbaApontador(1324).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1324).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1324).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1324).Apontador).InHabilitadoMovto.Value = "S"

            Else
                arrayVerbaFicha(arrayVerbaApontador(1326).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1081).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(1326).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1079).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(1326).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1326).Apontador).QtMensal & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00")
                arrayVerbaFicha(arrayVerbaApontador(1326).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1326).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1326).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1326).Apontador).InHabilitadoMovto.Value = "S"

            End If


            ' When the allowance average is kept separate, 1097 or 1319 are rewritten after the
            ' block above. Quantities and label change, while the zeroed amounts and "S" flags set
            ' there stay in place. This block therefore has to stay after that one.
            If IsNull(snpWorkFerias("inMediaAbonoSeparado").Value) = False Then
                If snpWorkFerias("inMediaAbonoSeparado").Value Then
                    If inTipo = "F" Then
                        ' The integral now comes from 1064 and the monthly value stays at 1070's.
                        ' For example, 1064 at 30 and 1070 at 20 give 30 and 20 with the label "20
                        ' dias".
                        arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1064).Apontador).QtMensal
                        arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1070).Apontador).QtMensal
                        arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).QtMensal & " dias"
                    Else
                        ' Other types take the integral from 1081 and keep 1087 as the monthly
                        ' value.
                        arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1081).Apontador).QtMensal
                        arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).QtMensal
                        arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).QtMensal & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00")
                    End If
                    ' 1026 or 1323 are then written the same way as in the proportional branch.
                    If inTipo = "F" Then
                        arrayVerbaFicha(arrayVerbaApontador(1026).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1064).Apontador).QtMensal
                        arrayVerbaFicha(arrayVerbaApontador(1026).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1062).Apontador).QtMensal
                        arrayVerbaFicha(arrayVerbaApontador(1026).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1026).Apontador).QtMensal & " dias"
                        arrayVerbaFicha(arrayVerbaApontador(1026).Apontador).vlIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1026).Apontador).vlMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1026).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1026).Apontador).InHabilitadoMovto.Value = "S"

                    Else
                        arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1081).Apontador).QtMensal
                        arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1079).Apontador).QtMensal
                        arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).QtMensal & "d.-" & Format6(snpWorkFerias("NrPeriodo").Value, "00")
                        arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).vlIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).vlMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).InHabilitadoMovto.Value = "S"

                    End If
                End If
            End If
        End If

        '-----------------------------------------------------------------------
        '-------------------------- MEDIA NORMAL (20) ACUMULADO ----------------
        '-----------------------------------------------------------------------

        If inTipo = "F" Then
            ' Reads the 1097 quantity set by the blocks above, so this section depends on running
            ' after them. A zero there sends 1098 down the alternative paths.
            If arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).QtMensal > 0 Then

                ' Same sum as for 1331, 1070 plus 1068, with 1070 alone as the monthly part.
                arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1070).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(1068).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1070).Apontador).QtMensal

                ' Unless average payment is "N" and vlPercTercoMedia is zero, a zero monthly value
                ' is replaced by 1060 in both fields. Both comparisons are evaluated, because And
                ' does not short-circuit.
                If Not (snpWorkFerias("inPgtoMediaFerias").Value = "N" And snpWorkFerias("vlPercTercoMedia").Value = 0) Then
                    If arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).QtMensal = 0 Then
                        arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).QtMensal
                        arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).QtMensal
                    End If
                End If

            Else

                ' blContem1067 is a Short, so any nonzero value counts as True here. Proportional
                ' average therefore also enables the 1071 path when the percentage is positive.
                If (snpWorkFerias("inPgtoMediaFerias").Value = "N" Or blContem1067) And (snpWorkFerias("vlPercTercoMedia").Value > 0) Then
                    arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1071).Apontador).QtMensal
                    arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1071).Apontador).QtMensal
                Else
                    ' Otherwise 1071 is used only when the interruption date falls inside a
                    ' window. With inTransitarIntegMesInicio set, that is the auxiliary window.
                    ' Without it, the concession window is used, and only when payment is "S" and
                    ' the percentage is positive.
                    If snpWorkFerias("inTransitarIntegMesInicio").Value Then

                        ' IsDate6 guards the comparisons, so a missing or non-date interruption
                        ' value leaves 1098 as it was.
                        If IsDate6(snpWorkFerias("DtInterrupcao").Value) Then
                            ' Both ends of the auxiliary window are inclusive. For example, an
                            ' interruption on dtFimAux itself still qualifies.
                            If snpWorkFerias("DtInterrupcao").Value >= snpWorkFerias("dtInicioAux").Value AndAlso snpWorkFerias("DtInterrupcao").Value <= snpWorkFerias("dtFimAux").Value Then
                                arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1071).Apontador).QtMensal
                                arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1071).Apontador).QtMensal
                            End If
                        End If

                    Else
                        ' This concession path needs average payment "S" and a positive percentage
                        ' before the date is looked at.
                        If snpWorkFerias("inPgtoMediaFerias").Value = "S" AndAlso snpWorkFerias("vlPercTercoMedia").Value > 0 Then
                            If IsDate6(snpWorkFerias("DtInterrupcao").Value) Then
                                ' The concession window bounds are inclusive on both ends.
                                If snpWorkFerias("DtInterrupcao").Value >= snpWorkFerias("dtInicioConcessao").Value AndAlso snpWorkFerias("DtInterrupcao").Value <= snpWorkFerias("dtFimConcessao").Value Then
                                    arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1071).Apontador).QtMensal
                                    arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1071).Apontador).QtMensal

                                End If
                            End If
                        End If
                    End If
                End If

            End If

            ' Label, zeroed amounts and flags are set on 1098 only when some path above gave it
            ' positive days. Otherwise 1098 keeps the flags it already had.
            If arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).QtMensal > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).QtMensal & " dias"
                arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).InHabilitadoMovto.Value = "S"
            End If

        Else
            ' Other types sum 1087 and 1088 into 1320's integral. The monthly value is read from
            ' 1087's qtIntegral field. The label is 1088's quantity with pattern "0.0" plus the
            ' period number.
            arrayVerbaFicha(arrayVerbaApontador(1320).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).QtMensal + arrayVerbaFicha(arrayVerbaApontador(1088).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(1320).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).qtIntegral
            arrayVerbaFicha(arrayVerbaApontador(1320).Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador(1088).Apontador).QtMensal, "0.0") & "%-" & Format6(snpWorkFerias("NrPeriodo").Value, "00")
            arrayVerbaFicha(arrayVerbaApontador(1320).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1320).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1320).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1320).Apontador).InHabilitadoMovto.Value = "S"
        End If



        '-----------------------------------------------------------------------
        '-------------------------- 1/3 FERIAS NORMAIS (23) --------------------
        '-----------------------------------------------------------------------

        If inTipo = "F" Then
            ' Type "F" writes 1307 when the allowance payment flag is anything but "N" and its
            ' percentage is positive. The integral is fixed at 100 and the monthly value is the
            ' percentage, for example 100 and 33.
            If snpWorkFerias("inPgtoAbono").Value <> "N" And snpWorkFerias("vlPercTercoAbono").Value > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(1307).Apontador).qtIntegral = 100
                arrayVerbaFicha(arrayVerbaApontador(1307).Apontador).QtMensal = snpWorkFerias("vlPercTercoAbono").Value
                arrayVerbaFicha(arrayVerbaApontador(1307).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1307).Apontador).vlMensal = 0
                ' The label is copied from 1094, which was written earlier in the accumulated
                ' section. Moving this block above that section would copy a stale label.
                arrayVerbaFicha(arrayVerbaApontador(1307).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1094).Apontador).vlComplemento.Value
                arrayVerbaFicha(arrayVerbaApontador(1307).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1307).Apontador).InHabilitadoMovto.Value = "S"
            End If
        Else
            ' Other types need positive quantities on both 1085 and 1088 before 1325 is filled
            ' from 1085. The label is taken from 1084's existing value.
            If arrayVerbaFicha(arrayVerbaApontador(1085).Apontador).QtMensal > 0 And arrayVerbaFicha(arrayVerbaApontador(1088).Apontador).QtMensal > 0 Then

                arrayVerbaFicha(arrayVerbaApontador(1325).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1085).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(1325).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1325).Apontador).qtIntegral
                arrayVerbaFicha(arrayVerbaApontador(1325).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).vlComplemento.Value
                arrayVerbaFicha(arrayVerbaApontador(1325).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1325).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1325).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1325).Apontador).InHabilitadoMovto.Value = "S"
            End If
        End If

        ' Runs when the analytic advance flag, passed through TrataNulo with "V", evaluates true
        ' and option 5 of item 1030 is positive.
        If TrataNulo(snpWorkFerias("inPagaAdtoAnalitico").Value, "V") And arrayVerbaFicha(arrayVerbaApontador(1030).Apontador).inOpcoesVerba(5) > 0 Then
            ' Each check pairs a filled item with a source item: 1093 with 1030, 1094 with 1031,
            ' 1095 with 1032, 1096 with 1033, 1097 with 1034, 1098 with 1036, 1136 with 1038, 1307
            ' with 1308 and 1026 with 1312. When the source's option 5 is positive and differs
            ' from the filled item's destination code, the source's own destination item gets "N"
            ' for movement.
            If arrayVerbaFicha(arrayVerbaApontador(1093).Apontador).cdverbaDestino <> arrayVerbaFicha(arrayVerbaApontador(1030).Apontador).inOpcoesVerba(5) And _
                arrayVerbaFicha(arrayVerbaApontador(1030).Apontador).inOpcoesVerba(5) > 0 Then
                ' The destination code is resolved through arrayVerbaApontador like any item code,
                ' so it must be a code that has an entry there.
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1030).Apontador).cdverbaDestino).Apontador).InHabilitadoMovto.Value = "N"
            End If

            If arrayVerbaFicha(arrayVerbaApontador(1094).Apontador).cdverbaDestino <> arrayVerbaFicha(arrayVerbaApontador(1031).Apontador).inOpcoesVerba(5) And _
                arrayVerbaFicha(arrayVerbaApontador(1031).Apontador).inOpcoesVerba(5) > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1031).Apontador).cdverbaDestino).Apontador).InHabilitadoMovto.Value = "N"
            End If

            If arrayVerbaFicha(arrayVerbaApontador(1095).Apontador).cdverbaDestino <> arrayVerbaFicha(arrayVerbaApontador(1032).Apontador).inOpcoesVerba(5) And _
                arrayVerbaFicha(arrayVerbaApontador(1032).Apontador).inOpcoesVerba(5) > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1032).Apontador).cdverbaDestino).Apontador).InHabilitadoMovto.Value = "N"
            End If

            If arrayVerbaFicha(arrayVerbaApontador(1096).Apontador).cdverbaDestino <> arrayVerbaFicha(arrayVerbaApontador(1033).Apontador).inOpcoesVerba(5) And _
                arrayVerbaFicha(arrayVerbaApontador(1033).Apontador).inOpcoesVerba(5) > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1033).Apontador).cdverbaDestino).Apontador).InHabilitadoMovto.Value = "N"
            End If

            If arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).cdverbaDestino <> arrayVerbaFicha(arrayVerbaApontador(1034).Apontador).inOpcoesVerba(5) And _
                arrayVerbaFicha(arrayVerbaApontador(1034).Apontador).inOpcoesVerba(5) > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1034).Apontador).cdverbaDestino).Apontador).InHabilitadoMovto.Value = "N"
            End If

            If arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).cdverbaDestino <> arrayVerbaFicha(arrayVerbaApontador(1036).Apontador).inOpcoesVerba(5) And _
                arrayVerbaFicha(arrayVerbaApontador(1036).Apontador).inOpcoesVerba(5) > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1036).Apontador).cdverbaDestino).Apontador).InHabilitadoMovto.Value = "N"
            End If

            If arrayVerbaFicha(arrayVerbaApontador(1136).Apontador).cdverbaDestino <> arrayVerbaFicha(arrayVerbaApontador(1038).Apontador).inOpcoesVerba(5) And _
                arrayVerbaFicha(arrayVerbaApontador(1038).Apontador).inOpcoesVerba(5) > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1038).Apontador).cdverbaDestino).Apontador).InHabilitadoMovto.Value = "N"
            End If


            If arrayVerbaFicha(arrayVerbaApontador(1307).Apontador).cdverbaDestino <> arrayVerbaFicha(arrayVerbaApontador(1308).Apontador).inOpcoesVerba(5) And _
                arrayVerbaFicha(arrayVerbaApontador(1308).Apontador).inOpcoesVerba(5) > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1308).Apontador).cdverbaDestino).Apontador).InHabilitadoMovto.Value = "N"
            End If

            If arrayVerbaFicha(arrayVerbaApontador(1026).Apontador).cdverbaDestino <> arrayVerbaFicha(arrayVerbaApontador(1312).Apontador).inOpcoesVerba(5) And _
                arrayVerbaFicha(arrayVerbaApontador(1312).Apontador).inOpcoesVerba(5) > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1312).Apontador).cdverbaDestino).Apontador).InHabilitadoMovto.Value = "N"
            End If

        End If

        ' Called after all the quantities above are in place, so it sees the final 109x and 13xx
        ' values.
        subFeriasDobro()

        ' Runs last, after subFeriasDobro has run.
        subFeriasInterrompidasTotal()


    End Sub


End Module
