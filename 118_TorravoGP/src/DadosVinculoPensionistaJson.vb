' Event for a pensioner's link data, keyed by employee registration and contract number. Its
' attributes tie it to its event table and endpoint and declare a dependency on the
' agent-identification event through those same two keys. Loading its specific data is delegated
' to the DAO.
Imports System.ComponentModel.DataAnnotations
Imports Newtonsoft.Json
Imports GP.Comum

<TipoEventoAttribute(TipoEvento.DadosDoVinculoDePensionista, "DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA", "atosdepessoal/dadosvinculopensionista", "", True, False, True, Nothing)>
<DependenteDe(TipoEvento.IdentificacaoDeAgentePublicoAtivoInativoPensionista, "FUNCIONARIO", {"cdMatricula", "sqContrato"}, {"cdMatricula", "sqContrato"}, "", "", "")>
Partial Public Class DadosVinculoPensionista
    Inherits Evento

    Public Sub New(classesEventos As List(Of Type), classesJSonControllers As List(Of Type), classesValidacoes As List(Of Type))
        MyBase.New(classesEventos, classesJSonControllers, classesValidacoes)
    End Sub

    <Key>
    Public Property cdMatricula As Integer
    <Key>
    Public Property sqContrato As Integer

    ''' <summary>
    ''' No separate deadline is kept: the limit is the event's own Data.
    ''' </summary>
    Public Overrides ReadOnly Property DataLimite As Date
        Get
            Return Data
        End Get
    End Property

    Public Overrides Sub CarregarEvento()
        Dim dao As New DadosVinculoPensionistaDao()
        dao.Carregar(Me)
    End Sub

End Class
