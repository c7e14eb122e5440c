' Carries one ESCALA_Historico row: a schedule's days and daily hours as recorded on DtHistorico.
Namespace Contratacao
Public Class HistoricoEscala

#Region "Propriedades"

    Public Property CdEscala As Int32
    Public Property DtEscala As DateTime
    Public Property DtHistorico As DateTime
    Public Property DsEscala As String
    Public Property NrDias As Int32
    Public Property NrHorasDia As Int32

#End Region


End Class
End Namespace
