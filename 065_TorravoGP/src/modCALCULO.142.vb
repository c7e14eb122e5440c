' Recomputes the monthly amounts of nine items (1030, 1031, 1032, 1033, 1034, 1036, 1038, 1308,
' 1312) in the shared arrayVerbaFicha table, which is always reached through
' arrayVerbaApontador(code).Apontador. Three sums of source items are first passed to
' HabilitaVerbasAdtoFeriasAnaliticas against targets 1208, 1115 and 1163, and whatever is then in
' each item's vlMensal is replaced by vlIntegral minus that amount. When 3243 exceeds the three
' targets, qualifying items are scaled by one shared factor from CalculaValorADeduzir. Item 1092
' is then derived from 3242 and 3244 less nine source items. Finally, any cent difference against
' 1245 is spread over the scaled items one cent at a time.
Imports VBLibrary

Partial Public Module modCALCULO

    ''' <summary>
    ''' Takes no arguments and returns nothing. It works only through the shared table. It reads the
    ''' source and target entries already stored there and rewrites vlMensal, vlAuxiliar and
    ''' vlTemporario of the nine items, the fields of item 1092, and, for 1312, vlIntegral, so those
    ''' source entries must be filled before it is called.
    ''' </summary>
    Public Sub VerbasAdtoFeriasAnaliticas()

        'Abono Pecuniario Analitica (1030)
        'Verbas Rescisorias Estatutario Adto Ferias 2a parcela Analitica (1031)
        'VERBAS RESCISORIAS - LEI 5819 Adto Ferias 2a parcela Analitica (1032)
        'FERIAS PAGAS COM ATRAZO Adto Ferias 2a parcela Analitica (1033)
        'Abono Desp Adto Ferias 2a parcela Analitica (1034)
        'Abono Pecuniario (Concedido) Analitica (1036)
        'Ajuda de Custo (Integrado) Analitica (1038)
        'Abono Pecun. Conv Cat Profes Analitica (1308)
        'Indenizacao Licenca Pre-Aposentadoria Analitica (1312)

        Dim vllrValor1 As Double
        ' Holds the remaining cent difference that the closing loop hands out, and is driven to
        ' exactly zero.
        Dim vllrDias As Double
        ' Signed step of one cent (0.01 or -0.01), added to each flagged item on every pass of the
        ' loop.
        Dim vllrMeses As Double
        ' Reused. It first holds the gap between 3243 and the three targets, and later the amount
        ' written to 1092, which also enters the final difference.
        Dim vllrValor As Double
        ' Sum of 1093, 1094, 1097 and 1098 only. Unlike the two filtered sums below, it leaves out
        ' 1095, 1096, 1136, 1307 and 1026 and applies no formula test.
        Dim vllrValorFerias As Double = 0.0
        ' Sum of those source items whose four-digit destination code appears in the formula text
        ' of item 3121.
        Dim vllrValorSerie3121 As Double = 0.0

        ' Clears any factor left from an earlier run. The cent loop at the end treats a positive
        ' vlAuxiliar as the mark of which items may receive an adjustment.
        arrayVerbaFicha(arrayVerbaApontador(1030).Apontador).vlAuxiliar = 0
        arrayVerbaFicha(arrayVerbaApontador(1031).Apontador).vlAuxiliar = 0
        arrayVerbaFicha(arrayVerbaApontador(1032).Apontador).vlAuxiliar = 0
        arrayVerbaFicha(arrayVerbaApontador(1033).Apontador).vlAuxiliar = 0
        arrayVerbaFicha(arrayVerbaApontador(1034).Apontador).vlAuxiliar = 0
        arrayVerbaFicha(arrayVerbaApontador(1036).Apontador).vlAuxiliar = 0
        arrayVerbaFicha(arrayVerbaApontador(1038).Apontador).vlAuxiliar = 0
        arrayVerbaFicha(arrayVerbaApontador(1308).Apontador).vlAuxiliar = 0
        arrayVerbaFicha(arrayVerbaApontador(1312).Apontador).vlAuxiliar = 0

        ' vlMensal starts at zero before the helper calls, so that whatever those calls place in
        ' it is all that is later subtracted from vlIntegral. Without this reset, an earlier value
        ' would be carried into that subtraction.
        arrayVerbaFicha(arrayVerbaApontador(1030).Apontador).vlMensal = 0
        arrayVerbaFicha(arrayVerbaApontador(1031).Apontador).vlMensal = 0
        arrayVerbaFicha(arrayVerbaApontador(1032).Apontador).vlMensal = 0
        arrayVerbaFicha(arrayVerbaApontador(1033).Apontador).vlMensal = 0
        arrayVerbaFicha(arrayVerbaApontador(1034).Apontador).vlMensal = 0
        arrayVerbaFicha(arrayVerbaApontador(1036).Apontador).vlMensal = 0
        arrayVerbaFicha(arrayVerbaApontador(1038).Apontador).vlMensal = 0
        arrayVerbaFicha(arrayVerbaApontador(1308).Apontador).vlMensal = 0
        arrayVerbaFicha(arrayVerbaApontador(1312).Apontador).vlMensal = 0

        'SOMAR VERBAS 1093 + 1094 + 1097 + 1098
        vllrValorFerias += arrayVerbaFicha(arrayVerbaApontador(1093).Apontador).vlMensal
        vllrValorFerias += arrayVerbaFicha(arrayVerbaApontador(1094).Apontador).vlMensal
        vllrValorFerias += arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).vlMensal
        vllrValorFerias += arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).vlMensal

        ' Called once per item with the same accumulated amount and target 1208. Every later block
        ' walks the nine items in this same order. All three groups of calls (1208, 1115, 1163)
        ' run before vlMensal is read back.
        HabilitaVerbasAdtoFeriasAnaliticas(1030, vllrValorFerias, 1208)
        HabilitaVerbasAdtoFeriasAnaliticas(1031, vllrValorFerias, 1208)
        HabilitaVerbasAdtoFeriasAnaliticas(1032, vllrValorFerias, 1208)
        HabilitaVerbasAdtoFeriasAnaliticas(1033, vllrValorFerias, 1208)
        HabilitaVerbasAdtoFeriasAnaliticas(1034, vllrValorFerias, 1208)
        HabilitaVerbasAdtoFeriasAnaliticas(1036, vllrValorFerias, 1208)
        HabilitaVerbasAdtoFeriasAnaliticas(1038, vllrValorFerias, 1208)
        HabilitaVerbasAdtoFeriasAnaliticas(1308, vllrValorFerias, 1208)
        HabilitaVerbasAdtoFeriasAnaliticas(1312, vllrValorFerias, 1208)

        'VERIFICAR SE EXISTE 1093
        If InStr(arrayVerbaSequencia(arrayVerbaApontador(3121).ApontadorVerbaSequencia).dsFormula, VB6Methods.Format6(arrayVerbaFicha(arrayVerbaApontador(1093).Apontador).cdverbaDestino, "0000")) > 0 Then
            ' InStr returns the 1-based position of the searched text, or 0 if it is absent. The
            ' item counts only when its destination code, padded to four digits (a code of 93
            ' becomes 0093), occurs anywhere in the formula text of item 3121. This is a plain
            ' substring search, not a parse of the formula.
            vllrValorSerie3121 += arrayVerbaFicha(arrayVerbaApontador(1093).Apontador).vlMensal
        End If
        'VERIFICAR SE EXISTE 1094
        If InStr(arrayVerbaSequencia(arrayVerbaApontador(3121).ApontadorVerbaSequencia).dsFormula, VB6Methods.Format6(arrayVerbaFicha(arrayVerbaApontador(1094).Apontador).cdverbaDestino, "0000")) > 0 Then
            vllrValorSerie3121 += arrayVerbaFicha(arrayVerbaApontador(1094).Apontador).vlMensal
        End If
        'VERIFICAR SE EXISTE 1095
        If InStr(arrayVerbaSequencia(arrayVerbaApontador(3121).ApontadorVerbaSequencia).dsFormula, VB6Methods.Format6(arrayVerbaFicha(arrayVerbaApontador(1095).Apontador).cdverbaDestino, "0000")) > 0 Then
            vllrValorSerie3121 += arrayVerbaFicha(arrayVerbaApontador(1095).Apontador).vlMensal
        End If
        'VERIFICAR SE EXISTE 1096
        If InStr(arrayVerbaSequencia(arrayVerbaApontador(3121).ApontadorVerbaSequencia).dsFormula, VB6Methods.Format6(arrayVerbaFicha(arrayVerbaApontador(1096).Apontador).cdverbaDestino, "0000")) > 0 Then
            vllrValorSerie3121 += arrayVerbaFicha(arrayVerbaApontador(1096).Apontador).vlMensal
        End If
        'VERIFICAR SE EXISTE 1097
        If InStr(arrayVerbaSequencia(arrayVerbaApontador(3121).ApontadorVerbaSequencia).dsFormula, VB6Methods.Format6(arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).cdverbaDestino, "0000")) > 0 Then
            vllrValorSerie3121 += arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).vlMensal
        End If
        'VERIFICAR SE EXISTE 1098
        If InStr(arrayVerbaSequencia(arrayVerbaApontador(3121).ApontadorVerbaSequencia).dsFormula, VB6Methods.Format6(arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).cdverbaDestino, "0000")) > 0 Then
            vllrValorSerie3121 += arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).vlMensal
        End If
        'VERIFICAR SE EXISTE 1136
        If InStr(arrayVerbaSequencia(arrayVerbaApontador(3121).ApontadorVerbaSequencia).dsFormula, VB6Methods.Format6(arrayVerbaFicha(arrayVerbaApontador(1136).Apontador).cdverbaDestino, "0000")) > 0 Then
            vllrValorSerie3121 += arrayVerbaFicha(arrayVerbaApontador(1136).Apontador).vlMensal
        End If
        'VERIFICAR SE EXISTE 1307
        If InStr(arrayVerbaSequencia(arrayVerbaApontador(3121).ApontadorVerbaSequencia).dsFormula, VB6Methods.Format6(arrayVerbaFicha(arrayVerbaApontador(1307).Apontador).cdverbaDestino, "0000")) > 0 Then
            vllrValorSerie3121 += arrayVerbaFicha(arrayVerbaApontador(1307).Apontador).vlMensal
        End If
        'VERIFICAR SE EXISTE 1026
        If InStr(arrayVerbaSequencia(arrayVerbaApontador(3121).ApontadorVerbaSequencia).dsFormula, VB6Methods.Format6(arrayVerbaFicha(arrayVerbaApontador(1026).Apontador).cdverbaDestino, "0000")) > 0 Then
            vllrValorSerie3121 += arrayVerbaFicha(arrayVerbaApontador(1026).Apontador).vlMensal
        End If

        ' Same nine items, now against target 1115 with the filtered 3121 sum. If no destination
        ' code is found in the formula, the amount passed is 0.
        HabilitaVerbasAdtoFeriasAnaliticas(1030, vllrValorSerie3121, 1115)
        HabilitaVerbasAdtoFeriasAnaliticas(1031, vllrValorSerie3121, 1115)
        HabilitaVerbasAdtoFeriasAnaliticas(1032, vllrValorSerie3121, 1115)
        HabilitaVerbasAdtoFeriasAnaliticas(1033, vllrValorSerie3121, 1115)
        HabilitaVerbasAdtoFeriasAnaliticas(1034, vllrValorSerie3121, 1115)
        HabilitaVerbasAdtoFeriasAnaliticas(1036, vllrValorSerie3121, 1115)
        HabilitaVerbasAdtoFeriasAnaliticas(1038, vllrValorSerie3121, 1115)
        HabilitaVerbasAdtoFeriasAnaliticas(1308, vllrValorSerie3121, 1115)
        HabilitaVerbasAdtoFeriasAnaliticas(1312, vllrValorSerie3121, 1115)

        ' Repeats the scan against the formula text of item 3162, testing the same nine source
        ' items in the same order. The total is sent to target 1163.
        Dim vllrValorSerie3162 As Double = 0.0
        'VERIFICAR SE EXISTE 1093
        If InStr(arrayVerbaSequencia(arrayVerbaApontador(3162).ApontadorVerbaSequencia).dsFormula, VB6Methods.Format6(arrayVerbaFicha(arrayVerbaApontador(1093).Apontador).cdverbaDestino, "0000")) > 0 Then
            vllrValorSerie3162 += arrayVerbaFicha(arrayVerbaApontador(1093).Apontador).vlMensal
        End If
        'VERIFICAR SE EXISTE 1094
        If InStr(arrayVerbaSequencia(arrayVerbaApontador(3162).ApontadorVerbaSequencia).dsFormula, VB6Methods.Format6(arrayVerbaFicha(arrayVerbaApontador(1094).Apontador).cdverbaDestino, "0000")) > 0 Then
            vllrValorSerie3162 += arrayVerbaFicha(arrayVerbaApontador(1094).Apontador).vlMensal
        End If
        'VERIFICAR SE EXISTE 1095
        If InStr(arrayVerbaSequencia(arrayVerbaApontador(3162).ApontadorVerbaSequencia).dsFormula, VB6Methods.Format6(arrayVerbaFicha(arrayVerbaApontador(1095).Apontador).cdverbaDestino, "0000")) > 0 Then
            vllrValorSerie3162 += arrayVerbaFicha(arrayVerbaApontador(1095).Apontador).vlMensal
        End If
        'VERIFICAR SE EXISTE 1096
        If InStr(arrayVerbaSequencia(arrayVerbaApontador(3162).ApontadorVerbaSequencia).dsFormula, VB6Methods.Format6(arrayVerbaFicha(arrayVerbaApontador(1096).Apontador).cdverbaDestino, "0000")) > 0 Then
            vllrValorSerie3162 += arrayVerbaFicha(arrayVerbaApontador(1096).Apontador).vlMensal
        End If
        'VERIFICAR SE EXISTE 1097
        If InStr(arrayVerbaSequencia(arrayVerbaApontador(3162).ApontadorVerbaSequencia).dsFormula, VB6Methods.Format6(arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).cdverbaDestino, "0000")) > 0 Then
            vllrValorSerie3162 += arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).vlMensal
        End If
        'VERIFICAR SE EXISTE 1098
        If InStr(arrayVerbaSequencia(arrayVerbaApontador(3162).ApontadorVerbaSequencia).dsFormula, VB6Methods.Format6(arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).cdverbaDestino, "0000")) > 0 Then
            vllrValorSerie3162 += arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).vlMensal
        End If
        'VERIFICAR SE EXISTE 1136
        If InStr(arrayVerbaSequencia(arrayVerbaApontador(3162).ApontadorVerbaSequencia).dsFormula, VB6Methods.Format6(arrayVerbaFicha(arrayVerbaApontador(1136).Apontador).cdverbaDestino, "0000")) > 0 Then
            vllrValorSerie3162 += arrayVerbaFicha(arrayVerbaApontador(1136).Apontador).vlMensal
        End If
        'VERIFICAR SE EXISTE 1307
        If InStr(arrayVerbaSequencia(arrayVerbaApontador(3162).ApontadorVerbaSequencia).dsFormula, VB6Methods.Format6(arrayVerbaFicha(arrayVerbaApontador(1307).Apontador).cdverbaDestino, "0000")) > 0 Then
            vllrValorSerie3162 += arrayVerbaFicha(arrayVerbaApontador(1307).Apontador).vlMensal
        End If
        'VERIFICAR SE EXISTE 1026
        If InStr(arrayVerbaSequencia(arrayVerbaApontador(3162).ApontadorVerbaSequencia).dsFormula, VB6Methods.Format6(arrayVerbaFicha(arrayVerbaApontador(1026).Apontador).cdverbaDestino, "0000")) > 0 Then
            vllrValorSerie3162 += arrayVerbaFicha(arrayVerbaApontador(1026).Apontador).vlMensal
        End If

        ' Third group, against target 1163. All three groups must have run before vlMensal is
        ' turned into a remainder below.
        HabilitaVerbasAdtoFeriasAnaliticas(1030, vllrValorSerie3162, 1163)
        HabilitaVerbasAdtoFeriasAnaliticas(1031, vllrValorSerie3162, 1163)
        HabilitaVerbasAdtoFeriasAnaliticas(1032, vllrValorSerie3162, 1163)
        HabilitaVerbasAdtoFeriasAnaliticas(1033, vllrValorSerie3162, 1163)
        HabilitaVerbasAdtoFeriasAnaliticas(1034, vllrValorSerie3162, 1163)
        HabilitaVerbasAdtoFeriasAnaliticas(1036, vllrValorSerie3162, 1163)
        HabilitaVerbasAdtoFeriasAnaliticas(1038, vllrValorSerie3162, 1163)
        HabilitaVerbasAdtoFeriasAnaliticas(1308, vllrValorSerie3162, 1163)
        HabilitaVerbasAdtoFeriasAnaliticas(1312, vllrValorSerie3162, 1163)

        ' Turns vlMensal into vlIntegral minus whatever the helper calls left there. For example,
        ' vlIntegral 1500.00 with 300.00 left gives 1200.00. When nothing was left, the full
        ' vlIntegral is kept.
        arrayVerbaFicha(arrayVerbaApontador(1030).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1030).Apontador).vlIntegral - arrayVerbaFicha(arrayVerbaApontador(1030).Apontador).vlMensal
        arrayVerbaFicha(arrayVerbaApontador(1031).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1031).Apontador).vlIntegral - arrayVerbaFicha(arrayVerbaApontador(1031).Apontador).vlMensal
        arrayVerbaFicha(arrayVerbaApontador(1032).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1032).Apontador).vlIntegral - arrayVerbaFicha(arrayVerbaApontador(1032).Apontador).vlMensal
        arrayVerbaFicha(arrayVerbaApontador(1033).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1033).Apontador).vlIntegral - arrayVerbaFicha(arrayVerbaApontador(1033).Apontador).vlMensal
        arrayVerbaFicha(arrayVerbaApontador(1034).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1034).Apontador).vlIntegral - arrayVerbaFicha(arrayVerbaApontador(1034).Apontador).vlMensal
        arrayVerbaFicha(arrayVerbaApontador(1036).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1036).Apontador).vlIntegral - arrayVerbaFicha(arrayVerbaApontador(1036).Apontador).vlMensal
        arrayVerbaFicha(arrayVerbaApontador(1038).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1038).Apontador).vlIntegral - arrayVerbaFicha(arrayVerbaApontador(1038).Apontador).vlMensal
        arrayVerbaFicha(arrayVerbaApontador(1308).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1308).Apontador).vlIntegral - arrayVerbaFicha(arrayVerbaApontador(1308).Apontador).vlMensal
        arrayVerbaFicha(arrayVerbaApontador(1312).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1312).Apontador).vlIntegral - arrayVerbaFicha(arrayVerbaApontador(1312).Apontador).vlMensal

        ' vllrValor1 totals the nine remainders. It is the base passed to CalculaValorADeduzir and
        ' one part of the final cent difference.
        vllrValor1 = arrayVerbaFicha(arrayVerbaApontador(1030).Apontador).vlMensal
        vllrValor1 = vllrValor1 + arrayVerbaFicha(arrayVerbaApontador(1031).Apontador).vlMensal
        vllrValor1 = vllrValor1 + arrayVerbaFicha(arrayVerbaApontador(1032).Apontador).vlMensal
        vllrValor1 = vllrValor1 + arrayVerbaFicha(arrayVerbaApontador(1033).Apontador).vlMensal
        vllrValor1 = vllrValor1 + arrayVerbaFicha(arrayVerbaApontador(1034).Apontador).vlMensal
        vllrValor1 = vllrValor1 + arrayVerbaFicha(arrayVerbaApontador(1036).Apontador).vlMensal
        vllrValor1 = vllrValor1 + arrayVerbaFicha(arrayVerbaApontador(1038).Apontador).vlMensal
        vllrValor1 = vllrValor1 + arrayVerbaFicha(arrayVerbaApontador(1308).Apontador).vlMensal
        vllrValor1 = vllrValor1 + arrayVerbaFicha(arrayVerbaApontador(1312).Apontador).vlMensal

        ' Gap between 3243 and the combined vlIntegral of 1208, 1115 and 1163, cut to two
        ' decimals. For instance, 1000.00 against 600.00, 150.00 and 100.00 gives 150.00. Only a
        ' positive gap triggers the scaling below.
        vllrValor = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlIntegral - (arrayVerbaFicha(arrayVerbaApontador(1208).Apontador).vlIntegral +
        arrayVerbaFicha(arrayVerbaApontador(1115).Apontador).vlIntegral +
        arrayVerbaFicha(arrayVerbaApontador(1163).Apontador).vlIntegral), 2)

        ' When the gap is zero or negative, the items keep their remainders and vllrValor1 keeps
        ' the unscaled total for the cent difference.
        If vllrValor > 0 Then
            'As verbas 1030, 1031, 1032, 1033, 1034, 1036, 1038, 1308, 1312 tem prioridade na deducao do IRF.
            If arrayVerbaFicha(arrayVerbaApontador(1030).Apontador).vlMensal > 0 Then
                ' CalculaValorADeduzir gets the same arguments for every item, because vllrValor1
                ' and vllrValor are not updated inside this block, so all qualifying items receive
                ' one shared factor. The first five items qualify by a positive vlMensal.
                arrayVerbaFicha(arrayVerbaApontador(1030).Apontador).vlAuxiliar = CalculaValorADeduzir(vllrValor1, 0, vllrValor, 0, 0)
                ' The new value is vlMensal times (1 minus the factor), cut to two decimals. A
                ' vlMensal of 800.00 with a factor of 0.25 becomes 600.00.
                arrayVerbaFicha(arrayVerbaApontador(1030).Apontador).vlMensal = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(1030).Apontador).vlMensal - arrayVerbaFicha(arrayVerbaApontador(1030).Apontador).vlAuxiliar * arrayVerbaFicha(arrayVerbaApontador(1030).Apontador).vlMensal, 2)
            End If
            If arrayVerbaFicha(arrayVerbaApontador(1031).Apontador).vlMensal > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(1031).Apontador).vlAuxiliar = CalculaValorADeduzir(vllrValor1, 0, vllrValor, 0, 0)
                arrayVerbaFicha(arrayVerbaApontador(1031).Apontador).vlMensal = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(1031).Apontador).vlMensal - arrayVerbaFicha(arrayVerbaApontador(1031).Apontador).vlAuxiliar * arrayVerbaFicha(arrayVerbaApontador(1031).Apontador).vlMensal, 2)
            End If
            If arrayVerbaFicha(arrayVerbaApontador(1032).Apontador).vlMensal > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(1032).Apontador).vlAuxiliar = CalculaValorADeduzir(vllrValor1, 0, vllrValor, 0, 0)
                arrayVerbaFicha(arrayVerbaApontador(1032).Apontador).vlMensal = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(1032).Apontador).vlMensal - arrayVerbaFicha(arrayVerbaApontador(1032).Apontador).vlAuxiliar * arrayVerbaFicha(arrayVerbaApontador(1032).Apontador).vlMensal, 2)
            End If
            If arrayVerbaFicha(arrayVerbaApontador(1033).Apontador).vlMensal > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(1033).Apontador).vlAuxiliar = CalculaValorADeduzir(vllrValor1, 0, vllrValor, 0, 0)
                arrayVerbaFicha(arrayVerbaApontador(1033).Apontador).vlMensal = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(1033).Apontador).vlMensal - arrayVerbaFicha(arrayVerbaApontador(1033).Apontador).vlAuxiliar * arrayVerbaFicha(arrayVerbaApontador(1033).Apontador).vlMensal, 2)
            End If
            If arrayVerbaFicha(arrayVerbaApontador(1034).Apontador).vlMensal > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(1034).Apontador).vlAuxiliar = CalculaValorADeduzir(vllrValor1, 0, vllrValor, 0, 0)
                arrayVerbaFicha(arrayVerbaApontador(1034).Apontador).vlMensal = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(1034).Apontador).vlMensal - arrayVerbaFicha(arrayVerbaApontador(1034).Apontador).vlAuxiliar * arrayVerbaFicha(arrayVerbaApontador(1034).Apontador).vlMensal, 2)
            End If
            ' The last four items qualify by a positive vlIntegral instead of vlMensal, and their
            ' new value starts from vlIntegral.
            If arrayVerbaFicha(arrayVerbaApontador(1036).Apontador).vlIntegral > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(1036).Apontador).vlAuxiliar = CalculaValorADeduzir(vllrValor1, 0, vllrValor, 0, 0)
                ' The result is vlIntegral minus the factor times vlMensal. With vlIntegral
                ' 1000.00, vlMensal 800.00 and a factor of 0.25, this gives 800.00.
                arrayVerbaFicha(arrayVerbaApontador(1036).Apontador).vlMensal = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(1036).Apontador).vlIntegral - arrayVerbaFicha(arrayVerbaApontador(1036).Apontador).vlAuxiliar * arrayVerbaFicha(arrayVerbaApontador(1036).Apontador).vlMensal, 2)
            End If
            If arrayVerbaFicha(arrayVerbaApontador(1038).Apontador).vlIntegral > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(1038).Apontador).vlAuxiliar = CalculaValorADeduzir(vllrValor1, 0, vllrValor, 0, 0)
                arrayVerbaFicha(arrayVerbaApontador(1038).Apontador).vlMensal = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(1038).Apontador).vlIntegral - arrayVerbaFicha(arrayVerbaApontador(1038).Apontador).vlAuxiliar * arrayVerbaFicha(arrayVerbaApontador(1038).Apontador).vlMensal, 2)
            End If
            If arrayVerbaFicha(arrayVerbaApontador(1308).Apontador).vlIntegral > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(1308).Apontador).vlAuxiliar = CalculaValorADeduzir(vllrValor1, 0, vllrValor, 0, 0)
                arrayVerbaFicha(arrayVerbaApontador(1308).Apontador).vlMensal = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(1308).Apontador).vlIntegral - arrayVerbaFicha(arrayVerbaApontador(1308).Apontador).vlAuxiliar * arrayVerbaFicha(arrayVerbaApontador(1308).Apontador).vlMensal, 2)
            End If
            If arrayVerbaFicha(arrayVerbaApontador(1312).Apontador).vlIntegral > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(1312).Apontador).vlAuxiliar = CalculaValorADeduzir(vllrValor1, 0, vllrValor, 0, 0)
                arrayVerbaFicha(arrayVerbaApontador(1312).Apontador).vlMensal = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(1312).Apontador).vlIntegral - arrayVerbaFicha(arrayVerbaApontador(1312).Apontador).vlAuxiliar * arrayVerbaFicha(arrayVerbaApontador(1312).Apontador).vlMensal, 2)
                ' Only 1312 also overwrites vlIntegral with the scaled amount, so its vlIntegral
                ' no longer holds the value read when this block began.
                arrayVerbaFicha(arrayVerbaApontador(1312).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1312).Apontador).vlMensal
            End If

            ' Re-totals the nine items after scaling, so the cent difference below is measured
            ' against the reduced amounts.
            vllrValor1 = arrayVerbaFicha(arrayVerbaApontador(1030).Apontador).vlMensal
            vllrValor1 = vllrValor1 + arrayVerbaFicha(arrayVerbaApontador(1031).Apontador).vlMensal
            vllrValor1 = vllrValor1 + arrayVerbaFicha(arrayVerbaApontador(1032).Apontador).vlMensal
            vllrValor1 = vllrValor1 + arrayVerbaFicha(arrayVerbaApontador(1033).Apontador).vlMensal
            vllrValor1 = vllrValor1 + arrayVerbaFicha(arrayVerbaApontador(1034).Apontador).vlMensal
            vllrValor1 = vllrValor1 + arrayVerbaFicha(arrayVerbaApontador(1036).Apontador).vlMensal
            vllrValor1 = vllrValor1 + arrayVerbaFicha(arrayVerbaApontador(1038).Apontador).vlMensal
            vllrValor1 = vllrValor1 + arrayVerbaFicha(arrayVerbaApontador(1308).Apontador).vlMensal
            vllrValor1 = vllrValor1 + arrayVerbaFicha(arrayVerbaApontador(1312).Apontador).vlMensal
        End If

        ' vllrValor is reused, and the earlier gap is discarded. It now becomes 3242's vlIntegral
        ' plus 3244's vlMensal, less nine source items.
        vllrValor = 0
        vllrValor = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlIntegral
        vllrValor += arrayVerbaFicha(arrayVerbaApontador(3244).Apontador).vlMensal
        ' Each step cuts both the running total and the subtracted vlMensal to two decimals before
        ' subtracting. For example, 1000.005 less 200.009 is taken as 1000.00 less 200.00.
        vllrValor = TruncaDecimal(vllrValor, 2) - TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(1136).Apontador).vlMensal, 2)
        vllrValor = TruncaDecimal(vllrValor, 2) - TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(1093).Apontador).vlMensal, 2)
        vllrValor = TruncaDecimal(vllrValor, 2) - TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(1094).Apontador).vlMensal, 2)
        vllrValor = TruncaDecimal(vllrValor, 2) - TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(1095).Apontador).vlMensal, 2)
        vllrValor = TruncaDecimal(vllrValor, 2) - TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(1096).Apontador).vlMensal, 2)
        vllrValor = TruncaDecimal(vllrValor, 2) - TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).vlMensal, 2)
        vllrValor = TruncaDecimal(vllrValor, 2) - TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).vlMensal, 2)
        vllrValor = TruncaDecimal(vllrValor, 2) - TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(1307).Apontador).vlMensal, 2)
        vllrValor = TruncaDecimal(vllrValor, 2) - TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(1026).Apontador).vlMensal, 2)

        ' Item 1092 is filled only for a positive amount; otherwise its fields and both flags stay
        ' as they were. The amount still enters the cent difference below, even when it is
        ' negative.
        If vllrValor > 0 Then
            ' Quantities and vlAuxiliar are copied from item 1060. The two value fields instead
            ' take the amount just computed.
            arrayVerbaFicha(arrayVerbaApontador(1092).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).qtIntegral
            arrayVerbaFicha(arrayVerbaApontador(1092).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(1092).Apontador).qtHorasIntegral = arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).qtHorasIntegral
            arrayVerbaFicha(arrayVerbaApontador(1092).Apontador).qtHorasMensal = arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).qtHorasMensal
            arrayVerbaFicha(arrayVerbaApontador(1092).Apontador).vlIntegral = vllrValor
            arrayVerbaFicha(arrayVerbaApontador(1092).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).vlAuxiliar
            arrayVerbaFicha(arrayVerbaApontador(1092).Apontador).vlMensal = vllrValor
            arrayVerbaFicha(arrayVerbaApontador(1092).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1092).Apontador).InHabilitadoMovto.Value = "S"
        End If

        ' Cent difference between 1245's vlIntegral and the sum of the 1092 amount and the nine
        ' items. For 1000.00 against 400.00 and 599.97 it is 0.03, and it is 0 when the figures
        ' already agree.
        vllrDias = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).vlIntegral -
        (vllrValor + vllrValor1), 2)
        ' Adjustment step of one cent. It is flipped to -0.01 when the items exceed 1245, so a
        ' difference of -0.02 removes one cent from each of two items.
        vllrMeses = 0.01

        If vllrDias < 0 Then vllrMeses *= -1

        ' Nothing is adjusted when the difference is zero or the nine items total zero. In that
        ' case vlAuxiliar and vlTemporario are not cleared either, so any factors set by the
        ' scaling step stay in the table.
        If Not (vllrDias = 0) And Not (vllrValor1 = 0) Then
            ' Round-robin over the nine items in fixed order, giving one cent to each item whose
            ' vlAuxiliar is positive and checking after every item. With 0.03 to spread and items
            ' 1030, 1036 and 1312 flagged, each gets one cent in the first pass. The loop ends
            ' only when the difference reaches exactly zero, so at least one item must carry a
            ' positive vlAuxiliar for it to finish.
            Do While True
                '1030 ABONO PECUNIARIO 2a PARCELA mensal
                If arrayVerbaFicha(arrayVerbaApontador(1030).Apontador).vlAuxiliar > 0 Then
                    ' For 1030 and 1031, vlMensal is cut to two decimals before the cent is added.
                    ' The other items add the cent to their value as it stands.
                    arrayVerbaFicha(arrayVerbaApontador(1030).Apontador).vlMensal =
                        TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(1030).Apontador).vlMensal, 2) +
                        vllrMeses
                    ' The difference is cut to two decimals after each step so that it can land on
                    ' exactly 0. Without this, floating-point subtraction of 0.01 three times from
                    ' 0.03 might stop just short of zero.
                    vllrDias = TruncaDecimal(vllrDias - vllrMeses, 2)
                End If
                If vllrDias = 0 Then Exit Do

                If arrayVerbaFicha(arrayVerbaApontador(1031).Apontador).vlAuxiliar > 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(1031).Apontador).vlMensal =
                        TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(1031).Apontador).vlMensal, 2) +
                        vllrMeses
                    vllrDias = TruncaDecimal(vllrDias - vllrMeses, 2)
                End If
                If vllrDias = 0 Then Exit Do

                If arrayVerbaFicha(arrayVerbaApontador(1032).Apontador).vlAuxiliar > 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(1032).Apontador).vlMensal += vllrMeses
                    vllrDias = TruncaDecimal(vllrDias - vllrMeses, 2)
                End If
                If vllrDias = 0 Then Exit Do

                If arrayVerbaFicha(arrayVerbaApontador(1033).Apontador).vlAuxiliar > 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(1033).Apontador).vlMensal += vllrMeses
                    vllrDias = TruncaDecimal(vllrDias - vllrMeses, 2)
                End If
                If vllrDias = 0 Then Exit Do

                If arrayVerbaFicha(arrayVerbaApontador(1034).Apontador).vlAuxiliar > 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(1034).Apontador).vlMensal += vllrMeses
                    vllrDias = TruncaDecimal(vllrDias - vllrMeses, 2)
                End If
                If vllrDias = 0 Then Exit Do

                If arrayVerbaFicha(arrayVerbaApontador(1036).Apontador).vlAuxiliar > 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(1036).Apontador).vlMensal += vllrMeses
                    vllrDias = TruncaDecimal(vllrDias - vllrMeses, 2)
                End If
                If vllrDias = 0 Then Exit Do

                If arrayVerbaFicha(arrayVerbaApontador(1038).Apontador).vlAuxiliar > 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(1038).Apontador).vlMensal += vllrMeses
                    vllrDias = TruncaDecimal(vllrDias - vllrMeses, 2)
                End If
                If vllrDias = 0 Then Exit Do

                If arrayVerbaFicha(arrayVerbaApontador(1308).Apontador).vlAuxiliar > 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(1308).Apontador).vlMensal += vllrMeses
                    vllrDias = TruncaDecimal(vllrDias - vllrMeses, 2)
                End If
                If vllrDias = 0 Then Exit Do

                If arrayVerbaFicha(arrayVerbaApontador(1312).Apontador).vlAuxiliar > 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(1312).Apontador).vlMensal += vllrMeses
                    vllrDias = TruncaDecimal(vllrDias - vllrMeses, 2)
                End If
                If vllrDias = 0 Then Exit Do
            Loop

            ' Clears the factors now that the adjustment is done, so no positive vlAuxiliar from
            ' this run remains on these items.
            arrayVerbaFicha(arrayVerbaApontador(1030).Apontador).vlAuxiliar = 0
            arrayVerbaFicha(arrayVerbaApontador(1031).Apontador).vlAuxiliar = 0
            arrayVerbaFicha(arrayVerbaApontador(1032).Apontador).vlAuxiliar = 0
            arrayVerbaFicha(arrayVerbaApontador(1033).Apontador).vlAuxiliar = 0
            arrayVerbaFicha(arrayVerbaApontador(1034).Apontador).vlAuxiliar = 0
            arrayVerbaFicha(arrayVerbaApontador(1036).Apontador).vlAuxiliar = 0
            arrayVerbaFicha(arrayVerbaApontador(1038).Apontador).vlAuxiliar = 0
            arrayVerbaFicha(arrayVerbaApontador(1308).Apontador).vlAuxiliar = 0
            arrayVerbaFicha(arrayVerbaApontador(1312).Apontador).vlAuxiliar = 0

            ' vlTemporario is also zeroed for the nine items. It is not otherwise read or written
            ' in this procedure.
            arrayVerbaFicha(arrayVerbaApontador(1030).Apontador).vlTemporario = 0
            arrayVerbaFicha(arrayVerbaApontador(1031).Apontador).vlTemporario = 0
            arrayVerbaFicha(arrayVerbaApontador(1032).Apontador).vlTemporario = 0
            arrayVerbaFicha(arrayVerbaApontador(1033).Apontador).vlTemporario = 0
            arrayVerbaFicha(arrayVerbaApontador(1034).Apontador).vlTemporario = 0
            arrayVerbaFicha(arrayVerbaApontador(1036).Apontador).vlTemporario = 0
            arrayVerbaFicha(arrayVerbaApontador(1038).Apontador).vlTemporario = 0
            arrayVerbaFicha(arrayVerbaApontador(1308).Apontador).vlTemporario = 0
            arrayVerbaFicha(arrayVerbaApontador(1312).Apontador).vlTemporario = 0
        End If
    End Sub

End Module
