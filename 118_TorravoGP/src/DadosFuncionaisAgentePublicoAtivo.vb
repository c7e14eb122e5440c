' Defines the event for the functional data of an active public agent. It depends on the agent
' identification event and the position or function update event, both linked through the
' FUNCIONARIO columns. Its data is loaded by DadosFuncionaisAgentePublicoAtivoDao.
Imports System.ComponentModel.DataAnnotations
Imports GP.Dominio.Enums

<TipoEvento(TipoEvento.DadosFuncionaisDoAgentePublicoAtivo, "DORVOLIX_EVENTOFUNCIONARIO_ATIVO", "atosdepessoal/dadosfuncionaisagentepublicoativo", "", True, False, False, Nothing)>
<DependenteDe(TipoEvento.IdentificacaoDeAgentePublicoAtivoInativoPensionista, "FUNCIONARIO", {"cdMatricula", "sqContrato"}, {"cdMatricula", "sqContrato"}, "", "", "")>
<DependenteDe(TipoEvento.AtualizacaoDoCargoOuFuncao, "FUNCIONARIO", {"cdCargo"}, {"cdMatricula", "sqContrato"}, "", "", "")>
Public Class DadosFuncionaisAgentePublicoAtivo
    Inherits Evento

    Public Sub New(classesEventos As List(Of Type), classesJSonControllers As List(Of Type), classesValidacoes As List(Of Type))
        MyBase.New(classesEventos, classesJSonControllers, classesValidacoes)
    End Sub

    ''' <summary>
    ''' The four Key properties together identify the event, so one contract can have several
    ''' movements, told apart by date and movement type.
    ''' </summary>
    <Key()>
    Public Property cdMatricula As Integer
    <Key()>
    Public Property sqContrato As Integer
    <Key()>
    Public Property DataMovimentoFuncionario As Date
    <Key()>
    Public Property TipoMovimentoFuncionario As TipoMovimentoFuncionario

    ''' <summary>
    ''' The deadline is the event's own Data, not a date loaded from its movement.
    ''' </summary>
    Public Overrides ReadOnly Property DataLimite As Date
        Get
            Return Me.Data
        End Get
    End Property

    Public Overrides Sub CarregarEvento()
        Dim dao As New DadosFuncionaisAgentePublicoAtivoDao()
        dao.Carregar(Me)
    End Sub
End Class
