' Fallback event for TipoEvento.NaoImplementado: it passes the type lists to Evento, reports no
' deadline, and on loading describes which event type has no class.
Imports FluentValidation
Imports Newtonsoft.Json

<TipoEventoAttribute(TipoEvento.NaoImplementado, "", "", "", False, False, True, Nothing)>
Public Class EventoNaoImplementado
    Inherits Evento

    Public Sub New(classesEventos As List(Of Type), classesJSonControllers As List(Of Type), classesValidacoes As List(Of Type))
        MyBase.New(classesEventos, classesJSonControllers, classesValidacoes)
    End Sub

    Public Overrides ReadOnly Property DataLimite As Date
        Get
            ' Returns the default date rather than computing a deadline.
            Return Date.MinValue
        End Get
    End Property

    Public Overrides Sub CarregarEvento()
        ' Uses the type's description to name the unmapped event.
        Descricao = String.Format("Classe do evento não definida para o tipo '{0}'.", TipoEventoUId.GetDescription())
    End Sub

End Class
