' Describes the possession-change event: the key identifies one classification row, the other
' integers tie it to a contest and to a cargo record, and loading is handed to a data-access
' object.
Imports System.ComponentModel.DataAnnotations
Imports Newtonsoft.Json
<TipoEvento(TipoEvento.AlteracaoDaPosse, "DORVOLIX_EVENTOCONCURSO_ALTERACAOPOSSE", "atosdepessoal/alteracaoPosse/enviar", "", False, False, True, Nothing)>
<DependenteDe(TipoEvento.ConcursoProcessoSeletivo, "CONC_Concurso", New String() {"IdConcConcurso:Id"}, New String() {"Id:IdConcConcurso"}, "", "", "")>
<DependenteDe(TipoEvento.AtualizacaoDoCargoOuFuncao, "CONC_CARGO", New String() {"cdCargo"}, New String() {"cdTipoConcurso", "cdNroAno"}, "", "", "")>
Public Class AlteracaoPosse
    Inherits Evento
    <Key>
    Public Property DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId As Integer
    Public Property IdConcConcurso As Integer
    Public Property cdTipoConcurso As Integer
    Public Property cdNroAno As Integer

    ''' <summary>
    ''' The deadline is the event's own date, so no extra period is added to it.
    ''' </summary>
    Public Overrides ReadOnly Property DataLimite As Date
        Get
            Return MyBase.Data
        End Get
    End Property

    Public Sub New(classesEventos As List(Of Type), classesJSonControllers As List(Of Type), classesValidacoes As List(Of Type))
        MyBase.New(classesEventos, classesJSonControllers, classesValidacoes)
    End Sub
    ''' <summary>
    ''' Fills this instance's fields from storage through the DAO.
    ''' </summary>
    Public Overrides Sub CarregarEvento()
        Dim dao As New AlteracaoPosseDao
        dao.Carregar(Me)

    End Sub
End Class
