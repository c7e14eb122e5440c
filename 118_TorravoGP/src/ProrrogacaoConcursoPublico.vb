' Event for the prorrogação of a concurso. It is keyed by IdConcConcurso and declared dependent on
' the ConcursoProcessoSeletivo event. Its DataLimite is the prorrogação act date, which
' CarregarEvento fills through the DAO.
Imports System.ComponentModel.DataAnnotations
Imports VBLibrary

<TipoEvento(TipoEvento.ProrrogacaoDoConcurso, "DORVOLIX_EVENTOCONCURSO_PRORROGACAO", "atosdepessoal/prorrogacaoConcurso/enviar")>
<DependenteDe(TipoEvento.ConcursoProcessoSeletivo, "CONC_Concurso", {"IdConcConcurso:Id"}, {"Id:IdConcConcurso"})>
Public Class ProrrogacaoConcursoPublico
    Inherits Evento

    <Key()> _
    Public Property IdConcConcurso As Integer

    Public Property DataAtoProrrogacao As Date

    Public Sub New(classesEventos As List(Of Type), classesJSonControllers As List(Of Type), classesValidacoes As List(Of Type))
        MyBase.New(classesEventos, classesJSonControllers, classesValidacoes)
    End Sub

    Public Overrides ReadOnly Property DataLimite() As Date
        Get
            ' If the loaded row had a null dtProrrogacao, this returns the default Date value.
            Return DataAtoProrrogacao
        End Get
    End Property

    Public Overrides Sub CarregarEvento()

        Dim dao = New ProrrogacaoConcursoPublicoDao
        dao.Carregar(Me)

    End Sub
End Class
