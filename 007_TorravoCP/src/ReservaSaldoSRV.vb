' Turns reservation-note data from ReservaSaldoDAO into ReservaSaldoDTO values. ObterReservaSaldo
' copies the stored note into a new DTO. CarregaValores fills the three movement totals and
' derives the remaining balance. ObterSaldoReserva runs CarregaValores over the whole current
' exercise year and returns only that balance, while obterNumeroRequisicao forwards to
' ADMDespesasSRV.
Imports SULibrary
Imports SULibrary.clsContainer

Public Class ReservaSaldoSRV

    ' ------------------------------------------------------------------------------------
    Public Function ObterReservaSaldo(ByVal parCdUnidadeGestora As Short, ByVal parnrNotaReservaSaldo As Integer, _
                                       ByRef parReservaSaldoDTO As ReservaSaldoDTO) As Boolean
        ' ------------------------------------------------------------------------------------
        Dim vrDAO As New ReservaSaldoDAO
        Dim vrDados As clsContainer

        ' The DTO is replaced before the query, so on failure or when no row matches the caller
        ' receives default values. No match still returns True, so a caller has to test a field
        ' such as nrNotaReservaSaldo to tell a missing note apart.
        parReservaSaldoDTO = New ReservaSaldoDTO
        If Not vrDAO.ObterReservaSaldo(parCdUnidadeGestora, parnrNotaReservaSaldo, vrDados) Then
            ObterReservaSaldo = False
            Exit Function

        End If

        If vrDados.Count > 0 Then
            With parReservaSaldoDTO
                .cdUnidadeGestora = vrDados.FieldByName("cdUnidadeGestora").AsInteger
                .nrNotaReservaSaldo = vrDados.FieldByName("nrNotaReservaSaldo").AsInteger
                .cdDespesa = vrDados.FieldByName("cdDespesa").AsInteger
                .cdCentroCusto = vrDados.FieldByName("cdCentroCusto").AsInteger
                .nrProcessoCompra = vrDados.FieldByName("nrProcessoCompra").AsString
                .dtReservaSaldo = vrDados.FieldByName("dtReservaSaldo").AsDate
                ' Only vlReservaSaldo is copied from the stored row. The estorno, baixa and
                ' balance fields stay zero until CarregaValores fills them from movements.
                .vlReservaSaldo = vrDados.FieldByName("vlReservaSaldo").AsCurrency
                .cdFonteRecurso = vrDados.FieldByName("cdFonteRecurso").AsInteger
                .cdTipoProcesso = vrDados.FieldByName("cdTipoProcesso").AsInteger
                .nrPedidoEmpenho = vrDados.FieldByName("nrPedidoEmpenho").AsInteger
                .cdAplicacao = vrDados.FieldByName("cdAplicacao").AsInteger
                .dtAnoProcessoCompra = vrDados.FieldByName("dtAnoProcessoCompra").AsInteger
                .idSistema = vrDados.FieldByName("idSistema").AsInteger
                .dtAnoProcessoAdministrativo = vrDados.FieldByName("dtAnoProcessoAdministrativo").AsInteger
                .nrProcessoAdministrativo = vrDados.FieldByName("nrProcessoAdministrativo").AsInteger
            End With
        End If
        vrDados = Nothing

        ObterReservaSaldo = True

    End Function

    ' ------------------------------------------------------------------------------------
    Public Function obterNumeroRequisicao(ByVal parCdUnidadeGestora As Short, ByVal parnrNotaReservaSaldo As Integer) As Integer
        ' ------------------------------------------------------------------------------------
        Dim vrServico As ADMDespesasSRV
        vrServico = New ADMDespesasSRV
        Return vrServico.obterNumeroRequisicao(parCdUnidadeGestora, parnrNotaReservaSaldo)

    End Function

    ' ------------------------------------------------------------------------------------
    Public Function ObterSaldoReserva(ByVal parCdUnidadeGestora As Short, ByVal parnrNotaReservaSaldo As Integer) As Decimal
        ' ------------------------------------------------------------------------------------
        Dim vrReservaSaldoDTO As ReservaSaldoDTO

        vrReservaSaldoDTO = New ReservaSaldoDTO
        vrReservaSaldoDTO.cdUnidadeGestora = parCdUnidadeGestora
        vrReservaSaldoDTO.nrNotaReservaSaldo = parnrNotaReservaSaldo

        ' The year bounds are built as day-first strings, which CType parses with the current
        ' culture. A failed query yields 0, the same result as a note whose balance is zero.
        If Not CarregaValores(CType("01/01/" & glbExercicio, Date), CType("31/12/" & glbExercicio, Date), vrReservaSaldoDTO) Then
            ObterSaldoReserva = 0
            Exit Function

        End If

        Return vrReservaSaldoDTO.vlSaldoReserva

    End Function

    ' ------------------------------------------------------------------------------------
    Public Function CarregaValores(pardtInicial As Date, pardtFinal As Date, parReservaSaldoDTO As ReservaSaldoDTO) As Boolean
        ' ------------------------------------------------------------------------------------
        Dim vrDAO As New ReservaSaldoDAO
        Dim vrDados As clsContainer

        ' Only the unit and note number are read from the DTO, and the results are written back
        ' into that same object, so the caller keeps using its own reference.
        If Not vrDAO.CarregaValores(parReservaSaldoDTO.cdUnidadeGestora, parReservaSaldoDTO.nrNotaReservaSaldo, _
                                    pardtInicial, pardtFinal, vrDados) Then
            CarregaValores = False
            Exit Function

        End If

        If vrDados.Count > 0 Then
            parReservaSaldoDTO.vlReservaSaldo = vrDados.FieldByName("vlReservaSaldo").AsCurrency
            parReservaSaldoDTO.vlEstornoReservaSaldo = vrDados.FieldByName("vlEstornoReservaSaldo").AsCurrency
            parReservaSaldoDTO.vlBaixaReserva = vrDados.FieldByName("vlBaixaReserva").AsCurrency
            ' Balance = reserved - reversed - baixa. With the DAO example totals 1000, 200 and
            ' -250 this gives 1000 - 200 + 250 = 1050.
            parReservaSaldoDTO.vlSaldoReserva = parReservaSaldoDTO.vlReservaSaldo - _
                                                parReservaSaldoDTO.vlEstornoReservaSaldo - parReservaSaldoDTO.vlBaixaReserva

        End If

        vrDados = Nothing
        CarregaValores = True

    End Function

End Class
