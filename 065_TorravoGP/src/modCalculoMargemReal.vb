' Applies a real-margin limit to a group of discount payroll items held in the shared arrays
' arrayVerbaFicha and arrayVerbaApontador. subCarregaArrayVerbasMargemReal must run first: it
' loads the parameters into the module field GlfMargemReal and flags the margin item and its
' discount items, and the other two public routines do nothing while that field is Nothing.
' subFormulaMargemReal adds an inDescontouVerba flag to each row of VerbasDesconto and lets one of
' three strategies mark the discounts that fit within the margin item's monthly value.
' subGravaHistoricoMargemReal then logs and clears discounts left unmarked.
Imports GP.Dominio

Public Module modCalculoMargemReal
    Private GlfMargemReal As clsParametroMargemRealDAL

    Public Sub subCarregaArrayVerbasMargemReal()
        ' Each call replaces the field, so parameters are reloaded on every call.
        GlfMargemReal = New clsParametroMargemRealDAL

        GlfMargemReal.ObtemParametroMargemReal()

        ' Zero means no margin item is configured, so nothing is flagged and the later routines
        ' skip their work.
        If GlfMargemReal.IDVerbaMargemReal <> 0 Then
            GlfMargemReal.ObtemParametroMargemRealVerba()

            'A verba Margem Real, precisa de uma quantidade pra utilizar como valor Mensal.
            If GlfMargemReal.IDVerbaMargemReal > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(GlfMargemReal.IDVerbaMargemReal).Apontador).inVerbaMargemReal = True
            End If

            'As verbas descontadas também precisam de valor Mensal.
            GlfMargemReal.VerbasDesconto.MoveFirst()
            Do While Not GlfMargemReal.VerbasDesconto.EOF
                ' arrayVerbaApontador maps an item ID to its slot in arrayVerbaFicha through
                ' Apontador; every lookup in this module follows this path.
                arrayVerbaFicha(arrayVerbaApontador(GlfMargemReal.VerbasDesconto.Fields("ID_VERBA").AsInteger).Apontador).inVerbaMovimentoMargemReal = True

                GlfMargemReal.VerbasDesconto.MoveNext()
            Loop

            ' The margin item is written to the sheet and enabled for movement, but is excluded
            ' from processing.
            arrayVerbaFicha(arrayVerbaApontador(GlfMargemReal.IDVerbaMargemReal).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(GlfMargemReal.IDVerbaMargemReal).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(GlfMargemReal.IDVerbaMargemReal).Apontador).inHabilitadoProcesso.Value = "N"

            'Para evitar que a verba seja usada em outras fórmulas, deixamos fixo a gravação dela.
            arrayVerbaFicha(arrayVerbaApontador(1446).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1446).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1446).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1446).Apontador).inVerbaMovimentoMargemReal = True
        End If
    End Sub

    Public Sub subFormulaMargemReal()
        Dim curTotalVerbasDesconto As Double

        If Not GlfMargemReal Is Nothing Then
            If GlfMargemReal.IDVerbaMargemReal <> 0.0 Then
                ' The loop below sets this flag to False on every row, so each strategy starts
                ' with no discount applied.
                GlfMargemReal.VerbasDesconto.AddField("inDescontouVerba", 1) 'SULconNone=0 SULconBoolean=1

                GlfMargemReal.VerbasDesconto.MoveFirst()
                Do While Not GlfMargemReal.VerbasDesconto.EOF
                    curTotalVerbasDesconto += arrayVerbaFicha(arrayVerbaApontador(GlfMargemReal.VerbasDesconto.Fields("ID_VERBA").AsInteger).Apontador).vlMensal

                    GlfMargemReal.VerbasDesconto.Fields("inDescontouVerba").AsBoolean = False

                    GlfMargemReal.VerbasDesconto.MoveNext()
                Loop

                ' If the discounts total zero, or OpcaoDesconto matches none of the three cases,
                ' every flag stays False.
                If curTotalVerbasDesconto <> 0.0 Then
                    Select Case GlfMargemReal.OpcaoDesconto
                        Case OpcaDescontotipo.SomenteDescontaTodas
                            subSomenteDescontaTodas()
                        Case OpcaDescontotipo.SomenteDesconta_ate_Prioridade
                            subSomenteDescontaporPrioridade()
                        Case OpcaDescontotipo.SomenteSeTemSaldo
                            subSomenteSeTemSaldo()
                    End Select
                End If
            End If
        End If

    End Sub

    Public Sub subGravaHistoricoMargemReal()
        Dim objHistorico As clsHistoricoVerbaRejeitadaDAL

        objHistorico = New clsHistoricoVerbaRejeitadaDAL

        If Not GlfMargemReal Is Nothing Then
            GlfMargemReal.VerbasDesconto.MoveFirst()
            Do While Not GlfMargemReal.VerbasDesconto.EOF
                ' A row is logged only if it is unmarked, has a positive vlAuxiliar and a zero
                ' vlMensal. Example: flag False, vlAuxiliar 50, vlMensal 0 gives a record with
                ' Valor 50 and then zeroes the item. With vlMensal 30 the row is left alone. In
                ' this module only subSomenteDescontaTodas zeroes vlMensal.
                If Not GlfMargemReal.VerbasDesconto.Fields("inDescontouVerba").AsBoolean And arrayVerbaFicha(arrayVerbaApontador(GlfMargemReal.VerbasDesconto.Fields("ID_VERBA").AsInteger).Apontador).vlAuxiliar > 0.0 And arrayVerbaFicha(arrayVerbaApontador(GlfMargemReal.VerbasDesconto.Fields("ID_VERBA").AsInteger).Apontador).vlMensal = 0.0 Then
                    objHistorico.IDVerba = GlfMargemReal.VerbasDesconto.Fields("ID_VERBA").AsInteger
                    objHistorico.Competencia = CDate(glcDataCalculo)
                    objHistorico.cdMatricula = sncFuncionario("cdMatricula").Value
                    objHistorico.sqContrato = sncFuncionario("Sqcontrato").Value
                    objHistorico.IndicadorTipo = enuIndicadorTipo.MargemReal

                    ' Valor is read before the next lines clear vlAuxiliar.
                    objHistorico.Valor = arrayVerbaFicha(arrayVerbaApontador(GlfMargemReal.VerbasDesconto.Fields("ID_VERBA").AsInteger).Apontador).vlAuxiliar

                    arrayVerbaFicha(arrayVerbaApontador(GlfMargemReal.VerbasDesconto.Fields("ID_VERBA").AsInteger).Apontador).vlAuxiliar = 0.0
                    arrayVerbaFicha(arrayVerbaApontador(GlfMargemReal.VerbasDesconto.Fields("ID_VERBA").AsInteger).Apontador).vlMensal = 0.0
                    arrayVerbaFicha(arrayVerbaApontador(GlfMargemReal.VerbasDesconto.Fields("ID_VERBA").AsInteger).Apontador).vlIntegral = 0.0
                    arrayVerbaFicha(arrayVerbaApontador(GlfMargemReal.VerbasDesconto.Fields("ID_VERBA").AsInteger).Apontador).InHabilitadoMovto.Value = "N"

                    ' The same DAL instance is reused for every row. Each property is reassigned
                    ' before every Grava.
                    objHistorico.Grava()
                End If
                GlfMargemReal.VerbasDesconto.MoveNext()
            Loop
        End If
    End Sub

    Private Sub subSomenteDescontaporPrioridade()
        Dim curMargemReal As Double

        ' The margin item's monthly value is the budget that the discounts consume.
        curMargemReal = arrayVerbaFicha(arrayVerbaApontador(GlfMargemReal.IDVerbaMargemReal).Apontador).vlMensal

        GlfMargemReal.VerbasDesconto.MoveFirst()

        ' Rows are taken in recordset order, which acts as priority, and the first one that does
        ' not fit ends the loop. Example: with a margin of 100 and discounts 40, 70, 20, only the
        ' 40 is marked. The 20 stays unmarked even though it would fit.
        Do While Not GlfMargemReal.VerbasDesconto.EOF
            If arrayVerbaFicha(arrayVerbaApontador(GlfMargemReal.VerbasDesconto.Fields("ID_VERBA").AsInteger).Apontador).vlMensal <= curMargemReal Then
                curMargemReal -= arrayVerbaFicha(arrayVerbaApontador(GlfMargemReal.VerbasDesconto.Fields("ID_VERBA").AsInteger).Apontador).vlMensal

                GlfMargemReal.VerbasDesconto.Fields("inDescontouVerba").AsBoolean = True
            Else
                Exit Do
            End If

            GlfMargemReal.VerbasDesconto.MoveNext()
        Loop
    End Sub

    Private Sub subSomenteSeTemSaldo()
        Dim curMargemReal As Double

        curMargemReal = arrayVerbaFicha(arrayVerbaApontador(GlfMargemReal.IDVerbaMargemReal).Apontador).vlMensal

        GlfMargemReal.VerbasDesconto.MoveFirst()

        ' Unlike the priority strategy, a discount that does not fit is skipped and the loop
        ' continues. Example: with a margin of 100 and discounts 40, 70, 20, both 40 and 20 are
        ' marked and 40 is left over.
        Do While Not GlfMargemReal.VerbasDesconto.EOF
            If arrayVerbaFicha(arrayVerbaApontador(GlfMargemReal.VerbasDesconto.Fields("ID_VERBA").AsInteger).Apontador).vlMensal <= curMargemReal Then
                curMargemReal -= arrayVerbaFicha(arrayVerbaApontador(GlfMargemReal.VerbasDesconto.Fields("ID_VERBA").AsInteger).Apontador).vlMensal

                GlfMargemReal.VerbasDesconto.Fields("inDescontouVerba").AsBoolean = True
            End If
            GlfMargemReal.VerbasDesconto.MoveNext()
        Loop
    End Sub

    ''' <summary>
    ''' All-or-nothing. Every discount is marked first, and all of them are reverted if their total
    ''' exceeds the margin. Example: 40 + 70 = 110 &gt; 100 reverts all, while a total of exactly
    ''' 100 keeps all.
    ''' </summary>
    Private Sub subSomenteDescontaTodas()
        Dim curTotalVerbasDesconto As Double
        Dim blnZeraTudo As Boolean

        blnZeraTudo = False

        GlfMargemReal.VerbasDesconto.MoveFirst()

        Do While Not GlfMargemReal.VerbasDesconto.EOF
            curTotalVerbasDesconto += arrayVerbaFicha(arrayVerbaApontador(GlfMargemReal.VerbasDesconto.Fields("ID_VERBA").AsInteger).Apontador).vlMensal

            GlfMargemReal.VerbasDesconto.Fields("inDescontouVerba").AsBoolean = True

            GlfMargemReal.VerbasDesconto.MoveNext()
        Loop

        ' The comparison is strict, so a total equal to the margin still counts as fitting.
        If curTotalVerbasDesconto > arrayVerbaFicha(arrayVerbaApontador(GlfMargemReal.IDVerbaMargemReal).Apontador).vlMensal Then
            blnZeraTudo = True
        End If

        If blnZeraTudo Then
            GlfMargemReal.VerbasDesconto.MoveFirst()

            Do While Not GlfMargemReal.VerbasDesconto.EOF
                ' Zeroing vlMensal here is what lets subGravaHistoricoMargemReal's vlMensal = 0
                ' test log these rows later.
                arrayVerbaFicha(arrayVerbaApontador(GlfMargemReal.VerbasDesconto.Fields("ID_VERBA").AsInteger).Apontador).vlMensal = 0.0
                GlfMargemReal.VerbasDesconto.Fields("inDescontouVerba").AsBoolean = False
                GlfMargemReal.VerbasDesconto.MoveNext()
            Loop
        End If
    End Sub
End Module
