' Sends a reservation request tied to a procurement process to one of two implementations, chosen
' by the calendar year of the movement date. First the process type is recomputed from the process
' year, process number, given type, request number and movement year. Movement dates in 2013 or
' later go to funIntLicitacaoPedido_PCASP, and earlier dates go to funIntLicitacaoPedido_Ate2012.
' Both routines receive the same arguments, except that only the 2013-and-later routine gets
' parnrDocumentoEstrangeiro. The routine's outcome becomes a Short status for the caller.
Imports VB = Microsoft.VisualBasic

Partial Public Module modCPLIBINT

    ''' <summary>
    ''' Returns -1 when the chosen routine succeeds and 0 when it returns False, so callers can
    ''' treat the result as a VB Boolean, since CShort(True) is -1. pardtMovimento is typed Object
    ''' but must be convertible by CDate, or the conversion throws before any work is done.
    ''' parVlMovimento, parVlReserva and parNrReservaCP are ByRef and are passed on ByRef, so values
    ''' the chosen routine writes to them reach this function's caller.
    ''' </summary>
    Public Function funIntLicitacaoPedido(ByVal pardtMovimento As Object,
                                          ByVal parIdLancamento As Short,
                                          ByVal parnrPedido As Integer,
                                          ByVal parAnoProcesso As Short,
                                          ByVal parTipoProcesso As Short,
                                          ByVal parNrProcesso As Integer,
                                          ByVal parTipoModalidade As Short,
                                          ByVal parNrModalidade As Integer,
                                          ByVal parcdDespesa As Integer,
                                          ByVal parCdFornecedor As Integer,
                                          ByRef parVlMovimento As Decimal,
                                          ByVal parnmFornecedor As String,
                                          ByVal parnrCgcCpf As Decimal,
                                          ByRef parVlReserva As Decimal,
                                          ByVal parDtHomologacao As Object,
                                          ByVal parDsMotivoDispensa As String,
                                          ByVal parcdFonteRecurso As Integer,
                                          ByVal parSEQUENCIA As Short,
                                          ByVal parDtVencimento As Object,
                                          ByVal parComplementar As Object,
                                          ByRef parNrReservaCP As Integer,
                                          ByVal parDtAnoEmpenho As Short,
                                          ByVal parnrDocumentoEstrangeiro As String,
                                          Optional ByVal parDtAnoProcessoAdministrativo As Short = 0,
                                          Optional ByVal parNrProcessoAdministrativo As Integer = 0) As Short


        ' parTipoProcesso is ByVal, so the recomputed type affects only the value forwarded below,
        ' not the caller's variable. This step must run before the branch because both routines
        ' receive the recomputed type.
        parTipoProcesso = funTipoProcessoLicitatorioCP(parAnoProcesso,
                                                       parNrProcesso,
                                                       parTipoProcesso,
                                                       parnrPedido,
                                                       VB.DateAndTime.Year(CDate(pardtMovimento)))

        'Pedido de Reserva Orçamentária
        If VB.DateAndTime.Year(CDate(pardtMovimento)) >= 2013 Then
            ' The year test is inclusive: a movement dated 2013 takes this path, while one dated
            ' 2012 takes the Else path. parnrDocumentoEstrangeiro is forwarded only on this path.
            If Not funIntLicitacaoPedido_PCASP(pardtMovimento,
                                               parIdLancamento,
                                               parnrPedido,
                                               parAnoProcesso,
                                               parTipoProcesso,
                                               parNrProcesso,
                                               parTipoModalidade,
                                               parNrModalidade,
                                               parcdDespesa,
                                               parCdFornecedor,
                                               parVlMovimento,
                                               parnmFornecedor,
                                               parnrCgcCpf,
                                               parVlReserva,
                                               parDtHomologacao,
                                               parDsMotivoDispensa,
                                               parcdFonteRecurso,
                                               parSEQUENCIA,
                                               parDtVencimento,
                                               parComplementar,
                                               parNrReservaCP,
                                               parDtAnoEmpenho,
                                               parnrDocumentoEstrangeiro,
                                               parDtAnoProcessoAdministrativo,
                                               parNrProcessoAdministrativo) Then
                ' A False result from the routine is reported as 0, and the remaining code is
                ' skipped.
                Return (0)
            End If

        Else
            ' This call has one argument fewer than the call above, because
            ' parnrDocumentoEstrangeiro is not passed. The two optional administrative-process
            ' values still arrive in the same order, defaulting to 0 when the caller omitted them.
            If Not funIntLicitacaoPedido_Ate2012(pardtMovimento,
                                                 parIdLancamento,
                                                 parnrPedido,
                                                 parAnoProcesso,
                                                 parTipoProcesso,
                                                 parNrProcesso,
                                                 parTipoModalidade,
                                                 parNrModalidade,
                                                 parcdDespesa,
                                                 parCdFornecedor,
                                                 parVlMovimento,
                                                 parnmFornecedor,
                                                 parnrCgcCpf,
                                                 parVlReserva,
                                                 parDtHomologacao,
                                                 parDsMotivoDispensa,
                                                 parcdFonteRecurso,
                                                 parSEQUENCIA,
                                                 parDtVencimento,
                                                 parComplementar,
                                                 parNrReservaCP,
                                                 parDtAnoEmpenho,
                                                 parDtAnoProcessoAdministrativo,
                                                 parNrProcessoAdministrativo) Then
                ' A False result from the routine is reported as 0.
                Return (0)
            End If

        End If

        ' Reached only when the selected routine did not return False, so -1 here means success.
        Return (-1)

    End Function 'funIntLicitacaoPedido()


End Module
