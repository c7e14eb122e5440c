' Defines the event that identifies a public agent, keyed by registration number and contract
' sequence; loading is handed to IdentificacaoAgentePublicoDao.
Imports GP.Dominio
Imports System.ComponentModel.DataAnnotations
''' <summary>
''' Links this event to table DORVOLIX_EVENTOFUNCIONARIO and to the service path atosdepessoal/servidor.
''' </summary>
<TipoEvento(TipoEvento.IdentificacaoDeAgentePublicoAtivoInativoPensionista,
            "DORVOLIX_EVENTOFUNCIONARIO",
            "atosdepessoal/servidor", , True, , True)>
Public Class IdentificacaoAgentePublico
    Inherits Evento

    Public Sub New(classesEventos As List(Of Type), classesJSonControllers As List(Of Type), classesValidacoes As List(Of Type))
        MyBase.New(classesEventos, classesJSonControllers, classesValidacoes)
    End Sub

    ''' <summary>
    ''' cdMatricula and sqContrato together form the key of this event.
    ''' </summary>
    <Key>
    Public Property cdMatricula As Integer
    <Key>
    Public Property sqContrato As Integer

    Public Property NrCpf As Decimal

    ''' <summary>
    ''' Always returns Date.MinValue, so this event type has no deadline date of its own.
    ''' </summary>
    Public Overrides ReadOnly Property DataLimite As Date
        Get
            Return Date.MinValue
        End Get
    End Property

    ''' <summary>
    ''' The DAO receives this instance and fills its properties in place.
    ''' </summary>
    Public Overrides Sub CarregarEvento()
        Dim dao As New Torravo.GP.IdentificacaoAgentePublicoDao()
        dao.Carregar(Me)
    End Sub

End Class
