' The observer side of a schedule grid. An implementer registers through
' SujeitoCronograma.RegistrarObservador, and every call hands that subject back. Fetch and
' CellValidate take the row, column and value ByRef, so the observer can change them, and
' CellValidate can also set Cancel and a message. Split, total, save and cancel requests go
' through the same subject argument.
Option Strict Off
Public Interface ObservadorCronograma
    
    Sub Fetch(ByVal sujeito As SujeitoCronograma, ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)
    Sub FazRateio(ByVal sujeito As SujeitoCronograma, ByVal pMeses As Short)
    Sub LimpaRateio(ByVal sujeito As SujeitoCronograma)
    Sub RestauraRateio(ByVal sujeito As SujeitoCronograma)
    Function ValidaMesesRateio(ByVal sujeito As SujeitoCronograma, ByVal pMeses As Short, ByRef pMensagem As String) As Boolean
    Function CalculaTotal(ByVal sujeito As SujeitoCronograma) As Double
    Function QuantidadeMeses(ByVal sujeito As SujeitoCronograma) As Short
    Sub CellValidate(ByVal sujeito As SujeitoCronograma, ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean, ByRef pMensagem As String)
    Function Grava(ByVal sujeito As SujeitoCronograma, ByRef pMensagem As String) As Boolean
    Sub Cancela(ByVal sujeito As SujeitoCronograma)
    
End Interface
