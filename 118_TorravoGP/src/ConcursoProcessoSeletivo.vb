' Declares the event type for a public competition or selection process, registered under
' TipoEvento.ConcursoProcessoSeletivo. It declares dependencies on cargo-update events and on
' public-agent identification events, and its deadline is the date the result was homologated. Its
' fields are loaded by ConcursoProcessoSeletivoDao.
Imports SULibrary
Imports VBLibrary
Imports GP.Dominio
Imports GP.DAO
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' The property names cdTipoConcurso and cdNroAno listed in these arrays match properties of this
''' class, so renaming either property would break the dependency lookups.
''' </summary>
<DependenteDe(TipoEvento.AtualizacaoDoCargoOuFuncao, "CONC_CARGO",
              New String() {"cdCargo"}, New String() {"cdTipoConcurso", "cdNroAno"}, "", "", "")>
<DependenteDe(TipoEvento.IdentificacaoDeAgentePublicoAtivoInativoPensionista, "CONC_Classificacao", New String() {"nrCpf"}, New String() {"cdTipoConcurso", "cdNroAno"}, "", "", "INNER JOIN FUNCIONARIO ON FUNCIONARIO.cdMatricula = TAB.cdMatricula AND FUNCIONARIO.SqContrato = TAB.sqContrato" & vbCrLf & vbTab & "           INNER JOIN PESSOA ON PESSOA.CdPessoa = FUNCIONARIO.CdPessoa")>
<TipoEvento(TipoEvento.ConcursoProcessoSeletivo, "DORVOLIX_EVENTOCONCURSO",
               "atosdepessoal/concurso/enviar", "", False, False, True)>
Public Class ConcursoProcessoSeletivo

    Inherits Evento

    Sub New(classesEventos As List(Of Type), classesJSonControllers As List(Of Type), classesValidacoes As List(Of Type))

        MyBase.New(classesEventos, classesJSonControllers, classesValidacoes)

    End Sub

    <[Key]()> _
    Public Property IdConcConcurso As Integer
    Public Property cdTipoConcurso As Integer
    Public Property cdNroAno As Integer
    Public Property DataHomologacaoResultado As DateTime

    ''' <summary>
    ''' The deadline is taken directly from DataHomologacaoResultado, which stays at its default
    ''' value until CarregarEvento has run.
    ''' </summary>
    Public Overrides ReadOnly Property DataLimite As Date
        Get
            Return DataHomologacaoResultado
        End Get
    End Property

    Public Overrides Sub CarregarEvento()
        Dim dao = New ConcursoProcessoSeletivoDao()
        dao.Carregar(Me)
    End Sub

End Class
