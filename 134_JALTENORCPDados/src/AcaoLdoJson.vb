' Holds an action's code, type and priority-target list; the list starts as Nothing.
Imports System.Collections.Generic
Public Class AcaoLdoJson
    Public codigoAcao As String
    Public metasPrioridade As List(Of MetaPrioridadeJson)
    Public tipoAcao As String
End Class
