' Defines the payroll component event, keyed by the component code cdVerba. Its data is filled in
' by ComponentesFolhaPagamentoDao through CarregarEvento.
Imports System.ComponentModel.DataAnnotations

<TipoEvento(TipoEvento.ComponentesDaFolhaDePagamento, "DORVOLIX_EVENTOVERBA", "atosdepessoal/componentefolhapagamento/enviar", "", False, False, True, Nothing)>
Public Class ComponentesFolhaPagamento
    Inherits Evento

    Public Sub New(classesEventos As List(Of Type), classesJSonControllers As List(Of Type), classesValidacoes As List(Of Type))
        MyBase.New(classesEventos, classesJSonControllers, classesValidacoes)
    End Sub

    <Key()>
    Public Property cdVerba As Integer
    Public Property DataUtilizacaoVerbaNaCompetenciaDoEvento As DateTime

    ''' <summary>
    ''' The deadline is the date the component is used in the event's period, so it stays unset
    ''' until that property is loaded.
    ''' </summary>
    Public Overrides ReadOnly Property DataLimite As Date
        Get
            Return DataUtilizacaoVerbaNaCompetenciaDoEvento
        End Get
    End Property

    Public Overrides Sub CarregarEvento()
        Dim dao As New ComponentesFolhaPagamentoDao()
        dao.Carregar(Me)
    End Sub
End Class
