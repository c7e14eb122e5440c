' Rebuilds the reserve and cancelled-amount balances in ValoresEmpenho from the movement history
' in Movimento. RecuperaVlReservaPR works in three passes that share glbSQL, the snpMovimentacao
' and snpMovimento recordsets and the progress controls. It first clears the cancelled-processed
' and cancelled-non-processed columns of earlier-year commitments. It then replays movement types
' 453/454 into vlReserva, and from 2010 on into the cancelled columns too. From 2010 on, a third
' pass replays types 433/434 into the cancelled columns. Every statement goes through
' supCreateRecordset, and the function returns True only when all three passes finish without a
' failed call.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop

Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.REINF.Aplicacao

Partial Public Module modRecuperacaoSaldos
	
    ''' <summary>
    ''' Returns False as soon as any query or update fails, after closing the recordset open at that
    ''' moment; updates already issued before the failure are not undone by this function.
    ''' </summary>
    Private Function RecuperaVlReservaPR() As Boolean

        RecuperaVlReservaPR = False

        ' For institution type 1, only commitments whose management unit has idFormaContabilizacao
        ' = 1 are handled, through a join with UnidadeGestora; any other type takes all units. The
        ' same split repeats in the second and third passes.
        If glbTipoInstituicao = 1 Then

            glbSQL = "SELECT ValoresEmpenho.* "
            glbSQL = glbSQL & "  FROM ValoresEmpenho, UnidadeGestora "
            glbSQL = glbSQL & " WHERE ValoresEmpenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
            glbSQL = glbSQL & "   AND idFormaContabilizacao = 1"
            ' Keeps only commitments issued before the movement year: with glbDtMovimento in year
            ' Y, rows of year Y-1 and earlier qualify.
            glbSQL = glbSQL & "   AND dtAnoEmissao < " & Year(VariaveisGlobais.glbDtMovimento)
            glbSQL = glbSQL & "   AND (vlCanceladoProcessado > 0 OR vlCanceladoNaoProcessado > 0)"

        Else

            glbSQL = "SELECT * FROM ValoresEmpenho "
            glbSQL = glbSQL & " WHERE dtAnoEmissao < " & Year(VariaveisGlobais.glbDtMovimento)
            glbSQL = glbSQL & "   AND (vlCanceladoProcessado > 0 OR vlCanceladoNaoProcessado > 0)"

        End If

        ' Clearing is done row by row, each fetched row producing one UPDATE keyed on unit, year,
        ' commitment number and sub-commitment sequence. The columns must be cleared before the
        ' later passes because those passes only add to or subtract from them with relative SET
        ' expressions.
        If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpMovimentacao) Then Exit Function
        Do While Not snpMovimentacao.EOF

            glbSQL = "UPDATE ValoresEmpenho "
            glbSQL = glbSQL & " SET vlCanceladoProcessado = 0"
            glbSQL = glbSQL & "   , vlCanceladoNaoProcessado = 0"
            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpMovimentacao("cdUnidadeGestora").Value
            glbSQL = glbSQL & " AND dtAnoEmissao = " & snpMovimentacao("dtAnoEmissao").Value
            ' Single quotes in nrEmpenho are doubled so the value stays inside its SQL string
            ' literal; appending "" turns a Null into an empty string first.
            glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(snpMovimentacao("nrEmpenho").Value & "", "'", "''") & "'"
            glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & snpMovimentacao("nrSequenciaSubEmpenho").Value

            ' supCreateRecordset also runs UPDATE statements when called without a target
            ' recordset; a False result ends the function with False.
            If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                snpMovimentacao.Close()
                Exit Function
            End If

            snpMovimentacao.MoveNext()

        Loop

        snpMovimentacao.Close()

        'Atualiza as Reservas calculadas corretamente segundo a regra do SAIC para exercícios Anteriores a 2010
        glbSQL = "   SELECT   nrSequencia " _
               & " , Movimento.cdUnidadeGestora" _
               & " , dtAnoEmissao" _
               & " , nrEmpenho" _
               & " , nrSequenciaSubempenho" _
               & " , cdTipoMovimento" _
               & " , vlMovimento" _
               & " , vlReservado " _
               & " FROM Movimento"

        ' Second pass: there is no year filter here, so movements of types 453/454 with
        ' cdHistoricoPadrao 576/577 from any year are replayed.
        If glbTipoInstituicao = 1 Then
            glbSQL = glbSQL & " , UnidadeGestora"
            glbSQL = glbSQL & " WHERE Movimento.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
            glbSQL = glbSQL & "   AND idFormaContabilizacao = 1 "
            glbSQL = glbSQL & "   AND cdTipoMovimento IN (453,454) "
            glbSQL = glbSQL & "   AND cdHistoricoPadrao IN (576,577) "
        Else
            glbSQL = glbSQL & " WHERE cdTipoMovimento IN (453,454) "
            glbSQL = glbSQL & "   AND cdHistoricoPadrao IN (576,577) "
        End If

        If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpMovimento) Then Exit Function

        ' Progress advances by locPorcentagem for each processed movement across the second and
        ' third passes.
        glfProgressBar.Max = 100
        glfProgressBar.Value = 0
        Do While Not snpMovimento.EOF

            glbSQL = "UPDATE ValoresEmpenho SET "
            ' Type 453 adds and the other selected type, 454, subtracts. Example: a 453 movement
            ' with vlMovimento 1000 and vlReservado 300, in a movement year of 2010 or later,
            ' gives vlReserva +1000, vlCanceladoProcessado +300 and vlCanceladoNaoProcessado +700.
            ' Before 2010 only vlReserva changes.
            If snpMovimento("cdTipoMovimento").Value = 453 Then
                ' Each amount passes through supConverteNumeroFormatoAmericano before being
                ' concatenated into the SQL text; the difference vlMovimento - vlReservado is
                ' computed first and then converted.
                glbSQL = glbSQL & "vlReserva = vlReserva + " & supConverteNumeroFormatoAmericano(snpMovimento("vlMovimento").Value)
                If Year(VariaveisGlobais.glbDtMovimento) >= 2010 Then
                    glbSQL = glbSQL & ", vlCanceladoProcessado = vlCanceladoProcessado + " & supConverteNumeroFormatoAmericano(snpMovimento("vlReservado").Value)
                    glbSQL = glbSQL & ", vlCanceladoNaoProcessado = vlCanceladoNaoProcessado + " & supConverteNumeroFormatoAmericano(snpMovimento("vlMovimento").Value - snpMovimento("vlReservado").Value)
                End If
            Else
                glbSQL = glbSQL & "vlReserva = vlReserva - " & supConverteNumeroFormatoAmericano(snpMovimento("vlMovimento").Value)
                If Year(VariaveisGlobais.glbDtMovimento) >= 2010 Then
                    glbSQL = glbSQL & ", vlCanceladoProcessado = vlCanceladoProcessado - " & supConverteNumeroFormatoAmericano(snpMovimento("vlReservado").Value)
                    glbSQL = glbSQL & ", vlCanceladoNaoProcessado = vlCanceladoNaoProcessado - " & supConverteNumeroFormatoAmericano(snpMovimento("vlMovimento").Value - snpMovimento("vlReservado").Value)
                End If
            End If
            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpMovimento("dtAnoEmissao").Value
            glbSQL = glbSQL & "   AND nrEmpenho = '" & Replace(snpMovimento("nrEmpenho").Value & "", "'", "''") & "'"
            ' This update always targets the main commitment row (sequence 0), whatever
            ' sub-commitment the movement belongs to.
            glbSQL = glbSQL & "   AND nrSequenciaSubempenho = 0"

            If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                snpMovimento.Close()
                Exit Function
            End If

            ' A movement on a sub-commitment also adjusts that sub-commitment's own vlReserva by
            ' the same amount, leaving its cancelled columns alone. Example: a 453 movement of
            ' 1000 on sub-commitment 2 adds 1000 to both row 0 and row 2.
            If snpMovimento("nrSequenciaSubEmpenho").Value > 0 Then

                glbSQL = "UPDATE ValoresEmpenho SET "
                If snpMovimento("cdTipoMovimento").Value = 453 Then
                    glbSQL = glbSQL & "vlReserva = vlReserva + " & supConverteNumeroFormatoAmericano(snpMovimento("vlMovimento").Value)
                Else
                    glbSQL = glbSQL & "vlReserva = vlReserva - " & supConverteNumeroFormatoAmericano(snpMovimento("vlMovimento").Value)
                End If
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpMovimento("dtAnoEmissao").Value
                glbSQL = glbSQL & "   AND nrEmpenho = '" & Replace(snpMovimento("nrEmpenho").Value & "", "'", "''") & "'"
                glbSQL = glbSQL & "   AND nrSequenciaSubempenho = " & snpMovimento("nrSequenciaSubEmpenho").Value

                If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    snpMovimento.Close()
                    Exit Function
                End If

            End If

            ' Shows the current movement's sequence number as the progress caption.
            glfLabel.Caption = snpMovimento("nrSequencia").Value

            locSomaPercentual = locSomaPercentual + locPorcentagem
            ' The clamp keeps the value within the Max of 100 set above, since the summed
            ' increments can go past it.
            If locSomaPercentual > 100 Then locSomaPercentual = 100

            glfProgressBar.Value = locSomaPercentual

            snpMovimento.MoveNext()
        Loop

        snpMovimento.Close()

        'Atualiza as Reservas calculadas corretamente segundo a regra do SAIC para exercícios Anteriores a 2010(Acerta somente o reservado)
        If Year(VariaveisGlobais.glbDtMovimento) >= 2010 Then

            ' Third pass, run only from 2010 on: movement types 433/434 on commitments (idEmpenho
            ' = 1) issued before the movement year adjust only the cancelled columns of the main
            ' row.
            glbSQL = "SELECT nrSequencia, Movimento.cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubempenho, cdTipoMovimento, vlMovimento, vlReservado FROM Movimento"
            If glbTipoInstituicao = 1 Then
                glbSQL = glbSQL & " , UnidadeGestora"
                glbSQL = glbSQL & " WHERE Movimento.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora And idFormaContabilizacao = 1"
                glbSQL = glbSQL & " AND cdTipoMovimento IN (433,434) AND idEmpenho = 1 AND dtAnoEmissao < " & Year(VariaveisGlobais.glbDtMovimento)
            Else
                glbSQL = glbSQL & " WHERE cdTipoMovimento IN (433,434) AND idEmpenho = 1 AND dtAnoEmissao < " & Year(VariaveisGlobais.glbDtMovimento)
            End If

            If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpMovimento) Then Exit Function

            Do While Not snpMovimento.EOF

                glbSQL = "UPDATE ValoresEmpenho SET "
                If snpMovimento("cdTipoMovimento").Value = 433 Then
                    ' With glbUsaAudesp set or glbUFPrefeitura equal to "PR", the whole
                    ' vlMovimento goes to vlCanceladoNaoProcessado; otherwise it is split as in
                    ' the second pass. Example: a 433 movement with vlMovimento 500 and
                    ' vlReservado 200 gives +500 non-processed in the first case, or +200
                    ' processed and +300 non-processed in the second.
                    If (glbUsaAudesp = True) Or (glbUFPrefeitura = "PR") Then
                        glbSQL = glbSQL & "vlCanceladoNaoProcessado = vlCanceladoNaoProcessado + " & supConverteNumeroFormatoAmericano(snpMovimento("vlMovimento").Value)
                    Else
                        glbSQL = glbSQL & "vlCanceladoProcessado = vlCanceladoProcessado + " & supConverteNumeroFormatoAmericano(snpMovimento("vlReservado").Value)
                        glbSQL = glbSQL & ", vlCanceladoNaoProcessado = vlCanceladoNaoProcessado + " & supConverteNumeroFormatoAmericano(snpMovimento("vlMovimento").Value - snpMovimento("vlReservado").Value)
                    End If
                Else
                    ' Type 434 mirrors the 433 branch with subtraction, under the same
                    ' glbUsaAudesp / "PR" choice.
                    If (glbUsaAudesp = True) Or (glbUFPrefeitura = "PR") Then
                        glbSQL = glbSQL & "vlCanceladoNaoProcessado = vlCanceladoNaoProcessado - " & supConverteNumeroFormatoAmericano(snpMovimento("vlMovimento").Value)
                    Else
                        glbSQL = glbSQL & "  vlCanceladoProcessado = vlCanceladoProcessado - " & supConverteNumeroFormatoAmericano(snpMovimento("vlReservado").Value)
                        glbSQL = glbSQL & ", vlCanceladoNaoProcessado = vlCanceladoNaoProcessado - " & supConverteNumeroFormatoAmericano(snpMovimento("vlMovimento").Value - snpMovimento("vlReservado").Value)
                    End If
                End If
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value
                glbSQL = glbSQL & "   AND dtAnoEmissao = " & snpMovimento("dtAnoEmissao").Value
                glbSQL = glbSQL & "   AND nrEmpenho = '" & Replace(snpMovimento("nrEmpenho").Value & "", "'", "''") & "'"
                ' As in the second pass, only the sequence-0 row is changed; sub-commitment rows
                ' are not touched in this pass.
                glbSQL = glbSQL & "   AND nrSequenciaSubempenho = 0"

                ' A failed update closes snpMovimento before leaving, so the recordset is not left
                ' open on the error path.
                If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    snpMovimento.Close()
                    Exit Function
                End If

                glfLabel.Caption = snpMovimento("nrSequencia").Value

                locSomaPercentual = locSomaPercentual + locPorcentagem
                If locSomaPercentual > 100 Then locSomaPercentual = 100

                glfProgressBar.Value = locSomaPercentual

                snpMovimento.MoveNext()

            Loop

            snpMovimento.Close()

        End If

        ' Reached only when every pass completed; an empty selection in any pass still counts as
        ' success.
        RecuperaVlReservaPR = True

    End Function
	
End Module
