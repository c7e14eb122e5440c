' Pairs a LoteUId with an EventoUId, one link per instance.
Imports System.ComponentModel.DataAnnotations
Imports Newtonsoft.Json

Public Class LoteEventos

    Public Property LoteUId As Guid

    Public Property EventoUId As Guid

End Class
