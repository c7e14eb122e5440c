' Two routines decide whether the current sequence entry x and a partner verba code
' (locVerbaOrigem or locVerbaDestino) are loaded as a linked pair through CarregaVerbaVinculo, and
' in which argument order. Both read module state: the position x, the partner code, and each
' verba's record in arrayVerbaFicha, reached through arrayVerbaApontador(code).Apontador. Filters
' keyed on GlcTipoCalculo, GlcOpcaoCalculo and per-verba flags reject a pair by setting the
' partner variable to 0 and exiting, so the caller can see the rejection. The InHabilitadoMovto
' flags on each side choose the argument order. The destination routine passes True as the third
' argument and the origin routine passes False.
Imports VBLibrary.VB6Methods

Partial Public Module modCALCULO


    Public Sub ProcessaVerbaDestinoVinculo()

        ' An origin flagged "N" goes on only when it is not a calendar verba (inVerbaCalendario
        ' -1) and the current verba is "I". If the origin is a calendar verba, the routine exits
        ' at the Else branch without clearing locVerbaOrigem.
        If arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).InHabilitadoMovto.Value = "N" Then       'Verificar se não esta Inativo
            'Verificar se é Verba fixa de Memória de Calculo pois se tiver lançamento neste mês nesta injeção de carga ela será carregada 
            If arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inVerbaCalendario <> -1 Then
                'Regra de Inclusão de Vinculo a Pagto:
                '1. Se Origem e Destino Inativas = sair deste procedimento
                '2. Se Origem Inativa = Verificar se Destino esta Habilitado para Inclusão e se estiver será altomaticamente Carga em %Simples ou com vencimento
                '3. Se Origem Ativa = Verificar se Destino esta Habilitado para Inclusão e se estiver será Carga em %Simples ou com vencimento
                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value <> "I" Then
                    ' The current verba is not "I" here, so its quantities, values and flags are
                    ' cleared before the pair is dropped. This keeps amounts from a previous pass
                    ' from reaching the ficha.
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlTemporario = 0
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar = 0
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inGravaFicha.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inHabilitadoProcesso.Value = "N"
                    locVerbaOrigem = 0
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        End If

        ' Code 1109 is kept only when its flag is exactly "S". For example, an "N" origin that got
        ' past the block above is still rejected at this point.
        If locVerbaOrigem = 1109 Then
            If arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).InHabilitadoMovto.Value <> "S" Then
                locVerbaOrigem = 0
                Exit Sub
            End If
        End If

        If GlcTipoCalculo = 10 Then
            If GlcOpcaoCalculo = 5 AndAlso arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inOpcoesVerba(14) <= 0 Then    ' Recibo de Movimentação Temporária
                locVerbaOrigem = 0
                Exit Sub
            End If

            ' The pair is dropped only when every nested test fails. Example: option 2 with a "D"
            ' current verba that is not inTpProcessoFolCompl, and an origin whose
            ' inOpcoesVerba(10) is 4, is rejected. The same pair is kept with option 3 or 5, or
            ' when the origin value is 6.
            If GlcOpcaoCalculo <> 3 Then
                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpCategoria.Value = "D" Then
                    If GlcOpcaoCalculo <> 5 Then
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inTpProcessoFolCompl.Value <> "S" Then
                            If arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inOpcoesVerba(10) <> 6 Then
                                locVerbaOrigem = 0
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' The block is skipped only for type 3 when either side has inVerbaFerNaoPagaNoRecibo "S",
        ' unless locInVerbaProcesso20 is 0. Or evaluates both lookups, so both codes must index
        ' valid records.
        If Not (GlcTipoCalculo = 3 AndAlso (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaFerNaoPagaNoRecibo.Value = "S" Or arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inVerbaFerNaoPagaNoRecibo.Value = "S")) OrElse (locInVerbaProcesso20 = 0) Then
            ' In type 1, if either side is enabled for processing, both sides become enabled and
            ' are not written to the ficha. The origin keeps its flags when it is a calendar verba
            ' of category "F" for which EhVerbaSistema is true.
            If GlcTipoCalculo = 1 AndAlso (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inHabilitadoProcesso.Value = "S" Or arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inHabilitadoProcesso.Value = "S") Then
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inHabilitadoProcesso.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inGravaFicha.Value = "N"
                If Not (arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inVerbaCalendario = -1 And EhVerbaSistema(arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).cdVerba) And arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).TpCategoria.Value = "F") Then
                    arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inHabilitadoProcesso.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inGravaFicha.Value = "N"
                End If
            End If

            ' In this rescission case an "I" origin is rejected. Any origin other than 1359 also
            ' needs the current verba to carry inTpProcessoContabil or inTpProcessoMvtoFixo set to
            ' "S".
            If GlcTipoCalculo = 9 And IsDate6(glcDtRescisao) And glcRegistroResc = -1 Then
                If arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).InHabilitadoMovto.Value = "I" Then
                    locVerbaOrigem = 0
                    Exit Sub
                End If
                If locVerbaOrigem <> 1359 Then
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inTpProcessoContabil.Value <> "S" Then
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inTpProcessoMvtoFixo.Value <> "S" Then
                            locVerbaOrigem = 0
                            Exit Sub
                        End If
                    End If
                End If
            End If

            ' An "I" current verba is passed second and the origin first. Otherwise a non-"N"
            ' origin is passed second. When the current verba is not "I" and the origin is "N",
            ' nothing is loaded and locVerbaOrigem is not cleared.
            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "I" Then
                'Carregar arrayVerbaSequencia.cdVerba(x) como Vencimento Automático no Vinculo
                CarregaVerbaVinculo(locVerbaOrigem, arrayVerbaSequencia(x).cdVerba, True)
            ElseIf arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).InHabilitadoMovto.Value <> "N" Then
                'Carregar arrayVerbaSequencia.cdVerba(x) com Vencimento Automático no Vinculo
                CarregaVerbaVinculo(arrayVerbaSequencia(x).cdVerba, locVerbaOrigem, True)
            End If
        End If

    End Sub

    Public Sub ProcessaVerbaOrigemVinculo()

        ' This is the same code that the destination routine exempts in its rescission filter.
        Const procIrFolha As Integer = 1359
        ' This applies the same rescission rule as in ProcessaVerbaDestinoVinculo, but a rejection
        ' clears locVerbaDestino instead.
        If GlcTipoCalculo = 9 And IsDate6(glcDtRescisao) And glcRegistroResc = -1 Then 'para o Sub-tipo = 9 O verificar se não foi demitido
            If arrayVerbaFicha(arrayVerbaApontador(x).Apontador).InHabilitadoMovto.Value = "I" Then
                locVerbaDestino = 0
                Exit Sub
            End If
            If arrayVerbaSequencia(x).cdVerba <> procIrFolha Then
                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inTpProcessoContabil.Value <> "S" Then
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inTpProcessoMvtoFixo.Value <> "S" Then
                        locVerbaDestino = 0
                        Exit Sub
                    End If
                End If
            End If
        End If

        ' Unlike the destination routine, this option-5 test runs for every GlcTipoCalculo, and it
        ' checks the partner's inOpcoesVerba(14).
        If GlcOpcaoCalculo = 5 AndAlso arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).inOpcoesVerba(14) <= 0 Then
            locVerbaDestino = 0
            Exit Sub
        End If

        ' Both "I": current first, destination second. Only the current "I": destination first.
        ' Only the destination "I": current first. Neither "I": nothing is loaded and
        ' locVerbaDestino keeps its value.
        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "I" Then
            If arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).InHabilitadoMovto.Value = "I" Then
                CarregaVerbaVinculo(arrayVerbaSequencia(x).cdVerba, locVerbaDestino, False)
            Else
                CarregaVerbaVinculo(locVerbaDestino, arrayVerbaSequencia(x).cdVerba, False)
            End If
        Else
            'Carregar locVerbaDestino com Vencimento Automático no Vinculo Origem
            If arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).InHabilitadoMovto.Value = "I" Then
                CarregaVerbaVinculo(arrayVerbaSequencia(x).cdVerba, locVerbaDestino, False)
            End If
        End If

    End Sub

End Module
