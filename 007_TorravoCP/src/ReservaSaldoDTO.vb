' Carries a reservation note's stored fields plus the movement totals filled by ReservaSaldoSRV;
' nrProcessoCompra starts as an empty string rather than Nothing.
Option Strict Off

Imports SULibrary.clsContainer

Public Class ReservaSaldoDTO

    Public cdUnidadeGestora As Short
    Public nrNotaReservaSaldo As Integer
    Public cdDespesa As Integer
    Public cdCentroCusto As Integer
    Public nrProcessoCompra As String = ""
    Public dtReservaSaldo As Date
    Public cdFonteRecurso As Integer
    Public cdTipoProcesso As Short
    Public nrPedidoEmpenho As Integer
    Public cdAplicacao As Integer
    Public dtAnoProcessoCompra As Short
    Public idSistema As Short
    Public dtAnoProcessoAdministrativo As Short
    Public nrProcessoAdministrativo As Integer
    Public vlReservaSaldo As Decimal
    Public vlEstornoReservaSaldo As Decimal
    Public vlBaixaReserva As Decimal
    ''' <summary>
    ''' Derived by ReservaSaldoSRV.CarregaValores as vlReservaSaldo minus vlEstornoReservaSaldo
    ''' minus vlBaixaReserva.
    ''' </summary>
    Public vlSaldoReserva As Decimal

End Class
